Imports System.ComponentModel
Imports Valdavan.Shared

Namespace UI.IxtaTiaMeters

    ''' <summary>
    ''' What the meter and graph controls share: the performance counter that the four names
    ''' give, read once each Latency milliseconds while the control is enabled; the background,
    ''' the border, and the greyed-out look of a disabled control.
    ''' </summary>
    <ToolboxItem(False)> _
    Public MustInherit Class IxtaTiaControl
        Inherits Control
        Implements IIxtaTiaCounter

        Private WithEvents readTimer As New Timer()
        Private counter As PerformanceCounter
        Private _backgroundStyle As IxtaTiaBackgroundStyle
        Private _backGradientStartColor As Color = Color.White
        Private _backGradientEndColor As Color = SystemColors.Control
        Private _stretchImage As Boolean
        Private _borderStyle As IxtaTiaBorderStyle = IxtaTiaBorderStyle.ThreeDimensional
        Private _foregroundTransparency As Integer

        ''' <summary>Raised with each new reading of the counter.</summary>
        Friend Event ReadingTaken(ByVal sender As IxtaTiaControl, ByVal value As Single)

        Protected Sub New()
            Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or _
                ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Me.readTimer.Interval = 1000
            Me.readTimer.Enabled = True
        End Sub

        Public Property CategoryName() As String = "" Implements IIxtaTiaCounter.CategoryName
        Public Property CounterName() As String = "" Implements IIxtaTiaCounter.CounterName
        Public Property InstanceName() As String = "" Implements IIxtaTiaCounter.InstanceName
        Public Property MachineName() As String = "." Implements IIxtaTiaCounter.MachineName

        ''' <summary>Milliseconds from one reading to the next.</summary>
        <DefaultValue(1000)> _
        Public Property Latency() As Integer
            Get
                Return Me.readTimer.Interval
            End Get
            Set(ByVal value As Integer)
                Me.readTimer.Interval = value
            End Set
        End Property

        Public Property BackgroundStyle() As IxtaTiaBackgroundStyle
            Get
                Return Me._backgroundStyle
            End Get
            Set(ByVal value As IxtaTiaBackgroundStyle)
                Me.Change(Me._backgroundStyle, value)
            End Set
        End Property

        Public Property BackGradientStartColor() As Color
            Get
                Return Me._backGradientStartColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._backGradientStartColor, value)
            End Set
        End Property

        Public Property BackGradientEndColor() As Color
            Get
                Return Me._backGradientEndColor
            End Get
            Set(ByVal value As Color)
                Me.Change(Me._backGradientEndColor, value)
            End Set
        End Property

        ''' <summary>True stretches the BackgroundImage over the control; False draws it at its own size.</summary>
        <DefaultValue(False)> _
        Public Property StretchImage() As Boolean
            Get
                Return Me._stretchImage
            End Get
            Set(ByVal value As Boolean)
                Me.Change(Me._stretchImage, value)
            End Set
        End Property

        Public Property BorderStyle() As IxtaTiaBorderStyle
            Get
                Return Me._borderStyle
            End Get
            Set(ByVal value As IxtaTiaBorderStyle)
                Me.Change(Me._borderStyle, value)
            End Set
        End Property

        ''' <summary>How much of what lies under the foreground shows through it, in percent.</summary>
        <DefaultValue(0)> _
        Public Property ForegroundTransparency() As Integer
            Get
                Return Me._foregroundTransparency
            End Get
            Set(ByVal value As Integer)
                Me.Change(Me._foregroundTransparency, Math.Max(0, Math.Min(100, value)))
            End Set
        End Property

        ''' <summary>Drops the open counter and the readings: the next reading uses the names as they are then.</summary>
        Public Overridable Sub Reset()
            If Me.counter IsNot Nothing Then
                Me.counter.Dispose()
                Me.counter = Nothing
            End If
            Me.Invalidate()
        End Sub

        ''' <summary>Whether the control takes readings now.</summary>
        Protected Overridable ReadOnly Property IsReading() As Boolean
            Get
                Return Me.Enabled
            End Get
        End Property

        ''' <summary>Starts or stops the readings as IsReading says.</summary>
        Protected Sub UpdateReading()
            Me.readTimer.Enabled = Me.IsReading
        End Sub

        ''' <summary>Takes one reading: called with each new value of the counter.</summary>
        Protected Overridable Sub OnReading(ByVal value As Single)
            RaiseEvent ReadingTaken(Me, value)
            Me.Invalidate()
        End Sub

        Private Sub readTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles readTimer.Tick
            ' A control that names no category reads nothing of its own.
            If String.IsNullOrEmpty(Me.CategoryName) Then Return
            Dim value As Single
            Try
                If Me.counter Is Nothing Then
                    Me.counter = New PerformanceCounter(Me.CategoryName, Me.CounterName, Me.InstanceName, Me.MachineName)
                End If
                value = Me.counter.NextValue()
            Catch ex As Exception
                Debug.WriteLine(String.Format("ERROR: {0}", ex.Message))
                Return
            End Try
            Me.OnReading(value)
        End Sub

        ''' <summary>Sets a field that the drawing uses, and draws the control again.</summary>
        Protected Sub Change(Of T)(ByRef field As T, ByVal value As T)
            field = value
            Me.Invalidate()
        End Sub

        ''' <summary>The colour with the ForegroundTransparency applied.</summary>
        Protected Function Foreground(ByVal color As Color) As Color
            Return Color.FromArgb(color.A * (100 - Me._foregroundTransparency) \ 100, color)
        End Function

        ''' <summary>Draws what lies inside the border.</summary>
        Protected MustOverride Sub DrawContent(ByVal g As Graphics, ByVal area As Rectangle)

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            Me.UpdateReading()
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            ' OnPaint draws the whole control, the background included.
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If Me.Enabled Then
                Me.Draw(e.Graphics)
                Return
            End If
            Using image As New Bitmap(Math.Max(1, Me.Width), Math.Max(1, Me.Height))
                Using g As Graphics = Graphics.FromImage(image)
                    Me.Draw(g)
                End Using
                ControlPaint.DrawImageDisabled(e.Graphics, image, 0, 0, Me.BackColor)
            End Using
        End Sub

        Private Sub Draw(ByVal g As Graphics)
            Dim area As New Rectangle(Point.Empty, Me.ClientSize)
            If Me._backgroundStyle = IxtaTiaBackgroundStyle.Transparent AndAlso Me.Parent IsNot Nothing Then
                Dim state As Drawing2D.GraphicsState = g.Save()
                g.TranslateTransform(-Me.Left, -Me.Top)
                Me.InvokePaintBackground(Me.Parent, New PaintEventArgs(g, Me.Bounds))
                g.Restore(state)
            End If
            IxtaTiaPaint.Fill(g, area, Me._backgroundStyle, Me.BackColor, Me._backGradientStartColor, Me._backGradientEndColor)
            If Me.BackgroundImage IsNot Nothing Then
                If Me._stretchImage Then
                    g.DrawImage(Me.BackgroundImage, area)
                Else
                    g.DrawImage(Me.BackgroundImage, area.Location)
                End If
            End If
            Dim border As Integer = IxtaTiaPaint.BorderWidth(Me._borderStyle)
            Dim inner As Rectangle = Rectangle.Inflate(area, -border, -border)
            Dim clip As Region = g.Clip
            g.SetClip(inner, Drawing2D.CombineMode.Intersect)
            Me.DrawContent(g, inner)
            g.Clip = clip
            IxtaTiaPaint.DrawBorder(g, area, Me._borderStyle, SystemColors.ControlDarkDark)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                Me.readTimer.Dispose()
                If Me.counter IsNot Nothing Then Me.counter.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
