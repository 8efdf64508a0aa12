Imports System.IO

Public Class LogTests

    <Fact>
    Public Sub LoggerAppendsTheReadingsOfBothMetersToOutputLog()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Dim started As String = Environment.CurrentDirectory
        ' The test expects the logger form to write output.log into the current directory, so the
        ' form is run from a fresh temporary folder.
        Environment.CurrentDirectory = folder
        Try
            Using form As New Logger.MainForm()
                form.Show()
                Dim log As String = Path.Combine(folder, "output.log")
                Dim lines As Func(Of String, String()) = _
                    Function(name) If(File.Exists(log), File.ReadAllLines(log), New String() {}).Where(Function(line) line.Split(ControlChars.Tab)(1) = name).ToArray()
                Assert.True(Ui.PumpUntil(Function() lines("cpuTimeMeter").Length > 1 AndAlso lines("idleTimeMeter").Length > 1))
                Assert.Equal("Processor(_Total)\% Processor Time", lines("cpuTimeMeter")(0).Split(ControlChars.Tab)(2))
                Assert.Equal({"Processor(_Total)\% Idle Time", "0"}, lines("idleTimeMeter")(0).Split(ControlChars.Tab).Skip(2))
            End Using
        Finally
            ' The old directory is restored before the folder is deleted, so the folder is no
            ' longer the working directory when it is removed.
            Environment.CurrentDirectory = started
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub MultiLinkPlotsBothMetersInTheirColours()
        Using form As New MultiLink.MainForm()
            form.Show()
            Dim graph As IxtaTiaGraphLog = Ui.Find(Of IxtaTiaGraphLog)(form, "IxtaTiaGraphLog1")
            Dim cpu As IxtaTiaMeterGeneric = Ui.Find(Of IxtaTiaMeterGeneric)(form, "cpuTimeMeter")
            Dim idle As IxtaTiaMeterGeneric = Ui.Find(Of IxtaTiaMeterGeneric)(form, "idleTimeMeter")
            Assert.True(Ui.PumpUntil(Function() graph.Series(cpu).Count > 1 AndAlso graph.Series(idle).Count > 1))
            Assert.Equal(Color.Blue, graph.GetLineColor(idle))
            ' A meter given no colour of its own is drawn in the graph's LineColor.
            Assert.Equal(graph.LineColor, graph.GetLineColor(cpu))

            ' Idle time reads 0 under Mono: its blue line runs along the bottom of the graph.
            Dim picture As Bitmap = Ui.Picture(graph)
            ' A line of zero readings is expected to run three pixels up from the bottom edge; any
            ' blue pixel along that row passes.
            Assert.Contains(Enumerable.Range(0, graph.Width).Select(Function(x) picture.GetPixel(x, graph.Height - 3).ToArgb()), _
                Function(argb) argb = Color.Blue.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub OnlyControlsWhoseLogIsOnAreLogged()
        Dim output As String = Path.GetTempFileName()
        Using components As New ComponentModel.Container(), logged As New FedMeter(), other As New FedMeter()
            logged.Name = "logged"
            other.Name = "other"
            Dim log As New IxtaTiaLog(components)
            ' As the designer does: Log first, LogOutput after.
            log.SetLog(logged, True)
            log.LogOutput = output
            logged.Feed(12)
            other.Feed(34)
            log.SetLog(logged, False)
            logged.Feed(56)

            ' Only the 12 is written: the other meter was never switched on, and the 56 came after
            ' logging was switched off.
            Dim lines() As String = File.ReadAllLines(output)
            Assert.Single(lines)
            ' Field 1 holds the control's name and field 3 holds the reading.
            Assert.Equal({"logged", "12"}, lines(0).Split(ControlChars.Tab).Where(Function(field, i) i = 1 OrElse i = 3))
        End Using
        File.Delete(output)
    End Sub

    <Fact>
    Public Sub OnlyControlsWhoseGraphLogIsOnArePlotted()
        Using graph As New IxtaTiaGraphLog(), plotted As New FedMeter(), other As New FedMeter()
            graph.Size = New Size(100, 50)
            graph.SetGraphLog(plotted, True)
            plotted.Feed(12)
            other.Feed(34)
            Assert.Equal({plotted}, graph.Series.Keys)
            Assert.Equal({12.0F}, graph.Series(plotted))

            graph.SetGraphLog(plotted, False)
            plotted.Feed(56)
            ' Switching a control off drops its whole series, not just its later readings.
            Assert.Empty(graph.Series)
        End Using
    End Sub

End Class
