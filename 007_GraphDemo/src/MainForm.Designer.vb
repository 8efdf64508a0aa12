Imports Valdavan.UI.IxtaTiaMeters

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	Private components As System.ComponentModel.IContainer

    Friend WithEvents IxtaTiaGraphGeneric1 As IxtaTiaGraphGeneric
    Friend WithEvents IxtaTiaGraphGeneric2 As IxtaTiaGraphGeneric
    Friend WithEvents IxtaTiaGraphGeneric4 As IxtaTiaGraphGeneric
    Friend WithEvents IxtaTiaGraphGeneric5 As IxtaTiaGraphGeneric
    Friend WithEvents IxtaTiaGraphGeneric6 As IxtaTiaGraphGeneric
    Friend WithEvents IxtaTiaGraphGeneric7 As IxtaTiaGraphGeneric
    Friend WithEvents switchButton As System.Windows.Forms.Button
    Friend WithEvents enableButton As System.Windows.Forms.Button

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	#Region " Windows Form Designer generated code "

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.IxtaTiaGraphGeneric1 = New Valdavan.UI.IxtaTiaMeters.IxtaTiaGraphGeneric
        Me.IxtaTiaGraphGeneric2 = New Valdavan.UI.IxtaTiaMeters.IxtaTiaGraphGeneric
        Me.IxtaTiaGraphGeneric4 = New Valdavan.UI.IxtaTiaMeters.IxtaTiaGraphGeneric
        Me.IxtaTiaGraphGeneric5 = New Valdavan.UI.IxtaTiaMeters.IxtaTiaGraphGeneric
        Me.IxtaTiaGraphGeneric6 = New Valdavan.UI.IxtaTiaMeters.IxtaTiaGraphGeneric
        Me.IxtaTiaGraphGeneric7 = New Valdavan.UI.IxtaTiaMeters.IxtaTiaGraphGeneric
        Me.switchButton = New System.Windows.Forms.Button
        Me.enableButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'IxtaTiaGraphGeneric1
        '
        Me.IxtaTiaGraphGeneric1.CategoryName = "Processor"
        Me.IxtaTiaGraphGeneric1.CounterName = "% Processor Time"
        Me.IxtaTiaGraphGeneric1.GridTransparency = 50
        Me.IxtaTiaGraphGeneric1.InstanceName = "_Total"
        Me.IxtaTiaGraphGeneric1.Location = New System.Drawing.Point(8, 8)
        Me.IxtaTiaGraphGeneric1.MachineName = "."
        Me.IxtaTiaGraphGeneric1.Name = "IxtaTiaGraphGeneric1"
        Me.IxtaTiaGraphGeneric1.Size = New System.Drawing.Size(250, 100)
        Me.IxtaTiaGraphGeneric1.TabIndex = 0
        '
        'IxtaTiaGraphGeneric2
        '
        Me.IxtaTiaGraphGeneric2.BackgroundImage = CType(resources.GetObject("IxtaTiaGraphGeneric2.BackgroundImage"), System.Drawing.Image)
        Me.IxtaTiaGraphGeneric2.BorderStyle = Valdavan.Shared.IxtaTiaBorderStyle.ThreeDimmedSunken
        Me.IxtaTiaGraphGeneric2.CategoryName = "Processor"
        Me.IxtaTiaGraphGeneric2.CounterName = "% Processor Time"
        Me.IxtaTiaGraphGeneric2.InstanceName = "_Total"
        Me.IxtaTiaGraphGeneric2.LineColor = System.Drawing.Color.White
        Me.IxtaTiaGraphGeneric2.Location = New System.Drawing.Point(264, 216)
        Me.IxtaTiaGraphGeneric2.MachineName = "."
        Me.IxtaTiaGraphGeneric2.Name = "IxtaTiaGraphGeneric2"
        Me.IxtaTiaGraphGeneric2.ShowGrid = False
        Me.IxtaTiaGraphGeneric2.Size = New System.Drawing.Size(250, 100)
        Me.IxtaTiaGraphGeneric2.StretchImage = True
        Me.IxtaTiaGraphGeneric2.TabIndex = 1
        '
        'IxtaTiaGraphGeneric4
        '
        Me.IxtaTiaGraphGeneric4.BackGradientEndColor = System.Drawing.Color.Blue
        Me.IxtaTiaGraphGeneric4.BackGradientStartColor = System.Drawing.Color.Red
        Me.IxtaTiaGraphGeneric4.BackgroundStyle = Valdavan.Shared.IxtaTiaBackgroundStyle.Linear
        Me.IxtaTiaGraphGeneric4.BorderStyle = Valdavan.Shared.IxtaTiaBorderStyle.FlatThick
        Me.IxtaTiaGraphGeneric4.CategoryName = "Processor"
        Me.IxtaTiaGraphGeneric4.CounterName = "% Processor Time"
        Me.IxtaTiaGraphGeneric4.GridColor = System.Drawing.Color.Red
        Me.IxtaTiaGraphGeneric4.GridStep = 10
        Me.IxtaTiaGraphGeneric4.GridTransparency = 70
        Me.IxtaTiaGraphGeneric4.InstanceName = "_Total"
        Me.IxtaTiaGraphGeneric4.LineColor = System.Drawing.Color.White
        Me.IxtaTiaGraphGeneric4.Location = New System.Drawing.Point(8, 216)
        Me.IxtaTiaGraphGeneric4.MachineName = "."
        Me.IxtaTiaGraphGeneric4.Name = "IxtaTiaGraphGeneric4"
        Me.IxtaTiaGraphGeneric4.Size = New System.Drawing.Size(250, 100)
        Me.IxtaTiaGraphGeneric4.TabIndex = 3
        '
        'IxtaTiaGraphGeneric5
        '
        Me.IxtaTiaGraphGeneric5.BorderStyle = Valdavan.Shared.IxtaTiaBorderStyle.ThreeDimmedRaised
        Me.IxtaTiaGraphGeneric5.CategoryName = "Processor"
        Me.IxtaTiaGraphGeneric5.CounterName = "% Processor Time"
        Me.IxtaTiaGraphGeneric5.InstanceName = "_Total"
        Me.IxtaTiaGraphGeneric5.IsBar = True
        Me.IxtaTiaGraphGeneric5.LineColor = System.Drawing.Color.Blue
        Me.IxtaTiaGraphGeneric5.Location = New System.Drawing.Point(264, 112)
        Me.IxtaTiaGraphGeneric5.MachineName = "."
        Me.IxtaTiaGraphGeneric5.Name = "IxtaTiaGraphGeneric5"
        Me.IxtaTiaGraphGeneric5.ShowGrid = False
        Me.IxtaTiaGraphGeneric5.Size = New System.Drawing.Size(250, 100)
        Me.IxtaTiaGraphGeneric5.Step = 1
        Me.IxtaTiaGraphGeneric5.TabIndex = 4
        '
        'IxtaTiaGraphGeneric6
        '
        Me.IxtaTiaGraphGeneric6.BackgroundStyle = Valdavan.Shared.IxtaTiaBackgroundStyle.Gradial
        Me.IxtaTiaGraphGeneric6.BorderStyle = Valdavan.Shared.IxtaTiaBorderStyle.FlatThin3DA
        Me.IxtaTiaGraphGeneric6.CategoryName = "Processor"
        Me.IxtaTiaGraphGeneric6.CounterName = "% Processor Time"
        Me.IxtaTiaGraphGeneric6.GridColor = System.Drawing.Color.Red
        Me.IxtaTiaGraphGeneric6.InstanceName = "_Total"
        Me.IxtaTiaGraphGeneric6.LineColor = System.Drawing.Color.Blue
        Me.IxtaTiaGraphGeneric6.Location = New System.Drawing.Point(8, 112)
        Me.IxtaTiaGraphGeneric6.MachineName = "."
        Me.IxtaTiaGraphGeneric6.Name = "IxtaTiaGraphGeneric6"
        Me.IxtaTiaGraphGeneric6.Size = New System.Drawing.Size(250, 100)
        Me.IxtaTiaGraphGeneric6.TabIndex = 5
        '
        'IxtaTiaGraphGeneric7
        '
        Me.IxtaTiaGraphGeneric7.BackGradientEndColor = System.Drawing.Color.Gainsboro
        Me.IxtaTiaGraphGeneric7.BackGradientStartColor = System.Drawing.Color.DimGray
        Me.IxtaTiaGraphGeneric7.BackgroundStyle = Valdavan.Shared.IxtaTiaBackgroundStyle.Unidirectional
        Me.IxtaTiaGraphGeneric7.BorderStyle = Valdavan.Shared.IxtaTiaBorderStyle.FlatThin3DB
        Me.IxtaTiaGraphGeneric7.CategoryName = "Processor"
        Me.IxtaTiaGraphGeneric7.CounterName = "% Processor Time"
        Me.IxtaTiaGraphGeneric7.ForegroundTransparency = 50
        Me.IxtaTiaGraphGeneric7.GridStep = 10
        Me.IxtaTiaGraphGeneric7.GridTransparency = 50
        Me.IxtaTiaGraphGeneric7.InstanceName = "_Total"
        Me.IxtaTiaGraphGeneric7.Latency = 250
        Me.IxtaTiaGraphGeneric7.LineColor = System.Drawing.Color.DarkRed
        Me.IxtaTiaGraphGeneric7.Location = New System.Drawing.Point(264, 8)
        Me.IxtaTiaGraphGeneric7.MachineName = "."
        Me.IxtaTiaGraphGeneric7.Name = "IxtaTiaGraphGeneric7"
        Me.IxtaTiaGraphGeneric7.Size = New System.Drawing.Size(250, 100)
        Me.IxtaTiaGraphGeneric7.TabIndex = 6
        '
        'switchButton
        '
        Me.switchButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.switchButton.Location = New System.Drawing.Point(8, 320)
        Me.switchButton.Name = "switchButton"
        Me.switchButton.Size = New System.Drawing.Size(250, 23)
        Me.switchButton.TabIndex = 7
        Me.switchButton.Text = "&Off"
        '
        'enableButton
        '
        Me.enableButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.enableButton.Location = New System.Drawing.Point(264, 320)
        Me.enableButton.Name = "enableButton"
        Me.enableButton.Size = New System.Drawing.Size(250, 23)
        Me.enableButton.TabIndex = 8
        Me.enableButton.Text = "&Disable"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(522, 352)
        Me.Controls.Add(Me.enableButton)
        Me.Controls.Add(Me.switchButton)
        Me.Controls.Add(Me.IxtaTiaGraphGeneric7)
        Me.Controls.Add(Me.IxtaTiaGraphGeneric6)
        Me.Controls.Add(Me.IxtaTiaGraphGeneric5)
        Me.Controls.Add(Me.IxtaTiaGraphGeneric4)
        Me.Controls.Add(Me.IxtaTiaGraphGeneric2)
        Me.Controls.Add(Me.IxtaTiaGraphGeneric1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GraphDemo"
        Me.ResumeLayout(False)

    End Sub

	#End Region

End Class
