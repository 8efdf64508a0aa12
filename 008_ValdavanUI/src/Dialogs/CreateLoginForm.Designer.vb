Namespace Dialogs
    Partial Public Class CreateLoginForm
        Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

        'Form overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing Then
                    If Not (components Is Nothing) Then
                        components.Dispose()
                    End If
                End If
                MyBase.Dispose(disposing)
            Catch
            End Try
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        Friend WithEvents Panel1 As System.Windows.Forms.Panel
        Friend WithEvents btnPrimaryKey As System.Windows.Forms.Button
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Panel2 As System.Windows.Forms.Panel
        Friend WithEvents panelLeftTop1 As System.Windows.Forms.Panel
        Friend WithEvents btnCancel As System.Windows.Forms.Button
        Friend WithEvents btnSave As System.Windows.Forms.Button
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
        Friend WithEvents txtName As System.Windows.Forms.TextBox
        Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
        Friend WithEvents pnlWindowsAuth As System.Windows.Forms.Panel
        Friend WithEvents rbDeny As System.Windows.Forms.RadioButton
        Friend WithEvents rbGrant As System.Windows.Forms.RadioButton
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents txtDomain As System.Windows.Forms.TextBox
        Friend WithEvents rbWindowsAuth As System.Windows.Forms.RadioButton
        Friend WithEvents rbSqlAuth As System.Windows.Forms.RadioButton
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents txtPassword As System.Windows.Forms.TextBox
        Friend WithEvents pnlSqlAuth As System.Windows.Forms.Panel
        Friend WithEvents err As System.Windows.Forms.ErrorProvider
        Friend WithEvents cmbDefaultDB As System.Windows.Forms.ComboBox
        Friend WithEvents Label6 As System.Windows.Forms.Label
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CreateLoginForm))
            Me.Panel1 = New System.Windows.Forms.Panel
            Me.btnPrimaryKey = New System.Windows.Forms.Button
            Me.Label1 = New System.Windows.Forms.Label
            Me.Panel2 = New System.Windows.Forms.Panel
            Me.GroupBox2 = New System.Windows.Forms.GroupBox
            Me.cmbDefaultDB = New System.Windows.Forms.ComboBox
            Me.Label6 = New System.Windows.Forms.Label
            Me.GroupBox1 = New System.Windows.Forms.GroupBox
            Me.pnlSqlAuth = New System.Windows.Forms.Panel
            Me.Label5 = New System.Windows.Forms.Label
            Me.txtPassword = New System.Windows.Forms.TextBox
            Me.pnlWindowsAuth = New System.Windows.Forms.Panel
            Me.rbDeny = New System.Windows.Forms.RadioButton
            Me.rbGrant = New System.Windows.Forms.RadioButton
            Me.Label4 = New System.Windows.Forms.Label
            Me.Label3 = New System.Windows.Forms.Label
            Me.txtDomain = New System.Windows.Forms.TextBox
            Me.rbSqlAuth = New System.Windows.Forms.RadioButton
            Me.rbWindowsAuth = New System.Windows.Forms.RadioButton
            Me.Label2 = New System.Windows.Forms.Label
            Me.txtName = New System.Windows.Forms.TextBox
            Me.panelLeftTop1 = New System.Windows.Forms.Panel
            Me.btnCancel = New System.Windows.Forms.Button
            Me.btnSave = New System.Windows.Forms.Button
            Me.err = New System.Windows.Forms.ErrorProvider
            Me.Panel1.SuspendLayout()
            Me.Panel2.SuspendLayout()
            Me.GroupBox2.SuspendLayout()
            Me.GroupBox1.SuspendLayout()
            Me.pnlSqlAuth.SuspendLayout()
            Me.pnlWindowsAuth.SuspendLayout()
            Me.panelLeftTop1.SuspendLayout()
            Me.SuspendLayout()
            '
            'Panel1
            '
            Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
            Me.Panel1.Controls.Add(Me.btnPrimaryKey)
            Me.Panel1.Controls.Add(Me.Label1)
            Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
            Me.Panel1.Location = New System.Drawing.Point(0, 0)
            Me.Panel1.Name = "Panel1"
            Me.Panel1.Size = New System.Drawing.Size(352, 24)
            Me.Panel1.TabIndex = 5
            '
            'btnPrimaryKey
            '
            Me.btnPrimaryKey.BackColor = System.Drawing.Color.Transparent
            Me.btnPrimaryKey.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.btnPrimaryKey.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
            Me.btnPrimaryKey.ForeColor = System.Drawing.Color.White

            Me.btnPrimaryKey.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.btnPrimaryKey.Location = New System.Drawing.Point(544, 0)
            Me.btnPrimaryKey.Name = "btnPrimaryKey"
            Me.btnPrimaryKey.Size = New System.Drawing.Size(120, 23)
            Me.btnPrimaryKey.TabIndex = 4
            Me.btnPrimaryKey.Text = "Primary Key"
            '
            'Label1
            '
            Me.Label1.BackColor = System.Drawing.Color.Transparent
            Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
            Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
            Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.Label1.Location = New System.Drawing.Point(0, 0)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(352, 24)
            Me.Label1.TabIndex = 0
            Me.Label1.Text = "Please select the options below:"
            Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'Panel2
            '
            Me.Panel2.Controls.Add(Me.GroupBox2)
            Me.Panel2.Controls.Add(Me.GroupBox1)
            Me.Panel2.Controls.Add(Me.Label2)
            Me.Panel2.Controls.Add(Me.txtName)
            Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Panel2.Location = New System.Drawing.Point(0, 0)
            Me.Panel2.Name = "Panel2"
            Me.Panel2.Size = New System.Drawing.Size(352, 376)
            Me.Panel2.TabIndex = 6
            '
            'GroupBox2
            '
            Me.GroupBox2.Controls.Add(Me.cmbDefaultDB)
            Me.GroupBox2.Controls.Add(Me.Label6)
            Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.GroupBox2.Location = New System.Drawing.Point(8, 312)
            Me.GroupBox2.Name = "GroupBox2"
            Me.GroupBox2.Size = New System.Drawing.Size(336, 56)
            Me.GroupBox2.TabIndex = 5
            Me.GroupBox2.TabStop = False
            Me.GroupBox2.Text = "Defaults"
            '
            'cmbDefaultDB
            '
            Me.cmbDefaultDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cmbDefaultDB.ItemHeight = 13
            Me.cmbDefaultDB.Location = New System.Drawing.Point(88, 24)
            Me.cmbDefaultDB.Name = "cmbDefaultDB"
            Me.cmbDefaultDB.Size = New System.Drawing.Size(240, 21)
            Me.cmbDefaultDB.TabIndex = 12
            '
            'Label6
            '
            Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.Label6.Location = New System.Drawing.Point(8, 24)
            Me.Label6.Name = "Label6"
            Me.Label6.Size = New System.Drawing.Size(72, 23)
            Me.Label6.TabIndex = 11
            Me.Label6.Text = "Database:"
            '
            'GroupBox1
            '
            Me.GroupBox1.Controls.Add(Me.pnlSqlAuth)
            Me.GroupBox1.Controls.Add(Me.pnlWindowsAuth)
            Me.GroupBox1.Controls.Add(Me.rbSqlAuth)
            Me.GroupBox1.Controls.Add(Me.rbWindowsAuth)
            Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.GroupBox1.Location = New System.Drawing.Point(8, 64)
            Me.GroupBox1.Name = "GroupBox1"
            Me.GroupBox1.Size = New System.Drawing.Size(336, 240)
            Me.GroupBox1.TabIndex = 3
            Me.GroupBox1.TabStop = False
            Me.GroupBox1.Text = "Authentication"
            '
            'pnlSqlAuth
            '
            Me.pnlSqlAuth.Controls.Add(Me.Label5)
            Me.pnlSqlAuth.Controls.Add(Me.txtPassword)
            Me.pnlSqlAuth.Location = New System.Drawing.Point(16, 184)
            Me.pnlSqlAuth.Name = "pnlSqlAuth"
            Me.pnlSqlAuth.Size = New System.Drawing.Size(304, 32)
            Me.pnlSqlAuth.TabIndex = 12
            '
            'Label5
            '
            Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.Label5.Location = New System.Drawing.Point(8, 5)
            Me.Label5.Name = "Label5"
            Me.Label5.Size = New System.Drawing.Size(72, 19)
            Me.Label5.TabIndex = 12
            Me.Label5.Text = "Password:"
            '
            'txtPassword
            '
            Me.txtPassword.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.txtPassword.Location = New System.Drawing.Point(88, 5)
            Me.txtPassword.Name = "txtPassword"
            Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
            Me.txtPassword.Size = New System.Drawing.Size(208, 20)
            Me.txtPassword.TabIndex = 11
            Me.txtPassword.Text = ""
            '
            'pnlWindowsAuth
            '
            Me.pnlWindowsAuth.Controls.Add(Me.rbDeny)
            Me.pnlWindowsAuth.Controls.Add(Me.rbGrant)
            Me.pnlWindowsAuth.Controls.Add(Me.Label4)
            Me.pnlWindowsAuth.Controls.Add(Me.Label3)
            Me.pnlWindowsAuth.Controls.Add(Me.txtDomain)
            Me.pnlWindowsAuth.Location = New System.Drawing.Point(16, 48)
            Me.pnlWindowsAuth.Name = "pnlWindowsAuth"
            Me.pnlWindowsAuth.Size = New System.Drawing.Size(304, 100)
            Me.pnlWindowsAuth.TabIndex = 11
            '
            'rbDeny
            '
            Me.rbDeny.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.rbDeny.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.rbDeny.Location = New System.Drawing.Point(24, 70)
            Me.rbDeny.Name = "rbDeny"
            Me.rbDeny.TabIndex = 12
            Me.rbDeny.Text = "Deny Access"
            '
            'rbGrant
            '
            Me.rbGrant.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.rbGrant.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.rbGrant.Location = New System.Drawing.Point(24, 46)
            Me.rbGrant.Name = "rbGrant"
            Me.rbGrant.TabIndex = 11
            Me.rbGrant.Text = "Grant Access"
            '
            'Label4
            '
            Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.Label4.Location = New System.Drawing.Point(8, 32)
            Me.Label4.Name = "Label4"
            Me.Label4.Size = New System.Drawing.Size(96, 16)
            Me.Label4.TabIndex = 10
            Me.Label4.Text = "Security Access:"
            '
            'Label3
            '
            Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.Label3.Location = New System.Drawing.Point(8, 6)
            Me.Label3.Name = "Label3"
            Me.Label3.Size = New System.Drawing.Size(72, 23)
            Me.Label3.TabIndex = 9
            Me.Label3.Text = "Domain:"
            '
            'txtDomain
            '
            Me.txtDomain.Location = New System.Drawing.Point(88, 6)
            Me.txtDomain.Name = "txtDomain"
            Me.txtDomain.Size = New System.Drawing.Size(208, 20)
            Me.txtDomain.TabIndex = 8
            Me.txtDomain.Text = ""
            '
            'rbSqlAuth
            '
            Me.rbSqlAuth.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.rbSqlAuth.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.rbSqlAuth.Location = New System.Drawing.Point(16, 160)
            Me.rbSqlAuth.Name = "rbSqlAuth"
            Me.rbSqlAuth.Size = New System.Drawing.Size(168, 24)
            Me.rbSqlAuth.TabIndex = 8
            Me.rbSqlAuth.Text = "SQL Server Authentication"
            '
            'rbWindowsAuth
            '
            Me.rbWindowsAuth.Checked = True
            Me.rbWindowsAuth.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.rbWindowsAuth.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.rbWindowsAuth.Location = New System.Drawing.Point(16, 24)
            Me.rbWindowsAuth.Name = "rbWindowsAuth"
            Me.rbWindowsAuth.Size = New System.Drawing.Size(168, 24)
            Me.rbWindowsAuth.TabIndex = 0
            Me.rbWindowsAuth.TabStop = True
            Me.rbWindowsAuth.Text = "Windows Authentication"
            '
            'Label2
            '
            Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.Label2.Location = New System.Drawing.Point(8, 32)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(72, 23)
            Me.Label2.TabIndex = 2
            Me.Label2.Text = "Name:"
            '
            'txtName
            '
            Me.txtName.Location = New System.Drawing.Point(88, 32)
            Me.txtName.Name = "txtName"
            Me.txtName.Size = New System.Drawing.Size(256, 20)
            Me.txtName.TabIndex = 0
            Me.txtName.Text = ""
            '
            'panelLeftTop1
            '
            Me.panelLeftTop1.BackgroundImage = CType(resources.GetObject("panelLeftTop1.BackgroundImage"), System.Drawing.Image)
            Me.panelLeftTop1.Controls.Add(Me.btnCancel)
            Me.panelLeftTop1.Controls.Add(Me.btnSave)
            Me.panelLeftTop1.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.panelLeftTop1.Location = New System.Drawing.Point(0, 376)
            Me.panelLeftTop1.Name = "panelLeftTop1"
            Me.panelLeftTop1.Size = New System.Drawing.Size(352, 32)
            Me.panelLeftTop1.TabIndex = 4
            '
            'btnCancel
            '
            Me.btnCancel.BackColor = System.Drawing.Color.Transparent
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
            Me.btnCancel.ForeColor = System.Drawing.Color.White
            Me.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.btnCancel.Location = New System.Drawing.Point(276, 4)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(72, 20)
            Me.btnCancel.TabIndex = 2
            Me.btnCancel.Text = "Cancel"
            '
            'btnSave
            '
            Me.btnSave.BackColor = System.Drawing.Color.Transparent
            Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
            Me.btnSave.ForeColor = System.Drawing.Color.White
            Me.btnSave.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.btnSave.Location = New System.Drawing.Point(200, 4)
            Me.btnSave.Name = "btnSave"
            Me.btnSave.Size = New System.Drawing.Size(72, 20)
            Me.btnSave.TabIndex = 1
            Me.btnSave.Text = "Save"
            '
            'err
            '
            Me.err.ContainerControl = Me
            Me.err.Icon = CType(resources.GetObject("err.Icon"), System.Drawing.Icon)
            '
            'CreateLoginForm
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.ClientSize = New System.Drawing.Size(352, 408)
            Me.ControlBox = False
            Me.Controls.Add(Me.Panel1)
            Me.Controls.Add(Me.Panel2)
            Me.Controls.Add(Me.panelLeftTop1)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
            Me.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.Name = "CreateLoginForm"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Create Login"
            Me.Panel1.ResumeLayout(False)
            Me.Panel2.ResumeLayout(False)
            Me.GroupBox2.ResumeLayout(False)
            Me.GroupBox1.ResumeLayout(False)
            Me.pnlSqlAuth.ResumeLayout(False)
            Me.pnlWindowsAuth.ResumeLayout(False)
            Me.panelLeftTop1.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

#End Region

    End Class
End Namespace
