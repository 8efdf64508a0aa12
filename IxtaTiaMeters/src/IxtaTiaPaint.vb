Imports System.Drawing.Drawing2D
Imports Valdavan.Shared

Namespace UI.IxtaTiaMeters

    ''' <summary>
    ''' Drawing that the meter and graph controls share: styled fills, borders and text boxes.
    ''' </summary>
    Friend Module IxtaTiaPaint

        ''' <summary>Fills the area in the style: one colour, a gradient of two, or nothing.</summary>
        Public Sub Fill(ByVal g As Graphics, ByVal area As Rectangle, ByVal style As IxtaTiaBackgroundStyle, _
                ByVal color As Color, ByVal startColor As Color, ByVal endColor As Color)
            ' Rejecting empty areas up front avoids handing a zero-size rectangle to the gradient
            ' brushes, which cannot be built from one.
            If area.Width <= 0 OrElse area.Height <= 0 Then Return
            Select Case style
                ' Transparent is handled by painting nothing at all.
                Case IxtaTiaBackgroundStyle.Transparent
                ' The solid style reads only the colour and ignores the start and end colours.
                Case IxtaTiaBackgroundStyle.Default
                    Using brush As New SolidBrush(color)
                        g.FillRectangle(brush, area)
                    End Using
                Case IxtaTiaBackgroundStyle.Gradial
                    ' The ellipse runs through the corners, so that it covers the whole area.
                    Dim outer As Rectangle = area
                    ' An ellipse through the corners needs each side grown by about 0.207 of its
                    ' length; 0.21 plus one pixel covers rounding, so an area 100 wide grows by 22
                    ' on each side to an ellipse 144 wide, wider than the 141.4 needed.
                    outer.Inflate(CInt(area.Width * 0.21) + 1, CInt(area.Height * 0.21) + 1)
                    Using path As New GraphicsPath()
                        path.AddEllipse(outer)
                        Using brush As New PathGradientBrush(path)
                            brush.CenterColor = startColor
                            ' A single surround colour applies to the whole edge of the ellipse,
                            ' so the colour fades evenly from the centre outward.
                            brush.SurroundColors = New Color() {endColor}
                            g.FillRectangle(brush, area)
                        End Using
                    End Using
                ' Linear, and any style not named above, gets a left-to-right gradient.
                Case Else
                    Dim mode As LinearGradientMode = LinearGradientMode.Horizontal
                    ' Unidirectional runs from top to bottom, and LinearGradient runs diagonally
                    ' from the top-left corner.
                    If style = IxtaTiaBackgroundStyle.Unidirectional Then mode = LinearGradientMode.Vertical
                    If style = IxtaTiaBackgroundStyle.LinearGradient Then mode = LinearGradientMode.ForwardDiagonal
                    Using brush As New LinearGradientBrush(area, startColor, endColor, mode)
                        g.FillRectangle(brush, area)
                    End Using
            End Select
        End Sub

        ''' <summary>How many pixels the border in the style takes on each side.</summary>
        Public Function BorderWidth(ByVal style As IxtaTiaBorderStyle) As Integer
            ' Matches what DrawBorder paints: one frame or a one-pixel 3D edge is 1, FlatThick's
            ' two frames and the full Raised and Sunken edges are 2, and the FlatThin styles add a
            ' frame inside a two-pixel 3D edge, making 3.
            Select Case style
                Case IxtaTiaBorderStyle.NotPresent
                    Return 0
                Case IxtaTiaBorderStyle.Optimized, IxtaTiaBorderStyle.ThreeDimmedRaised, IxtaTiaBorderStyle.ThreeDimmedSunken
                    Return 1
                Case IxtaTiaBorderStyle.FlatThin3DA, IxtaTiaBorderStyle.FlatThin3DB
                    Return 3
                Case Else
                    Return 2
            End Select
        End Function

        ''' <summary>Draws the border in the style along the inside of the area.</summary>
        Public Sub DrawBorder(ByVal g As Graphics, ByVal area As Rectangle, ByVal style As IxtaTiaBorderStyle, ByVal color As Color)
            If area.Width <= 0 OrElse area.Height <= 0 Then Return
            ' The ring just inside a two-pixel 3D edge, where the FlatThin styles draw their
            ' frame.
            Dim inner As Rectangle = Rectangle.Inflate(area, -2, -2)
            ' NotPresent, and any style not listed, draws nothing.
            Select Case style
                Case IxtaTiaBorderStyle.Optimized
                    Frame(g, area, color)
                Case IxtaTiaBorderStyle.FlatThick
                    Frame(g, area, color)
                    ' A second frame one pixel further in makes a flat border two pixels wide.
                    Frame(g, Rectangle.Inflate(area, -1, -1), color)
                Case IxtaTiaBorderStyle.FlatThin3DA
                    ControlPaint.DrawBorder3D(g, area, Border3DStyle.Etched)
                    Frame(g, inner, color)
                Case IxtaTiaBorderStyle.FlatThin3DB
                    ControlPaint.DrawBorder3D(g, area, Border3DStyle.Bump)
                    Frame(g, inner, color)
                Case IxtaTiaBorderStyle.Raised
                    ControlPaint.DrawBorder3D(g, area, Border3DStyle.Raised)
                Case IxtaTiaBorderStyle.ThreeDimensional
                    ControlPaint.DrawBorder3D(g, area, Border3DStyle.Sunken)
                Case IxtaTiaBorderStyle.ThreeDimmedRaised
                    ControlPaint.DrawBorder3D(g, area, Border3DStyle.RaisedOuter)
                Case IxtaTiaBorderStyle.ThreeDimmedSunken
                    ControlPaint.DrawBorder3D(g, area, Border3DStyle.SunkenOuter)
            End Select
        End Sub

        Private Sub Frame(ByVal g As Graphics, ByVal area As Rectangle, ByVal color As Color)
            Using pen As New Pen(color)
                ' The pen paints one pixel beyond the right and bottom edges of the rectangle it
                ' is given, so the size is cut by one to keep the frame inside the area.
                g.DrawRectangle(pen, area.X, area.Y, area.Width - 1, area.Height - 1)
            End Using
        End Sub

        ''' <summary>Draws a box: its colour, its border and its text in the middle.</summary>
        Public Sub DrawTextBox(ByVal g As Graphics, ByVal area As Rectangle, ByVal text As String, ByVal font As Font, _
                ByVal foreColor As Color, ByVal backColor As Color, ByVal borderStyle As IxtaTiaBorderStyle, ByVal borderColor As Color)
            ' All three colours are backColor, so the solid fill paints the box whichever of its
            ' colour arguments it reads.
            Fill(g, area, IxtaTiaBackgroundStyle.Default, backColor, backColor, backColor)
            DrawBorder(g, area, borderStyle, borderColor)
            ' NoWrap keeps the text on one line; text too wide for the box ends in an ellipsis
            ' instead of wrapping.
            Using brush As New SolidBrush(foreColor), format As New StringFormat(StringFormatFlags.NoWrap)
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Center
                format.Trimming = StringTrimming.EllipsisCharacter
                g.DrawString(text, font, brush, area, format)
            End Using
        End Sub

    End Module

End Namespace
