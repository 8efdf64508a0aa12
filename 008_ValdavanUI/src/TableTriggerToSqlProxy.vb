Imports Valdavan.UI.Synchronization

''' <summary>
''' Created by Create for Trigger_Not_Found and Trigger_Different problems. Args must hold
''' TableValidationErrorArgs whose Expected is the source SyncTrigger. A missing trigger runs its
''' create script; a different one follows the solution, as a view does.
''' </summary>
Public Class TableTriggerToSqlProxy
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
			Dim trigger As SyncTrigger = tvea.Expected
			Select Case problem.Type
				Case SyncProblemType.Trigger_Not_Found
					s = trigger.Text

				Case SyncProblemType.Trigger_Different
					Select Case problem.Solution.Type
						Case SyncSolutionType.Alter
							s = CreateToAlter(trigger.Text)

						Case SyncSolutionType.DeleteRecreate
							s = String.Format("DROP TRIGGER {0};{1}", trigger.Name, trigger.Text)

					End Select
			End Select
		Catch
		End Try
		Return s
	End Function

End Class
