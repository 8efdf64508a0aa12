Imports System.Threading

Partial Public Class ValviNoControl
    Inherits System.Windows.Forms.UserControl

    ' Our large dispose, this should dispose all children objects.
    ' Called from Control.Dispose()
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try

            If disposing Then

                Dim loader As Thread = _thread
                If Not loader Is Nothing Then
                    If (loader.ThreadState And Threading.ThreadState.Suspended) <> 0 Then
                        loader.Resume()
                    End If

                    loader.Abort()
                End If

                If Not components Is Nothing Then
                    components.Dispose()
                End If

                If Not IsNothing(Conn) Then
                    Conn.ResetConnection()
                End If
                ControlsCollection.Remove(Me)

                ' Only tells the base class to attempt ALL managed resources
                ' it has active and to dispose of them accordingly.
                ' Should graph ALL controls on the base form and execute their
                ' dispose methods also.  Should technically accumulate ALL child
                ' resources and clean them up accordingly.
                MyBase.Dispose(disposing)

            End If
        Catch
        End Try
    End Sub

    ' Public Dispose method - calls Dispose(Boolean)
    Public Overloads Sub Dispose()
        Try
            Dispose(True)
        Catch
        End Try
    End Sub

    Friend WithEvents panelLeftMain As System.Windows.Forms.Panel
    Friend WithEvents panelLeftTop1 As System.Windows.Forms.Panel
    Friend WithEvents paneLeftTop2 As System.Windows.Forms.Panel
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents panelRightTop As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblTopLeft As System.Windows.Forms.Label
    Friend WithEvents lblTextName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnIgnore As System.Windows.Forms.Button
    Friend WithEvents btnQuery As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents dbMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuLogin As System.Windows.Forms.MenuItem
    Friend WithEvents btnModify As System.Windows.Forms.Button
    Friend WithEvents tmrUpdateTreeSelection As System.Windows.Forms.Timer
    Friend WithEvents TextDisplay As System.Windows.Forms.TextBox
    Friend WithEvents DataGrid1 As Valdavan.UI.CustomDataGrid
    Friend WithEvents mnuCreateTable As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateLogin As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDropTable As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDrop As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDropLogin As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateSP As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDropSP As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDropView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAlter As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAlterPerm As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAlterTable As System.Windows.Forms.MenuItem
    Friend WithEvents lvSchema As System.Windows.Forms.ListView
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents mnuSynch As System.Windows.Forms.MenuItem
    Friend WithEvents Images As System.Windows.Forms.ImageList
    Private components As System.ComponentModel.IContainer


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValviNoControl))
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.panelLeftMain = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Images = New System.Windows.Forms.ImageList(Me.components)
        Me.paneLeftTop2 = New System.Windows.Forms.Panel()
        Me.lblTopLeft = New System.Windows.Forms.Label()
        Me.panelLeftTop1 = New System.Windows.Forms.Panel()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dbMenu = New System.Windows.Forms.ContextMenu()
        Me.mnuLogin = New System.Windows.Forms.MenuItem()
        Me.mnuSynch = New System.Windows.Forms.MenuItem()
        Me.mnuCreate = New System.Windows.Forms.MenuItem()
        Me.mnuCreateTable = New System.Windows.Forms.MenuItem()
        Me.mnuCreateView = New System.Windows.Forms.MenuItem()
        Me.mnuCreateSP = New System.Windows.Forms.MenuItem()
        Me.mnuCreateLogin = New System.Windows.Forms.MenuItem()
        Me.mnuDrop = New System.Windows.Forms.MenuItem()
        Me.mnuDropTable = New System.Windows.Forms.MenuItem()
        Me.mnuDropView = New System.Windows.Forms.MenuItem()
        Me.mnuDropSP = New System.Windows.Forms.MenuItem()
        Me.mnuDropLogin = New System.Windows.Forms.MenuItem()
        Me.mnuAlter = New System.Windows.Forms.MenuItem()
        Me.mnuAlterTable = New System.Windows.Forms.MenuItem()
        Me.mnuAlterPerm = New System.Windows.Forms.MenuItem()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.panelRightTop = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnIgnore = New System.Windows.Forms.Button()
        Me.DataGrid1 = New Valdavan.UI.CustomDataGrid()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lvSchema = New System.Windows.Forms.ListView()
        Me.Splitter3 = New System.Windows.Forms.Splitter()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnModify = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnQuery = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblTextName = New System.Windows.Forms.Label()
        Me.TextDisplay = New System.Windows.Forms.TextBox()
        Me.tmrUpdateTreeSelection = New System.Windows.Forms.Timer(Me.components)
        Me.panelLeftMain.SuspendLayout()
        Me.paneLeftTop2.SuspendLayout()
        Me.panelLeftTop1.SuspendLayout()
        Me.panelRightTop.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 582)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(800, 18)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 0
        Me.StatusBar1.Text = "Not Connected"
        '
        'panelLeftMain
        '
        Me.panelLeftMain.BackgroundImage = CType(resources.GetObject("panelLeftMain.BackgroundImage"), System.Drawing.Image)
        Me.panelLeftMain.Controls.Add(Me.ProgressBar1)
        Me.panelLeftMain.Controls.Add(Me.TreeView1)
        Me.panelLeftMain.Controls.Add(Me.paneLeftTop2)
        Me.panelLeftMain.Controls.Add(Me.panelLeftTop1)
        Me.panelLeftMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelLeftMain.Location = New System.Drawing.Point(0, 0)
        Me.panelLeftMain.Name = "panelLeftMain"
        Me.panelLeftMain.Size = New System.Drawing.Size(222, 582)
        Me.panelLeftMain.TabIndex = 1
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 564)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(222, 18)
        Me.ProgressBar1.TabIndex = 3
        '
        'TreeView1
        '
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.Images
        Me.TreeView1.ItemHeight = 18
        Me.TreeView1.Location = New System.Drawing.Point(0, 45)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(222, 537)
        Me.TreeView1.TabIndex = 2
        '
        'Images
        '
        Me.Images.ImageStream = CType(resources.GetObject("Images.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Images.TransparentColor = System.Drawing.Color.Transparent
        Me.Images.Images.SetKeyName(0, "")
        Me.Images.Images.SetKeyName(1, "")
        Me.Images.Images.SetKeyName(2, "")
        Me.Images.Images.SetKeyName(3, "")
        Me.Images.Images.SetKeyName(4, "")
        Me.Images.Images.SetKeyName(5, "")
        Me.Images.Images.SetKeyName(6, "")
        Me.Images.Images.SetKeyName(7, "")
        Me.Images.Images.SetKeyName(8, "")
        Me.Images.Images.SetKeyName(9, "")
        Me.Images.Images.SetKeyName(10, "")
        '
        'paneLeftTop2
        '
        Me.paneLeftTop2.BackgroundImage = CType(resources.GetObject("paneLeftTop2.BackgroundImage"), System.Drawing.Image)
        Me.paneLeftTop2.Controls.Add(Me.lblTopLeft)
        Me.paneLeftTop2.Dock = System.Windows.Forms.DockStyle.Top
        Me.paneLeftTop2.Location = New System.Drawing.Point(0, 27)
        Me.paneLeftTop2.Name = "paneLeftTop2"
        Me.paneLeftTop2.Size = New System.Drawing.Size(222, 18)
        Me.paneLeftTop2.TabIndex = 1
        '
        'lblTopLeft
        '
        Me.lblTopLeft.BackColor = System.Drawing.Color.Transparent
        Me.lblTopLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTopLeft.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopLeft.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblTopLeft.Location = New System.Drawing.Point(0, 0)
        Me.lblTopLeft.Name = "lblTopLeft"
        Me.lblTopLeft.Size = New System.Drawing.Size(222, 18)
        Me.lblTopLeft.TabIndex = 0
        Me.lblTopLeft.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelLeftTop1
        '
        Me.panelLeftTop1.BackgroundImage = CType(resources.GetObject("panelLeftTop1.BackgroundImage"), System.Drawing.Image)
        Me.panelLeftTop1.Controls.Add(Me.btnRefresh)
        Me.panelLeftTop1.Controls.Add(Me.Label1)
        Me.panelLeftTop1.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelLeftTop1.Location = New System.Drawing.Point(0, 0)
        Me.panelLeftTop1.Name = "panelLeftTop1"
        Me.panelLeftTop1.Size = New System.Drawing.Size(222, 27)
        Me.panelLeftTop1.TabIndex = 0
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.BackColor = System.Drawing.Color.Transparent
        Me.btnRefresh.Enabled = False
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefresh.ForeColor = System.Drawing.Color.White
        Me.btnRefresh.Location = New System.Drawing.Point(146, 4)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(74, 18)
        Me.btnRefresh.TabIndex = 4
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(222, 27)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Database Tables"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dbMenu
        '
        Me.dbMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLogin, Me.mnuSynch, Me.mnuCreate, Me.mnuDrop, Me.mnuAlter})
        '
        'mnuLogin
        '
        Me.mnuLogin.Index = 0
        Me.mnuLogin.Text = "Login..."
        '
        'mnuSynch
        '
        Me.mnuSynch.Index = 1
        Me.mnuSynch.Text = "Synchronize"
        Me.mnuSynch.Visible = False
        '
        'mnuCreate
        '
        Me.mnuCreate.Index = 2
        Me.mnuCreate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCreateTable, Me.mnuCreateView, Me.mnuCreateSP, Me.mnuCreateLogin})
        Me.mnuCreate.Text = "CREATE"
        '
        'mnuCreateTable
        '
        Me.mnuCreateTable.Index = 0
        Me.mnuCreateTable.Text = "Table"
        '
        'mnuCreateView
        '
        Me.mnuCreateView.Index = 1
        Me.mnuCreateView.Text = "View"
        '
        'mnuCreateSP
        '
        Me.mnuCreateSP.Index = 2
        Me.mnuCreateSP.Text = "Stored Procedure"
        '
        'mnuCreateLogin
        '
        Me.mnuCreateLogin.Index = 3
        Me.mnuCreateLogin.Text = "Login"
        '
        'mnuDrop
        '
        Me.mnuDrop.Index = 3
        Me.mnuDrop.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDropTable, Me.mnuDropView, Me.mnuDropSP, Me.mnuDropLogin})
        Me.mnuDrop.Text = "DROP"
        '
        'mnuDropTable
        '
        Me.mnuDropTable.Index = 0
        Me.mnuDropTable.Text = "Table"
        '
        'mnuDropView
        '
        Me.mnuDropView.Index = 1
        Me.mnuDropView.Text = "View"
        '
        'mnuDropSP
        '
        Me.mnuDropSP.Index = 2
        Me.mnuDropSP.Text = "Stored Procedure"
        '
        'mnuDropLogin
        '
        Me.mnuDropLogin.Index = 3
        Me.mnuDropLogin.Text = "Login"
        '
        'mnuAlter
        '
        Me.mnuAlter.Index = 4
        Me.mnuAlter.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAlterTable, Me.mnuAlterPerm})
        Me.mnuAlter.Text = "ALTER"
        '
        'mnuAlterTable
        '
        Me.mnuAlterTable.Index = 0
        Me.mnuAlterTable.Text = "Table"
        '
        'mnuAlterPerm
        '
        Me.mnuAlterPerm.Index = 1
        Me.mnuAlterPerm.Text = "Permissions"
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Splitter1.Location = New System.Drawing.Point(222, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 582)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'panelRightTop
        '
        Me.panelRightTop.BackgroundImage = CType(resources.GetObject("panelRightTop.BackgroundImage"), System.Drawing.Image)
        Me.panelRightTop.Controls.Add(Me.Label2)
        Me.panelRightTop.Controls.Add(Me.btnSave)
        Me.panelRightTop.Controls.Add(Me.btnIgnore)
        Me.panelRightTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelRightTop.Location = New System.Drawing.Point(225, 0)
        Me.panelRightTop.Name = "panelRightTop"
        Me.panelRightTop.Size = New System.Drawing.Size(575, 32)
        Me.panelRightTop.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(0, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 21)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Data"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackColor = System.Drawing.Color.Transparent
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(356, 4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(108, 18)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save Changes"
        Me.btnSave.UseVisualStyleBackColor = False
        Me.btnSave.Visible = False
        '
        'btnIgnore
        '
        Me.btnIgnore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnIgnore.BackColor = System.Drawing.Color.Transparent
        Me.btnIgnore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnIgnore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIgnore.ForeColor = System.Drawing.Color.White
        Me.btnIgnore.Location = New System.Drawing.Point(468, 4)
        Me.btnIgnore.Name = "btnIgnore"
        Me.btnIgnore.Size = New System.Drawing.Size(104, 18)
        Me.btnIgnore.TabIndex = 2
        Me.btnIgnore.Text = "Ignore Changes"
        Me.btnIgnore.UseVisualStyleBackColor = False
        Me.btnIgnore.Visible = False
        '
        'DataGrid1
        '
        Me.DataGrid1.AlternatingBackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.DataGrid1.BackgroundColor = System.Drawing.Color.White
        Me.DataGrid1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGrid1.CaptionBackColor = System.Drawing.SystemColors.Control
        Me.DataGrid1.CaptionVisible = False
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Top
        Me.DataGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(225, 32)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.SelectionBackColor = System.Drawing.SystemColors.Desktop
        Me.DataGrid1.Size = New System.Drawing.Size(575, 212)
        Me.DataGrid1.TabIndex = 4
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(225, 244)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(575, 3)
        Me.Splitter2.TabIndex = 5
        Me.Splitter2.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(225, 247)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(575, 21)
        Me.Panel1.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(575, 21)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Schema"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lvSchema
        '
        Me.lvSchema.BackColor = System.Drawing.Color.White
        Me.lvSchema.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvSchema.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvSchema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvSchema.FullRowSelect = True
        Me.lvSchema.GridLines = True
        Me.lvSchema.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvSchema.HoverSelection = True
        Me.lvSchema.Location = New System.Drawing.Point(225, 268)
        Me.lvSchema.Name = "lvSchema"
        Me.lvSchema.Size = New System.Drawing.Size(575, 122)
        Me.lvSchema.TabIndex = 7
        Me.lvSchema.UseCompatibleStateImageBehavior = False
        '
        'Splitter3
        '
        Me.Splitter3.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter3.Location = New System.Drawing.Point(225, 390)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(575, 3)
        Me.Splitter3.TabIndex = 8
        Me.Splitter3.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.Controls.Add(Me.btnModify)
        Me.Panel2.Controls.Add(Me.btnClear)
        Me.Panel2.Controls.Add(Me.btnQuery)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(225, 393)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(575, 27)
        Me.Panel2.TabIndex = 9
        '
        'btnModify
        '
        Me.btnModify.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnModify.BackColor = System.Drawing.Color.Transparent
        Me.btnModify.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnModify.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModify.ForeColor = System.Drawing.Color.White
        Me.btnModify.Location = New System.Drawing.Point(492, 4)
        Me.btnModify.Name = "btnModify"
        Me.btnModify.Size = New System.Drawing.Size(80, 18)
        Me.btnModify.TabIndex = 5
        Me.btnModify.Text = "Modify"
        Me.btnModify.UseVisualStyleBackColor = False
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.BackColor = System.Drawing.Color.Transparent
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.ForeColor = System.Drawing.Color.White
        Me.btnClear.Location = New System.Drawing.Point(323, 4)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(80, 18)
        Me.btnClear.TabIndex = 3
        Me.btnClear.Text = "New Query"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnQuery
        '
        Me.btnQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnQuery.BackColor = System.Drawing.Color.Transparent
        Me.btnQuery.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnQuery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQuery.ForeColor = System.Drawing.Color.White
        Me.btnQuery.Location = New System.Drawing.Point(407, 4)
        Me.btnQuery.Name = "btnQuery"
        Me.btnQuery.Size = New System.Drawing.Size(80, 18)
        Me.btnQuery.TabIndex = 4
        Me.btnQuery.Text = "Run Query"
        Me.btnQuery.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(575, 27)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "View Stored Procedure Text / Query"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.Controls.Add(Me.lblTextName)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(225, 420)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(575, 18)
        Me.Panel3.TabIndex = 11
        '
        'lblTextName
        '
        Me.lblTextName.BackColor = System.Drawing.Color.Transparent
        Me.lblTextName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTextName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTextName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblTextName.Location = New System.Drawing.Point(0, 0)
        Me.lblTextName.Name = "lblTextName"
        Me.lblTextName.Size = New System.Drawing.Size(575, 18)
        Me.lblTextName.TabIndex = 1
        Me.lblTextName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextDisplay
        '
        Me.TextDisplay.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextDisplay.Location = New System.Drawing.Point(225, 438)
        Me.TextDisplay.Multiline = True
        Me.TextDisplay.Name = "TextDisplay"
        Me.TextDisplay.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextDisplay.Size = New System.Drawing.Size(575, 144)
        Me.TextDisplay.TabIndex = 12
        '
        'tmrUpdateTreeSelection
        '
        Me.tmrUpdateTreeSelection.Enabled = True
        Me.tmrUpdateTreeSelection.Interval = 500
        '
        'ValviNoControl
        '
        Me.Controls.Add(Me.TextDisplay)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Splitter3)
        Me.Controls.Add(Me.lvSchema)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.panelRightTop)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.panelLeftMain)
        Me.Controls.Add(Me.StatusBar1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ValviNoControl"
        Me.Size = New System.Drawing.Size(800, 600)
        Me.panelLeftMain.ResumeLayout(False)
        Me.paneLeftTop2.ResumeLayout(False)
        Me.panelLeftTop1.ResumeLayout(False)
        Me.panelRightTop.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
