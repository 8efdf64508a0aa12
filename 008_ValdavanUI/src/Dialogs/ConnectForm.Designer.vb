Namespace Dialogs
Partial Class ConnectForm
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        Catch
        End Try
    End Sub ' Dispose

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ServerName As System.Windows.Forms.TextBox
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CancelConnect As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents UID As System.Windows.Forms.TextBox
    Friend WithEvents Password As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbSource As System.Windows.Forms.ComboBox
    Friend WithEvents panelLeftTop1 As System.Windows.Forms.Panel
    Friend WithEvents chkIntegratedSecurity As System.Windows.Forms.CheckBox


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As Resources.ResourceManager = New Resources.ResourceManager(GetType(ConnectForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ServerName = New System.Windows.Forms.TextBox()
        Me.UID = New System.Windows.Forms.TextBox()
        Me.Password = New System.Windows.Forms.TextBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.CancelConnect = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbSource = New System.Windows.Forms.ComboBox()
        Me.panelLeftTop1 = New System.Windows.Forms.Panel()
        Me.chkIntegratedSecurity = New System.Windows.Forms.CheckBox()
        Me.panelLeftTop1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(57, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Server Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(57, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 21)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "User ID:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(57, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 21)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Password:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ServerName
        '
        Me.ServerName.Location = New System.Drawing.Point(162, 30)
        Me.ServerName.Name = "ServerName"
        Me.ServerName.Size = New System.Drawing.Size(261, 21)
        Me.ServerName.TabIndex = 4
        Me.ServerName.Text = ""
        '
        'UID
        '
        Me.UID.Location = New System.Drawing.Point(162, 84)
        Me.UID.Name = "UID"
        Me.UID.Size = New System.Drawing.Size(261, 21)
        Me.UID.TabIndex = 5
        Me.UID.Text = ""
        '
        'Password
        '
        Me.Password.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Password.Location = New System.Drawing.Point(162, 108)
        Me.Password.Name = "Password"
        Me.Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password.Size = New System.Drawing.Size(261, 21)
        Me.Password.TabIndex = 6
        Me.Password.Text = ""
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OK.Location = New System.Drawing.Point(280, 4)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(72, 20)
        Me.OK.TabIndex = 7
        Me.OK.Text = "&OK"
        '
        'CancelConnect
        '
        Me.CancelConnect.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelConnect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CancelConnect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CancelConnect.Location = New System.Drawing.Point(356, 4)
        Me.CancelConnect.Name = "CancelConnect"
        Me.CancelConnect.Size = New System.Drawing.Size(72, 20)
        Me.CancelConnect.TabIndex = 8
        Me.CancelConnect.Text = "&Cancel"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBox1.Location = New System.Drawing.Point(3, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(51, 45)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(57, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 21)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Database Type:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbSource
        '
        Me.cmbSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSource.ItemHeight = 13
        Me.cmbSource.Items.AddRange(New Object() {"Sql Server", "Access database"})
        Me.cmbSource.Location = New System.Drawing.Point(162, 6)
        Me.cmbSource.Name = "cmbSource"
        Me.cmbSource.Size = New System.Drawing.Size(261, 21)
        Me.cmbSource.TabIndex = 11
        '
        'panelLeftTop1
        '
        Me.panelLeftTop1.BackgroundImage = CType(resources.GetObject("panelLeftTop1.BackgroundImage"), System.Drawing.Image)
        Me.panelLeftTop1.Controls.Add(Me.OK)
        Me.panelLeftTop1.Controls.Add(Me.CancelConnect)
        Me.panelLeftTop1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelLeftTop1.Location = New System.Drawing.Point(0, 138)
        Me.panelLeftTop1.Name = "panelLeftTop1"
        Me.panelLeftTop1.Size = New System.Drawing.Size(430, 32)
        Me.panelLeftTop1.TabIndex = 12
        '
        'chkIntegratedSecurity
        '
        Me.chkIntegratedSecurity.Location = New System.Drawing.Point(164, 56)
        Me.chkIntegratedSecurity.Name = "chkIntegratedSecurity"
        Me.chkIntegratedSecurity.Size = New System.Drawing.Size(128, 24)
        Me.chkIntegratedSecurity.TabIndex = 13
        Me.chkIntegratedSecurity.Text = "Integrated Security"
        '
        'ConnectForm
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(430, 170)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkIntegratedSecurity)
        Me.Controls.Add(Me.panelLeftTop1)
        Me.Controls.Add(Me.cmbSource)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Password)
        Me.Controls.Add(Me.UID)
        Me.Controls.Add(Me.ServerName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ConnectForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Connect to Database Server"
        Me.panelLeftTop1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
