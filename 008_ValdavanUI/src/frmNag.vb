''' <summary>
''' Shown modally by every new ValviNoControl: this copy is not registered. Its button is the only
''' way to close it.
''' </summary>
Public Class frmNag
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()

        Try
            ' With no control box there is no title-bar close button. No CancelButton is set, so
            ' Escape does not close the form either.
            ControlBox = False
            FormBorderStyle = FormBorderStyle.FixedDialog
            ClientSize = New Size(300, 120)
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            Text = "Unregistered copy"

            lblMessage = New Label()
            lblMessage.Name = "lblMessage"
            lblMessage.Text = "This is an unregistered copy."
            lblMessage.TextAlign = ContentAlignment.MiddleCenter
            lblMessage.Location = New Point(12, 12)
            lblMessage.Size = New Size(276, 40)

            btnClose = New Button()
            btnClose.Name = "btnClose"
            btnClose.Text = "Close"
            ' Clicking a button whose DialogResult is set closes a modal form without needing a
            ' Click handler.
            btnClose.DialogResult = DialogResult.OK
            btnClose.Location = New Point(113, 64)
            btnClose.Size = New Size(75, 23)

            Controls.Add(lblMessage)
            Controls.Add(btnClose)
            ' Pressing Enter also clicks Close, the form's only exit.
            AcceptButton = btnClose
        Catch
        End Try
    End Sub
End Class
