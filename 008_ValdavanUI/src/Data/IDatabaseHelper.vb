Imports System.Data

Imports Valdavan.UI.Data

Namespace Data
    ''' <summary>
    ''' Filling a Databaase Tree 
    ''' </summary>
    Public Interface IDatabaseHelper

        ''' <summary>
        ''' TreeClass reads each database name from column "name" of the first table.
        ''' </summary>
        Function GetDatabases() As DataSet
        ''' <summary>
        ''' Tree callers show column 0 of each row in the first table as the item name; a DataSet
        ''' with no tables adds no items.
        ''' </summary>
        Function GetTables(ByVal Database As String) As DataSet
        Function GetStoredProcedures(ByVal Database As String) As DataSet
        Function GetViews(ByVal Database As String) As DataSet
        ''' <summary>
        ''' TreeClass does not call GetUsers or GetRoles when building the tree.
        ''' </summary>
        Function GetUsers(ByVal Database As String) As DataSet
        Function GetRoles(ByVal database As String) As DataSet


        Function GetFunctions(ByVal Database As String) As DataSet
        ''' <summary>
        ''' Get queried data to show in second screen of UI
        ''' </summary>
        Function GetTableData(ByVal Database As String, ByVal TableName As String) As DataSet
        Function UpdateTableData(ByVal ds As DataSet) As Boolean
        ''' <summary>
        ''' Responce back with number of rows effected by query for Insert,Update,Drop and Truncate Commands of SQL
        ''' </summary>
        Function RunNonQuery(ByVal command As String) As Integer
        Function GetQuery(ByVal QryString As String) As DataSet

        Function GetLogins() As DataSet
        Function GetPerms(ByVal obj As String, ByVal AllUsers As Boolean) As DataSet
        ''' <summary>
        ''' Add login to SQL Server
        ''' </summary>
        Sub AddLogin(ByVal Name As String, ByVal Type As LoginType, ByVal Access As GrantAccess, ByVal Password As String, ByVal DefaultDB As String)
        Sub DropLogin(ByVal name As String)
        ''' <summary>
        ''' Access picks whether PermType on ObjName is granted, denied or revoked for UserName.
        ''' </summary>
        Sub GrantDenyRevokePerm(ByVal ObjName As String, ByVal UserName As String, ByVal Access As GrantAccess, ByVal PermType As ActionType)

        ''' <summary>
        ''' Generating String of Object 
        ''' </summary>
        Function GetObjectText(ByVal Database As String, ByVal ObjectName As String) As String
        ''' <summary>
        ''' Generating SQL for Creating Table 
        ''' </summary>
        Function LoadTableSchema(ByVal Table As String, ByVal tab As DataTable) As String

        ''' <summary>
        ''' Get versions and edition of SQL Server 
        ''' </summary>
        Function GetDatabaseInfo(ByVal DataBase As String) As DataSet
    End Interface
End Namespace
