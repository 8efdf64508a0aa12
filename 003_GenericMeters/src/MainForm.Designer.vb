Option Strict On

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    '---Required by the Windows Form Designer

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.graphGroupBox = New System.Windows.Forms.GroupBox
        Me.graphCounterNameListBox = New System.Windows.Forms.ListBox
        Me.IxtaTiaGraphGeneric = New Valdavan.UI.IxtaTiaMeters.IxtaTiaGraphGeneric
        Me.meterGroupBox = New System.Windows.Forms.GroupBox
        Me.meterCounterNameListBox = New System.Windows.Forms.ListBox
        Me.IxtaTiaMeterGeneric = New Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
        Me.graphGroupBox.SuspendLayout()
        Me.meterGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'graphGroupBox
        '
        Me.graphGroupBox.Controls.Add(Me.graphCounterNameListBox)
        Me.graphGroupBox.Controls.Add(Me.IxtaTiaGraphGeneric)
        Me.graphGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.graphGroupBox.Location = New System.Drawing.Point(8, 8)
        Me.graphGroupBox.Name = "graphGroupBox"
        Me.graphGroupBox.Size = New System.Drawing.Size(456, 136)
        Me.graphGroupBox.TabIndex = 0
        Me.graphGroupBox.TabStop = False
        Me.graphGroupBox.Text = "Graph"
        '
        'graphCounterNameListBox
        '
        Me.graphCounterNameListBox.IntegralHeight = False
        Me.graphCounterNameListBox.Location = New System.Drawing.Point(264, 24)
        Me.graphCounterNameListBox.Name = "graphCounterNameListBox"
        Me.graphCounterNameListBox.Size = New System.Drawing.Size(184, 104)
        Me.graphCounterNameListBox.TabIndex = 1
        '
        'IxtaTiaGraphGeneric
        '
        Me.IxtaTiaGraphGeneric.CategoryName = "Processor"
        Me.IxtaTiaGraphGeneric.CounterName = "% Processor Time"
        Me.IxtaTiaGraphGeneric.InstanceName = "_Total"
        Me.IxtaTiaGraphGeneric.Location = New System.Drawing.Point(8, 24)
        Me.IxtaTiaGraphGeneric.MachineName = "."
        Me.IxtaTiaGraphGeneric.Name = "IxtaTiaGraphGeneric"
        Me.IxtaTiaGraphGeneric.Size = New System.Drawing.Size(250, 105)
        Me.IxtaTiaGraphGeneric.TabIndex = 0
        '
        'meterGroupBox
        '
        Me.meterGroupBox.Controls.Add(Me.meterCounterNameListBox)
        Me.meterGroupBox.Controls.Add(Me.IxtaTiaMeterGeneric)
        Me.meterGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.meterGroupBox.Location = New System.Drawing.Point(8, 152)
        Me.meterGroupBox.Name = "meterGroupBox"
        Me.meterGroupBox.Size = New System.Drawing.Size(456, 136)
        Me.meterGroupBox.TabIndex = 0
        Me.meterGroupBox.TabStop = False
        Me.meterGroupBox.Text = "Meter"
        '
        'meterCounterNameListBox
        '
        Me.meterCounterNameListBox.IntegralHeight = False
        Me.meterCounterNameListBox.Location = New System.Drawing.Point(264, 16)
        Me.meterCounterNameListBox.Name = "meterCounterNameListBox"
        Me.meterCounterNameListBox.Size = New System.Drawing.Size(184, 112)
        Me.meterCounterNameListBox.TabIndex = 1
        '
        'IxtaTiaMeterGeneric
        '
        Me.IxtaTiaMeterGeneric.CaptionText = "% Processor Time"
        Me.IxtaTiaMeterGeneric.CaptionTextBackColor = System.Drawing.SystemColors.Control
        Me.IxtaTiaMeterGeneric.CaptionTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.IxtaTiaMeterGeneric.CaptionTextForeColor = System.Drawing.SystemColors.ControlText
        Me.IxtaTiaMeterGeneric.CategoryName = "Processor"
        Me.IxtaTiaMeterGeneric.CounterFormat = "%"
        Me.IxtaTiaMeterGeneric.CounterName = "% Processor Time"
        Me.IxtaTiaMeterGeneric.InstanceName = "_Total"
        Me.IxtaTiaMeterGeneric.Location = New System.Drawing.Point(8, 24)
        Me.IxtaTiaMeterGeneric.MachineName = "."
        Me.IxtaTiaMeterGeneric.Name = "IxtaTiaMeterGeneric"
        Me.IxtaTiaMeterGeneric.Orientation = Valdavan.Shared.IxtaTiaOrientationStyle.Horizontal
        Me.IxtaTiaMeterGeneric.ProgressTextBackColor = System.Drawing.SystemColors.Control
        Me.IxtaTiaMeterGeneric.ProgressTextBorderColor = System.Drawing.Color.Black
        Me.IxtaTiaMeterGeneric.ProgressTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.IxtaTiaMeterGeneric.ProgressTextForeColor = System.Drawing.SystemColors.ControlText
        Me.IxtaTiaMeterGeneric.Size = New System.Drawing.Size(250, 105)
        Me.IxtaTiaMeterGeneric.TabIndex = 0
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(474, 296)
        Me.Controls.Add(Me.graphGroupBox)
        Me.Controls.Add(Me.meterGroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GenericMeters"
        Me.graphGroupBox.ResumeLayout(False)
        Me.meterGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    '---Disposes this form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents graphGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents meterGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents IxtaTiaGraphGeneric As Valdavan.UI.IxtaTiaMeters.IxtaTiaGraphGeneric
    Friend WithEvents IxtaTiaMeterGeneric As Valdavan.UI.IxtaTiaMeters.IxtaTiaMeterGeneric
    Friend WithEvents graphCounterNameListBox As System.Windows.Forms.ListBox
    Friend WithEvents meterCounterNameListBox As System.Windows.Forms.ListBox
End Class
