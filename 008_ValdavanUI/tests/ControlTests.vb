Imports Valdavan.UI
Imports Valdavan.UI.Data

Public Class ControlTests
    <Fact>
    Public Sub NagIsShownBeforeTheControlIsUsable()
        Dim nagText As String = Nothing
        Dim ctl As ValviNoControl = NewControl(nagText)
        Try
            ' NewControl leaves the nag's message in nagText.
            Assert.Equal("This is an unregistered copy.", nagText)
            ' No nag window remains open once the control has been returned.
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is frmNag)
            Assert.Equal("Run Query", Find(Of Button)(ctl, "btnQuery").Text)
        Finally
            ctl.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ModifyTurnsCreateIntoAlter()
        Dim ctl As ValviNoControl = NewControl()
        Dim f As Form = Host(ctl)
        Try
            Dim text As TextBox = Find(Of TextBox)(ctl, "TextDisplay")
            Dim modify As Button = Find(Of Button)(ctl, "btnModify")

            ' The leading space, CR LF and tab are dropped, and "create" is replaced by ALTER. The
            ' rest of the text is kept as typed.
            text.Text = " " & vbCrLf & vbTab & "create view v as select 1"
            modify.PerformClick()
            Assert.Equal("ALTER view v as select 1", text.Text)

            ' Text that does not start with create is left unchanged, but Modify still makes the
            ' box editable.
            text.Text = "select 1"
            text.ReadOnly = True
            modify.PerformClick()
            Assert.Equal("select 1", text.Text)
            Assert.False(text.ReadOnly)
        Finally
            ctl.Dispose()
            f.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Connecting fills the tree from the helper; choosing a table shows its rows with the column
    ''' styles its DATA_TYPE rows call for, and the schema list.
    ''' </summary>
    <Fact>
    Public Sub ConnectionFillsTheTreeAndATableShowsItsRows()
        Dim db As New FakeDatabase()
        db.Databases.Add("Sales")
        db.Tables.Add("Orders")
        db.TableData = New DataSet()
        Dim rows As DataTable = db.TableData.Tables.Add("Table")
        rows.Columns.Add("Id", GetType(Integer))
        rows.Columns.Add("Hash", GetType(Byte()))
        rows.Columns.Add("Note", GetType(String))
        rows.Rows.Add(1, New Byte() {10, 255}, "first")
        ' One DATA_TYPE row per data column, in column order. The varbinary row makes column 1 a
        ' binary column.
        db.TableData.Tables.Add(Table("Table1", "DATA_TYPE", New Object() {"int"}, New Object() {"varbinary"}, New Object() {"varchar"}))

        Dim ctl As ValviNoControl = NewControl()
        Dim f As Form = Host(ctl)
        Try
            Dim tree As TreeView = Find(Of TreeView)(ctl, "TreeView1")
            ctl.Connection = db.Connection()
            ' The load runs off the UI thread, so the test polls. It expects two root nodes (the
            ' database and Logins), six child nodes under the database, and Orders under the first
            ' of them.
            Assert.True(WaitFor(Function() tree.Nodes.Count = 2 AndAlso tree.Nodes(0).Nodes.Count = 6 AndAlso tree.Nodes(0).Nodes(0).Nodes.Count = 1))
            Assert.Equal("Sales", tree.Nodes(0).Text)
            Assert.Equal("Logins", tree.Nodes(1).Text)
            ' The end of the load is shown on the UI thread, after the nodes: the first is chosen.
            Assert.True(WaitFor(Function() tree.SelectedNode Is tree.Nodes(0)))
            Assert.Equal("Connected to Server: localhost", Find(Of Label)(ctl, "lblTopLeft").Text)

            ' Selecting the Orders node loads its rows; DoEvents lets the selection handlers run
            ' before the checks.
            tree.SelectedNode = tree.Nodes(0).Nodes(0).Nodes(0)
            Application.DoEvents()

            Dim grid As CustomDataGrid = Find(Of CustomDataGrid)(ctl, "DataGrid1")
            Assert.Same(rows, grid.DataSource)
            Dim styles As GridColumnStylesCollection = grid.TableStyles(0).GridColumnStyles
            Assert.IsType(Of DataGridTextBoxColumn)(styles(0))
            Assert.IsType(Of DataGridBinaryColumn)(styles(1))
            Assert.IsType(Of DataGridTextBoxColumn)(styles(2))
            ' The bytes 10 and 255 are shown as upper-case hex pairs separated by a space.
            Assert.Equal("0A FF", grid(0, 1))
            ' The schema list holds one item per column of the table.
            Assert.Equal(3, Find(Of ListView)(ctl, "lvSchema").Items.Count)
        Finally
            ctl.Dispose()
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AnAccessConnectionKeepsItsType()
        ' The connection type passed in decides which helper ConnectionInfo creates.
        Dim conn As New ConnectionInfo("orders.mdb", "", "admin", "", ConnectionInfo.ConnectionType.AccessConn)
        Assert.Equal(ConnectionInfo.ConnectionType.AccessConn, conn.Tip)
        Assert.IsType(Of AccessDatabaseHelper)(conn.DBHelper)
    End Sub
End Class
