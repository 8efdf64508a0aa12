' Draws each cell of a grid column as one of three bitmaps, chosen by the cell's integer value.
' The shared constructor loads the bitmaps once for all instances. Both Paint overloads route to
' PaintImage, which ignores alignment. Edit and Abort are empty and Commit returns True without
' writing, so the column only displays values. Its sizing methods report the fixed 30 by 20 cell
' constants.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Text
Imports System.IO
Imports System.Resources
Imports System.Security

Public Class DataGridCheckboxColumn : Inherits DataGridColumnStyle

    Private Const CellWidth As Integer = 30
    Private Const CellHeight As Integer = 20
    Private Shared NullImage As Image
    Private Shared SelImage As Image
    Private Shared NotSelImage As Image

    ''' <summary>
    ''' Loads the three bitmaps once for all instances from the "Valdavan.UI.Images" resources,
    ''' each stored as a byte array. If a load throws, that image and any listed after it stay
    ''' Nothing.
    ''' </summary>
    Shared Sub New()
        Try
            Dim rm As ResourceManager = New ResourceManager( _
               "Valdavan.UI.Images", _
               System.Reflection.Assembly.GetExecutingAssembly() _
            )
            Dim bytes() As Byte = CType(rm.GetObject("Null.bmp"), Byte())
            Dim s As MemoryStream = New MemoryStream(bytes)
            NullImage = New Bitmap(s)
            bytes = CType(rm.GetObject("Sel.bmp"), Byte())
            s = New MemoryStream(bytes)
            SelImage = New Bitmap(s)
            bytes = CType(rm.GetObject("NotSel.bmp"), Byte())
            s = New MemoryStream(bytes)
            NotSelImage = New Bitmap(s)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Starts the column 60 pixels wide, twice the CellWidth that GetPreferredSize reports.
    ''' </summary>
    Public Sub New()
        Try
            Width = 60

        Catch
        End Try
    End Sub

    Protected Overrides Sub Abort(ByVal rowNum As Integer)
        Try

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is written back to the data source here, so returning True reports success without
    ''' changing any value.
    ''' </summary>
    Protected Overrides Function Commit( _
        ByVal dataSource As CurrencyManager, _
        ByVal rowNum As Integer) As Boolean
        Try
            Return True
        Catch
        End Try
    End Function

    Protected Overrides Sub Edit( _
       ByVal source As CurrencyManager, _
       ByVal rowNum As Integer, _
       ByVal bounds As Rectangle, _
       ByVal [readOnly] As Boolean, _
       ByVal instantText As String, _
       ByVal cellIsVisible As Boolean)
        Try
            ' there's no need to track mouse, etc., since the bind mode is simply Binary
            ' We can just implement with "click cycle" mode.
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Height stays at CellHeight whatever the value, matching GetPreferredHeight.
    ''' </summary>
    Protected Overrides Function GetMinimumHeight() As Integer
        Try
            Return CellHeight
        Catch
        End Try
    End Function

    Protected Overrides Function GetPreferredHeight( _
       ByVal g As Graphics, _
       ByVal value As Object) As Integer
        Try
            Return CellHeight
        Catch
        End Try
    End Function

    Protected Overrides Function GetPreferredSize( _
       ByVal g As Graphics, _
       ByVal value As Object) As Size

        Try
            Return New Size(CellWidth, CellHeight)
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Both overloads draw the same image and ignore alignToRight.
    ''' </summary>
    Protected Overloads Overrides Sub Paint( _
       ByVal g As Graphics, _
       ByVal bounds As Rectangle, _
       ByVal source As CurrencyManager, _
       ByVal rowNum As Integer)

        Try
            PaintImage(g, bounds, source, rowNum)
        Catch
        End Try
    End Sub

    Protected Overloads Overrides Sub Paint( _
       ByVal g As Graphics, _
       ByVal bounds As Rectangle, _
       ByVal source As CurrencyManager, _
       ByVal rowNum As Integer, _
       ByVal alignToRight As Boolean)

        Try
            PaintImage(g, bounds, source, rowNum)
        Catch
        End Try
    End Sub

    Private Sub PaintImage( _
        ByVal g As Graphics, _
        ByVal bounds As Rectangle, _
        ByVal manager As CurrencyManager, _
        ByVal rowNum As Integer)

        Dim ptf As PointF
        Try
            ' The white fill comes first, so a value outside 0 to 2, or any exception below,
            ' leaves a blank white cell. All three images are centred using NullImage's size, with
            ' integer division. For example, a 60x20 cell with a 16x16 image puts the image at
            ' X+22, Y+2. If NullImage is Nothing, reading its Width throws, and only the fill
            ' remains.
            g.FillRectangle(Brushes.White, bounds)

            ' Center it in the cell
            ptf = New PointF( _
               bounds.X + (bounds.Width - NullImage.Width) \ 2, _
               bounds.Y + (bounds.Height - NullImage.Height) \ 2 _
            )

            ' CInt fails on DBNull, so a null cell shows only the white fill. 0 selects NullImage,
            ' 1 selects SelImage and 2 selects NotSelImage.
            Select Case CInt(Me.GetColumnValueAtRow(manager, rowNum))
                Case 0
                    g.DrawImage(NullImage, ptf)
                Case 1
                    g.DrawImage(SelImage, ptf)
                Case 2
                    g.DrawImage(NotSelImage, ptf)
                Case Else
            End Select
        Catch
        End Try
    End Sub

End Class
