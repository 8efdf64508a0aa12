''' <summary>
''' Checks the meter demo form: each of its five meters shows its last reading as a whole
''' percentage, and its enable button toggles the fourth meter and flips its own caption.
''' </summary>
Public Class MeterDemoTests

    <Fact>
    Public Sub ShowsFiveMetersWithTheReadingsOfTheCounter()
        Using form As New MeterDemo.MainForm()
            form.Show()
            Dim meters() As IxtaTiaMeterGeneric = form.Controls.OfType(Of IxtaTiaMeterGeneric)().ToArray()
            Assert.Equal(5, meters.Length)
            ' Watching starts before the first pump, so no reading is missed and the last recorded
            ' reading is the one each meter's text should show.
            Dim readings = Ui.Watch(meters)
            Assert.True(Ui.PumpUntil(Function() readings.Values.All(Function(list) list.Count > 0)))
            For Each meter As IxtaTiaMeterGeneric In meters
                ' The custom format rounds the reading to a whole number before the percent sign,
                ' so 42.6 gives "43%".
                Assert.Equal(String.Format("{0:0}%", readings(meter).Last()), meter.ProgressText)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EnableButtonTogglesMeterFourAndItsCaption()
        Using form As New MeterDemo.MainForm()
            form.Show()
            Dim button As Button = Ui.Find(Of Button)(form, "enableButton")
            Dim meter As IxtaTiaMeterGeneric = Ui.Find(Of IxtaTiaMeterGeneric)(form, "IxtaTiaMeterGeneric4")

            button.PerformClick()
            Assert.False(meter.Enabled)
            Assert.Equal("&Enable", button.Text)

            button.PerformClick()
            Assert.True(meter.Enabled)
            Assert.Equal("&Disable", button.Text)
        End Using
    End Sub

End Class
