' Declares the handler type taking a sender and TableValidationErrorArgs.
Imports System
Namespace Synchronization


#Region " TableValidationErrorDelegate "


	Public Delegate Sub TableValidationErrorDelegate(ByVal sender As Object, ByVal e As TableValidationErrorArgs)

#End Region


End Namespace
