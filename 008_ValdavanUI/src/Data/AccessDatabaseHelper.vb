' Reads database metadata over an OLE DB connection for the Access connection type and reshapes it
' into the one-column result that the shared helper contract expects. Each listing builds on
' EmptyDataset: a table named "Table" with a single String column, "Name". Because of that,
' callers read every kind of object the same way. Table and view names come from
' GetOleDbSchemaTable on Conn.Cn, and the database name comes from the connection's data source.
' Exceptions are caught inside each member, so a function that fails before it assigns its result
' returns Nothing.
Imports System.Data.OleDb

Namespace Data
Public Class AccessDatabaseHelper
    Inherits CommonDatabaseHelper

    Public Sub New(ByVal Conn As ConnectionInfo)
        MyBase.New(Conn)
        Try
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Each call builds a new DataSet, so a caller can add rows to the result without touching
    ''' another caller's data.
    ''' </summary>
    Private Function EmptyDataset() As DataSet
        Dim ds As DataSet
        Try
            ds = New System.Data.DataSet
            ds.Tables.Add("Table")
            ds.Tables(0).Columns.Add("Name", GetType(String))

            EmptyDataset = ds
        Catch
        End Try
    End Function

    Public Overrides Function GetDatabases() As System.Data.DataSet
        Dim Tables As DataSet
        Dim values As Object()
        Try
            Tables = EmptyDataset()
            ' An Access connection holds one database, the file named by the connection's data
            ' source, so the list gets exactly one row.
            values = New Object() {Conn.Cn.DataSource}
            Tables.Tables(0).Rows.Add(values)
            GetDatabases = Tables
        Catch
        End Try
    End Function

    Public Overrides Function GetStoredProcedures(ByVal Database As String) As System.Data.DataSet
        Try
            Return EmptyDataset()
        Catch
        End Try
    End Function

    Overrides Function GetObjectText(ByVal Database As String, ByVal ObjectName As String) As System.String
        Dim views As System.Data.DataTable
        Try
            ' The restriction slots are catalog, schema and table name, and only the third is set.
            ' The view is therefore matched by name across any catalog or schema.
            views = Conn.Cn.GetOleDbSchemaTable(OleDbSchemaGuid.Views, New Object() {Nothing, Nothing, ObjectName})
            ' If no view has that name, for example because ObjectName is a base table, the result
            ' is an empty string.
            If views.Rows.Count > 0 Then
                GetObjectText = views.Rows(0)("VIEW_DEFINITION").ToString
            Else
                GetObjectText = ""
            End If
        Catch
        End Try
    End Function

    Public Overrides Function GetTables(ByVal Database As String) As System.Data.DataSet
        Dim tables As DataSet
        Dim sourceTable As DataTable
        Dim values As Object()
        Dim dt As DataTable
        Dim dr As DataRow
        Dim newdr As DataRow
        Try
            ' The fourth restriction is TABLE_TYPE, so only rows whose type matches "Table" come
            ' back. The three Nothing slots match any catalog, schema or name.
            values = New Object() {Nothing, Nothing, Nothing, "Table"}
            sourceTable = Conn.Cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, values)
            tables = EmptyDataset()
            dt = tables.Tables(0)
            For Each dr In sourceTable.Rows
                newdr = dt.NewRow
                ' Column 2 of the Tables schema rowset is TABLE_NAME. A file with tables Orders
                ' and Items yields two rows, Orders and Items, in the Name column.
                newdr(0) = dr(2)
                dt.Rows.Add(newdr)
            Next
            GetTables = tables
        Catch
        End Try
    End Function
    Public Overrides Function GetUsers(ByVal Database As String) As System.Data.DataSet
        Try
            Return EmptyDataset()
        Catch
        End Try
    End Function
    Public Overrides Function GetRoles(ByVal database As String) As System.Data.DataSet
        Try
            Return EmptyDataset()
        Catch
        End Try
    End Function
    Public Overrides Function GetFunctions(ByVal database As String) As System.Data.DataSet
        Try
            Return EmptyDataset()
        Catch
        End Try
    End Function
    Public Overrides Function GetViews(ByVal Database As String) As System.Data.DataSet
        Dim tables As DataSet
        Dim sourceTable As DataTable
        Dim values As Object()
        Dim dt As DataTable
        Dim dr As DataRow
        Dim newdr As DataRow
        Try
            ' This is the same pass as GetTables, but the type restriction is "View", so the names
            ' come from view rows only.
            values = New Object() {Nothing, Nothing, Nothing, "View"}
            sourceTable = Conn.Cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, values)
            tables = EmptyDataset()
            dt = tables.Tables(0)
            For Each dr In sourceTable.Rows
                newdr = dt.NewRow
                newdr(0) = dr(2)
                dt.Rows.Add(newdr)
            Next
            GetViews = tables
        Catch
        End Try
    End Function
    Public Overrides Function GetLogins() As System.Data.DataSet
        Try
            Return EmptyDataset()
        Catch
        End Try
    End Function


    Public Overrides Sub AddLogin(ByVal Name As String, ByVal Type As LoginType, ByVal Access As GrantAccess, ByVal Password As String, ByVal DefaultDB As String)
        Try
        Catch
        End Try
    End Sub

    Public Overrides Sub DropLogin(ByVal name As String)
        Try
        Catch
        End Try
    End Sub

    Public Overrides Function GetPerms(ByVal obj As String, ByVal AllUsers As Boolean) As System.Data.DataSet
        Try
        Catch
        End Try
    End Function

    Public Overrides Sub GrantDenyRevokePerm(ByVal ObjName As String, ByVal UserName As String, ByVal Access As GrantAccess, ByVal PermType As ActionType)
        Try
        Catch
        End Try
    End Sub

    Public Overrides Function LoadTableSchema(ByVal Table As String, ByVal tab As System.Data.DataTable) As String
        Try
        Catch
        End Try
    End Function

    Public Overrides Function GetDatabaseInfo(ByVal DataBase As String) As System.Data.DataSet
        Try
        Catch
        End Try
    End Function

End Class
End Namespace
