''' <summary>
''' Example window holding one query tool. The control shows its nag first; right-clicking its tree
''' opens the menu whose Connect... item opens ConnectForm.
''' </summary>
Public Class MainForm
    Inherits Form

    Friend WithEvents QueryTool As Valdavan.UI.ValviNoControl

    Public Sub New()
        MyBase.New()

        QueryTool = New Valdavan.UI.ValviNoControl()
        QueryTool.Dock = DockStyle.Fill
        Controls.Add(QueryTool)
        ClientSize = New Size(800, 600)
        Text = "ValdavanUI example"
    End Sub
End Class
