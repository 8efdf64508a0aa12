Imports System
Imports System.Data
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Passes the row being edited to NeedData handlers. A handler returns the list items by
''' setting ComboItems.
''' </summary>
Public Class NeedDataArgs : Inherits EventArgs

    Private rowNo As Integer
    Private data() As Object
    Public Sub New()
        Try
            rowNo = 0
        Catch
        End Try

    End Sub

    Public Sub New(ByVal rowNo As Integer)
        Try
            Me.rowNo = rowNo
        Catch
        End Try
    End Sub


    Public ReadOnly Property RowNumber() As Integer
        Get
            Try
                Return rowNo
            Catch
            End Try
        End Get
    End Property

    Public Property ComboItems() As Object()
        Get
            Try
                Return data
            Catch
            End Try
        End Get
        Set(ByVal Value As Object())
            Try
                data = Value
            Catch
            End Try

        End Set
    End Property

End Class

''' <summary>
''' Hosts one ComboBox for the whole column. Edit moves it over whichever cell is being edited,
''' and Paint draws every other cell as plain text.
''' </summary>
Public Class DataGridComboBoxColumn : Inherits DataGridColumnStyle


    Public Delegate Sub NeedDataDelegate(ByVal sender As Object, _
        ByVal e As NeedDataArgs)

    ' The underlying combobox this column hosts
    Private combo As ComboBox
    ' Used to determine whether the combobox is in edit mode
    Private inEdit As Boolean
    ' Used to rollback cancelled increments
    Private oldValue As String

    ''' <summary>
    ''' Insets in pixels: 2 on each side horizontally and 1 at the top.
    ''' </summary>
    Private xMargin As Integer
    Private yMargin As Integer

    ' Number of the last row to enter edit mode
    Private Shared lastEditRowNum As Integer = -1

    ' This event fires when the column needs an array of objects
    ' with which to populate the combobox. Add a handler for this 
    ' delegate to catch it.
    Public Event NeedData As NeedDataDelegate

    Public Sub New()

        Try
            xMargin = 2
            yMargin = 1
            combo = New ComboBox

            ' Make it a dropdown list
            combo.DropDownStyle = ComboBoxStyle.DropDownList
            combo.Visible = False
        Catch
        End Try


    End Sub

    Protected Overrides Sub Abort(ByVal rowNum As Integer)
        Try
            ' The text is restored while inEdit is still set; EndEdit clears it last.
            RollBack()          ' Put back the original value
            HideComboBox()
            EndEdit()
        Catch
        End Try

    End Sub

    Protected Overrides Function Commit( _
     ByVal dataSource As CurrencyManager, _
     ByVal rowNum As Integer) As Boolean

        Try
            ' The combo is hidden before its value is written, so focus is already back on the
            ' grid when the write happens.
            HideComboBox()

            ' If Commit is called without a finished Edit, nothing is written and it still
            ' returns True.
            If inEdit Then
                Try
                    ' Take the value from the combobox and put it in the grid
                    ' With no item selected, the stored value stays.
                    Dim Value As Object = combo.SelectedItem
                    If Not Value Is Nothing Then SetColumnValueAtRow(dataSource, rowNum, Value)
                Catch ex As Exception
                    ' Exceptions can be thrown on set back, for example
                    ' when a primary key can't be changed, or when the 
                    ' grid is readonly.
                    RollBack()
                    ' On a failed write EndEdit is skipped, so inEdit stays True.
                    Return False
                End Try

                ' We've just committed or ruined a cell edit
                EndEdit()
            End If

            Return True
        Catch
        End Try


    End Function

    Protected Overrides Sub ConcedeFocus()
        Try
            combo.Visible = False
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing when no handler sets ComboItems.
    ''' </summary>
    Protected Function OnNeedData(ByVal rowNo As Integer) As Object()
        Try


            Dim ea As New NeedDataArgs(rowNo)
            RaiseEvent NeedData(Me, ea)

            Return ea.ComboItems
        Catch
        End Try

    End Function

    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, _
            ByVal rowNum As Integer, _
            ByVal bounds As System.Drawing.Rectangle, _
            ByVal [readOnly] As Boolean, _
            ByVal instantText As String, _
            ByVal cellIsVisible As Boolean)

        Try
            combo.Text = ""
            ' Setup the returned values in case repaint is called
            ' and we need to render the control
            Dim oldBounds As Rectangle = bounds

            ' lastEditRowNum is shared by every column of this type and starts at -1. The
            ' items are refilled only when this row differs from it.
            If lastEditRowNum <> rowNum Then
                ' Fill it with values
                Dim comboItems() As Object = OnNeedData(rowNum)

                ' An empty or missing list leaves the previous items in place.
                If Not IsNothing(comboItems) AndAlso comboItems.Length > 0 Then
                    combo.Items.Clear()
                    combo.Items.AddRange(comboItems)
                End If
            End If
            ' Set the initial value for increment or forward pagination:
            combo.SelectedIndex = FindSelectedIndex( _
              GetText(GetColumnValueAtRow(source, rowNum)))
            ' If instantText is set, follow that:
            If Not instantText Is Nothing Then
                ' Typed text overrides the stored value. If no item matches exactly, the index
                ' is -1 and the selection is cleared.
                combo.SelectedIndex = FindSelectedIndex(instantText)
            End If
            ' Now change bounds, so the cell will, by default, look the same as the grid cell:
            oldValue = combo.Text

            ' Shrinks the combo to sit inside the cell's grid lines. For example, a cell at
            ' (100, 40, 80, 20) gives a combo at (102, 41, 76, 19).
            If cellIsVisible Then
                bounds.Offset(xMargin, yMargin)
                bounds.Width -= xMargin * 2
                bounds.Height -= yMargin
                combo.Bounds = bounds
                combo.Visible = True
            Else
                combo.Bounds = oldBounds
                combo.Visible = False
            End If

            ' Copies the grid's right-to-left setting so the combo matches the grid's text
            ' direction.
            combo.RightToLeft = Me.DataGridTableStyle.DataGrid.RightToLeft
            combo.Focus()

            If instantText Is Nothing Then
                combo.SelectAll()
            Else
                ' Set the caret position after the last character:
                Dim cs As Integer = combo.Text.Length
                ' If instantText is empty, this puts the caret after the 
                ' text, and prevents that "IOBeam" effect when users scroll
                ' inadvertently in a cell.
                combo.Select(cs, 0)
            End If

            ' It's visible, might as well invalidate it:
            If combo.Visible Then
                ' Repaints the full, unshrunk cell area under the combo.
                Me.DataGridTableStyle.DataGrid.Invalidate(oldBounds)
            End If

            ' Set last, so an exception anywhere above leaves inEdit False and Commit writes
            ' nothing.
            inEdit = True
        Catch
        End Try


    End Sub

    Private Sub EndEdit()
        Try
            inEdit = False
            Invalidate()
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Compares each item's ToString exactly, so case matters. Returns -1 when nothing matches.
    ''' </summary>
    Private Function FindSelectedIndex(ByVal sText As String) As Integer
        Try
            Dim i As Integer
            For i = 0 To combo.Items.Count - 1
                If combo.Items(i).ToString.Equals(sText) Then
                    Return i
                End If
            Next

            Return -1
        Catch
        End Try

    End Function

    Protected Overrides Function GetMinimumHeight() As Integer
        Try
            ' The combo's own height plus the 1-pixel top inset.
            Return combo.PreferredHeight + yMargin
        Catch
        End Try


    End Function

    Protected Overrides Function GetPreferredHeight( _
         ByVal g As System.Drawing.Graphics, _
         ByVal value As Object) As Integer

        Try
            Dim newLineIndex As Integer = -1
            Dim newLines As Integer = 0
            Dim s As String = GetText(value)
            ' Counts one line per CRLF found, plus one when the search returns -1, so empty text
            ' is one line. For example, "A" & vbCrLf & "B" counts 2 lines, giving a height of 2
            ' * FontHeight + 1.
            While newLineIndex <> -1
                newLineIndex = s.IndexOf(vbCrLf, newLineIndex + 1)
                newLines += 1
            End While
            Return Me.FontHeight * newLines + yMargin
        Catch
        End Try

    End Function

    Protected Overrides Function GetPreferredSize( _
          ByVal g As System.Drawing.Graphics, _
          ByVal value As Object) As System.Drawing.Size
        Try
            ' We don't know how wide we want to be, but we can ask for 
            ' enough height for our own preferred height and width.
            Dim s As System.Drawing.Size = _
               System.Drawing.Size.Ceiling( _
                  g.MeasureString(GetText(value), _
                  Me.DataGridTableStyle.DataGrid.Font))
            ' Adds both side insets, plus 1 pixel when grid lines are solid. Text 50 pixels
            ' wide gives a width of 55.
            s.Width += xMargin * 2 + Me.DataGridTableGridLineWidth
            s.Height += yMargin

            Return s

        Catch
        End Try


    End Function

    Private Function GetText(ByVal value As Object) As String
        Try
            ' DBNull is shown as the column's NullText; Nothing is shown as empty text.
            If TypeOf (value) Is DBNull Then
                Return NullText
            ElseIf value Is Nothing Then
                Return ""
            Else
                Return value.ToString
            End If
        Catch
        End Try

    End Function

    Private Sub HideComboBox()
        Try
            If combo.Focused Then
                ' Always focus the datagrid to the correct cell 
                DataGridTableStyle.DataGrid.Focus()
            End If
            combo.Visible = False
        Catch
        End Try

    End Sub

    Protected Overloads Overrides Sub Paint( _
        ByVal g As Graphics, _
        ByVal bounds As Rectangle, _
        ByVal source As CurrencyManager, _
        ByVal rowNum As Integer)
        Try
            ' Draws as if alignToRight were False.
            Paint(g, bounds, source, rowNum, False)
        Catch
        End Try

    End Sub

    Protected Overloads Overrides Sub _
        Paint(ByVal g As Graphics, _
        ByVal bounds As Rectangle, _
        ByVal source As CurrencyManager, _
        ByVal rowNum As Integer, _
        ByVal alignToRight As Boolean)

        Try
            Dim s As String = _
                GetText(GetColumnValueAtRow(source, rowNum))

            PaintText(g, bounds, s, alignToRight)
        Catch
        End Try

    End Sub

    Protected Overloads Overrides Sub _
            Paint(ByVal g As Graphics, _
            ByVal bounds As Rectangle, _
            ByVal source As CurrencyManager, _
            ByVal rowNum As Integer, _
            ByVal backBrush As Brush, _
            ByVal foreBrush As Brush, _
            ByVal alignToRight As Boolean)
        Try
            Dim s As String = _
                GetText(GetColumnValueAtRow(source, rowNum))

            PaintText(g, bounds, s, backBrush, foreBrush, alignToRight)
        Catch
        End Try

    End Sub

    Private Sub PaintText(ByVal g As Graphics, _
            ByVal bounds As Rectangle, _
            ByVal text As String, _
            ByVal alignToRight As Boolean)
        Try
            ' Without brushes from the caller, the table style's back and fore colors are
            ' used.
            Dim backBrush As New SolidBrush(Me.DataGridTableStyle.BackColor)
            Dim foreBrush As New SolidBrush(Me.DataGridTableStyle.ForeColor)

            PaintText(g, bounds, text, backBrush, foreBrush, alignToRight)
            backBrush.Dispose()
            foreBrush.Dispose()
        Catch
        End Try

    End Sub

    Private Sub PaintText( _
        ByVal g As Graphics, _
        ByVal textBounds As Rectangle, _
        ByVal text As String, _
        ByVal backBrush As Brush, _
        ByVal foreBrush As Brush, _
        ByVal alignToRight As Boolean)

        Try
            Dim r As Rectangle = textBounds
            Dim format As New StringFormat()
            If alignToRight Then
                format.FormatFlags = format.FormatFlags Or _
                    StringFormatFlags.DirectionRightToLeft
            End If
            format.Alignment = IIf(Me.Alignment = HorizontalAlignment.Left, _
                StringAlignment.Near, _
                IIf(Me.Alignment = HorizontalAlignment.Center, _
             StringAlignment.Center, _
             StringAlignment.Far))
            ' NoWrap keeps long text on one line within the cell.
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap

            g.FillRectangle(backBrush, r)
            ' The background fills the whole cell, but the text is drawn 1 pixel lower to line
            ' up with the combo's top inset.
            r.Offset(0, yMargin)
            r.Height -= yMargin

            Dim rf As New RectangleF( _
               r.X, r.Y, r.Width, r.Height)

            g.DrawString(text, Me.DataGridTableStyle.DataGrid.Font, _
                foreBrush, _
                rf, _
                format)

            format.Dispose()
        Catch
        End Try

    End Sub

    Private ReadOnly Property DataGridTableGridLineWidth() As Integer
        Get
            Try
                ' Every grid line style other than Solid counts as 0 pixels wide.
                If Me.DataGridTableStyle.GridLineStyle <> DataGridLineStyle.Solid Then
                    Return 0
                Else
                    Return 1
                End If
            Catch
            End Try


        End Get

    End Property

    Private Sub RollBack()
        Try
            ' Restores the text that Edit captured after it set the initial selection.
            combo.Text = oldValue
        Catch
        End Try

    End Sub

    Protected Overrides Sub SetDataGridInColumn(ByVal value As System.Windows.Forms.DataGrid)
        Try
            MyBase.SetDataGridInColumn(value)

            ' The combo must be a child of the grid that owns the column. It is removed from a
            ' previous parent only when that parent is a different control.
            If combo.Parent IsNot value AndAlso Not combo.Parent Is Nothing Then
                combo.Parent.Controls.Remove(combo)
            End If

            If Not value Is Nothing Then
                value.Controls.Add(combo)
            End If

        Catch
        End Try


    End Sub

    Protected Overrides Sub UpdateUI(ByVal source As System.Windows.Forms.CurrencyManager, _
            ByVal rowNum As Integer, _
            ByVal instantText As String)
        Try
            ' Only Text is set here, not SelectedIndex. Typed text replaces the stored value.
            combo.Text = GetText(GetColumnValueAtRow(source, rowNum))
            If Not instantText Is Nothing Then
                combo.Text = instantText
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Gives access to the hosted combo so it can be configured from outside.
    ''' </summary>
    Public ReadOnly Property ComboBox() As ComboBox
        Get
            Try
                Return combo
            Catch
            End Try
        End Get
    End Property

End Class
