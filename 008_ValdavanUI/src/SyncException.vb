''' <summary>
''' Takes its message from Resource, looked up under the name of the enum member.
''' </summary>
Public Class SyncException
	Inherits ApplicationException

	Public Sub New(ByVal type As SyncExceptionType)
		MyBase.New(Resource.Item(type.ToString))
	End Sub

End Class
