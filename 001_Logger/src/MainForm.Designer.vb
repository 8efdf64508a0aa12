Imports System.Diagnostics

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	Friend WithEvents cpuTimeMeter As Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
    Friend WithEvents IxtaTiaLog As Valdavan.UI.IxtaTiaMeters.IxtaTiaLog
	Friend WithEvents idleTimeMeter As Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric

	' Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose (ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose
			End If
		End If
		MyBase.Dispose (disposing)
	End Sub 'Dispose
	
	' Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	' NOTE: The following procedure is required by the Windows Form Designer
	' It can be modified using the Windows Form Designer.  
	' Do not modify it using the code editor.
	<DebuggerStepThrough()> Private Sub InitializeComponent ()
		components = New System.ComponentModel.Container
        cpuTimeMeter = New Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
        IxtaTiaLog = New Valdavan.UI.IxtaTiaMeters.IxtaTiaLog(components)
        idleTimeMeter = New Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
        SuspendLayout()
        '
        'cpuTimeMeter
        '
        cpuTimeMeter.CaptionText = "% Processor Time"
        cpuTimeMeter.CaptionTextBackColor = System.Drawing.SystemColors.Control
        cpuTimeMeter.CaptionTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        cpuTimeMeter.CaptionTextForeColor = System.Drawing.SystemColors.ControlText
        cpuTimeMeter.CategoryName = "Processor"
        cpuTimeMeter.CounterFormat = "%"
        cpuTimeMeter.CounterName = "% Processor Time"
        cpuTimeMeter.InstanceName = "_Total"
        cpuTimeMeter.Location = New System.Drawing.Point(8, 8)
        IxtaTiaLog.SetLog(cpuTimeMeter, True)
        cpuTimeMeter.MachineName = "."
        cpuTimeMeter.Name = "cpuTimeMeter"
        cpuTimeMeter.ProgressTextBackColor = System.Drawing.SystemColors.Control
        cpuTimeMeter.ProgressTextBorderColor = System.Drawing.Color.Black
        cpuTimeMeter.ProgressTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        cpuTimeMeter.ProgressTextForeColor = System.Drawing.SystemColors.ControlText
        cpuTimeMeter.Size = New System.Drawing.Size(104, 192)
        cpuTimeMeter.TabIndex = 0
        '
        'IxtaTiaLog
        '
        IxtaTiaLog.LogOutput = "output.log"
        '
        'idleTimeMeter
        '
        idleTimeMeter.CaptionText = "% Idle Time"
        idleTimeMeter.CaptionTextBackColor = System.Drawing.SystemColors.Control
        idleTimeMeter.CaptionTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        idleTimeMeter.CaptionTextForeColor = System.Drawing.SystemColors.ControlText
        idleTimeMeter.CategoryName = "Processor"
        idleTimeMeter.CounterFormat = "%"
        idleTimeMeter.CounterName = "% Idle Time"
        idleTimeMeter.InstanceName = "_Total"
        idleTimeMeter.Location = New System.Drawing.Point(120, 8)
        IxtaTiaLog.SetLog(idleTimeMeter, True)
        idleTimeMeter.MachineName = "."
        idleTimeMeter.Name = "idleTimeMeter"
        idleTimeMeter.ProgressTextBackColor = System.Drawing.SystemColors.Control
        idleTimeMeter.ProgressTextBorderColor = System.Drawing.Color.Black
        idleTimeMeter.ProgressTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        idleTimeMeter.ProgressTextForeColor = System.Drawing.SystemColors.ControlText
        idleTimeMeter.Size = New System.Drawing.Size(104, 192)
        idleTimeMeter.TabIndex = 1
        '
        'MainForm
        '
        AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        ClientSize = New System.Drawing.Size(234, 200)
        Controls.Add(idleTimeMeter)
        Controls.Add(cpuTimeMeter)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        MaximizeBox = False
        Name = "MainForm"
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Text = "Logger"
        ResumeLayout(False)

	End Sub

End Class 'MainForm
