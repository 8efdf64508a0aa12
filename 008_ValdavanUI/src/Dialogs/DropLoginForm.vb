' Lists the server's logins in a combo box and asks for confirmation before the drop button lets
' the dialog close. The drop click sets a flag according to the user's answer. The Closing handler
' reads that flag, cancels the close when it is False, and then resets it.
Imports System.ComponentModel
Imports Valdavan.UI.Data

Namespace Dialogs
Public Class DropLoginForm

    Private conn As ConnectionInfo
    ''' <summary>
    ''' Starts True so the dialog can be closed normally without pressing the drop button.
    ''' </summary>
    Private ShouldClose As Boolean = True

    Public Sub New(ByVal conn As ConnectionInfo)
        MyBase.New()

        Try
            Me.conn = conn

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            StartPosition = FormStartPosition.CenterParent
        Catch
        End Try
    End Sub

    Private Sub btnDrop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDrop.Click
        Try
            ShouldClose = True

            ' Answering No clears the flag, which makes the Closing handler cancel this one close.
            If MsgBox("Are you sure you want to drop the login '" & cmbLoginName.Text & "'?", MsgBoxStyle.YesNo, "Drop Login?") = MsgBoxResult.No Then
                ShouldClose = False
            End If
        Catch
        End Try
    End Sub

    Private Sub DropLoginForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Dim ds As DataSet
            ds = conn.DBHelper.GetLogins

            ' Binds to the first returned table; the combo shows its LoginName column, and that
            ' text is what the confirmation names.
            cmbLoginName.DataSource = ds.Tables(0)
            cmbLoginName.DisplayMember = "LoginName"
        Catch ex As Exception
            Log.WriteErrorToLogAndNotifyUser(ex.Message)
        End Try
    End Sub

    Private Sub DropLoginForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        Try
            e.Cancel = False
            If Not ShouldClose Then e.Cancel = True
            ' Reset so a cancelled close blocks only that attempt, and the next close goes
            ' through.
            ShouldClose = True
        Catch
        End Try
    End Sub
End Class
End Namespace
