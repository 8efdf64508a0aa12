''' <summary>
''' Tests one graph control at a time, off any demo form: its reading timer, how it keeps and places
''' readings, switching off, and reset. The graphs either read the machine's total processor time
''' or, as FedGraph, take values straight from the test.
''' </summary>
Public Class GraphTests

    Private Shared Function ProcessorGraph() As IxtaTiaGraphGeneric
        Dim graph As New IxtaTiaGraphGeneric()
        graph.CategoryName = "Processor"
        graph.CounterName = "% Processor Time"
        graph.InstanceName = "_Total"
        graph.Size = New Size(250, 100)
        Return graph
    End Function

    <Fact>
    Public Sub LatencyIsTheTimeBetweenReadings()
        Using graph As IxtaTiaGraphGeneric = ProcessorGraph()
            graph.Latency = 50
            ' At 50 ms apart, six readings take about 300 ms, well inside the 2000 ms allowed,
            ' even though this graph is never shown on a form.
            Assert.True(Ui.PumpUntil(Function() graph.Readings.Count >= 6, 2000))
        End Using
    End Sub

    <Fact>
    Public Sub ReadingsStandStepPixelsApartTheNewestAtTheRight()
        Using graph As New FedGraph()
            graph.Step = 5
            graph.Size = New Size(20, 50)
            For value As Integer = 1 To 10
                graph.Feed(value)
            Next
            ' 20 pixels hold the newest reading and four steps back, and one more that enters from the left.
            Assert.Equal({5.0F, 6, 7, 8, 9, 10}, graph.Readings)

            ' With a rectangle 100 wide starting at x 10, the newest value sits at the right edge
            ' (x 109) and each older one sits 5 pixels further left; a value of 0 maps to the
            ' bottom row (y 100) and 100 maps to the top (y 0).
            Dim points() As Point = graph.PlotPoints({0.0F, 50, 100}, New Rectangle(10, 0, 100, 101))
            Assert.Equal({New Point(99, 100), New Point(104, 50), New Point(109, 0)}, points)
        End Using
    End Sub

    <Fact>
    Public Sub SwitchedOffGraphKeepsItsPlotWhileEnabledComesAndGoes()
        Using form As New Form(), graph As IxtaTiaGraphGeneric = ProcessorGraph()
            graph.Latency = 50
            form.Controls.Add(graph)
            form.Show()
            Assert.True(Ui.PumpUntil(Function() graph.Readings.Count > 1))

            graph.SwitchedOn = False
            Dim plot() As Single = graph.Readings.ToArray()
            graph.Enabled = False
            graph.Enabled = True
            ' Neither disabling nor re-enabling may restart readings while the graph is switched
            ' off; 300 ms is six latencies, long enough for readings to appear if they did.
            Ui.Pump(300)
            Assert.Equal(plot, graph.Readings)
            Assert.True(graph.Enabled)

            graph.SwitchedOn = True
            Assert.True(Ui.PumpUntil(Function() graph.Readings.Count > plot.Length))
        End Using
    End Sub

    <Fact>
    Public Sub ResetDropsThePlottedReadings()
        Using graph As New FedGraph()
            graph.Feed(40)
            graph.Reset()
            Assert.Empty(graph.Readings)
        End Using
    End Sub

End Class
