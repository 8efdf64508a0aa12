Namespace [Shared]

    ''' <summary>
    ''' The four names that pick a performance counter: what a meter or graph control reads.
    ''' </summary>
    Public Interface IIxtaTiaCounter

        Property CategoryName() As String
        Property CounterName() As String
        Property InstanceName() As String
        Property MachineName() As String

    End Interface

End Namespace
