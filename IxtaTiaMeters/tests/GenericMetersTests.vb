''' <summary>
''' Checks the demo form whose two list boxes offer the counter names of the Processor category's
''' _Total instance: one list drives the graph and the other drives the meter. Each test builds and
''' shows the form, finds its controls by name, and pumps the message loop until readings arrive.
''' The third test breaks the graph's category before the form is shown, to see that only that
''' graph's own list is left empty.
''' </summary>
Public Class GenericMetersTests

    <Fact>
    Public Sub ListsFillWithTheSortedCounterNamesAndTheFirstIsChosen()
        Using form As New GenericMeters.MainForm()
            form.Show()
            For Each pair In {Tuple.Create("graphCounterNameListBox", "IxtaTiaGraphGeneric"), Tuple.Create("meterCounterNameListBox", "IxtaTiaMeterGeneric")}
                Dim list As ListBox = Ui.Find(Of ListBox)(form, pair.Item1)
                Dim control As IxtaTiaControl = Ui.Find(Of IxtaTiaControl)(form, pair.Item2)
                Dim names() As String = list.Items.Cast(Of String)().ToArray()
                ' The expected names come from the machine's own counters, sorted with the
                ' invariant culture, so the test holds whatever counters the platform offers.
                Assert.Equal(New PerformanceCounterCategory("Processor", ".").GetCounters("_Total").Select(Function(c) c.CounterName).OrderBy(Function(n) n, StringComparer.InvariantCulture), names)
                Assert.Equal(0, list.SelectedIndex)
                Assert.Equal(names(0), control.CounterName)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingANameResetsTheGraphAndSwitchesItsCounter()
        Using form As New GenericMeters.MainForm()
            form.Show()
            Dim list As ListBox = Ui.Find(Of ListBox)(form, "graphCounterNameListBox")
            Dim graph As IxtaTiaGraphGeneric = Ui.Find(Of IxtaTiaGraphGeneric)(form, "IxtaTiaGraphGeneric")
            Assert.True(Ui.PumpUntil(Function() graph.Readings.Count > 0))

            list.SelectedItem = "% Processor Time"
            Assert.Equal("% Processor Time", graph.CounterName)
            Assert.Empty(graph.Readings)
            Assert.True(Ui.PumpUntil(Function() graph.Readings.Count > 0))
        End Using
    End Sub

    <Fact>
    Public Sub ACategoryThatCannotBeReadLeavesItsListEmpty()
        Using form As New GenericMeters.MainForm()
            ' This is set before Show, so the form fills the graph's list from this name; the
            ' meter's list must still fill and select its first entry.
            Ui.Find(Of IxtaTiaGraphGeneric)(form, "IxtaTiaGraphGeneric").CategoryName = "No Such Category"
            form.Show()
            Assert.Empty(Ui.Find(Of ListBox)(form, "graphCounterNameListBox").Items)
            Assert.Equal(0, Ui.Find(Of ListBox)(form, "meterCounterNameListBox").SelectedIndex)
        End Using
    End Sub

End Class
