Imports System.Reflection
Imports Valdavan.UI
Imports Valdavan.UI.Dialogs

Public Class GridTests
    ''' <summary>
    ''' The shape GetPerms gives: a Permissions table, then a Schema row per column.
    ''' </summary>
    Private Shared Function PermissionSet() As DataSet
        Dim ds As New DataSet()
        Dim dt As DataTable = ds.Tables.Add("Permissions")
        dt.Columns.Add("Users/Database Roles/Public", GetType(String))
        For Each c As String In New String() {"SELECT", "INSERT", "UPDATE", "DELETE", "EXEC", "DRI"}
            dt.Columns.Add(c, GetType(Integer))
        Next
        ' public starts with everything at 0 (Revoke). bob has SELECT 1 (Grant) and UPDATE 2
        ' (Deny).
        dt.Rows.Add("public", 0, 0, 0, 0, 0, 0)
        dt.Rows.Add("bob", 1, 0, 2, 0, 0, 0)
        ds.Tables.Add(Table("Schema", "DataType", New Object() {"varchar"}, New Object() {"checkbox"}, New Object() {"checkbox"}, _
            New Object() {"checkbox"}, New Object() {"checkbox"}, New Object() {"checkbox"}, New Object() {"checkbox"}))
        Return ds
    End Function

    <Fact>
    Public Sub BinaryColumnReadsHexPairsBack()
        Dim data As New DataTable("Table")
        data.Columns.Add("Hash", GetType(Byte()))
        data.Rows.Add(New Object() {New Byte() {1}})
        Dim grid As New CustomDataGrid()
        Dim f As Form = Host(grid)
        Try
            grid.SetData(data, Table("Table1", "DATA_TYPE", New Object() {"binary"}))

            ' Spaces at the ends are trimmed and the text is split on spaces, with each part read
            ' as hex. The single digit "7" becomes 7, so this gives 10, 255, 7.
            grid(0, 0) = " 0a FF 7 "
            Assert.Equal(New Byte() {10, 255, 7}, data.Rows(0)(0))
            ' Text that is not hex leaves the stored bytes unchanged.
            grid(0, 0) = "0A ZZ"
            Assert.Equal(New Byte() {10, 255, 7}, data.Rows(0)(0))
            ' Empty text stores DBNull.
            grid(0, 0) = ""
            Assert.Equal(DBNull.Value, data.Rows(0)(0))
        Finally
            f.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' 0, 1 and 2 draw the Null, Sel and NotSel images of the Images resources; other values draw
    ''' nothing on the cleared cell.
    ''' </summary>
    <Fact>
    Public Sub CheckboxColumnDrawsEachStateWithItsImage()
        Dim ds As DataSet = PermissionSet()
        Dim grid As New CustomDataGrid()
        Dim f As Form = Host(grid)
        Try
            grid.SetData(ds.Tables(0), ds.Tables(1))
            ' After ResetStyle the grid has no table style, and the next SetData builds a new one.
            grid.ResetStyle()
            Assert.Equal(0, grid.TableStyles.Count)
            grid.SetData(ds.Tables(0), ds.Tables(1))
            Assert.IsType(Of DataGridTextBoxColumn)(grid.TableStyles(0).GridColumnStyles(0))
            Dim cs As DataGridColumnStyle = grid.TableStyles(0).GridColumnStyles(1)
            Assert.IsType(Of DataGridCheckboxColumn)(cs)

            Dim cm As CurrencyManager = CType(grid.BindingContext(ds.Tables(0)), CurrencyManager)
            ' Paint is protected, so it is reached through reflection.
            Dim paint As MethodInfo = GetType(DataGridColumnStyle).GetMethod("Paint", BindingFlags.NonPublic Or BindingFlags.Instance, _
                Nothing, New Type() {GetType(Graphics), GetType(Rectangle), GetType(CurrencyManager), GetType(Integer)}, Nothing)
            Dim drawn As New List(Of Integer)
            For Each v As Integer In New Integer() {0, 1, 2, 7}
                ds.Tables(0).Rows(0)("SELECT") = v
                Using bmp As New Bitmap(30, 20)
                    Using g As Graphics = Graphics.FromImage(bmp)
                        paint.Invoke(cs, New Object() {g, New Rectangle(0, 0, 30, 20), cm, 0})
                    End Using
                    ' The centre pixel of the cell shows which image was drawn.
                    drawn.Add(bmp.GetPixel(15, 10).ToArgb())
                End Using
            Next
            ' The value 7 draws no image, so the centre pixel keeps the cleared white background.
            Assert.Equal(New Integer() {Color.Gainsboro.ToArgb(), Color.SeaGreen.ToArgb(), Color.Firebrick.ToArgb(), Color.White.ToArgb()}, drawn)
        Finally
            f.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Clicks step a permission Revoke, Grant, Deny; OK applies only the cells that end changed.
    ''' </summary>
    <Fact>
    Public Sub ViewPermAppliesTheChangedCellsOnOK()
        Dim db As New FakeDatabase()
        db.Perms = PermissionSet()
        Dim vp As New ViewPerm(db.Connection(), "Orders")
        vp.Show()
        Try
            Application.DoEvents()
            Dim grid As CustomDataGrid = Find(Of CustomDataGrid)(vp, "grdPerms")
            ' Column 0 holds the name, which is not a checkbox column, so this click changes
            ' nothing.
            ClickCell(grid, 0, 0)
            ' Two clicks step public's INSERT cell from 0 to 1 and then to 2.
            ClickCell(grid, 0, 2)
            ClickCell(grid, 0, 2)
            ClickCell(grid, 1, 1)
            ' One click steps bob's UPDATE cell from 2 round to 0.
            ClickCell(grid, 1, 3)
            ' Three clicks step bob's DELETE cell 0, 1, 2 and back to 0. Because it ends at its
            ' original value, OK makes no call for it.
            For i As Integer = 1 To 3
                ClickCell(grid, 1, 4)
            Next
            Assert.Equal(New Object() {"public", 0, 2, 0, 0, 0, 0}, db.Perms.Tables(0).Rows(0).ItemArray)
            Assert.Empty(db.PermCalls)

            Find(Of Button)(vp, "btnOK").PerformClick()
            ' Calls come in row order, then column order: public's INSERT, then bob's SELECT (1 to
            ' 2), then bob's UPDATE.
            Assert.Equal(New String() {"Deny Insert Orders public", "Deny Select Orders bob", "Revoke Update Orders bob"}, db.PermCalls)
            Assert.Equal(DialogResult.OK, vp.DialogResult)
        Finally
            vp.Dispose()
        End Try
    End Sub
End Class
