Option Strict On

Partial Public Class MainForm

	' Windows Form Designer generated code
	Public Sub New ()
		' The base Form must be constructed before InitializeComponent adds the meters.
		MyBase.New
		
		' This call is required by the Windows Form Designer.
		InitializeComponent
		
	End Sub 'New

End Class 'MainForm
