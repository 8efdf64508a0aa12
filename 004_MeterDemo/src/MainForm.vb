''' <summary>
''' Each click on enableButton flips whether the meter control IxtaTiaMeterGeneric4 is enabled, then
''' relabels the button with the opposite action, using "&amp;" to mark its access key.
''' </summary>
Public Class MainForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub enableButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enableButton.Click
        Me.IxtaTiaMeterGeneric4.Enabled = Not Me.IxtaTiaMeterGeneric4.Enabled
        If Me.IxtaTiaMeterGeneric4.Enabled Then
            Me.enableButton.Text = "&Disable"
        Else
            Me.enableButton.Text = "&Enable"
        End If
    End Sub

End Class
