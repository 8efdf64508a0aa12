''' <summary>
''' Tests a single meter: how its progress text is built, when it moves to new counter names, and
''' what disabling does to its readings and its drawing. FedMeter supplies exact values, while the
''' other tests read live counters and watch the ReadingTaken event through Ui.Watch.
''' </summary>
Public Class MeterTests

    <Fact>
    Public Sub ProgressTextIsTheRoundedValueThenTheFormat()
        Using meter As New FedMeter()
            meter.CounterFormat = " %"
            ' Before any reading the value is 0; then 37.4 rounds down to 37 and 99.6 rounds up to
            ' 100, with the format appended as it stands, space included.
            Assert.Equal("0 %", meter.ProgressText)
            meter.Feed(37.4F)
            Assert.Equal("37 %", meter.ProgressText)
            meter.Feed(99.6F)
            Assert.Equal("100 %", meter.ProgressText)
            meter.Reset()
            Assert.Equal("0 %", meter.ProgressText)
        End Using
    End Sub

    <Fact>
    Public Sub ResetSwitchesToTheNamesAsTheyAreThen()
        Using meter As New IxtaTiaMeterGeneric()
            meter.CategoryName = "Mono Memory"
            meter.CounterName = "Total Physical Memory"
            meter.Latency = 50
            Dim readings = Ui.Watch(meter)(meter)
            Assert.True(Ui.PumpUntil(Function() readings.Count > 0))
            ' Total physical memory reads far above 100, which tells its readings apart from a
            ' processor percentage.
            Assert.True(readings.Last() > 100)

            ' New names alone leave the open counter in use.
            meter.CategoryName = "Processor"
            meter.CounterName = "% Processor Time"
            meter.InstanceName = "_Total"
            readings.Clear()
            Assert.True(Ui.PumpUntil(Function() readings.Count > 2))
            ' The readings stay above 100 because the meter keeps reading memory until Reset.
            Assert.All(readings, Sub(value) Assert.True(value > 100))

            meter.Reset()
            readings.Clear()
            Assert.True(Ui.PumpUntil(Function() readings.Count > 2))
            Assert.All(readings, Sub(value) Assert.True(value <= 100))
        End Using
    End Sub

    <Fact>
    Public Sub DisabledMeterTakesNoReadingsAndIsGreyedOut()
        Using form As New Form(), meter As New IxtaTiaMeterGeneric()
            meter.CategoryName = "Processor"
            meter.CounterName = "% Processor Time"
            meter.InstanceName = "_Total"
            meter.CaptionText = "Processor"
            meter.Latency = 50
            form.Controls.Add(meter)
            form.Show()
            Dim readings = Ui.Watch(meter)(meter)
            ' While enabled, the meter is drawn with at least one coloured pixel.
            Assert.True(HasColour(Ui.Picture(meter)))

            meter.Enabled = False
            readings.Clear()
            Ui.Pump(300)
            Assert.Empty(readings)
            Assert.False(HasColour(Ui.Picture(meter)))

            meter.Enabled = True
            Assert.True(Ui.PumpUntil(Function() readings.Count > 0))
        End Using
    End Sub

    ''' <summary>
    ''' Returns True at the first pixel whose red, green and blue differ, so a picture made only of
    ''' greys, black and white gives False.
    ''' </summary>
    Private Shared Function HasColour(ByVal image As Bitmap) As Boolean
        For x As Integer = 0 To image.Width - 1
            For y As Integer = 0 To image.Height - 1
                Dim pixel As Color = image.GetPixel(x, y)
                If pixel.R <> pixel.G OrElse pixel.G <> pixel.B Then Return True
            Next
        Next
        Return False
    End Function

End Class
