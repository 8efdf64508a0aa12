Imports System.Reflection
Imports Valdavan.UI
Imports Valdavan.UI.Dialogs

Public Class DialogTests
    ''' <summary>
    ''' The menu's form takes the connection of the query tool, as mnuCreateTable leaves it.
    ''' </summary>
    <Fact>
    Public Sub CreateTableSavesOneCreateStatement()
        ' A query tool whose window was closed is no longer the one the menu's form takes.
        Dim closed As New FakeDatabase()
        Dim gone As ValviNoControl = NewControl()
        gone.Connection = closed.Connection()
        Host(gone).Dispose()
        Dim db As New FakeDatabase()
        Dim ctl As ValviNoControl = NewControl()
        Try
            ctl.Connection = db.Connection()
            Dim dlg As New CreateTableForm()
            dlg.Show()
            Application.DoEvents()
            Dim columns As DataTable = CType(Find(Of DataGrid)(dlg, "grdColumns").DataSource, DataTable)
            columns.Rows.Add("Id", "int", 4, False)
            columns.Rows.Add("Co]de", "nchar", 10)
            Find(Of TextBox)(dlg, "txtTableName").Text = "Items"
            Find(Of TextBox)(dlg, "txtPrimaryKey").Text = "Id"

            Find(Of Button)(dlg, "btnSave").PerformClick()

            Assert.Equal(New String() {"CREATE TABLE [Items] ([Id] [int] NOT NULL, [Co]]de] [nchar](10) NULL, PRIMARY KEY ([Id]))"}, db.Commands)
            Assert.True(dlg.IsDisposed)
            Assert.Empty(closed.Commands)
        Finally
            ctl.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Only the columns dropped, added or changed since LoadTableSchema give a statement, and a new
    ''' key one more.
    ''' </summary>
    <Fact>
    Public Sub AlterTableSavesOneStatementPerChange()
        Dim db As New FakeDatabase()
        db.TableSchema.Add(New Object() {"Id", "int", 4, False})
        db.TableSchema.Add(New Object() {"Name", "varchar", 40, True})
        db.TableSchema.Add(New Object() {"Old", "int", 4, True})
        db.TableSchema.Add(New Object() {"Kept", "int", 4, True})
        Dim dlg As New CreateTableForm(db.Connection(), "Ord]ers")
        dlg.Show()
        Try
            Application.DoEvents()
            Dim columns As DataTable = CType(Find(Of DataGrid)(dlg, "grdColumns").DataSource, DataTable)
            columns.Rows(1)("AllowNulls") = False
            columns.Rows(2).Delete()
            columns.Rows.Add("Note", "varchar", 20, True)
            Find(Of TextBox)(dlg, "txtPrimaryKey").Text = "Name"
            ' A key typed in the type cell that starts no type name leaves the type as it was.
            Dim grid As DataGrid = Find(Of DataGrid)(dlg, "grdColumns")
            Dim colType As DataGridColumnStyle = grid.TableStyles(0).GridColumnStyles(1)
            Dim cm As CurrencyManager = CType(grid.BindingContext(columns), CurrencyManager)
            Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
            GetType(DataGridColumnStyle).GetMethod("Edit", flags, Nothing, New Type() {GetType(CurrencyManager), GetType(Integer), _
                GetType(Rectangle), GetType(Boolean), GetType(String), GetType(Boolean)}, Nothing).Invoke(colType, New Object() {cm, 0, grid.GetCellBounds(0, 1), False, "q", True})
            GetType(DataGridColumnStyle).GetMethod("Commit", flags).Invoke(colType, New Object() {cm, 0})
            Assert.Equal("int", columns.Rows(0)("Type"))

            Find(Of Button)(dlg, "btnSave").PerformClick()

            Assert.Equal(New String() {
                "ALTER TABLE [Ord]]ers] ALTER COLUMN [Name] [varchar](40) NOT NULL",
                "ALTER TABLE [Ord]]ers] DROP COLUMN [Old]",
                "ALTER TABLE [Ord]]ers] ADD [Note] [varchar](20) NULL",
                "ALTER TABLE [Ord]]ers] ADD PRIMARY KEY ([Name])"}, db.Commands)
        Finally
            dlg.Dispose()
        End Try
    End Sub
End Class
