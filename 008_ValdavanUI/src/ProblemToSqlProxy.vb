' Turns a SyncProblem into the SQL that resolves it. Create picks a subclass from the problem's
' type, or from the object's type for whole-object problems, and callers then call GetSqlString on
' the result. The base GetSqlString handles function, procedure and view scripts held in Args, and
' asks the subclass's GetTypeString for the DROP keyword. Table proxies override GetSqlString.
' Every method here catches its own exceptions, so a failure comes back as Nothing.
Imports Valdavan.UI.Synchronization

Public MustInherit Class ProblemToSqlProxy
#Region " Fields "
	Protected problem As SyncProblem
#End Region

#Region " Constructor "
	''' <summary>
	''' An unrecognized type throws inside the Try, where it is caught, so the caller gets Nothing
	''' rather than an exception.
	''' </summary>
	Public Shared Function Create(ByVal problem As SyncProblem) As ProblemToSqlProxy
		Dim proxy As ProblemToSqlProxy
		Try
			If problem.Type = SyncProblemType.Object_Different OrElse _
				problem.Type = SyncProblemType.Object_Not_Found Then

				Select Case problem.SyncObject.Type
						Case ObjectType.Func : proxy = New FuncToSqlProxy(problem)
						Case ObjectType.SProc : proxy = New SProcToSqlProxy(problem)
						Case ObjectType.View : proxy = New ViewToSqlProxy(problem)
						Case ObjectType.Table : proxy = New TableToSqlProxy(problem)
						Case Else : Throw New SyncException(SyncExceptionType.UnknownProblemType)
				End Select
			Else
				Select Case problem.Type
					Case SyncProblemType.Column_Not_Found, _
							SyncProblemType.Column_Different : proxy = New TableColumnToSqlProxy(problem)
					Case SyncProblemType.Constraint_Not_Found, _
							SyncProblemType.Constraint_Different : proxy = New TableConstraintToSqlProxy(problem)
					Case SyncProblemType.Index_Not_Found, _
							SyncProblemType.Index_Different : proxy = New TableIndexToSqlProxy(problem)
					Case SyncProblemType.Relationship_Not_Found, _
							SyncProblemType.Relationship_Different : proxy = New TableRelationshipToSqlProxy(problem)
					Case SyncProblemType.Trigger_Not_Found, _
							SyncProblemType.Trigger_Different : proxy = New TableTriggerToSqlProxy(problem)
					Case Else : Throw New SyncException(SyncExceptionType.UnknownProblemType)
				End Select
			End If
		Catch
		End Try
		Return proxy
	End Function

	Protected Sub New(ByVal problem As SyncProblem)
		Try
			Me.problem = problem
		Catch
		End Try
	End Sub
#End Region

#Region " ProblemToSqlProxy Members "
	Protected Function CreateToAlter(ByVal s As String) As String
		Dim result As String
		Try
			Dim trimmed As String = s.Trim()
			' Compares only the first six characters, ignoring case, so "create view V as ..."
			' becomes "Alter view V as ...". Text that does not start with Create leaves result as
			' Nothing.
			If String.Compare(trimmed, 0, "Create", 0, 6, True) = 0 Then
				result = "Alter" & trimmed.Substring(6)
			End If
		Catch
		End Try
		Return result
	End Function

	Public Overridable Function GetSqlString() As String
		Dim s As String
		Try
			Select Case problem.Type
				Case SyncProblemType.Object_Not_Found
					s = problem.Args

				Case SyncProblemType.Object_Different
					Select Case problem.Solution.Type
						Case SyncSolutionType.Alter
							s = CreateToAlter(problem.Args)

						Case SyncSolutionType.DeleteRecreate
							' Drops the object by name, then runs its create script, e.g. "DROP
							' VIEW V;CREATE VIEW V AS ...".
							s = String.Format("DROP {0} {1};{2}", GetTypeString, problem.SyncObject.Name, problem.Args)

					End Select
				Case Else
					Throw New SyncException(SyncExceptionType.UnknownObjectType)

			End Select
		Catch
		End Try
		Return s
	End Function

	Public Overridable Function GetTypeString() As String
		Try
			Throw New Exception("Should not get here!")
		Catch
		End Try
	End Function
#End Region

End Class
