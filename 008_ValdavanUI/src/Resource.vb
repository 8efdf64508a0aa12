' Looks up strings in the Valdavan.UI.Exceptions resources of the executing assembly.
' SyncException reads its message through Item. The ResourceManager is created on first use and
' then kept in the shared field.
Imports System.Resources

Public Class Resource

	' dll relative path + resx file name
	Private Const ResourceName As String = _
		"Valdavan.UI.Exceptions"

	Private Shared rm As ResourceManager
	Public Shared ReadOnly Property Item(ByVal key As String) As String
		Get
			Dim s As String
			Try
				' A failed lookup is caught and yields Nothing.
				s = Instance.GetString(key)
			Catch
			End Try
			Return s
		End Get
	End Property

	Public Shared Function FormatMessage(ByVal key As String, ByVal ParamArray args() As Object) As String
		Dim s As String
		Try
			s = String.Format(Item(key), args)
		Catch
		End Try
		Return s
	End Function

	Private Shared ReadOnly Property Instance() As ResourceManager
		Get
			Try
				If IsNothing(rm) Then
					rm = New ResourceManager(ResourceName, System.Reflection.Assembly.GetExecutingAssembly())
				End If
			Catch
			End Try
			Return rm
		End Get
	End Property
End Class
