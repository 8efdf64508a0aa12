''' <summary>
''' Defines a window type derived from the Windows Forms Form class, adding no members here.
''' </summary>
Public Class MainForm
    Inherits System.Windows.Forms.Form

End Class
