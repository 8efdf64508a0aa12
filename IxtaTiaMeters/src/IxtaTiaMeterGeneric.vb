Imports Valdavan.Shared

Namespace UI.IxtaTiaMeters

    ''' <summary>
    ''' A meter that shows the latest reading of its performance counter as a filled tube, with
    ''' a caption above it and the value as text below it.
    ''' </summary>
    Public Class IxtaTiaMeterGeneric
        Inherits IxtaTiaControl

        ''' <summary>
        ''' Pixels kept free around the meter's content and between the caption, the tube and the
        ''' progress text; DrawContent first shrinks the area by this much on each side, so a 100 by
        ''' 200 area becomes 92 by 192.
        ''' </summary>
        Private Const Gap As Integer = 4
        ''' <summary>
        ''' The length of a long tick and the depth of the strip that holds the ticks; short ticks
        ''' take half of it (4), and the tube gives up this much plus 2 pixels to make room for the
        ''' strip.
        ''' </summary>
        Private Const TickSize As Integer = 8

        ''' <summary>
        ''' The latest reading as it was received, with no clamping; OnReading sets it, Reset zeroes
        ''' it, ProgressText prints it as it stands, and DrawTube clamps it to 0..100 only when it
        ''' sizes the fill.
        ''' </summary>
        Private value As Single
        Private _captionText As String = ""
        Private _captionTextFont As Font = Control.DefaultFont
        Private _captionTextForeColor As Color = SystemColors.ControlText
        Private _captionTextBackColor As Color = SystemColors.Control
        Private _captionTextBorderStyle As IxtaTiaBorderStyle = IxtaTiaBorderStyle.NotPresent
        Private _captionTextVisible As Boolean = True
        Private _counterFormat As String = ""
        Private _progressTextFont As Font = Control.DefaultFont
        Private _progressTextForeColor As Color = SystemColors.ControlText
        Private _progressTextBackColor As Color = SystemColors.Control
        Private _progressTextBorderColor As Color = Color.Black
        Private _progressTextBorderStyle As IxtaTiaBorderStyle = IxtaTiaBorderStyle.Optimized
        Private _progressTextVisible As Boolean = True
        Private _progressTextEdgeIndent As Integer = 8
        ''' <summary>
        ''' Only the value Default gives an upright tube; DrawTube treats every other value as a
        ''' lying tube.
        ''' </summary>
        Private _orientation As IxtaTiaOrientationStyle = IxtaTiaOrientationStyle.Default
        ''' <summary>
        ''' Passed straight to IxtaTiaPaint.Fill for the filled part, so Default paints
        ''' ForegroundColor alone, Transparent leaves only the tube shading, Gradial gives a radial
        ''' gradient, and the rest give linear gradients.
        ''' </summary>
        Private _foregroundStyle As IxtaTiaBackgroundStyle = IxtaTiaBackgroundStyle.Default
        Private _foregroundColor As Color = Color.Green
        Private _gradientStartColor As Color = Color.LimeGreen
        Private _gradientEndColor As Color = Color.DarkGreen
        Private _tubeGradientStartColor As Color = Color.White
        Private _tubeGradientEndColor As Color = Color.Green
        Private _backTubeGradientStartColor As Color = Color.White
        Private _backTubeGradientEndColor As Color = Color.Silver
        Private _tickLine As Boolean = True

        Public Sub New()
            Me.BackgroundStyle = IxtaTiaBackgroundStyle.Linear
        End Sub

        ''' <summary>
        ''' Every setter below hands its backing field and the new value to the base class's Change;
        ''' none of them checks or clamps the value in this class, unlike the graph's Step.
        ''' </summary>
        Public Property CaptionText() As String
            Get
                Return Me._captionText
            End Get
            Set(ByVal value As String)
                Me.Change(Me._captionText, value)
            End Set
        End Property

        Public Property CaptionTextFont() As Font
            Get
                Return Me._captionTextFont
            End Get
            Set(ByVal value As Font)
                Me.Change(Me._captionTextFont, value)
            End Set
        End Property

        Public Property CaptionTextForeColor() As Color
            Get
                Return Me._captionTextForeColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._captionTextForeColor, value)
            End Set
        End Property

        Public Property CaptionTextBackColor() As Color
            Get
                Return Me._captionTextBackColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._captionTextBackColor, value)
            End Set
        End Property

        Public Property CaptionTextBorderStyle() As IxtaTiaBorderStyle
            Get
                Return Me._captionTextBorderStyle
            End Get
            Set(ByVal value As IxtaTiaBorderStyle)
                Me.Change(Me._captionTextBorderStyle, value)
            End Set
        End Property

        Public Property CaptionTextVisible() As Boolean
            Get
                Return Me._captionTextVisible
            End Get
            Set(ByVal value As Boolean)
                Me.Change(Me._captionTextVisible, value)
            End Set
        End Property

        ''' <summary>What the progress text shows after the value, e.g. %.</summary>
        Public Property CounterFormat() As String
            Get
                Return Me._counterFormat
            End Get
            Set(ByVal value As String)
                Me.Change(Me._counterFormat, value)
            End Set
        End Property

        Public Property ProgressTextFont() As Font
            Get
                Return Me._progressTextFont
            End Get
            Set(ByVal value As Font)
                Me.Change(Me._progressTextFont, value)
            End Set
        End Property

        Public Property ProgressTextForeColor() As Color
            Get
                Return Me._progressTextForeColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._progressTextForeColor, value)
            End Set
        End Property

        Public Property ProgressTextBackColor() As Color
            Get
                Return Me._progressTextBackColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._progressTextBackColor, value)
            End Set
        End Property

        Public Property ProgressTextBorderColor() As Color
            Get
                Return Me._progressTextBorderColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._progressTextBorderColor, value)
            End Set
        End Property

        Public Property ProgressTextBorderStyle() As IxtaTiaBorderStyle
            Get
                Return Me._progressTextBorderStyle
            End Get
            Set(ByVal value As IxtaTiaBorderStyle)
                Me.Change(Me._progressTextBorderStyle, value)
            End Set
        End Property

        Public Property ProgressTextVisible() As Boolean
            Get
                Return Me._progressTextVisible
            End Get
            Set(ByVal value As Boolean)
                Me.Change(Me._progressTextVisible, value)
            End Set
        End Property

        ''' <summary>Pixels between the progress text box and the sides of the control.</summary>
        Public Property ProgressTextEdgeIndent() As Integer
            Get
                Return Me._progressTextEdgeIndent
            End Get
            Set(ByVal value As Integer)
                ' DrawContent caps this at half the width left for the box, so a large indent on a
                ' narrow meter shrinks the box to zero width rather than turning it inside out.
                Me.Change(Me._progressTextEdgeIndent, value)
            End Set
        End Property

        ''' <summary>Default: the tube stands and fills upwards; Horizontal: it lies and fills to the right.</summary>
        Public Property Orientation() As IxtaTiaOrientationStyle
            Get
                Return Me._orientation
            End Get
            Set(ByVal value As IxtaTiaOrientationStyle)
                ' Any value other than Default lays the tube on its side, filling from the left,
                ' with the ticks underneath.
                Me.Change(Me._orientation, value)
            End Set
        End Property

        ''' <summary>How the filled part of the tube is painted over the tube: in ForegroundColor, or from GradientStartColor to GradientEndColor.</summary>
        Public Property ForegroundStyle() As IxtaTiaBackgroundStyle
            Get
                Return Me._foregroundStyle
            End Get
            Set(ByVal value As IxtaTiaBackgroundStyle)
                Me.Change(Me._foregroundStyle, value)
            End Set
        End Property

        Public Property ForegroundColor() As Color
            Get
                Return Me._foregroundColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._foregroundColor, value)
            End Set
        End Property

        Public Property GradientStartColor() As Color
            Get
                Return Me._gradientStartColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._gradientStartColor, value)
            End Set
        End Property

        Public Property GradientEndColor() As Color
            Get
                Return Me._gradientEndColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._gradientEndColor, value)
            End Set
        End Property

        ''' <summary>The shading across the filled part of the tube.</summary>
        Public Property TubeGradientStartColor() As Color
            Get
                Return Me._tubeGradientStartColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._tubeGradientStartColor, value)
            End Set
        End Property

        Public Property TubeGradientEndColor() As Color
            Get
                Return Me._tubeGradientEndColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._tubeGradientEndColor, value)
            End Set
        End Property

        ''' <summary>The shading across the empty part of the tube.</summary>
        Public Property BackTubeGradientStartColor() As Color
            Get
                Return Me._backTubeGradientStartColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._backTubeGradientStartColor, value)
            End Set
        End Property

        Public Property BackTubeGradientEndColor() As Color
            Get
                Return Me._backTubeGradientEndColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._backTubeGradientEndColor, value)
            End Set
        End Property

        ''' <summary>True draws a tick beside the tube at each tenth.</summary>
        Public Property TickLine() As Boolean
            Get
                Return Me._tickLine
            End Get
            Set(ByVal value As Boolean)
                ' Switching ticks on takes TickSize + 2 = 10 pixels from the tube's left side when
                ' it stands, or from its bottom when it lies.
                Me.Change(Me._tickLine, value)
            End Set
        End Property
        ''' <summary>The latest reading as the progress text shows it: the value, then CounterFormat.</summary>
        Friend ReadOnly Property ProgressText() As String
            Get
                ' The custom format "0" rounds to a whole number, so 42.6 with CounterFormat "%"
                ' reads "43%"; the value is not clamped here, so 150 reads "150%" while the tube
                ' shows full.
                Return String.Format("{0:0}{1}", Me.value, Me._counterFormat)
            End Get
        End Property

        ''' <summary>
        ''' Zeroing before the base reset leaves an empty tube and a progress text of "0" followed
        ''' by CounterFormat.
        ''' </summary>
        Public Overrides Sub Reset()
            Me.value = 0
            MyBase.Reset()
        End Sub

        Protected Overrides Sub OnReading(ByVal value As Single)
            ' Stored before the base call, so whatever the base does with this reading already
            ' finds the new value in place.
            Me.value = value
            MyBase.OnReading(value)
        End Sub

        ''' <summary>
        ''' Lays the meter out from the top down: the caption takes a strip off the top, the
        ''' progress text a strip off the bottom, and the tube gets what is left. With the inner
        ''' area from y 4 to 196 and a 13-pixel font for both texts, the caption fills 4 to 23, the
        ''' progress box 177 to 196, and the tube runs from 27 to 173.
        ''' </summary>
        Protected Overrides Sub DrawContent(ByVal g As Graphics, ByVal area As Rectangle)
            area.Inflate(-Gap, -Gap)
            If Me._captionTextVisible Then
                ' Six pixels of room around the font's height, so the centred text has some space
                ' above and below it inside the box and its border.
                Dim height As Integer = Me._captionTextFont.Height + 6
                IxtaTiaPaint.DrawTextBox(g, New Rectangle(area.Left, area.Top, area.Width, height), Me._captionText, _
                    Me._captionTextFont, Me._captionTextForeColor, Me._captionTextBackColor, Me._captionTextBorderStyle, Me._captionTextForeColor)
                ' The next part starts Gap pixels below the caption box.
                area = Rectangle.FromLTRB(area.Left, area.Top + height + Gap, area.Right, area.Bottom)
            End If
            If Me._progressTextVisible Then
                Dim height As Integer = Me._progressTextFont.Height + 6
                ' For a width of 92 and the default indent of 8 the box is 76 wide; for a width of
                ' 10 the indent is capped at 5, giving a zero-width box, which Fill and DrawBorder
                ' then skip.
                Dim indent As Integer = Math.Min(Me._progressTextEdgeIndent, area.Width \ 2)
                IxtaTiaPaint.DrawTextBox(g, Rectangle.FromLTRB(area.Left + indent, area.Bottom - height, area.Right - indent, area.Bottom), _
                    Me.ProgressText, Me._progressTextFont, Me._progressTextForeColor, Me._progressTextBackColor, _
                    Me._progressTextBorderStyle, Me._progressTextBorderColor)
                ' Keeps a gap of Gap pixels between the tube and the progress box above it.
                area = Rectangle.FromLTRB(area.Left, area.Top, area.Right, area.Bottom - height - Gap)
            End If
            ' On a small control the rectangle left here can have zero or negative size; DrawTube
            ' checks for that only after the ticks have been placed.
            Me.DrawTube(g, area)
        End Sub

        Private Sub DrawTube(ByVal g As Graphics, ByVal tube As Rectangle)
            Dim upright As Boolean = Me._orientation = IxtaTiaOrientationStyle.Default
            If Me._tickLine Then
                ' The ticks stand left of an upright tube and under a lying one.
                Dim ticks As Rectangle
                If upright Then
                    ticks = New Rectangle(tube.Left, tube.Top, TickSize, tube.Height)
                    ' The tube starts 10 pixels to the right of the tick strip's left edge,
                    ' leaving 2 pixels between the ticks and the tube.
                    tube = Rectangle.FromLTRB(tube.Left + TickSize + 2, tube.Top, tube.Right, tube.Bottom)
                Else
                    ticks = New Rectangle(tube.Left, tube.Bottom - TickSize, tube.Width, TickSize)
                    tube = Rectangle.FromLTRB(tube.Left, tube.Top, tube.Right, tube.Bottom - TickSize - 2)
                End If
                Me.DrawTicks(g, ticks, upright)
            End If
            ' Anything left after the text boxes and the ticks may be empty; returning here skips
            ' both fills and the border as well.
            If tube.Width <= 0 OrElse tube.Height <= 0 Then Return

            ' The shading runs across the tube, as light falls on a glass tube.
            Dim across As IxtaTiaBackgroundStyle = IxtaTiaBackgroundStyle.Unidirectional
            If upright Then across = IxtaTiaBackgroundStyle.Linear
            ' The solid colour is passed as Color.Empty because the gradient styles used here only
            ' read the start and end colours.
            IxtaTiaPaint.Fill(g, tube, across, Color.Empty, Me._backTubeGradientStartColor, Me._backTubeGradientEndColor)

            ' Clamps the reading to 0..100 and scales it to a fraction: 37 gives 0.37, 150 gives
            ' 1, and -5 gives 0.
            Dim share As Single = Math.Max(0, Math.Min(100, Me.value)) / 100
            Dim filled As Rectangle
            If upright Then
                ' CInt rounds, so a tube 146 pixels high at 0.37 fills 54 pixels (146 × 0.37 =
                ' 54.02), measured up from its bottom edge.
                Dim height As Integer = CInt(tube.Height * share)
                filled = New Rectangle(tube.Left, tube.Bottom - height, tube.Width, height)
            Else
                filled = New Rectangle(tube.Left, tube.Top, CInt(tube.Width * share), tube.Height)
            End If
            ' The tube shading is painted first and the foreground goes on top of it, so a
            ' Transparent ForegroundStyle leaves only the shading visible; a fill of zero size is
            ' skipped inside Fill.
            IxtaTiaPaint.Fill(g, filled, across, Color.Empty, Me._tubeGradientStartColor, Me._tubeGradientEndColor)
            ' Each colour passes through the base class's Foreground, as the graph's line colour
            ' does, before it is painted.
            IxtaTiaPaint.Fill(g, filled, Me._foregroundStyle, Me.Foreground(Me._foregroundColor), _
                Me.Foreground(Me._gradientStartColor), Me.Foreground(Me._gradientEndColor))
            ' The border is drawn last, around the whole tube, so neither of the fills paints over
            ' it.
            IxtaTiaPaint.DrawBorder(g, tube, IxtaTiaBorderStyle.Optimized, SystemColors.ControlDark)
        End Sub

        ''' <summary>
        ''' Draws 11 ticks, one at each tenth from 0 to 100 percent, set against the side nearest
        ''' the tube; the ticks at 0, 50 and 100 are the long ones.
        ''' </summary>
        Private Sub DrawTicks(ByVal g As Graphics, ByVal area As Rectangle, ByVal upright As Boolean)
            Using pen As New Pen(Me.ForeColor)
                For tenth As Integer = 0 To 10
                    ' Every fifth tick is long.
                    Dim length As Integer = TickSize
                    If tenth Mod 5 <> 0 Then length = TickSize \ 2
                    If upright Then
                        ' Multiplying before dividing keeps the integer steps exact: with a height
                        ' of 146, tenth 3 sits 145 × 3 \ 10 = 43 pixels up; tenth 0 falls on the
                        ' bottom row and tenth 10 on the top row.
                        Dim y As Integer = area.Bottom - 1 - (area.Height - 1) * tenth \ 10
                        ' Each tick ends at the strip's right edge, against the tube, so short
                        ' ticks stick out only half as far to the left.
                        g.DrawLine(pen, area.Right - length, y, area.Right - 1, y)
                    Else
                        ' Goes from the left edge at tenth 0 to the last column at tenth 10,
                        ' matching the lying tube, which fills from the left.
                        Dim x As Integer = area.Left + (area.Width - 1) * tenth \ 10
                        g.DrawLine(pen, x, area.Top, x, area.Top + length - 1)
                    End If
                Next tenth
            End Using
        End Sub

    End Class

End Namespace
