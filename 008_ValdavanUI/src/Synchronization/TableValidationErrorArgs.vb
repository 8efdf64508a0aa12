' Carries the details of one validation problem found in a table: its kind, the item's name, and
' the expected and actual values.
Namespace Synchronization
	Public Class TableValidationErrorArgs
		Inherits EventArgs

		Public Type As SyncProblemType
		Public Name As String
		Public Expected As Object
		Public Actual As Object
		Public ShouldAbortValidation As Boolean

#Region " Constructors "
		''' <summary>
		''' Leaves every field at its default: Nothing for the name and values, False for the abort
		''' flag.
		''' </summary>
		Public Sub New()
		End Sub

		Public Sub New(ByVal Type As SyncProblemType, ByVal Name As String, ByVal Expected As Object, ByVal Actual As Object)
			Try
				Me.Type = Type
				Me.Name = Name
				Me.Expected = Expected
				Me.Actual = Actual
				ShouldAbortValidation = False

			Catch
			End Try
		End Sub
#End Region

	End Class
End Namespace
