' Records one difference found by SqlSync.Validate: the destination, the source object, the kind
' of difference and the data needed to fix it. The first three are fixed at construction, and only
' Solution can change afterwards. SqlSync.Synchronize reads Solution to decide whether to turn the
' problem into SQL and run it on Destination.
Namespace Synchronization
Public Class SyncProblem

    ''' <summary>
    ''' These fields are Protected, so derived classes can read and set them directly without going
    ''' through the constructor.
    ''' </summary>
    Protected _destination As SyncDestination
    Protected _object As SyncObject
    Protected _type As SyncProblemType
    Protected _solution As SyncSolution

    ''' <summary>
    ''' Depends on the problem type. It is a SyncTable for a missing table, source text for views,
    ''' procedures and functions, and the event args for a table's columns, indexes, constraints
    ''' and triggers.
    ''' </summary>
    Protected _args As Object

    Public Sub New(ByVal Destination As SyncDestination, ByVal SyncObject As SyncObject, ByVal type As SyncProblemType, ByVal args As Object)
        Try
            _destination = Destination
            _object = SyncObject
            _type = type
            _args = args
        Catch

        End Try
    End Sub

    Public ReadOnly Property Destination() As SyncDestination
        Get
            Try
                Return _destination
            Catch

            End Try
        End Get
    End Property

    Public ReadOnly Property SyncObject() As SyncObject
        Get
            Try
                Return _object
            Catch

            End Try
        End Get
    End Property

    Public ReadOnly Property Type() As SyncProblemType
        Get
            Try
                Return _type
            Catch

            End Try
        End Get
    End Property

    ''' <summary>
    ''' A problem never given a solution reports Skip here, and that default is stored on first
    ''' read. Synchronize therefore passes over the problem until a caller sets another solution.
    ''' </summary>
    Public Property Solution() As SyncSolution
        Get
            Try
                If IsNothing(_solution) Then
                    _solution = SyncSolution.GetSolution(SyncSolutionType.Skip)
                End If
                Return _solution
            Catch

            End Try
        End Get
        Set(ByVal Value As SyncSolution)
            Try
                _solution = Value
            Catch

            End Try
        End Set
    End Property

    Public ReadOnly Property Args() As Object
        Get
            Try
                Return _args
            Catch

            End Try
        End Get
    End Property

End Class
End Namespace
