' Maps each kind of synchronization problem to the ordered set of fixes that can be offered for
' it, using one shared instance per solution kind. The shared constructor builds the instance
' table once. GetSolution looks up an instance by the enum's integer value. GetSolutions builds
' collections from those same instances, so every collection refers to the same objects. Each
' member swallows its exceptions, so a failure yields Nothing instead of an error.
Option Strict Off
Namespace Synchronization
	Public Class SyncSolution
#Region " Private Fields "
		''' <summary>
		''' Indexed by the integer value of SyncSolutionType; filled once by the shared constructor
		''' and never replaced afterwards.
		''' </summary>
		Private Shared SolutionSeed() As SyncSolution

		Private _Type As SyncSolutionType
#End Region
#Region " Constructor "
		Shared Sub New()
			Try
				Dim types As System.Array
				Dim count As Integer
				Dim enumType As Type = GetType(SyncSolutionType)
				types = System.Enum.GetValues(enumType)

				count = types.Length
				' ReDim takes an upper bound, so the array has count + 1 slots and the last slot
				' stays Nothing; only indices 0 to count - 1 are filled.
				ReDim SolutionSeed(count)

				Dim i As Integer
				' GetValues returns the values sorted by their underlying number, so slot i holds
				' the i-th smallest value; lookups by integer value line up only when those values
				' run 0, 1, 2 and so on.
				For i = 0 To count - 1
					SolutionSeed(i) = New SyncSolution(CType(types.GetValue(i), SyncSolutionType))
				Next i
			Catch
			End Try
		End Sub

		Private Sub New(ByVal Type As SyncSolutionType)
			Try
				_Type = Type
			Catch
			End Try
		End Sub
#End Region
#Region " Public Interface "
		Public Shared Function GetSolution(ByVal SolutionType As SyncSolutionType) As SyncSolution
			Try
				' For example, a solution type whose integer value is 2 returns the instance in
				' slot 2; an index outside the array is caught, and Nothing is returned.
				Return SolutionSeed(Convert.ToInt32(SolutionType))
			Catch
			End Try
		End Function

		Private Shared Function Sol(ByVal SolutionType As SyncSolutionType) As SyncSolution
			Try
				Return GetSolution(SolutionType)
			Catch
			End Try
		End Function

		Public Shared Function GetSolutions(ByVal ProblemType As SyncProblemType) As SyncSolutionCollection
			Try
				Dim solutions() As SyncSolution

				' Not_Found problems offer Create then Skip; Different problems offer Alter,
				' DeleteRecreate and Skip, except Column_Different, which offers only Alter and
				' Skip; Skip is always last.
				Select Case ProblemType
					Case SyncProblemType.Object_Not_Found
						solutions = New SyncSolution() { _
							Sol(SyncSolutionType.Create), _
							Sol(SyncSolutionType.Skip) _
						}

					Case SyncProblemType.Object_Different
						solutions = New SyncSolution() { _
							Sol(SyncSolutionType.Alter), _
							Sol(SyncSolutionType.DeleteRecreate), _
							Sol(SyncSolutionType.Skip) _
						}

					Case SyncProblemType.Column_Not_Found
						solutions = New SyncSolution() { _
							Sol(SyncSolutionType.Create), _
							Sol(SyncSolutionType.Skip) _
						}

					Case SyncProblemType.Column_Different
						solutions = New SyncSolution() { _
							Sol(SyncSolutionType.Alter), _
							Sol(SyncSolutionType.Skip) _
						}

					Case SyncProblemType.Relationship_Not_Found
						solutions = New SyncSolution() { _
							Sol(SyncSolutionType.Create), _
							Sol(SyncSolutionType.Skip) _
						}
					Case SyncProblemType.Relationship_Different
						solutions = New SyncSolution() { _
							Sol(SyncSolutionType.Alter), _
							Sol(SyncSolutionType.DeleteRecreate), _
							Sol(SyncSolutionType.Skip) _
						}

					Case SyncProblemType.Index_Not_Found
						solutions = New SyncSolution() { _
							Sol(SyncSolutionType.Create), _
							Sol(SyncSolutionType.Skip) _
						}

					Case SyncProblemType.Index_Different
						solutions = New SyncSolution() { _
							Sol(SyncSolutionType.Alter), _
							Sol(SyncSolutionType.DeleteRecreate), _
							Sol(SyncSolutionType.Skip) _
						}

					Case SyncProblemType.Constraint_Not_Found
						solutions = New SyncSolution() { _
							Sol(SyncSolutionType.Create), _
							Sol(SyncSolutionType.Skip) _
						}

					Case SyncProblemType.Constraint_Different
						solutions = New SyncSolution() { _
							Sol(SyncSolutionType.Alter), _
							Sol(SyncSolutionType.DeleteRecreate), _
							Sol(SyncSolutionType.Skip) _
						}

					Case SyncProblemType.Trigger_Not_Found
						solutions = New SyncSolution() { _
							Sol(SyncSolutionType.Create), _
							Sol(SyncSolutionType.Skip) _
						}

					Case SyncProblemType.Trigger_Different
						solutions = New SyncSolution() { _
							Sol(SyncSolutionType.Alter), _
							Sol(SyncSolutionType.DeleteRecreate), _
							Sol(SyncSolutionType.Skip) _
						}

					Case Else
						' The surrounding Catch also takes this exception, so an unknown problem
						' type makes the function return Nothing.
						Throw New SyncException(SyncExceptionType.UnknownProblemType)
				End Select

				Dim sc As New SyncSolutionCollection()
				sc.AddRange(solutions)

				Return sc
			Catch
			End Try
		End Function
#End Region
#Region " Property Accessors "
		Public ReadOnly Property [Type]() As SyncSolutionType
			Get
				Try
					Return _Type
				Catch
				End Try
			End Get
		End Property
#End Region
#Region " Overridden Methods "
		Public Overrides Function ToString() As String
			Try
				' Gives the enum member's name, such as Skip.
				Return Type.ToString
			Catch
			End Try
		End Function
#End Region
	End Class
End Namespace
