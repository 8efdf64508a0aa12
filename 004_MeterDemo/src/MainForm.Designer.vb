Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents enableButton As System.Windows.Forms.Button
    Friend WithEvents IxtaTiaMeterGeneric1 As Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
    Friend WithEvents IxtaTiaMeterGeneric2 As Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
    Friend WithEvents IxtaTiaMeterGeneric3 As Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
    Friend WithEvents IxtaTiaMeterGeneric4 As Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
    Friend WithEvents IxtaTiaMeterGeneric5 As Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.enableButton = New System.Windows.Forms.Button
        Me.IxtaTiaMeterGeneric1 = New Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
        Me.IxtaTiaMeterGeneric2 = New Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
        Me.IxtaTiaMeterGeneric3 = New Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
        Me.IxtaTiaMeterGeneric4 = New Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
        Me.IxtaTiaMeterGeneric5 = New Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
        Me.SuspendLayout()
        '
        'enableButton
        '
        Me.enableButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.enableButton.Location = New System.Drawing.Point(344, 80)
        Me.enableButton.Name = "enableButton"
        Me.enableButton.Size = New System.Drawing.Size(232, 24)
        Me.enableButton.TabIndex = 9
        Me.enableButton.Text = "&Disable"
        '
        'IxtaTiaMeterGeneric1
        '
        Me.IxtaTiaMeterGeneric1.CaptionText = "% Processor Time"
        Me.IxtaTiaMeterGeneric1.CaptionTextBackColor = System.Drawing.SystemColors.Control
        Me.IxtaTiaMeterGeneric1.CaptionTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.IxtaTiaMeterGeneric1.CaptionTextForeColor = System.Drawing.SystemColors.ControlText
        Me.IxtaTiaMeterGeneric1.CategoryName = "Processor"
        Me.IxtaTiaMeterGeneric1.CounterFormat = "%"
        Me.IxtaTiaMeterGeneric1.CounterName = "% Processor Time"
        Me.IxtaTiaMeterGeneric1.InstanceName = "_Total"
        Me.IxtaTiaMeterGeneric1.Location = New System.Drawing.Point(8, 8)
        Me.IxtaTiaMeterGeneric1.MachineName = "."
        Me.IxtaTiaMeterGeneric1.Name = "IxtaTiaMeterGeneric1"
        Me.IxtaTiaMeterGeneric1.ProgressTextBackColor = System.Drawing.SystemColors.Control
        Me.IxtaTiaMeterGeneric1.ProgressTextBorderColor = System.Drawing.Color.Black
        Me.IxtaTiaMeterGeneric1.ProgressTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.IxtaTiaMeterGeneric1.ProgressTextForeColor = System.Drawing.SystemColors.ControlText
        Me.IxtaTiaMeterGeneric1.Size = New System.Drawing.Size(104, 208)
        Me.IxtaTiaMeterGeneric1.TabIndex = 10
        '
        'IxtaTiaMeterGeneric2
        '
        Me.IxtaTiaMeterGeneric2.BackgroundStyle = Valdavan.Shared.IxtaTiaBackgroundStyle.Default
        Me.IxtaTiaMeterGeneric2.BorderStyle = Valdavan.Shared.IxtaTiaBorderStyle.Optimized
        Me.IxtaTiaMeterGeneric2.CaptionText = "% Processor Time"
        Me.IxtaTiaMeterGeneric2.CaptionTextBackColor = System.Drawing.SystemColors.Control
        Me.IxtaTiaMeterGeneric2.CaptionTextBorderStyle = Valdavan.Shared.IxtaTiaBorderStyle.ThreeDimensional
        Me.IxtaTiaMeterGeneric2.CaptionTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.IxtaTiaMeterGeneric2.CaptionTextForeColor = System.Drawing.SystemColors.ControlText
        Me.IxtaTiaMeterGeneric2.CategoryName = "Processor"
        Me.IxtaTiaMeterGeneric2.CounterFormat = "%"
        Me.IxtaTiaMeterGeneric2.CounterName = "% Processor Time"
        Me.IxtaTiaMeterGeneric2.InstanceName = "_Total"
        Me.IxtaTiaMeterGeneric2.Location = New System.Drawing.Point(120, 8)
        Me.IxtaTiaMeterGeneric2.MachineName = "."
        Me.IxtaTiaMeterGeneric2.Name = "IxtaTiaMeterGeneric2"
        Me.IxtaTiaMeterGeneric2.ProgressTextBackColor = System.Drawing.SystemColors.Control
        Me.IxtaTiaMeterGeneric2.ProgressTextBorderColor = System.Drawing.Color.Black
        Me.IxtaTiaMeterGeneric2.ProgressTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.IxtaTiaMeterGeneric2.ProgressTextForeColor = System.Drawing.SystemColors.ControlText
        Me.IxtaTiaMeterGeneric2.ProgressTextVisible = False
        Me.IxtaTiaMeterGeneric2.Size = New System.Drawing.Size(104, 208)
        Me.IxtaTiaMeterGeneric2.TabIndex = 11
        '
        'IxtaTiaMeterGeneric3
        '
        Me.IxtaTiaMeterGeneric3.BackgroundStyle = Valdavan.Shared.IxtaTiaBackgroundStyle.Transparent
        Me.IxtaTiaMeterGeneric3.BackTubeGradientEndColor = System.Drawing.Color.Gainsboro
        Me.IxtaTiaMeterGeneric3.BackTubeGradientStartColor = System.Drawing.Color.Gray
        Me.IxtaTiaMeterGeneric3.BorderStyle = Valdavan.Shared.IxtaTiaBorderStyle.NotPresent
        Me.IxtaTiaMeterGeneric3.CaptionText = "% Processor Time"
        Me.IxtaTiaMeterGeneric3.CaptionTextBackColor = System.Drawing.SystemColors.Control
        Me.IxtaTiaMeterGeneric3.CaptionTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.IxtaTiaMeterGeneric3.CaptionTextForeColor = System.Drawing.SystemColors.ControlText
        Me.IxtaTiaMeterGeneric3.CategoryName = "Processor"
        Me.IxtaTiaMeterGeneric3.CounterFormat = "%"
        Me.IxtaTiaMeterGeneric3.CounterName = "% Processor Time"
        Me.IxtaTiaMeterGeneric3.ForegroundStyle = Valdavan.Shared.IxtaTiaBackgroundStyle.Transparent
        Me.IxtaTiaMeterGeneric3.InstanceName = "_Total"
        Me.IxtaTiaMeterGeneric3.Location = New System.Drawing.Point(232, 8)
        Me.IxtaTiaMeterGeneric3.MachineName = "."
        Me.IxtaTiaMeterGeneric3.Name = "IxtaTiaMeterGeneric3"
        Me.IxtaTiaMeterGeneric3.ProgressTextBackColor = System.Drawing.SystemColors.Control
        Me.IxtaTiaMeterGeneric3.ProgressTextBorderColor = System.Drawing.Color.Black
        Me.IxtaTiaMeterGeneric3.ProgressTextBorderStyle = Valdavan.Shared.IxtaTiaBorderStyle.Raised
        Me.IxtaTiaMeterGeneric3.ProgressTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.IxtaTiaMeterGeneric3.ProgressTextForeColor = System.Drawing.SystemColors.ControlText
        Me.IxtaTiaMeterGeneric3.Size = New System.Drawing.Size(104, 208)
        Me.IxtaTiaMeterGeneric3.StretchImage = True
        Me.IxtaTiaMeterGeneric3.TabIndex = 12
        Me.IxtaTiaMeterGeneric3.TickLine = False
        Me.IxtaTiaMeterGeneric3.TubeGradientEndColor = System.Drawing.Color.DimGray
        Me.IxtaTiaMeterGeneric3.TubeGradientStartColor = System.Drawing.Color.White
        '
        'IxtaTiaMeterGeneric4
        '
        Me.IxtaTiaMeterGeneric4.BackgroundImage = CType(resources.GetObject("IxtaTiaMeterGeneric4.BackgroundImage"), System.Drawing.Image)
        Me.IxtaTiaMeterGeneric4.CaptionText = "% Processor Time"
        Me.IxtaTiaMeterGeneric4.CaptionTextBackColor = System.Drawing.SystemColors.Control
        Me.IxtaTiaMeterGeneric4.CaptionTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.IxtaTiaMeterGeneric4.CaptionTextForeColor = System.Drawing.SystemColors.ControlText
        Me.IxtaTiaMeterGeneric4.CaptionTextVisible = False
        Me.IxtaTiaMeterGeneric4.CategoryName = "Processor"
        Me.IxtaTiaMeterGeneric4.CounterFormat = "%"
        Me.IxtaTiaMeterGeneric4.CounterName = "% Processor Time"
        Me.IxtaTiaMeterGeneric4.ForegroundColor = System.Drawing.Color.White
        Me.IxtaTiaMeterGeneric4.ForegroundStyle = Valdavan.Shared.IxtaTiaBackgroundStyle.Default
        Me.IxtaTiaMeterGeneric4.ForegroundTransparency = 35
        Me.IxtaTiaMeterGeneric4.InstanceName = "_Total"
        Me.IxtaTiaMeterGeneric4.Location = New System.Drawing.Point(344, 8)
        Me.IxtaTiaMeterGeneric4.MachineName = "."
        Me.IxtaTiaMeterGeneric4.Name = "IxtaTiaMeterGeneric4"
        Me.IxtaTiaMeterGeneric4.Orientation = Valdavan.Shared.IxtaTiaOrientationStyle.Default
        Me.IxtaTiaMeterGeneric4.ProgressTextBackColor = System.Drawing.SystemColors.Control
        Me.IxtaTiaMeterGeneric4.ProgressTextBorderColor = System.Drawing.Color.Black
        Me.IxtaTiaMeterGeneric4.ProgressTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.IxtaTiaMeterGeneric4.ProgressTextForeColor = System.Drawing.SystemColors.ControlText
        Me.IxtaTiaMeterGeneric4.ProgressTextVisible = False
        Me.IxtaTiaMeterGeneric4.Size = New System.Drawing.Size(232, 64)
        Me.IxtaTiaMeterGeneric4.StretchImage = True
        Me.IxtaTiaMeterGeneric4.TabIndex = 13
        Me.IxtaTiaMeterGeneric4.TickLine = False
        '
        'IxtaTiaMeterGeneric5
        '
        Me.IxtaTiaMeterGeneric5.BackGradientEndColor = System.Drawing.Color.Blue
        Me.IxtaTiaMeterGeneric5.BackGradientStartColor = System.Drawing.Color.White
        Me.IxtaTiaMeterGeneric5.CaptionText = "% Processor Time"
        Me.IxtaTiaMeterGeneric5.CaptionTextBackColor = System.Drawing.SystemColors.Control
        Me.IxtaTiaMeterGeneric5.CaptionTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.IxtaTiaMeterGeneric5.CaptionTextForeColor = System.Drawing.SystemColors.ControlText
        Me.IxtaTiaMeterGeneric5.CategoryName = "Processor"
        Me.IxtaTiaMeterGeneric5.CounterFormat = "%"
        Me.IxtaTiaMeterGeneric5.CounterName = "% Processor Time"
        Me.IxtaTiaMeterGeneric5.ForegroundStyle = Valdavan.Shared.IxtaTiaBackgroundStyle.LinearGradient
        Me.IxtaTiaMeterGeneric5.GradientEndColor = System.Drawing.Color.White
        Me.IxtaTiaMeterGeneric5.GradientStartColor = System.Drawing.Color.Maroon
        Me.IxtaTiaMeterGeneric5.InstanceName = "_Total"
        Me.IxtaTiaMeterGeneric5.Location = New System.Drawing.Point(344, 112)
        Me.IxtaTiaMeterGeneric5.MachineName = "."
        Me.IxtaTiaMeterGeneric5.Name = "IxtaTiaMeterGeneric5"
        Me.IxtaTiaMeterGeneric5.Orientation = Valdavan.Shared.IxtaTiaOrientationStyle.Default
        Me.IxtaTiaMeterGeneric5.ProgressTextBackColor = System.Drawing.SystemColors.Control
        Me.IxtaTiaMeterGeneric5.ProgressTextBorderColor = System.Drawing.Color.Black
        Me.IxtaTiaMeterGeneric5.ProgressTextEdgeIndent = 50
        Me.IxtaTiaMeterGeneric5.ProgressTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.IxtaTiaMeterGeneric5.ProgressTextForeColor = System.Drawing.SystemColors.ControlText
        Me.IxtaTiaMeterGeneric5.Size = New System.Drawing.Size(232, 104)
        Me.IxtaTiaMeterGeneric5.TabIndex = 14
        Me.IxtaTiaMeterGeneric5.TickLine = False
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(586, 224)
        Me.Controls.Add(Me.IxtaTiaMeterGeneric5)
        Me.Controls.Add(Me.IxtaTiaMeterGeneric4)
        Me.Controls.Add(Me.IxtaTiaMeterGeneric3)
        Me.Controls.Add(Me.IxtaTiaMeterGeneric2)
        Me.Controls.Add(Me.IxtaTiaMeterGeneric1)
        Me.Controls.Add(Me.enableButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MeterDemo"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
