' Implements the CommonDatabaseHelper operations for a SQL Server connection reached through OLE
' DB. It lists databases, objects, users, roles and logins, reads object source and table data,
' and manages logins and object permissions. Most methods first set Conn.CurrentDB to the target
' database, then run a query on per-database system tables such as sysobjects, or call a system
' stored procedure. The result comes back through ReturnDataSet, or is copied into a new DataSet
' with fixed column names. CurrentDB is shared connection state: only GetDatabases puts the old
' value back, while GetPerms, GrantDenyRevokePerm and LoadTableSchema run against whatever
' database is current. Many methods return Nothing after a swallowed exception, some also show a
' message box, the login and permission changes write to Log, and GetLogins and GetDatabases let
' exceptions through.
Imports System.Data.OleDb
Imports System.Text


Namespace Data

    ''' <summary>
    ''' SQL Server flavour of CommonDatabaseHelper: every query here uses SQL Server system tables
    ''' or system procedures, and every command runs on Conn.Cn.
    ''' </summary>
    Public Class SqlDatabaseHelper
        Inherits CommonDatabaseHelper

        ''' <summary>
        ''' Hands the connection info to CommonDatabaseHelper; every method here works through the
        ''' Conn it is given.
        ''' </summary>
        Public Sub New(ByVal Conn As ConnectionInfo)
            MyBase.New(Conn)

            Try
            Catch ex As Exception
            End Try
        End Sub

        Public Overrides Function GetDatabases() As DataSet
            ' CurrentDB is restored in Finally so later calls keep the caller's database even
            ' when the query fails. Any exception reaches the caller.
            Dim sSaveDB As String = Conn.CurrentDB
            Conn.CurrentDB = "master"
            Try
                ' sysdatabases holds one row per database on the server, so the result is a single
                ' name column in alphabetical order.
                Dim cmd As New OleDbCommand("Select name from sysdatabases order by name", Conn.Cn)
                Return ReturnDataSet(cmd)
            Finally
                Conn.CurrentDB = sSaveDB
            End Try
        End Function
        ''' <summary>
        ''' Lists user tables (xtype 'U') of Database, leaving out any table named dtproperties. A
        ''' failure shows its message in a box, and the function then returns Nothing.
        ''' </summary>
        Public Overrides Function GetTables(ByVal Database As String) As DataSet
            Try
                Try
                    Conn.CurrentDB = Database
                    Dim cmd As New OleDbCommand("Select name From sysobjects Where xtype='U' and [Name] <> 'dtproperties' Order By name", Conn.Cn)
                    Return ReturnDataSet(cmd)

                Catch ex As Exception
                    MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            Catch ex As Exception
            End Try
        End Function
        ''' <summary>
        ''' Builds a DataSet holding one empty table named "Table", so a caller still gets a table
        ''' to bind to.
        ''' </summary>
        Private Function EmptyDataset() As DataSet
            Try
                'return empty table
                Dim ds As New DataSet
                ds.Tables.Add("Table")
                Return (ds)
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Lists stored procedures (xtype 'P') with category 0 in Database; on any exception the
        ''' result is Nothing.
        ''' </summary>
        Public Overrides Function GetStoredProcedures(ByVal Database As String) As DataSet
            Try
                Conn.CurrentDB = Database
                Dim cmd As New OleDbCommand("Select  name From sysobjects Where xtype='P' And category=0 Order By name", Conn.Cn)
                Return ReturnDataSet(cmd)
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Only xtype 'FN', which sysobjects uses for scalar functions, is matched, so inline and
        ''' table-valued functions do not appear.
        ''' </summary>
        Public Overloads Overrides Function GetFunctions(ByVal Database As String) As DataSet
            Try
                Conn.CurrentDB = Database
                Dim cmd As New OleDbCommand("Select  name From sysobjects Where xtype='FN' Order By name", Conn.Cn)
                Return ReturnDataSet(cmd)
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Lists views (xtype 'V') with category 0 in Database; on any exception the result is
        ''' Nothing.
        ''' </summary>
        Public Overloads Overrides Function GetViews(ByVal Database As String) As DataSet
            Try
                Conn.CurrentDB = Database
                Dim cmd As New OleDbCommand("Select   name From sysobjects Where xtype='V' And category=0 Order By name", Conn.Cn)
                Return ReturnDataSet(cmd)
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' A failure while setting CurrentDB reaches only the outer Catch and returns Nothing
        ''' silently; a failure inside the inner block shows a message box first.
        ''' </summary>
        Public Overrides Function GetUsers(ByVal Database As String) As DataSet
            Try
                Conn.CurrentDB = Database
                Try
                    Dim cmd As New OleDbCommand("sp_helpuser", Conn.Cn)
                    cmd.CommandType = CommandType.StoredProcedure

                    Dim ds As DataSet = ReturnDataSet(cmd)
                    If (ds.Tables.Count > 0) Then
                        Dim newds As New DataSet
                        ' The new table keeps the name of sp_helpuser's first result table but
                        ' only four columns, copied row by row from that table.
                        Dim dt As DataTable = newds.Tables.Add(ds.Tables(0).TableName)
                        dt.Columns.Add("UserName")
                        dt.Columns.Add("GroupName")
                        dt.Columns.Add("LoginName")
                        dt.Columns.Add("DefaultDB")
                        For Each dr As DataRow In ds.Tables(0).Rows
                            Dim ndr As DataRow = dt.NewRow()
                            ndr(0) = dr("UserName")
                            ndr(1) = dr("GroupName")
                            ndr(2) = dr("LoginName")
                            ' sp_helpuser names this column DefDBName; it is exposed here as
                            ' DefaultDB. If sp_helpuser returned no table at all, its empty
                            ' DataSet is returned unchanged.
                            ndr(3) = dr("DefDBName")
                            dt.Rows.Add(ndr)
                        Next
                        ds = newds
                    End If
                    Return ds

                Catch ex As Exception
                    MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Same reshaping as GetUsers, with RoleName as the only column kept from sp_helprole's
        ''' first table.
        ''' </summary>
        Public Overrides Function GetRoles(ByVal Database As String) As DataSet
            Try
                Conn.CurrentDB = Database
                Try
                    Dim cmd As New OleDbCommand("sp_helprole", Conn.Cn)
                    cmd.CommandType = CommandType.StoredProcedure

                    Dim ds As DataSet = ReturnDataSet(cmd)
                    If (ds.Tables.Count > 0) Then
                        Dim newds As New DataSet
                        Dim dt As DataTable = newds.Tables.Add(ds.Tables(0).TableName)
                        dt.Columns.Add("RoleName")
                        For Each dr As DataRow In ds.Tables(0).Rows
                            Dim ndr As DataRow = dt.NewRow()
                            ndr(0) = dr("RoleName")
                            dt.Rows.Add(ndr)
                        Next
                        ds = newds
                    End If
                    Return ds

                Catch ex As Exception
                    MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' sp_helptext returns an object's source split over several rows, so the rows are joined
        ''' in order to rebuild the full text. An empty ObjectName, an object with no rows, or any
        ''' exception gives Nothing.
        ''' </summary>
        Public Overrides Function GetObjectText(ByVal Database As String, ByVal ObjectName As String) As String
            Try
                If ObjectName.Length > 0 Then
                    Conn.CurrentDB = Database
                    Dim cmd As New OleDbCommand("sp_helptext", Conn.Cn)
                    cmd.CommandType = CommandType.StoredProcedure

                    'Parameters
                    cmd.Parameters.Add("@objName", OleDbType.VarChar, 677).Value = ObjectName
                    'Execute
                    Dim ds As DataSet = ReturnDataSet(cmd)
                    'Loop through results to get output
                    Dim st As String

                    ' st starts as Nothing, which VB concatenation treats as an empty string, so
                    ' the first row needs no special case.
                    For Each r As DataRow In ds.Tables(0).Rows
                        st += r(0).ToString()
                    Next
                    Return st
                End If
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Returns one row per column of every sysobjects entry named TableName, giving column
        ''' name, length, type name and the nullable flag. An empty name or any exception gives
        ''' Nothing.
        ''' </summary>
        Private Function GetTableSchemaInfo(ByVal Database As String, ByVal TableName As String) As DataTable
            Try
                If TableName.Length > 0 Then
                    Conn.CurrentDB = Database


                    Dim cmd As OleDbCommand

                    ' Get the table's field names & field types
                    Dim str As New StringBuilder
                    With str
                        .Append(" Select syscolumns.name, syscolumns.length, systypes.name, ")
                        .Append(" syscolumns.isnullable ")
                        .Append(" From syscolumns,sysobjects,systypes ")
                        .Append(" Where  syscolumns.id = sysobjects.id ")
                        .Append(" and systypes.xusertype = syscolumns.xusertype ")
                        .Append(" and sysobjects.name = ?")
                    End With
                    cmd = New OleDbCommand(str.ToString(), Conn.Cn)
                    ' OLE DB binds "?" placeholders by position, so "@name" is only a label; this
                    ' value fills the single "?" after sysobjects.name.
                    cmd.Parameters.AddWithValue("@name", TableName)

                    Dim ds As DataSet = ReturnDataSet(cmd)

                    Return ds.Tables(0)
                End If
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Returns two tables: the table's rows, then one DATA_TYPE row for each column that
        ''' INFORMATION_SCHEMA.COLUMNS lists under that table name. An empty name returns Nothing
        ''' without a query.
        ''' </summary>
        Public Overrides Function GetTableData(ByVal Database As String, ByVal TableName As String) As DataSet
            Try
                Try
                    If TableName.Length > 0 Then
                        Conn.CurrentDB = Database

                        Dim cmd As OleDbCommand
                        ' Doubling "]" keeps the name inside the bracketed identifier, and
                        ' doubling "'" keeps it inside the string literal: for a]b'c the SQL reads
                        ' [a]]b'c] and 'a]b''c'.
                        cmd = New OleDbCommand("Select * from [" & TableName.Replace("]", "]]") & "]; SELECT DATA_TYPE FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME='" & TableName.Replace("'", "''") & "'", Conn.Cn)
                        Return ReturnDataSet(cmd)
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            Catch ex As Exception
            End Try
        End Function


        ''' <summary>
        ''' No Try here, so an error from sp_helplogins reaches the caller; the code also needs at
        ''' least one result table.
        ''' </summary>
        Public Overrides Function GetLogins() As DataSet
            Dim cmd As New OleDbCommand("sp_helplogins", Conn.Cn)
            cmd.CommandType = CommandType.StoredProcedure


            Dim ds As DataSet = ReturnDataSet(cmd)

            Dim newds As New DataSet
            Dim dt As DataTable = newds.Tables.Add("Logins")
            dt.Columns.Add("LoginName")
            dt.Columns.Add("DefaultDB")
            For Each dr As DataRow In ds.Tables(0).Rows
                ' Position 0 of sp_helplogins' first result set is taken as the login name and
                ' position 2 as its default database; a row ("sa", sid, "master", ...) becomes
                ' ("sa", "master").
                dt.Rows.Add(New Object() {dr(0), dr(2)})
            Next

            Return newds
        End Function

        ''' <summary>
        ''' Creates a login, then, when Access is Grant, gives it a user in DefaultDB. A SQL login
        ''' always gets sp_addlogin, so a SQL login with Deny is still created but gets no database
        ''' access.
        ''' </summary>
        Public Overrides Sub AddLogin(ByVal Name As String, ByVal Type As LoginType, ByVal Access As GrantAccess, ByVal Password As String, ByVal DefaultDB As String)
            Try
                Conn.CurrentDB = "master"
                Dim cmd As OleDbCommand
                If Type = LoginType.SqlAuthentication Then
                    cmd = New OleDbCommand("sp_addlogin", Conn.Cn)
                    cmd.CommandType = CommandType.StoredProcedure
                    ' The OLE DB provider passes stored-procedure parameters by position, so they
                    ' must stay in sp_addlogin's order: login, password, default database.
                    cmd.Parameters.Add("@loginame", Name)
                    cmd.Parameters.Add("@passwd", Password)
                    cmd.Parameters.Add("@defdb", DefaultDB)

                    cmd.ExecuteNonQuery()
                Else
                    ' For a Windows login Access picks the procedure: sp_grantlogin admits the
                    ' account and sp_denylogin blocks it.
                    If Access = GrantAccess.Grant Then
                        cmd = New OleDbCommand("sp_grantlogin", Conn.Cn)
                    Else
                        cmd = New OleDbCommand("sp_denylogin", Conn.Cn)
                    End If
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add("@loginame", Name)
                    cmd.ExecuteNonQuery()
                End If
                ' The inner Try keeps a failed sp_grantdbaccess from hiding the fact that the
                ' login step already succeeded; each failure is logged separately.
                Try
                    If Access = GrantAccess.Grant Then
                        Conn.CurrentDB = DefaultDB
                        cmd = New OleDbCommand("sp_grantdbaccess", Conn.Cn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.Add("@loginame", Name)
                        cmd.ExecuteNonQuery()
                    End If
                Catch ex As Exception
                    Log.WriteErrorToLogAndNotifyUser(ex.ToString())
                End Try
            Catch ex As Exception
                Log.WriteErrorToLogAndNotifyUser(ex.ToString())
            End Try
        End Sub

        ''' <summary>
        ''' Removes the login's user from every database it maps to, then drops the login itself,
        ''' using the login name as the user name in each database.
        ''' </summary>
        Public Overrides Sub DropLogin(ByVal Name As String)
            Try
                ' revoke login associations
                Dim cmd As OleDbCommand
                Dim dr As OleDbDataReader
                Dim dbName As String
                Dim arDBName As New ArrayList

                Conn.CurrentDB = "master"
                'Get DB assocated with the login names
                cmd = New OleDbCommand("sp_helplogins", Conn.Cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@loginame", Name)
                dr = cmd.ExecuteReader
                Dim previousDbName As String = ""
                Try
                    ' sp_helplogins returns the login list first; NextResult moves to the second
                    ' set, whose DBName column lists each database the login is mapped into.
                    If dr.NextResult() Then
                        While dr.Read()
                            dbName = CStr(dr!DBName)
                            ' Consecutive rows for the same database are collapsed, ignoring case,
                            ' so "Sales", "sales", "Pubs" gives the list Sales, Pubs; the reader
                            ' is closed in Finally before the connection runs the next command.
                            If String.Compare(dbName, previousDbName, True) <> 0 Then
                                previousDbName = dbName
                                arDBName.Add(dbName)
                            End If
                        End While
                    End If
                Finally
                    dr.Close()
                End Try

                'drop user in the database
                cmd = New OleDbCommand("sp_revokedbaccess", Conn.Cn)
                cmd.CommandType = CommandType.StoredProcedure
                ' One command object serves every database: each pass only moves CurrentDB before
                ' running sp_revokedbaccess again.
                cmd.Parameters.Add("@name_in_db", Name)

                ' The first failing database ends the loop and is logged, but the login is still
                ' dropped below.
                Try
                    For Each item As Object In arDBName
                        'Change Database
                        Conn.CurrentDB = CStr(item)
                        cmd.ExecuteNonQuery()
                    Next

                Catch ex As Exception
                    Log.WriteErrorToLogAndNotifyUser(ex.ToString())
                End Try

                'Drop Login -- Depending on Windows Security or Mssql Server Login
                If Name.IndexOf("\") > 0 Then
                    'Window Security
                    cmd = New OleDbCommand("sp_revokelogin", Conn.Cn)
                Else
                    ' Reached when the name has no backslash after its first character:
                    ' "DOMAIN\bob" has one at index 6 and goes to sp_revokelogin, while "sa" or
                    ' "\bob" (index 0) come here.
                    cmd = New OleDbCommand("sp_droplogin", Conn.Cn)
                End If

                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@loginame", Name)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                Log.WriteErrorToLogAndNotifyUser(ex.ToString())
            End Try
        End Sub

        ''' <summary>
        ''' Builds a "Permissions" table of grantees with one integer cell per permission type, plus
        ''' a "Schema" table giving a display type for each of those columns. With AllUsers every
        ''' user of the current database gets a row, even with no permissions; otherwise only
        ''' grantees listed by sp_helprotect do. Any exception returns Nothing.
        ''' </summary>
        Public Overrides Function GetPerms(ByVal obj As String, ByVal AllUsers As Boolean) As DataSet
            Try
                Dim arUsers As ArrayList

                Dim cmd As OleDbCommand
                Dim dr As OleDbDataReader
                Dim sTemp As String
                Dim ds As New DataSet
                Dim dt As DataTable = ds.Tables.Add("Permissions")
                dt.Columns.Add("Users/Database Roles/Public", GetType(String))
                dt.Columns.Add("SELECT", GetType(Integer))
                dt.Columns.Add("INSERT", GetType(Integer))
                dt.Columns.Add("UPDATE", GetType(Integer))
                dt.Columns.Add("DELETE", GetType(Integer))
                dt.Columns.Add("EXEC", GetType(Integer))
                dt.Columns.Add("DRI", GetType(Integer))
                ' "public" is added first, then each distinct name from sp_helpuser's first
                ' column; arUsers and dt rows are appended together so their indexes match.
                If AllUsers Then
                    cmd = New OleDbCommand("sp_helpuser", Conn.Cn)
                    cmd.CommandType = CommandType.StoredProcedure
                    dr = cmd.ExecuteReader()
                    arUsers = New ArrayList
                    arUsers.Add("public")
                    dt.Rows.Add(New Object() {"public", 0, 0, 0, 0, 0, 0})
                    While dr.Read
                        sTemp = dr.GetString(0)
                        If arUsers.IndexOf(sTemp) = -1 Then
                            arUsers.Add(sTemp)
                            dt.Rows.Add(New Object() {sTemp, 0, 0, 0, 0, 0, 0})
                        End If
                    End While

                    dr.Close()
                End If

                ' sp_helprotect lists the permissions on obj in the current database; CurrentDB is
                ' not set here.
                cmd = New OleDbCommand("sp_helprotect", Conn.Cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@name", obj)

                ' bExecute is needed because dr may still hold the closed sp_helpuser reader when
                ' this call fails, so a Nothing check alone would not catch the failure.
                Dim bExecute As Boolean = True
                Try
                    dr = cmd.ExecuteReader()
                Catch ex As OleDbException
                    bExecute = False
                End Try

                If bExecute And Not IsNothing(dr) Then
                    Try
                        Dim sUserName As String
                        Dim sType As String
                        Dim sCrud As String
                        Dim iAction As ActionType
                        Dim Access As GrantAccess
                        Dim previousUserName As String
                        Dim iRow As Integer = -1
                        Dim drNew As DataRow
                        While dr.Read()
                            ' Column 2 holds the grantee and column 4 the protection type, trimmed
                            ' before comparison; anything other than "grant" counts as Deny.
                            sUserName = dr.GetString(2)
                            sType = dr.GetString(4).Trim
                            If String.Compare(sType, "grant", True) = 0 Then
                                Access = GrantAccess.Grant
                            Else
                                Access = GrantAccess.Deny
                            End If
                            sCrud = dr.GetString(5)
                            If String.Compare(sCrud, "select", True) = 0 Then
                                iAction = ActionType.Select
                            ElseIf String.Compare(sCrud, "insert", True) = 0 Then
                                iAction = ActionType.Insert
                            ElseIf String.Compare(sCrud, "update", True) = 0 Then
                                iAction = ActionType.Update
                            ElseIf String.Compare(sCrud, "delete", True) = 0 Then
                                iAction = ActionType.Delete
                            ElseIf String.Compare(sCrud, "execute", True) = 0 Then
                                iAction = ActionType.Execute
                            ElseIf String.Compare(sCrud, "references", True) = 0 Then
                                iAction = ActionType.References
                            Else
                                ' Actions outside the six columns are skipped before the row
                                ' lookup, so they neither change a cell nor start a new grantee
                                ' row.
                                Continue While
                            End If
                            sTemp = dr.GetString(6)

                            ' A grantee's row is looked up only when the name changes, so this
                            ' relies on sp_helprotect listing a grantee's rows together; without
                            ' AllUsers a grantee appearing again later would get a second row.
                            If previousUserName <> sUserName Then
                                previousUserName = sUserName
                                If AllUsers Then
                                    ' arUsers and dt rows are added in step, so an index into
                                    ' arUsers is also a row index. A grantee missing from
                                    ' sp_helpuser, such as a database role, gets its row here.
                                    iRow = arUsers.IndexOf(sUserName)
                                    If iRow = -1 Then
                                        iRow = arUsers.Add(sUserName)
                                        dt.Rows.Add(New Object() {sUserName, 0, 0, 0, 0, 0, 0})
                                    End If
                                    drNew = dt.Rows(iRow)
                                Else
                                    drNew = dt.Rows.Add(New Object() {sUserName, 0, 0, 0, 0, 0, 0})
                                End If
                            End If
                            ' Each action sets the matching column to the GrantAccess value as an
                            ' integer; columns never mentioned keep the 0 they were created with.
                            Select Case iAction
                                Case ActionType.Select
                                    drNew.Item(1) = CInt(Access)
                                Case ActionType.Insert
                                    drNew.Item(2) = CInt(Access)
                                Case ActionType.Update
                                    drNew.Item(3) = CInt(Access)
                                Case ActionType.Delete
                                    drNew.Item(4) = CInt(Access)
                                Case ActionType.Execute
                                    drNew.Item(5) = CInt(Access)
                                Case ActionType.References
                                    drNew.Item(6) = CInt(Access)
                            End Select
                        End While
                    Finally
                        If Not IsNothing(dr) Then
                            dr.Close()
                        End If
                    End Try
                End If

                ' Seven rows, one per Permissions column in the same order: a varchar for the
                ' grantee name, then checkboxes for the six permissions.
                dt = ds.Tables.Add("Schema")
                dt.Columns.Add("DataType")
                dt.Rows.Add(New Object() {"varchar"})
                dt.Rows.Add(New Object() {"checkbox"})
                dt.Rows.Add(New Object() {"checkbox"})
                dt.Rows.Add(New Object() {"checkbox"})
                dt.Rows.Add(New Object() {"checkbox"})
                dt.Rows.Add(New Object() {"checkbox"})
                dt.Rows.Add(New Object() {"checkbox"})

                Return ds
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Grants or denies one permission on an object to a user, in the current database. The
        ''' statement is built as dynamic SQL because object and user names cannot be bound as
        ''' parameters in GRANT or DENY.
        ''' </summary>
        Public Overrides Sub GrantDenyRevokePerm(ByVal ObjName As String, ByVal UserName As String, ByVal Access As GrantAccess, ByVal PermType As ActionType)
            Try
                Dim cmd As OleDbCommand
                Dim Query As String
                ' Access and PermType contribute their enum member names, so Grant and Select on
                ' Orders for bob yields "Grant Select on [dbo].[Orders] to [bob]", with schema and
                ' object name resolved from the object id and bracketed by QUOTENAME.
                Query = "DECLARE @id int, @sql nvarchar(4000); SET @id = OBJECT_ID(?); " & _
                        "SET @sql = N'" & Access.ToString & " " & PermType.ToString & " on ' + QUOTENAME(OBJECT_SCHEMA_NAME(@id)) + N'.' + QUOTENAME(OBJECT_NAME(@id)) + N' to ' + QUOTENAME(?); " & _
                        "EXEC (@sql)"
                cmd = New OleDbCommand(Query, Conn.Cn)
                ' The two values fill the two "?" placeholders by position: object name first,
                ' then user name.
                cmd.Parameters.AddWithValue("@objname", ObjName)
                cmd.Parameters.AddWithValue("@username", UserName)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                Log.WriteErrorToLogAndNotifyUser(ex.ToString())
            End Try
        End Sub


        ''' <summary>
        ''' Appends one row per column of Table to tab, as name, type, length and allow-null, and
        ''' returns the first primary key column name, or an empty string if there is none. tab must
        ''' already have four matching columns; any exception returns Nothing.
        ''' </summary>
        Public Overrides Function LoadTableSchema(ByVal Table As String, ByVal tab As System.Data.DataTable) As String
            Try
                Dim cmd As New OleDbCommand("sp_help", Conn.Cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@objname", Table)
                Dim dr As OleDbDataReader = cmd.ExecuteReader()
                Try
                    ' sp_help's first result set describes the object itself; the column list is
                    ' the next set, read by position: 0 name, 1 type, 3 length, 6 nullable.
                    dr.NextResult()
                    While (dr.Read())
                        Dim name As String = dr.GetString(0)
                        Dim type As String = dr.GetString(1)
                        Dim length As Integer = dr.GetInt32(3)
                        Dim allownull As Boolean = String.Compare(dr.GetString(6), "yes", True) = 0

                        tab.Rows.Add(New Object() {name, type, length, allownull})
                    End While
                    ' Skips four further result sets to reach the set whose rows describe indexes
                    ' and keys.
                    dr.NextResult()
                    dr.NextResult()
                    dr.NextResult()
                    dr.NextResult()

                    'Search for primary key of a table
                    'If there are more than one primary key
                    'Select the first column as the primary key
                    Dim items As String
                    Dim columns() As String

                    While (dr.Read())
                        ' The match is case-sensitive, so only a lower-case "primary key" in the
                        ' second column is recognised.
                        If (dr.GetString(1).IndexOf("primary key") <> -1) Then

                            items = dr.GetString(2)

                            ' The third column holds a comma-separated key list: "OrderID, LineNo"
                            ' splits into "OrderID" and " LineNo", and the first is returned
                            ' trimmed as "OrderID".
                            columns = items.Split(","c)

                            If (columns.Length > 0) Then
                                Return columns(0).Trim(" "c)
                            Else
                                Exit While
                            End If
                        End If
                    End While
                    'return empty string if table has no primary key
                    Return ""

                Finally
                    dr.Close()
                End Try
            Catch ex As Exception
            End Try
        End Function


        ''' <summary>
        ''' Returns every object of Database with its text and parent, in a table named
        ''' "Sysobjects"; any exception returns Nothing.
        ''' </summary>
        Public Overrides Function GetDatabaseInfo(ByVal DataBase As String) As DataSet
            Try
                Conn.CurrentDB = DataBase
                ' @id takes the category of one system table, and objects in that category are
                ' left out. syscomments is joined, so an object whose text spans several rows
                ' appears once per row. Trigger flags are 1 where the object's id equals the
                ' parent's deltrig, instrig or updtrig.
                Dim str As String = "DECLARE @id int;SET @id=(SELECT TOP 1 category FROM sysobjects WHERE xtype='S');SELECT so.Name, so.id, so.xtype, sc.Text, so2.name as ParentName,CASE WHEN so.id=so2.deltrig then 1 else 0 end as DeleteTrigger,CASE WHEN so.id=so2.instrig then 1 else 0 end as InsertTrigger,CASE WHEN so.id=so2.updtrig then 1 else 0 end as UpdateTrigger FROM sysobjects so LEFT JOIN sysobjects so2 ON so2.ID=so.parent_obj LEFT JOIN syscomments sc ON so.ID=sc.id WHERE so.category<>@id"
                Dim cmd As New OleDbCommand(str, Conn.Cn)
                Dim ds As DataSet = ReturnDataSet(cmd)
                If (ds.Tables.Count > 0) Then
                    ' Renaming happens only when a table came back, so callers can find the rows
                    ' by the name "Sysobjects".
                    ds.Tables(0).TableName = "Sysobjects"
                End If
                Return ds
            Catch ex As Exception
            End Try
        End Function
    End Class
End Namespace
