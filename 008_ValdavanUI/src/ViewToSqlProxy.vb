' Supplies VIEW as the keyword that the base GetSqlString writes in the DROP of a view it
' recreates.
Imports Valdavan.UI.Synchronization

Public Class ViewToSqlProxy
	Inherits ProblemToSqlProxy

	Friend Sub New(ByVal problem As SyncProblem)
		MyBase.New(problem)
	End Sub

	Public Overrides Function GetTypeString() As String
		Dim s As String
		Try
			s = "VIEW"
		Catch
		End Try
		Return s
	End Function

End Class
