Imports System.Text
Imports Valdavan.UI.Data

Namespace Dialogs
''' <summary>
''' Designs a new table, or changes the columns of an existing one, in the current database of the
''' connection. Save runs each statement with RunNonQuery; names are bracketed with "]" doubled.
''' </summary>
Public Class CreateTableForm
    Inherits System.Windows.Forms.Form

    Private Shared ReadOnly TypeNames() As Object = {"bigint", "binary", "bit", "char", "datetime", _
        "decimal", "float", "image", "int", "money", "nchar", "ntext", "numeric", "nvarchar", "real", _
        "smalldatetime", "smallint", "smallmoney", "text", "timestamp", "tinyint", "uniqueidentifier", _
        "varbinary", "varchar"}
    ''' <summary>
    ''' Types that take a length, written as type(length).
    ''' </summary>
    Private Shared ReadOnly HasLength() As String = {"binary", "char", "nchar", "nvarchar", "varbinary", "varchar"}

    Private conn As ConnectionInfo
    Private isNew As Boolean
    Private originalKey As String = ""
    Private columns As DataTable

    Friend WithEvents txtTableName As System.Windows.Forms.TextBox
    Friend WithEvents txtPrimaryKey As System.Windows.Forms.TextBox
    Friend WithEvents grdColumns As System.Windows.Forms.DataGrid
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents colType As DataGridComboBoxColumn

    ''' <summary>
    ''' A new table, in the database the query tool's menu has just made current on its connection.
    ''' </summary>
    Public Sub New()
        ' Passing Nothing as the table name is what marks the form as new. The connection is the
        ' one held by the first entry of ControlsCollection.GetControls().
        Me.New(ControlsCollection.GetControls()(0).Connection, Nothing)
    End Sub

    ''' <summary>
    ''' Alters tableName; its columns and primary key come from LoadTableSchema.
    ''' </summary>
    Public Sub New(ByVal conn As ConnectionInfo, ByVal tableName As String)
        MyBase.New()

        Try
            Me.conn = conn
            ' isNew must be set before InitializeComponent, because that method picks the caption
            ' "Create table" or "Alter table" from it.
            isNew = tableName Is Nothing
            InitializeComponent()

            ' The table name "Columns" and the four column names must match the MappingName values
            ' of the table style built in InitializeComponent. Otherwise the grid falls back to
            ' its own default columns and the type combo box is not used.
            columns = New DataTable("Columns")
            columns.Columns.Add("Name", GetType(String))
            columns.Columns.Add("Type", GetType(String))
            columns.Columns.Add("Length", GetType(Integer))
            ' Because the default is True, a row added with only three values is written as NULL.
            ' For example, ("Co]de", "nchar", 10) gives [Co]]de] [nchar](10) NULL.
            columns.Columns.Add("AllowNulls", GetType(Boolean)).DefaultValue = True

            If Not isNew Then
                txtTableName.Text = tableName
                txtTableName.ReadOnly = True
                ' Concatenating "" turns a Nothing key into an empty string. This lets the key
                ' comparison in GetStatements treat "no key" as "".
                originalKey = conn.DBHelper.LoadTableSchema(tableName, columns) & ""
                txtPrimaryKey.Text = originalKey
                ' Marks the loaded rows as Unchanged, so GetStatements emits statements only for
                ' edits made afterwards. Without this, every loaded column would be Added and
                ' would produce an ADD statement.
                columns.AcceptChanges()
            End If

            ' The table is bound only after it is filled, so the grid opens already showing the
            ' loaded columns.
            grdColumns.DataSource = columns
        Catch
        End Try
    End Sub

    Private Sub InitializeComponent()
        ' The size comes first: anchored controls keep their distance to the edges they had when added.
        ClientSize = New Size(520, 305)
        Dim lblName As New Label()
        lblName.Text = "Table name"
        lblName.Location = New Point(8, 11)
        lblName.Size = New Size(80, 20)

        txtTableName = New TextBox()
        txtTableName.Name = "txtTableName"
        txtTableName.Location = New Point(90, 8)
        txtTableName.Size = New Size(200, 20)

        Dim lblKey As New Label()
        lblKey.Text = "Primary key"
        lblKey.Location = New Point(300, 11)
        lblKey.Size = New Size(80, 20)

        txtPrimaryKey = New TextBox()
        txtPrimaryKey.Name = "txtPrimaryKey"
        txtPrimaryKey.Location = New Point(382, 8)
        txtPrimaryKey.Size = New Size(130, 20)

        Dim ts As New DataGridTableStyle()
        ts.MappingName = "Columns"
        Dim colName As New DataGridTextBoxColumn()
        colName.MappingName = "Name"
        colName.HeaderText = "Column name"
        colName.Width = 160
        colType = New DataGridComboBoxColumn()
        colType.MappingName = "Type"
        colType.HeaderText = "Type"
        colType.Width = 120
        Dim colLength As New DataGridTextBoxColumn()
        colLength.MappingName = "Length"
        colLength.HeaderText = "Length"
        Dim colNulls As New DataGridBoolColumn()
        colNulls.MappingName = "AllowNulls"
        colNulls.HeaderText = "Allow nulls"
        colNulls.AllowNull = False
        ts.GridColumnStyles.AddRange(New DataGridColumnStyle() {colName, colType, colLength, colNulls})

        grdColumns = New DataGrid()
        grdColumns.Name = "grdColumns"
        grdColumns.CaptionVisible = False
        grdColumns.Location = New Point(8, 36)
        grdColumns.Size = New Size(504, 230)
        grdColumns.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        grdColumns.TableStyles.Add(ts)

        btnSave = New Button()
        btnSave.Name = "btnSave"
        btnSave.Text = "Save"
        btnSave.Location = New Point(356, 274)
        btnSave.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

        btnCancel = New Button()
        btnCancel.Name = "btnCancel"
        btnCancel.Text = "Cancel"
        btnCancel.Location = New Point(437, 274)
        btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

        Controls.AddRange(New Control() {lblName, txtTableName, lblKey, txtPrimaryKey, grdColumns, btnSave, btnCancel})
        CancelButton = btnCancel
        If isNew Then
            Text = "Create table"
        Else
            Text = "Alter table"
        End If
    End Sub

    Private Sub colType_NeedData(ByVal sender As Object, ByVal e As NeedDataArgs) Handles colType.NeedData
        Try
            ' Each request from the combo column gets the same shared list of type names.
            e.ComboItems = TypeNames
        Catch
        End Try
    End Sub

    Private Shared Function Bracket(ByVal name As String) As String
        ' Doubling each "]" keeps a name containing "]" inside one bracketed identifier. For
        ' example, "Ord]ers" becomes [Ord]]ers].
        Return "[" & name.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' For example [Code] [nvarchar](50) NOT NULL.
    ''' </summary>
    Private Function ColumnText(ByVal row As DataRow) As String
        Dim type As String = row("Type").ToString()
        Dim s As String = Bracket(row("Name").ToString()) & " " & Bracket(type)
        ' The type is lowercased to match HasLength. A type outside that list, or a DBNull length,
        ' gets no parentheses. For example, ("Id", "int", 4, False) gives [Id] [int] NOT NULL.
        If Array.IndexOf(HasLength, type.ToLower()) >= 0 AndAlso Not IsDBNull(row("Length")) Then
            s &= "(" & CInt(row("Length")).ToString() & ")"
        End If
        ' A DBNull in AllowNulls counts as allowing nulls.
        If IsDBNull(row("AllowNulls")) OrElse CBool(row("AllowNulls")) Then
            s &= " NULL"
        Else
            s &= " NOT NULL"
        End If
        Return s
    End Function

    ''' <summary>
    ''' A new table is one CREATE TABLE. An existing one gets one ALTER TABLE per dropped, added or
    ''' changed column, then ADD PRIMARY KEY when the key was changed.
    ''' </summary>
    Private Function GetStatements() As ArrayList
        Dim cmds As New ArrayList()
        Dim table As String = Bracket(txtTableName.Text.Trim())
        Dim key As String = txtPrimaryKey.Text.Trim()
        Dim row As DataRow

        If isNew Then
            Dim sb As New StringBuilder("CREATE TABLE " & table & " (")
            Dim defs As New ArrayList()
            For Each row In columns.Rows
                ' Deleted rows have no current values to read, and a new table has nothing to
                ' drop, so they are skipped.
                If row.RowState <> DataRowState.Deleted Then
                    defs.Add(ColumnText(row))
                End If
            Next
            ' String.Join needs a String array, so the ArrayList is converted first.
            sb.Append(String.Join(", ", CType(defs.ToArray(GetType(String)), String())))
            If key.Length > 0 Then
                sb.Append(", PRIMARY KEY (" & Bracket(key) & ")")
            End If
            sb.Append(")")
            cmds.Add(sb.ToString())
        Else
            ' Statements come out in row order, so a change to an earlier row precedes a drop of a
            ' later one.
            For Each row In columns.Rows
                Select Case row.RowState
                    Case DataRowState.Deleted
                        ' A deleted row can only be read through its Original version, which holds
                        ' the name the column had when it was loaded.
                        cmds.Add("ALTER TABLE " & table & " DROP COLUMN " & Bracket(row("Name", DataRowVersion.Original).ToString()))
                    Case DataRowState.Added
                        cmds.Add("ALTER TABLE " & table & " ADD " & ColumnText(row))
                    Case DataRowState.Modified
                        cmds.Add("ALTER TABLE " & table & " ALTER COLUMN " & ColumnText(row))
                End Select
            Next
            ' The comparison ignores case, so changing the key "Id" to "id" adds no statement. An
            ' empty key adds nothing.
            If key.Length > 0 AndAlso String.Compare(key, originalKey, True) <> 0 Then
                cmds.Add("ALTER TABLE " & table & " ADD PRIMARY KEY (" & Bracket(key) & ")")
            End If
        End If
        Return cmds
    End Function

    ''' <summary>
    ''' A statement counts as run when RunNonQuery gives -1, or always for Access, as when a table is
    ''' dropped. The first failure is shown and the form stays open.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            ' Commits a cell that is still being edited into the columns table. Without this, the
            ' last typed value would be missing from the statements.
            BindingContext(columns).EndCurrentEdit()

            Dim cmd As String
            For Each cmd In GetStatements()
                ' -1 counts as success. On an Access connection every result counts as success.
                ' Any other result stops the loop, so statements after it are not run.
                If conn.DBHelper.RunNonQuery(cmd) <> -1 AndAlso _
                   conn.Tip <> ConnectionInfo.ConnectionType.AccessConn Then
                    MsgBox("Error ocurred when running " & cmd)
                    Exit Sub
                End If
            Next

            ' After a full run, the accepted rows and the new key become the baseline. A further
            ' save would then repeat nothing.
            columns.AcceptChanges()
            originalKey = txtPrimaryKey.Text.Trim()
            Close()
        Catch
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Try
            Close()
        Catch
        End Try
    End Sub
End Class
End Namespace
