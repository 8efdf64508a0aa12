' Supplies the FUNCTION keyword that the base GetSqlString writes into the DROP of a function it
' recreates.
Imports Valdavan.UI.Synchronization

Public Class FuncToSqlProxy
	Inherits ProblemToSqlProxy

	Friend Sub New(ByVal problem As SyncProblem)
		MyBase.New(problem)
	End Sub

	Public Overrides Function GetTypeString() As String
		Dim s As String
		Try
			s = "FUNCTION"
		Catch
		End Try
		Return s
	End Function

End Class
