' Strongly typed list of SyncSolution objects built on CollectionBase, with items stored directly
' in InnerList; every member swallows exceptions, so failures return Nothing or do nothing.
Option Strict On
Namespace Synchronization
	Public Class SyncSolutionCollection
		Inherits CollectionBase
#Region " Public Interface "
		''' <summary>
		''' Returns the argument it was given so the call can be used inline.
		''' </summary>
		Public Function Add(ByVal value As SyncSolution) As SyncSolution
			Try
				InnerList.Add(value)
				Return value
			Catch
			End Try
		End Function

		Public Function AddRange(ByVal value As SyncSolution()) As SyncSolution()
			Try
				InnerList.AddRange(value)
				Return value
			Catch
			End Try
		End Function

		Public Sub Remove(ByVal value As SyncSolution)
			Try
				InnerList.Remove(value)
			Catch
			End Try
		End Sub

		Public Function IndexOf(ByVal value As SyncSolution) As Integer
			Try
				Return InnerList.IndexOf(value)
			Catch
			End Try
		End Function

		Default Public Property Item(ByVal index As Integer) As SyncSolution
			Get
				Try
					Return CType(InnerList(index), SyncSolution)
				Catch
				End Try
			End Get
			Set(ByVal Value As SyncSolution)
				Try
					InnerList(index) = Value
				Catch
				End Try
			End Set
		End Property

		Public Overloads Function ToArray() As SyncSolution()
			Try
				' The element type comes from a seeded instance and is SyncSolution itself, so
				' ArrayList.ToArray builds an array that can be cast to SyncSolution().
				Dim elementType As Type = SyncSolution.GetSolution(SyncSolutionType.Alter).GetType()
				Return CType(InnerList.ToArray(elementType), SyncSolution())
			Catch
			End Try
		End Function
#End Region
	End Class
End Namespace
