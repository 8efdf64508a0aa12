' Gives a shared OLE DB base for database helpers. Subclasses supply the metadata, login and
' permission members, and this class runs ad hoc queries, non-queries and table reads.
' ReturnDataSet keeps its data adapter in adp, and UpdateTableData writes through that same
' adapter. An update therefore needs a prior GetQuery or GetTableData call, and it targets
' whichever query ran last. GetQuery lets errors reach the caller, while the other methods catch
' them, show a message and return the type's default.
Namespace Data
    Public MustInherit Class CommonDatabaseHelper
        Implements IDatabaseHelper
        ''' <summary>
        ''' Holds the adapter from the most recent ReturnDataSet call. Each new query replaces it,
        ''' so a later UpdateTableData writes back through the latest query's generated commands.
        ''' </summary>
        Protected adp As System.Data.OleDb.OleDbDataAdapter
        ''' <summary>
        ''' Supplies the connection that every command here is built on. GetTableData also assigns
        ''' its CurrentDB.
        ''' </summary>
        Protected Conn As ConnectionInfo
        Public MustOverride Function GetDatabases() As System.Data.DataSet Implements IDatabaseHelper.GetDatabases
        
        Public MustOverride Function GetStoredProcedures(ByVal Database As String) As System.Data.DataSet Implements IDatabaseHelper.GetStoredProcedures
        
        Public MustOverride Function GetObjectText(ByVal Database As String, ByVal ObjectName As String) As String Implements IDatabaseHelper.GetObjectText
        
        Public MustOverride Function GetTables(ByVal Database As String) As System.Data.DataSet Implements IDatabaseHelper.GetTables
        
        Public MustOverride Function GetUsers(ByVal Database As String) As System.Data.DataSet Implements IDatabaseHelper.GetUsers
        
        Public MustOverride Function GetRoles(ByVal Database As String) As System.Data.DataSet Implements IDatabaseHelper.GetRoles
        
        Public MustOverride Function GetViews(ByVal Database As String) As System.Data.DataSet Implements IDatabaseHelper.GetViews
        
        Public MustOverride Function GetFunctions(ByVal Database As String) As System.Data.DataSet Implements IDatabaseHelper.GetFunctions
        
        Public MustOverride Function GetPerms(ByVal obj As String, ByVal AllUsers As Boolean) As System.Data.DataSet Implements IDatabaseHelper.GetPerms
        
        Public MustOverride Function LoadTableSchema(ByVal Table As String, ByVal tab As System.Data.DataTable) As String Implements IDatabaseHelper.LoadTableSchema
        
        Public MustOverride Function GetDatabaseInfo(ByVal DataBase As String) As System.Data.DataSet Implements IDatabaseHelper.GetDatabaseInfo
        
        Public MustOverride Function GetLogins() As System.Data.DataSet Implements IDatabaseHelper.GetLogins
        
        Public MustOverride Sub AddLogin(ByVal Name As String, ByVal Type As Valdavan.UI.Data.LoginType, ByVal Access As Valdavan.UI.Data.GrantAccess, ByVal Password As String, ByVal DefaultDB As String) Implements IDatabaseHelper.AddLogin
        
        Public MustOverride Sub DropLogin(ByVal name As String) Implements IDatabaseHelper.DropLogin
       
        Public MustOverride Sub GrantDenyRevokePerm(ByVal ObjName As String, ByVal UserName As String, ByVal Access As GrantAccess, ByVal PermType As ActionType) Implements IDatabaseHelper.GrantDenyRevokePerm
        
        Public Sub New(ByVal Conn As ConnectionInfo)
            Try
                Me.Conn = Conn
            Catch
            End Try
        End Sub
        ' Runs a script of a particular database and returns  a dataset
        Public Overridable Function GetQuery(ByVal QryString As String) As System.Data.DataSet Implements IDatabaseHelper.GetQuery
            Dim Command As System.Data.OleDb.OleDbCommand
            'Set up SQL command to retrieve data
            'Pass string and connection to SQL command object
            Command = New System.Data.OleDb.OleDbCommand(QryString, Me.Conn.Cn)
            Command.CommandType = CommandType.Text
            ' When the command fails, the error reaches the caller.
            Return ReturnDataSet(Command)
        End Function

        ' Runs a query of a particular database and returns  a dataset
        Protected Function ReturnDataSet(ByVal Command As System.Data.OleDb.OleDbCommand) As System.Data.DataSet
            'Pass Command object to a data adapter

            adp = New System.Data.OleDb.OleDbDataAdapter(Command)
            'Use the SQL Command Builder object to create an
            'optimized sql to update a database table
            Dim builder As _
               New System.Data.OleDb.OleDbCommandBuilder(adp)
            ' Bracket quoting lets the generated insert, update and delete statements handle
            ' column and table names that contain spaces or match keywords.
            builder.QuotePrefix = "["
            builder.QuoteSuffix = "]"
            Dim ds As New System.Data.DataSet("TableData")
            ' Clears any cached commands so the builder regenerates them from the adapter's
            ' current select command.
            builder.RefreshSchema()
            ' Fill opens a closed connection and closes it again afterwards. The first result set
            ' becomes a table named "Table" inside the "TableData" DataSet.
            adp.Fill(ds)
            Return ds
        End Function
        ' Runs a command of a particular database and returns the number of affected rows

        Public Overridable Function RunNonQuery(ByVal command As String) As Integer Implements IDatabaseHelper.RunNonQuery
            Dim cmd As System.Data.OleDb.OleDbCommand
            Try
                cmd = _
            New System.Data.OleDb.OleDbCommand(command, Me.Conn.Cn)
                cmd.CommandType = CommandType.Text
                ' The result is the count of affected rows, or -1 for statements that change no
                ' rows. A failure is logged and shown to the user, and gives 0.
                Return cmd.ExecuteNonQuery
            Catch ex As Exception
                Log.WriteErrorToLogAndNotifyUser(ex.Message)
            End Try
        End Function

        Public Overridable Function UpdateTableData(ByVal ds As DataSet) As Boolean Implements IDatabaseHelper.UpdateTableData
            Try
                ' Stays False when no query has created an adapter yet. If Update throws, the
                ' message box is shown and the function falls through, returning the Boolean
                ' default of False.
                Dim upd As Boolean = False
                Try
                    If Not adp Is Nothing Then
                        ' Sends each added, modified or deleted row through the builder's
                        ' commands. Updates and deletes need the select to have returned key
                        ' column information.
                        adp.Update(ds)
                        upd = True
                    End If
                    Return upd
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Catch
            End Try
        End Function
        Public Overridable Function GetTableData(ByVal Database As String, ByVal TableName As String) As System.Data.DataSet Implements IDatabaseHelper.GetTableData
            Try
                Dim cmd As System.Data.OleDb.OleDbCommand
                Try
                    ' An empty name exits with Nothing. A Nothing name throws at this check, and
                    ' the handler below shows that message and also returns Nothing.
                    If Not TableName.Length > 0 Then
                        Exit Function
                    End If
                    Conn.CurrentDB = Database
                    ' Doubling each closing bracket keeps the name inside one quoted identifier,
                    ' so "a]b" becomes "[a]]b]". All columns are selected, which gives the command
                    ' builder the schema it needs for later updates.
                    cmd = New System.Data.OleDb.OleDbCommand("Select * from [" & TableName.Replace("]", "]]") & "]", Conn.Cn)
                    Return ReturnDataSet(cmd)
                Catch ex As Exception
                    ' The error appears in an information box titled with the application's
                    ' product name. The function then returns Nothing, not a DataSet.
                    MessageBox.Show(ex.Message, System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            Catch
            End Try
        End Function
    End Class
End Namespace
