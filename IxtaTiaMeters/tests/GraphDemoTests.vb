''' <summary>
''' Checks the graph demo form: all six graphs plot, and each of its two buttons toggles one graph
''' and flips its own caption. Each button is clicked twice, so the second click must undo the
''' first.
''' </summary>
Public Class GraphDemoTests

    <Fact>
    Public Sub ShowsSixGraphsPlottingReadings()
        Using form As New GraphDemo.MainForm()
            form.Show()
            Dim graphs() As IxtaTiaGraphGeneric = form.Controls.OfType(Of IxtaTiaGraphGeneric)().ToArray()
            Assert.Equal(6, graphs.Length)
            Assert.True(Ui.PumpUntil(Function() graphs.All(Function(graph) graph.Readings.Count > 1)))
        End Using
    End Sub

    <Fact>
    Public Sub SwitchButtonSwitchesGraphFourAndItsCaption()
        Using form As New GraphDemo.MainForm()
            form.Show()
            Dim button As Button = Ui.Find(Of Button)(form, "switchButton")
            Dim graph As IxtaTiaGraphGeneric = Ui.Find(Of IxtaTiaGraphGeneric)(form, "IxtaTiaGraphGeneric4")

            button.PerformClick()
            Assert.False(graph.SwitchedOn)
            ' Switching a graph off leaves it enabled, so the two states are separate.
            Assert.True(graph.Enabled)
            ' In a Windows Forms caption the ampersand marks the access key, and the caption names
            ' the action the next click will take.
            Assert.Equal("&On", button.Text)

            button.PerformClick()
            Assert.True(graph.SwitchedOn)
            Assert.Equal("&Off", button.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EnableButtonEnablesGraphTwoAndItsCaption()
        Using form As New GraphDemo.MainForm()
            form.Show()
            Dim button As Button = Ui.Find(Of Button)(form, "enableButton")
            Dim graph As IxtaTiaGraphGeneric = Ui.Find(Of IxtaTiaGraphGeneric)(form, "IxtaTiaGraphGeneric2")

            button.PerformClick()
            Assert.False(graph.Enabled)
            Assert.Equal("&Enable", button.Text)

            button.PerformClick()
            Assert.True(graph.Enabled)
            Assert.Equal("&Disable", button.Text)
        End Using
    End Sub

End Class
