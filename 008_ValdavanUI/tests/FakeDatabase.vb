Imports Valdavan.UI.Data

''' <summary>
''' The test's own database: it answers from tables the test fills in and records what would be run.
''' </summary>
Public Class FakeDatabase
    Implements IDatabaseHelper

    Public Databases As New List(Of String)
    Public Tables As New List(Of String)
    Public TableData As DataSet
    Public Perms As DataSet
    Public Info As DataTable
    Public SpHelp As New Dictionary(Of String, Func(Of DataSet))
    Public TableSchema As New List(Of Object())
    Public PrimaryKey As String = ""
    ''' <summary>
    ''' Every command passed to RunNonQuery, in the order it was run.
    ''' </summary>
    Public Commands As New List(Of String)
    ''' <summary>
    ''' One line per permission change, in the form "Access PermType object user".
    ''' </summary>
    Public PermCalls As New List(Of String)
    ''' <summary>
    ''' -1 is the value CreateTableForm treats as success on a non-Access connection. Any other
    ''' value makes its save stop after the first statement.
    ''' </summary>
    Public NonQueryResult As Integer = -1

    ''' <summary>
    ''' Builds a one-table DataSet with a single "name" column and one row per name. An empty list
    ''' gives a table with no rows.
    ''' </summary>
    Private Shared Function NameList(ByVal names As List(Of String)) As DataSet
        Dim ds As New DataSet()
        ds.Tables.Add("Table").Columns.Add("name")
        For Each n As String In names
            ds.Tables(0).Rows.Add(n)
        Next
        Return ds
    End Function

    Public Function GetDatabases() As DataSet Implements IDatabaseHelper.GetDatabases
        Return NameList(Databases)
    End Function

    Public Function GetTables(ByVal Database As String) As DataSet Implements IDatabaseHelper.GetTables
        ' The database argument is ignored, so every database lists the same tables.
        Return NameList(Tables)
    End Function

    Public Function GetStoredProcedures(ByVal Database As String) As DataSet Implements IDatabaseHelper.GetStoredProcedures
        Return NameList(New List(Of String))
    End Function

    Public Function GetViews(ByVal Database As String) As DataSet Implements IDatabaseHelper.GetViews
        Return NameList(New List(Of String))
    End Function

    Public Function GetUsers(ByVal Database As String) As DataSet Implements IDatabaseHelper.GetUsers
        Return Nothing
    End Function

    Public Function GetRoles(ByVal database As String) As DataSet Implements IDatabaseHelper.GetRoles
        Return Nothing
    End Function

    Public Function GetFunctions(ByVal Database As String) As DataSet Implements IDatabaseHelper.GetFunctions
        Return NameList(New List(Of String))
    End Function

    Public Function GetTableData(ByVal Database As String, ByVal TableName As String) As DataSet Implements IDatabaseHelper.GetTableData
        Return TableData
    End Function

    Public Function UpdateTableData(ByVal ds As DataSet) As Boolean Implements IDatabaseHelper.UpdateTableData
        Return False
    End Function

    ''' <summary>
    ''' DDL gives -1 from a real server.
    ''' </summary>
    Public Function RunNonQuery(ByVal command As String) As Integer Implements IDatabaseHelper.RunNonQuery
        ' The command is recorded before the result is returned, so a command that counts as
        ' failed is still listed.
        Commands.Add(command)
        Return NonQueryResult
    End Function

    Public Function GetQuery(ByVal QryString As String) As DataSet Implements IDatabaseHelper.GetQuery
        ' The query text is the key into SpHelp, and the stored function builds a fresh DataSet.
        ' Text that was never registered throws KeyNotFoundException.
        Return SpHelp(QryString)()
    End Function

    Public Function GetLogins() As DataSet Implements IDatabaseHelper.GetLogins
        Return Nothing
    End Function

    Public Function GetPerms(ByVal obj As String, ByVal AllUsers As Boolean) As DataSet Implements IDatabaseHelper.GetPerms
        ' The same DataSet is handed out each time, so edits made in ViewPerm land in the test's
        ' own tables.
        Return Perms
    End Function

    Public Sub AddLogin(ByVal Name As String, ByVal Type As LoginType, ByVal Access As GrantAccess, ByVal Password As String, ByVal DefaultDB As String) Implements IDatabaseHelper.AddLogin
    End Sub

    Public Sub DropLogin(ByVal name As String) Implements IDatabaseHelper.DropLogin
    End Sub

    Public Sub GrantDenyRevokePerm(ByVal ObjName As String, ByVal UserName As String, ByVal Access As GrantAccess, ByVal PermType As ActionType) Implements IDatabaseHelper.GrantDenyRevokePerm
        ' The enum values format by name, for example "Deny Insert Orders public".
        PermCalls.Add(String.Format("{0} {1} {2} {3}", Access, PermType, ObjName, UserName))
    End Sub

    Public Function GetObjectText(ByVal Database As String, ByVal ObjectName As String) As String Implements IDatabaseHelper.GetObjectText
        Return ""
    End Function

    Public Function LoadTableSchema(ByVal Table As String, ByVal tab As DataTable) As String Implements IDatabaseHelper.LoadTableSchema
        ' Each array becomes one row in the form's table, in the order Name, Type, Length,
        ' AllowNulls.
        For Each values As Object() In TableSchema
            tab.Rows.Add(values)
        Next
        ' Returns PrimaryKey, which starts out as "" and is not changed by LoadTableSchema.
        Return PrimaryKey
    End Function

    Public Function GetDatabaseInfo(ByVal DataBase As String) As DataSet Implements IDatabaseHelper.GetDatabaseInfo
        Dim ds As New DataSet()
        ' A copy is added because a DataTable can belong to only one DataSet. Adding Info itself
        ' would fail on the second call.
        ds.Tables.Add(Info.Copy())
        Return ds
    End Function

    ''' <summary>
    ''' A connection whose helper is this one. No OLE DB connection is made: only reading Cn would.
    ''' </summary>
    Public Function Connection() As ConnectionInfo
        ' "localhost" is the server name that the connected label shows.
        Dim conn As New ConnectionInfo("localhost", "Sales", "", "", ConnectionInfo.ConnectionType.SqlConn)
        ' Replaces the helper ConnectionInfo chose, so every database call made through this
        ' connection reaches this object.
        conn.DBHelper = Me
        Return conn
    End Function
End Class
