' A typed list of SyncProblem built on CollectionBase. SqlSync.Validate creates a fresh one on
' each run and appends to it in the order destinations and objects are visited. Synchronize then
' works through the items in that same order.
Namespace Synchronization
Public Class SyncProblemCollection
    Inherits System.Collections.CollectionBase

    Public Overloads Function Add(ByVal value As SyncProblem) As SyncProblem
        Try
            MyBase.InnerList.Add(value)
            Return value
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Appends every item of value in order and returns value rather than this collection, so calls
    ''' cannot be chained on the target.
    ''' </summary>
    Public Overloads Function AddRange(ByVal value As SyncProblemCollection) As SyncProblemCollection
        Try
            MyBase.InnerList.AddRange(value)
            Return value
        Catch

        End Try
    End Function

    Public Overloads Sub Remove(ByVal value As SyncProblem)
        Try
            MyBase.InnerList.Remove(value)
        Catch

        End Try
    End Sub

    Public Overloads Function IndexOf(ByVal value As SyncProblem) As Integer
        Try
            Return MyBase.InnerList.IndexOf(value)
        Catch

        End Try
    End Function

    Default Public Overloads Property Item(ByVal index As Integer) As SyncProblem
        Get
            Try
                Return CType(MyBase.InnerList.Item(index), SyncProblem)
            Catch

            End Try
        End Get
        Set(ByVal Value As SyncProblem)
            Try
                MyBase.InnerList.Item(index) = Value
            Catch

            End Try
        End Set
    End Property

End Class
End Namespace
