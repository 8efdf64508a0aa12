Imports Valdavan.UI.Synchronization
Imports System.Text

Public Class TableToSqlProxy
	Inherits ProblemToSqlProxy

#Region " Constructor "
	Friend Sub New(ByVal problem As SyncProblem)
		MyBase.New(problem)
	End Sub
#End Region

	''' <summary>
	''' Only Object_Not_Found is accepted, and Args must hold a SyncTable. Any other type is caught
	''' and yields Nothing. For example "CREATE TABLE T (Id int NOT NULL IDENTITY(1,1), Note
	''' nvarchar(50))": each column is written as TableColumnToSqlProxy adds one. The table's
	''' indexes, constraints and triggers are left to the next Validate, which reports them.
	''' </summary>
	Public Overrides Function GetSqlString() As String
		Dim s As String
		Try
			Dim table As SyncTable
			Select Case problem.Type
				Case SyncProblemType.Object_Not_Found
					table = problem.Args
					Dim sb As New StringBuilder()
					For Each column As SyncColumn In table.Columns
						If sb.Length > 0 Then
							sb.Append(", ")
						End If
						sb.Append(TableColumnToSqlProxy.ColumnCreate(Nothing, column).TrimEnd())
					Next
					s = String.Format("CREATE TABLE {0} ({1})", problem.SyncObject.Name, sb)

				Case Else
					Throw New SyncException(SyncExceptionType.UnknownObjectType)
			End Select
		Catch
		End Try
		Return s
	End Function

End Class
