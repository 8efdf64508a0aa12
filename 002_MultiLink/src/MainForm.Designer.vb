<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents IxtaTiaGraphLog1 As Valdavan.UI.IxtaTiaMeters.IxtaTiaGraphLog
    Friend WithEvents cpuTimeMeter As Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
    Friend WithEvents idleTimeMeter As Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cpuTimeMeter = New Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
        Me.idleTimeMeter = New Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
        Me.IxtaTiaGraphLog1 = New Valdavan.UI.IxtaTiaMeters.IxtaTiaGraphLog
        Me.SuspendLayout()
        '
        'cpuTimeMeter
        '
        Me.cpuTimeMeter.CaptionText = "% Processor Time"
        Me.cpuTimeMeter.CaptionTextBackColor = System.Drawing.SystemColors.Control
        Me.cpuTimeMeter.CaptionTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cpuTimeMeter.CaptionTextForeColor = System.Drawing.SystemColors.ControlText
        Me.cpuTimeMeter.CategoryName = "Processor"
        Me.cpuTimeMeter.CounterFormat = "%"
        Me.cpuTimeMeter.CounterName = "% Processor Time"
        Me.IxtaTiaGraphLog1.SetGraphLog(Me.cpuTimeMeter, True)
        Me.cpuTimeMeter.InstanceName = "_Total"
        Me.cpuTimeMeter.Location = New System.Drawing.Point(8, 112)
        Me.cpuTimeMeter.MachineName = "."
        Me.cpuTimeMeter.Name = "cpuTimeMeter"
        Me.cpuTimeMeter.ProgressTextBackColor = System.Drawing.SystemColors.Control
        Me.cpuTimeMeter.ProgressTextBorderColor = System.Drawing.Color.Black
        Me.cpuTimeMeter.ProgressTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cpuTimeMeter.ProgressTextForeColor = System.Drawing.SystemColors.ControlText
        Me.cpuTimeMeter.Size = New System.Drawing.Size(104, 192)
        Me.cpuTimeMeter.TabIndex = 0
        '
        'idleTimeMeter
        '
        Me.idleTimeMeter.CaptionText = "% Idle Time"
        Me.idleTimeMeter.CaptionTextBackColor = System.Drawing.SystemColors.Control
        Me.idleTimeMeter.CaptionTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.idleTimeMeter.CaptionTextForeColor = System.Drawing.SystemColors.ControlText
        Me.idleTimeMeter.CategoryName = "Processor"
        Me.idleTimeMeter.CounterFormat = "%"
        Me.idleTimeMeter.CounterName = "% Idle Time"
        Me.IxtaTiaGraphLog1.SetGraphLog(Me.idleTimeMeter, True)
        Me.idleTimeMeter.InstanceName = "_Total"
        Me.IxtaTiaGraphLog1.SetLineColor(Me.idleTimeMeter, System.Drawing.Color.Blue)
        Me.idleTimeMeter.Location = New System.Drawing.Point(120, 112)
        Me.idleTimeMeter.MachineName = "."
        Me.idleTimeMeter.Name = "idleTimeMeter"
        Me.idleTimeMeter.ProgressTextBackColor = System.Drawing.SystemColors.Control
        Me.idleTimeMeter.ProgressTextBorderColor = System.Drawing.Color.Black
        Me.idleTimeMeter.ProgressTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.idleTimeMeter.ProgressTextForeColor = System.Drawing.SystemColors.ControlText
        Me.idleTimeMeter.Size = New System.Drawing.Size(104, 192)
        Me.idleTimeMeter.TabIndex = 1
        '
        'IxtaTiaGraphLog1
        '
        Me.IxtaTiaGraphLog1.Location = New System.Drawing.Point(8, 8)
        Me.IxtaTiaGraphLog1.MachineName = "workstation.example"
        Me.IxtaTiaGraphLog1.Name = "IxtaTiaGraphLog1"
        Me.IxtaTiaGraphLog1.Size = New System.Drawing.Size(216, 100)
        Me.IxtaTiaGraphLog1.TabIndex = 2
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(234, 304)
        Me.Controls.Add(Me.IxtaTiaGraphLog1)
        Me.Controls.Add(Me.idleTimeMeter)
        Me.Controls.Add(Me.cpuTimeMeter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MultiLink"
        Me.ResumeLayout(False)

    End Sub

End Class
