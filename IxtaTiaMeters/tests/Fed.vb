''' <summary>A meter whose readings the test gives.</summary>
Friend Class FedMeter
    Inherits IxtaTiaMeterGeneric

    Public Sub Feed(ByVal value As Single)
        Me.OnReading(value)
    End Sub
End Class

''' <summary>A graph whose readings the test gives.</summary>
Friend Class FedGraph
    Inherits IxtaTiaGraphGeneric

    Public Sub Feed(ByVal value As Single)
        Me.OnReading(value)
    End Sub
End Class
