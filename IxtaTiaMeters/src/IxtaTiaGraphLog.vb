Imports System.ComponentModel

Namespace UI.IxtaTiaMeters

    ''' <summary>
    ''' A graph of the readings of other meter and graph controls: each control whose GraphLog is
    ''' True gets a line of its own, in its LineColor, or in the graph's own LineColor where it has
    ''' none. MachineName names on the graph the machine whose readings it shows.
    ''' </summary>
    <ProvideProperty("GraphLog", GetType(IxtaTiaControl)), ProvideProperty("LineColor", GetType(IxtaTiaControl))> _
    Public Class IxtaTiaGraphLog
        Inherits IxtaTiaGraphGeneric
        Implements IExtenderProvider

        ''' <summary>The readings of each control whose GraphLog is True, the newest last.</summary>
        Friend ReadOnly Series As New Dictionary(Of IxtaTiaControl, List(Of Single))
        Private ReadOnly lineColors As New Dictionary(Of IxtaTiaControl, Color)

        Public Function CanExtend(ByVal extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
            Return TypeOf extendee Is IxtaTiaControl AndAlso extendee IsNot Me
        End Function

        <DefaultValue(False)> _
        Public Function GetGraphLog(ByVal control As IxtaTiaControl) As Boolean
            Return Me.Series.ContainsKey(control)
        End Function

        Public Sub SetGraphLog(ByVal control As IxtaTiaControl, ByVal value As Boolean)
            If value = Me.GetGraphLog(control) Then Return
            If value Then
                Me.Series(control) = New List(Of Single)
                AddHandler control.ReadingTaken, AddressOf Me.Plot
            Else
                Me.Series.Remove(control)
                RemoveHandler control.ReadingTaken, AddressOf Me.Plot
            End If
            Me.Invalidate()
        End Sub

        Public Function GetLineColor(ByVal control As IxtaTiaControl) As Color
            Dim color As Color
            If Me.lineColors.TryGetValue(control, color) Then Return color
            Return Me.LineColor
        End Function

        Public Sub SetLineColor(ByVal control As IxtaTiaControl, ByVal value As Color)
            Me.lineColors(control) = value
            Me.Invalidate()
        End Sub

        Public Overrides Sub Reset()
            For Each readings As List(Of Single) In Me.Series.Values
                readings.Clear()
            Next
            MyBase.Reset()
        End Sub

        Private Sub Plot(ByVal control As IxtaTiaControl, ByVal value As Single)
            Me.AddReading(Me.Series(control), value)
            Me.Invalidate()
        End Sub

        Protected Overrides Sub DrawPlot(ByVal g As Graphics, ByVal area As Rectangle)
            For Each pair As KeyValuePair(Of IxtaTiaControl, List(Of Single)) In Me.Series
                Me.DrawReadings(g, area, pair.Value, Me.GetLineColor(pair.Key))
            Next
            Using brush As New SolidBrush(Me.LineColor)
                g.DrawString(Me.MachineName, Me.Font, brush, area.Left + 2, area.Top + 2)
            End Using
        End Sub

    End Class

End Namespace
