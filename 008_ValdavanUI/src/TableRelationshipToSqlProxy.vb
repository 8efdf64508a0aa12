' Serves the relationship problems that Create routes here. GetSqlString casts Args to
' TableValidationErrorArgs and assigns no statement, so it returns Nothing.
Imports Valdavan.UI.Synchronization

Public Class TableRelationshipToSqlProxy
	Inherits ProblemToSqlProxy

#Region " Constructor "
	Friend Sub New(ByVal problem As SyncProblem)
		MyBase.New(problem)
	End Sub
#End Region

	Public Overrides Function GetSqlString() As String
		Dim s As String
		Try
			Dim tvea As TableValidationErrorArgs = problem.Args
		Catch
		End Try
		Return s
	End Function

End Class
