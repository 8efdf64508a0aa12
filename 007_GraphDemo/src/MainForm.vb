' Two click handlers each toggle one control's state, SwitchedOn on one and Enabled on another,
' then relabel their button to the action the next click performs, with & marking the access key.
Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	Private Sub switchButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles switchButton.Click
		IxtaTiaGraphGeneric4.SwitchedOn = Not IxtaTiaGraphGeneric4.SwitchedOn
		If IxtaTiaGraphGeneric4.SwitchedOn Then
			switchButton.Text = "&Off"
		Else
			switchButton.Text = "&On"
		End If
	End Sub

	Private Sub enableButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles enableButton.Click
		IxtaTiaGraphGeneric2.Enabled = Not IxtaTiaGraphGeneric2.Enabled
		If IxtaTiaGraphGeneric2.Enabled Then
			enableButton.Text = "&Disable"
		Else
			enableButton.Text = "&Enable"
		End If
	End Sub

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

End Class
