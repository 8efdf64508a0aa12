' Supplies the PROCEDURE keyword that the base GetSqlString writes when it drops and recreates a
' stored procedure.
Imports Valdavan.UI.Synchronization

Public Class SProcToSqlProxy
	Inherits ProblemToSqlProxy

	Friend Sub New(ByVal problem As SyncProblem)
		MyBase.New(problem)
	End Sub

	Public Overrides Function GetTypeString() As String
		Dim s As String
		Try
			s = "PROCEDURE"
		Catch
		End Try
		Return s
	End Function

End Class
