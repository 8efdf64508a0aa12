Namespace Dialogs
Partial Class DropLoginForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If (Not (components) Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        Catch
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnPrimaryKey As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents panelLeftTop1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbLoginName As System.Windows.Forms.ComboBox
    Friend WithEvents btnDrop As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DropLoginForm))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnPrimaryKey = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmbLoginName = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.panelLeftTop1 = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnDrop = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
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
        Me.Panel1.Size = New System.Drawing.Size(314, 24)
        Me.Panel1.TabIndex = 5
        '
        'btnPrimaryKey
        '
        Me.btnPrimaryKey.BackColor = System.Drawing.Color.Transparent
        Me.btnPrimaryKey.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnPrimaryKey.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrimaryKey.ForeColor = System.Drawing.Color.White
        Me.btnPrimaryKey.Location = New System.Drawing.Point(544, 0)
        Me.btnPrimaryKey.Name = "btnPrimaryKey"
        Me.btnPrimaryKey.Size = New System.Drawing.Size(120, 23)
        Me.btnPrimaryKey.TabIndex = 4
        Me.btnPrimaryKey.Text = "Primary Key"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(314, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please select the options below:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmbLoginName)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(314, 56)
        Me.Panel2.TabIndex = 6
        '
        'cmbLoginName
        '
        Me.cmbLoginName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLoginName.Location = New System.Drawing.Point(88, 28)
        Me.cmbLoginName.Name = "cmbLoginName"
        Me.cmbLoginName.Size = New System.Drawing.Size(224, 21)
        Me.cmbLoginName.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Location = New System.Drawing.Point(8, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 24)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Login name:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelLeftTop1
        '
        Me.panelLeftTop1.BackgroundImage = CType(resources.GetObject("panelLeftTop1.BackgroundImage"), System.Drawing.Image)
        Me.panelLeftTop1.Controls.Add(Me.btnCancel)
        Me.panelLeftTop1.Controls.Add(Me.btnDrop)
        Me.panelLeftTop1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelLeftTop1.Location = New System.Drawing.Point(0, 56)
        Me.panelLeftTop1.Name = "panelLeftTop1"
        Me.panelLeftTop1.Size = New System.Drawing.Size(314, 32)
        Me.panelLeftTop1.TabIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Transparent
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(240, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 20)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnDrop
        '
        Me.btnDrop.BackColor = System.Drawing.Color.Transparent
        Me.btnDrop.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnDrop.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDrop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDrop.ForeColor = System.Drawing.Color.White
        Me.btnDrop.Location = New System.Drawing.Point(165, 4)
        Me.btnDrop.Name = "btnDrop"
        Me.btnDrop.Size = New System.Drawing.Size(72, 20)
        Me.btnDrop.TabIndex = 1
        Me.btnDrop.Text = "Drop"
        '
        'DropLoginForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(314, 88)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.panelLeftTop1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "DropLoginForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Drop Login"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.panelLeftTop1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
