Imports Valdavan.UI.Synchronization

Public Class TableToSqlProxy
	Inherits ProblemToSqlProxy

#Region " Constructor "
	Friend Sub New(ByVal problem As SyncProblem)
		MyBase.New(problem)
		Try

		Catch
		End Try
	End Sub
#End Region

	''' <summary>
	''' Only Object_Not_Found is accepted, and Args must hold a SyncTable. Any other type is caught
	''' and yields Nothing.
	''' </summary>
	Public Overrides Function GetSqlString() As String
		Dim s As String
		Try
			Dim table As SyncTable
			Select Case problem.Type
				Case SyncProblemType.Object_Not_Found
					table = problem.Args

				Case Else
					Throw New SyncException(SyncExceptionType.UnknownObjectType)
			End Select
		Catch
		End Try
		Return s
	End Function

End Class
