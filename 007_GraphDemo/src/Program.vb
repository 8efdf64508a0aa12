''' <summary>
''' Enables visual styles, then runs MainForm's message loop on an STA thread.
''' </summary>
Friend Class Program

	<STAThread()> _
	Public Shared Sub Main()
		System.Windows.Forms.Application.EnableVisualStyles()
		System.Windows.Forms.Application.DoEvents()
		System.Windows.Forms.Application.Run(New MainForm)
	End Sub
End Class
