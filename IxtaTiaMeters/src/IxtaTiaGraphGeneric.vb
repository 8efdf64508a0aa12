Imports Valdavan.Shared

Namespace UI.IxtaTiaMeters

    ''' <summary>
    ''' A graph of the readings of its performance counter over time: one reading each Latency
    ''' milliseconds, Step pixels apart, the newest at the right.
    ''' </summary>
    Public Class IxtaTiaGraphGeneric
        Inherits IxtaTiaControl

        ''' <summary>The readings that the graph shows, the newest last.</summary>
        Friend ReadOnly Readings As New List(Of Single)
        Private _step As Integer = 2
        Private _switchedOn As Boolean = True
        Private _lineColor As Color = Color.Lime
        Private _isBar As Boolean = False
        Private _showGrid As Boolean = True
        Private _gridColor As Color = Color.Green
        Private _gridStep As Integer = 12
        Private _gridTransparency As Integer = 0

        Public Sub New()
            Me.BackColor = Color.Black
        End Sub

        ''' <summary>Pixels between one reading and the next.</summary>
        Public Property [Step]() As Integer
            Get
                Return Me._step
            End Get
            Set(ByVal value As Integer)
                Me.Change(Me._step, Math.Max(1, value))
            End Set
        End Property

        ''' <summary>False stops the readings and leaves the graph as it stands; True resumes them.</summary>
        Public Property SwitchedOn() As Boolean
            Get
                Return Me._switchedOn
            End Get
            Set(ByVal value As Boolean)
                Me._switchedOn = value
                Me.UpdateReading()
            End Set
        End Property

        ''' <summary>The colour of the line or the bars.</summary>
        Public Property LineColor() As Color
            Get
                Return Me._lineColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._lineColor, value)
            End Set
        End Property

        ''' <summary>True plots each reading as a bar, False joins the readings with a line.</summary>
        Public Property IsBar() As Boolean
            Get
                Return Me._isBar
            End Get
            Set(ByVal value As Boolean)
                Me.Change(Me._isBar, value)
            End Set
        End Property

        Public Property ShowGrid() As Boolean
            Get
                Return Me._showGrid
            End Get
            Set(ByVal value As Boolean)
                Me.Change(Me._showGrid, value)
            End Set
        End Property

        Public Property GridColor() As Color
            Get
                Return Me._gridColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._gridColor, value)
            End Set
        End Property

        ''' <summary>Pixels between the lines of the grid.</summary>
        Public Property GridStep() As Integer
            Get
                Return Me._gridStep
            End Get
            Set(ByVal value As Integer)
                Me.Change(Me._gridStep, value)
            End Set
        End Property

        ''' <summary>How much of what lies under the grid shows through it, in percent.</summary>
        Public Property GridTransparency() As Integer
            Get
                Return Me._gridTransparency
            End Get
            Set(ByVal value As Integer)
                Me.Change(Me._gridTransparency, value)
            End Set
        End Property
        Protected Overrides ReadOnly Property IsReading() As Boolean
            Get
                Return MyBase.IsReading AndAlso Me._switchedOn
            End Get
        End Property

        Public Overrides Sub Reset()
            Me.Readings.Clear()
            MyBase.Reset()
        End Sub

        Protected Overrides Sub OnReading(ByVal value As Single)
            Me.AddReading(Me.Readings, value)
            MyBase.OnReading(value)
        End Sub

        ''' <summary>Adds the reading to the list, and drops the oldest that no longer fit.</summary>
        Protected Sub AddReading(ByVal list As List(Of Single), ByVal value As Single)
            list.Add(value)
            Dim fits As Integer = Me.ClientSize.Width \ Me._step + 2
            If list.Count > fits Then list.RemoveRange(0, list.Count - fits)
        End Sub

        ''' <summary>Where the readings stand in the area: Step pixels apart, the newest at the right edge, 0 at the bottom, 100 at the top.</summary>
        Friend Function PlotPoints(ByVal values As IList(Of Single), ByVal area As Rectangle) As Point()
            Dim points(values.Count - 1) As Point
            For i As Integer = 0 To values.Count - 1
                Dim share As Single = Math.Max(0, Math.Min(100, values(i))) / 100
                points(i) = New Point(area.Right - 1 - (values.Count - 1 - i) * Me._step, _
                    area.Bottom - 1 - CInt((area.Height - 1) * share))
            Next i
            Return points
        End Function

        Protected Overrides Sub DrawContent(ByVal g As Graphics, ByVal area As Rectangle)
            If Me._showGrid Then
                Dim color As Color = Color.FromArgb(255 * (100 - Me._gridTransparency) \ 100, Me._gridColor)
                Using pen As New Pen(color)
                    Dim gridStep As Integer = Math.Max(2, Me._gridStep)
                    For x As Integer = area.Right - 1 To area.Left Step -gridStep
                        g.DrawLine(pen, x, area.Top, x, area.Bottom - 1)
                    Next x
                    For y As Integer = area.Bottom - 1 To area.Top Step -gridStep
                        g.DrawLine(pen, area.Left, y, area.Right - 1, y)
                    Next y
                End Using
            End If
            Me.DrawPlot(g, area)
        End Sub

        ''' <summary>Draws the readings over the background and the grid.</summary>
        Protected Overridable Sub DrawPlot(ByVal g As Graphics, ByVal area As Rectangle)
            Me.DrawReadings(g, area, Me.Readings, Me._lineColor)
        End Sub

        ''' <summary>Draws the readings as a line or as bars in the colour.</summary>
        Protected Sub DrawReadings(ByVal g As Graphics, ByVal area As Rectangle, ByVal values As IList(Of Single), ByVal color As Color)
            Dim points() As Point = Me.PlotPoints(values, area)
            color = Me.Foreground(color)
            If Me._isBar Then
                Using brush As New SolidBrush(color)
                    For Each point As Point In points
                        g.FillRectangle(brush, point.X - Me._step + 1, point.Y, Me._step, area.Bottom - point.Y)
                    Next point
                End Using
            ElseIf points.Length > 1 Then
                Using pen As New Pen(color)
                    g.DrawLines(pen, points)
                End Using
            End If
        End Sub

    End Class

End Namespace
