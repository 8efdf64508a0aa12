' Builds a database object tree without adding nodes to any control itself. It reads the server's
' databases through the connection's DBHelper and reports every node through the AddNode event,
' which the listener must use to place the nodes. Each database becomes a root node holding six
' category folders, filled by AddTableNodes, and a single Logins root follows them. UpdateProgress
' fires after each database, and ShowComplete fires when loading ends.
Imports System
Imports System.Windows.Forms
Imports System.Data
Imports Valdavan.UI.Data


Public Class TreeClass
    ''' <summary>
    ''' Number of database rows returned by GetDatabases, sent as the total in every UpdateProgress.
    ''' </summary>
    Private DatabaseCount As Integer
    Private CurrentCount As Integer
    Private Conn As Data.ConnectionInfo
    Public Event UpdateProgress(ByVal CurrentCount As Integer, ByVal DatabaseCount As Integer)
    ''' <summary>
    ''' Which arguments are Nothing tells the listener the level: only the third is set for a root,
    ''' only the first two for a folder, and all three for an item.
    ''' </summary>
    Public Event AddNode(ByVal CurrentNode As TreeNode, ByVal ParentNode As TreeNode, ByVal ChildNode As TreeNode)
    ''' <summary>
    ''' Receives the number of databases loaded, or -1 when the database list could not be read.
    ''' </summary>
    Public Event ShowComplete As ShowCompleteDelegate

    Public Delegate Sub ShowCompleteDelegate(ByVal TotalCount As Integer)

    ''' <summary>
    ''' Only stores the connection; no query runs until LoadDatabaseTree.
    ''' </summary>
    Public Sub New(ByVal Conn As Data.ConnectionInfo)
        Try
            Me.Conn = Conn
        Catch
        End Try
    End Sub

    Public Sub LoadDatabaseTree()
        Try
            Dim ds As DataSet

            ' A ThreadAbortException here ends the method without ShowComplete. Any other failure
            ' shows its message and reports -1.
            Try
                Conn.ResetConnection()
                ds = Conn.DBHelper.GetDatabases()

            Catch ex As Threading.ThreadAbortException
                Exit Sub
            Catch ex As Exception
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                RaiseEvent ShowComplete(-1)
                Exit Sub
            End Try

            Dim loginsNode As TreeNode
            Dim row As DataRow
            ' A failure inside the loop is traced and shown, and ShowComplete still fires with the
            ' count reached so far.
            Try
                'Iterate through all of the Databases to show their child objects
                With ds.Tables(0)
                    ' With 4 databases, the progress events are (1,4), (2,4), (3,4), (4,4).
                    DatabaseCount = .Rows.Count
                    For Each row In .Rows
                        Dim parentBaseNode As TreeNode
                        parentBaseNode = New TreeNode()
                        With parentBaseNode
                            .Text = row.Item("name").ToString & ""
                            .Tag = "Database"
                            .ImageIndex = ImageType.Database
                            .SelectedImageIndex = ImageType.Database

                        End With
                        RaiseEvent AddNode(Nothing, Nothing, parentBaseNode)

                        ' These calls fix the folder order under each database. Users and Roles
                        ' run no query, so their folders stay empty.
                        AddTableNodes(parentBaseNode, "", "Tables")

                        AddTableNodes(parentBaseNode, row.Item("name").ToString, "Stored Procedures")


                        AddTableNodes(parentBaseNode, row.Item("name").ToString, "Views")

                        AddTableNodes(parentBaseNode, "", "Users")

                        AddTableNodes(parentBaseNode, "", "Roles")

                        AddTableNodes(parentBaseNode, row.Item("name").ToString, "Functions")

                        CurrentCount += 1
                        RaiseEvent UpdateProgress(CurrentCount, DatabaseCount)
                        parentBaseNode = Nothing

                    Next
                    ' Logins is added once after all databases, as a root with no children.
                    loginsNode = New TreeNode("Logins")
                    loginsNode.Tag = "Logins"
                    loginsNode.ImageIndex = ImageType.Login
                    loginsNode.SelectedImageIndex = ImageType.Login
                    RaiseEvent AddNode(Nothing, Nothing, loginsNode)

                End With

            Catch ex As System.Exception
                Trace.WriteLine(ex)
                MsgBox("Something went wrong in loading the database tree!")
            End Try
            RaiseEvent ShowComplete(CurrentCount)

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Raises one folder named WhichOne, matched case-insensitively, then one item per row, taking
    ''' its text from column 0. Any exception ends the method quietly, so the folder may be left
    ''' partly filled.
    ''' </summary>
    Private Sub AddTableNodes(ByVal CurrentNode As TreeNode, ByVal DatabaseName As String, ByVal WhichOne As String)

        Try
            ' An empty DataSet lets categories without a query skip the row loop at the
            ' Tables.Count check.
            Dim ds As New DataSet
            Dim rcd As DataRow
            Dim ParentBaseNode As New TreeNode(WhichOne)

            Select Case WhichOne.ToLower
                Case "tables"
                    ' The caller passes an empty DatabaseName for tables, so the database node's
                    ' text is used instead.
                    ds = Conn.DBHelper.GetTables(CurrentNode.Text)


                    ' Folder tags are short lowercase codes, while item tags hold WhichOne as
                    ' passed, such as "Stored Procedures".
                    ParentBaseNode.Tag = "table"
                    ParentBaseNode.ImageIndex = ImageType.Table
                    ParentBaseNode.SelectedImageIndex = ImageType.Table

                Case "views"
                    ds = Conn.DBHelper.GetViews(DatabaseName)

                    ParentBaseNode.Tag = "view"
                    ParentBaseNode.ImageIndex = ImageType.View
                    ParentBaseNode.SelectedImageIndex = ImageType.View

                Case "stored procedures"
                    ds = Conn.DBHelper.GetStoredProcedures(DatabaseName)

                    ParentBaseNode.Tag = "sp"
                    ParentBaseNode.ImageIndex = ImageType.StoredProcedure
                    ParentBaseNode.SelectedImageIndex = ImageType.StoredProcedure

                Case "functions"
                    ds = Conn.DBHelper.GetFunctions(DatabaseName)


                    ParentBaseNode.Tag = "fn"
                    ParentBaseNode.ImageIndex = ImageType.UserFunction
                    ParentBaseNode.SelectedImageIndex = ImageType.UserFunction

                Case "users"
                    ParentBaseNode.Tag = "users"
                    ParentBaseNode.ImageIndex = ImageType.User
                    ParentBaseNode.SelectedImageIndex = ImageType.User

                Case "roles"

                    ParentBaseNode.Tag = "roles"
                    ParentBaseNode.ImageIndex = ImageType.Role
                    ParentBaseNode.SelectedImageIndex = ImageType.Role

                Case "logins"
                    ParentBaseNode.Tag = "logins"
                    ParentBaseNode.ImageIndex = ImageType.Login
                    ParentBaseNode.SelectedImageIndex = ImageType.Login

            End Select
            ' The folder is raised before its items, even when the query returns no rows.
            RaiseEvent AddNode(CurrentNode, ParentBaseNode, Nothing)
            If ds.Tables.Count > 0 Then

                With ds.Tables(0)

                    For Each rcd In .Rows

                        Dim BaseNode As New TreeNode()
                        With BaseNode

                            .Text = rcd.Item(0).ToString & ""
                            .Tag = WhichOne
                            Select Case WhichOne.ToLower

                                Case "tables"
                                    .ImageIndex = ImageType.Table
                                    .SelectedImageIndex = ImageType.Table


                                Case "stored procedures"
                                    .ImageIndex = ImageType.StoredProcedure
                                    .SelectedImageIndex = ImageType.StoredProcedure


                                Case "views"
                                    .ImageIndex = ImageType.View
                                    .SelectedImageIndex = ImageType.View


                                Case "functions"
                                    .ImageIndex = ImageType.UserFunction
                                    .SelectedImageIndex = ImageType.UserFunction

                                Case Else
                                    .ImageIndex = 0
                                    .SelectedImageIndex = 0
                            End Select

                        End With
                        RaiseEvent AddNode(CurrentNode, ParentBaseNode, BaseNode)

                    Next
                End With

            End If

        Catch
        End Try
    End Sub

End Class
