' Declares the handler type taking a sender and MyArgs.
Namespace Dialogs
#Region " MyColoredColumnDelegate "


	Public Delegate Sub MyColoredColumnDelegate(ByVal sender As Object, ByVal args As MyArgs)

#End Region


End Namespace
