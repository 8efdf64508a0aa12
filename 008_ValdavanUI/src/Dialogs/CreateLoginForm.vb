' Dialog that gathers a new login's name, password, authentication kind and default database, and
' refuses to close with OK until the input is valid. On load, Windows authentication is selected,
' the domain box gets the machine name and the database list is bound from the connection's
' helper. GetName strips any "domain\" prefix, so switching modes or editing the domain rebuilds
' the name with a single prefix. The save click leaves the cancel flag set if validation fails,
' and the Closing handler then keeps the dialog open.
Option Strict On
Option Explicit On 
Imports System.Windows.Forms
Imports Valdavan.UI.Data
Namespace Dialogs
    Partial Public Class CreateLoginForm

        Public Sub New(ByVal Conn As ConnectionInfo)
            MyBase.New()

            Try
                Me.Conn = Conn

                'This call is required by the Windows Form Designer.
                InitializeComponent()

                'Add any initialization after the InitializeComponent() call

                'Center the dialog on its parent window.
                Me.StartPosition = FormStartPosition.CenterParent
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Starts True so an OK close is refused until a save click passes every check.
        ''' </summary>
        Private cancel As Boolean = True
        Private Conn As ConnectionInfo

        Private Sub rbWindowsAuth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbWindowsAuth.Click
            Try
                'Disable/enable Windows/Sql authentication panels
                pnlWindowsAuth.Enabled = True
                pnlSqlAuth.Enabled = False

                'Select Grant access
                rbGrant.Checked = True
            Catch
            End Try
        End Sub

        Private Sub rbSqlAuth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSqlAuth.Click
            Try
                ' SQL logins carry no domain, so "HOST\bob" becomes "bob".
                txtName.Text = GetName(txtName.Text)

                'Disable/enable Windows/Sql authentication panels
                pnlWindowsAuth.Enabled = False
                pnlSqlAuth.Enabled = True
            Catch
            End Try
        End Sub

        Private Sub CreateLoginForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                rbWindowsAuth_Click(sender, e)
                ' Setting this raises txtDomain_TextChanged, which rewrites txtName as the machine
                ' name, a backslash and the bare name.
                txtDomain.Text = Environment.MachineName

                Dim ds As DataSet = Conn.DBHelper.GetDatabases
                ' The combo box lists the "name" column of the first returned table.
                cmbDefaultDB.DataSource = ds.Tables(0)
                cmbDefaultDB.DisplayMember = "name"
            Catch ex As Exception
                Log.WriteErrorToLogAndNotifyUser(ex.Message)
            End Try
        End Sub

        Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
            Try
                cancel = False

                If rbWindowsAuth.Checked Then
                    ' Gives exactly one domain prefix: domain "SRV" and name "OLD\ann" give
                    ' "SRV\ann".
                    txtName.Text = txtDomain.Text & "\" & GetName(txtName.Text)
                Else
                    txtName.Text = GetName(txtName.Text)
                End If

                err.SetError(txtName, "")
                err.SetError(txtPassword, "")

                ' Tests only the bare part, so a name like "SRV\" with nothing after the backslash
                ' still fails.
                If GetName(txtName.Text).Length = 0 Then
                    err.SetError(txtName, "Please enter a name!")
                    cancel = True
                End If


                ' A password is required only for SQL authentication.
                If rbSqlAuth.Checked And txtPassword.Text.Length = 0 Then
                    err.SetError(txtPassword, "Please enter a password!")
                    cancel = True
                End If
            Catch
            End Try

        End Sub

        ''' <summary>
        ''' Returns the text after the last backslash, or the whole string if there is none; Nothing
        ''' input throws inside the Try and yields Nothing.
        ''' </summary>
        Private Function GetName(ByVal s As String) As String
            GetName = Nothing
            Try
                Dim i As Integer
                i = s.LastIndexOf("\")
                If i >= 0 Then s = s.Substring(i + 1)
                GetName = s
            Catch
            End Try
        End Function

        Private Sub txtDomain_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDomain.TextChanged
            Try
                Dim s As String = GetName(txtName.Text)
                txtName.Text = txtDomain.Text & "\" & s
            Catch
            End Try
        End Sub

        Private Sub CreateLoginForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
            Try
                ' Only OK closes are blocked; a close with any other result goes through whatever
                ' the validation state.
                If cancel And Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
                    e.Cancel = True
                End If
            Catch
            End Try
        End Sub
    End Class
End Namespace
