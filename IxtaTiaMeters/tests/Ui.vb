<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs the message loop of the forms and controls under test, and watches their readings.</summary>
Friend Module Ui

    ''' <summary>Lets the timers and painting of the current thread run for the given time.</summary>
    Public Sub Pump(ByVal milliseconds As Integer)
        PumpUntil(Function() False, milliseconds)
    End Sub

    ''' <summary>Lets them run until the condition holds, at most the given time; returns the condition.</summary>
    Public Function PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal milliseconds As Integer = 10000) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While Not condition() AndAlso watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return condition()
    End Function

    ''' <summary>Records each reading that the controls take, in order, from now on.</summary>
    Public Function Watch(ByVal ParamArray controls() As IxtaTiaControl) As Dictionary(Of IxtaTiaControl, List(Of Single))
        Dim readings As New Dictionary(Of IxtaTiaControl, List(Of Single))
        For Each control As IxtaTiaControl In controls
            readings(control) = New List(Of Single)
            AddHandler control.ReadingTaken, Sub(sender, value) readings(sender).Add(value)
        Next
        Return readings
    End Function

    ''' <summary>The form's control of that name, wherever it stands on the form.</summary>
    Public Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>The control as it is drawn now.</summary>
    Public Function Picture(ByVal control As Control) As Bitmap
        Dim image As New Bitmap(control.Width, control.Height)
        control.DrawToBitmap(image, New Rectangle(Point.Empty, control.Size))
        Return image
    End Function

End Module
