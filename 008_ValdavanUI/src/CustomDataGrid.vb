''' <summary>
''' DataGrid that gives each column the style its data type calls for. The types come from a second
''' table with one row per column, in column order, the type name in its first column.
''' </summary>
Public Class CustomDataGrid
    Inherits DataGrid

    ''' <summary>
    ''' Drops the binding and every table style, so the next binding gets the grid's own columns.
    ''' </summary>
    Public Sub ResetStyle()
        Try
            DataSource = Nothing
            TableStyles.Clear()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Binds data. "checkbox" gives a DataGridCheckboxColumn, binary kinds and "image" a
    ''' DataGridBinaryColumn, any other type a text column.
    ''' </summary>
    Public Sub SetData(ByVal data As DataTable, ByVal schema As DataTable)
        Try
            Dim ts As New DataGridTableStyle()
            ts.MappingName = data.TableName

            Dim i As Integer
            For i = 0 To data.Columns.Count - 1
                Dim kind As ColumnType = ColumnType.Default
                If i < schema.Rows.Count Then
                    kind = GetColumnType(schema.Rows(i)(0).ToString())
                End If

                Dim cs As DataGridColumnStyle
                Select Case kind
                    Case ColumnType.CheckBox : cs = New DataGridCheckboxColumn()
                    Case ColumnType.Binary, ColumnType.Image : cs = New DataGridBinaryColumn()
                    Case Else : cs = New DataGridTextBoxColumn()
                End Select
                cs.MappingName = data.Columns(i).ColumnName
                cs.HeaderText = data.Columns(i).ColumnName
                ts.GridColumnStyles.Add(cs)
            Next

            TableStyles.Add(ts)
            DataSource = data
        Catch
        End Try
    End Sub

    Private Function GetColumnType(ByVal dataType As String) As ColumnType
        Try
            Select Case dataType.Trim().ToLower()
                Case "checkbox" : Return ColumnType.CheckBox
                Case "image" : Return ColumnType.Image
                Case "binary", "varbinary", "timestamp" : Return ColumnType.Binary
            End Select
        Catch
        End Try
        Return ColumnType.Default
    End Function
End Class
