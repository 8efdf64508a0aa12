' Enables visual styles, then runs MainForm's message loop until that form closes.
Imports System.Windows.Forms

Friend Class Program
    <STAThread()> _
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.DoEvents()
        Application.Run(New MainForm)
    End Sub
End Class
