' Collects connection settings in a dialog and writes them into one ConnectionInfo, which the
' caller reads through GetConnectionInfo after OK. The source combo picks the helper: index 0
' selects SQL and any other index selects Access. Choosing index 1 opens a file picker that fills
' ServerName with the chosen .mdb path and UID with admin. The checkbox turns the credential boxes
' on or off, and OK copies credentials only when it is unchecked.
Namespace Dialogs
Public Class ConnectForm

    ''' <summary>
    ''' Every handler writes to this one field, and GetConnectionInfo returns it.
    ''' </summary>
    Dim Conn As New Data.ConnectionInfo

    Public Sub New()
        MyBase.New()

        Try
            InitializeComponent()
        Catch
        End Try
    End Sub

    Public Function GetConnectionInfo() As Data.ConnectionInfo
        Try
            Return Conn
        Catch
        End Try
    End Function

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Try
            If cmbSource.SelectedIndex = 0 Then
                Conn.Tip = Valdavan.UI.Data.ConnectionInfo.ConnectionType.SqlConn
                Conn.DBHelper = New Valdavan.UI.Data.SqlDatabaseHelper(Conn)
            Else
                Conn.Tip = Valdavan.UI.Data.ConnectionInfo.ConnectionType.AccessConn
                Conn.DBHelper = New Valdavan.UI.Data.AccessDatabaseHelper(Conn)
            End If
            ' ResetConnection runs after the type and helper are chosen but before the server and
            ' credential fields are filled.
            Conn.ResetConnection()

            Conn.ServerName = ServerName.Text.Trim
            If chkIntegratedSecurity.Checked Then
                Conn.IntegratedSecurity = True
            Else
                ' When integrated security is checked, this branch is skipped, so UID and Password
                ' on Conn keep their earlier values.
                Conn.IntegratedSecurity = False
                Conn.UID = UID.Text.Trim
                Conn.Password = Password.Text.Trim
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch
        End Try
    End Sub

    Private Sub ConnectForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Starting at index 0 selects the SQL source. If this changes the index, the change
            ' handler clears ServerName.
            cmbSource.SelectedIndex = 0
        Catch
        End Try
    End Sub

    Private Sub cmbSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSource.SelectedIndexChanged
        Dim ofd As OpenFileDialog
        Try
            If cmbSource.SelectedIndex = 1 Then
                ofd = New OpenFileDialog
                ofd.CheckFileExists = True
                ofd.Filter = "Acces database|*.mdb"
                ofd.FilterIndex = 0
                If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ServerName.Text = ofd.FileName
                    UID.Text = "admin"
                End If
                ofd.Dispose()
            Else
                ServerName.Text = ""
            End If
        Catch
        End Try
    End Sub 'cmbSource_SelectedIndexChanged

    Private Sub chkIntegratedSecurity_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIntegratedSecurity.CheckedChanged
        Dim integrated As Boolean
        Try
            integrated = chkIntegratedSecurity.Checked
            UID.Enabled = Not integrated
            Password.Enabled = Not integrated
        Catch
        End Try
    End Sub
End Class 'ConnectForm
End Namespace
