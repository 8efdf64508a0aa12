' A typed list of SyncDestination built on CollectionBase. SqlSync refuses to validate when the
' list is empty; otherwise it visits the destinations in list order, one at a time.
Namespace Synchronization
Public Class SyncDestinationCollection
    Inherits System.Collections.CollectionBase

    Public Overloads Function Add(ByVal value As SyncDestination) As SyncDestination
        Try
            ' Going through InnerList skips CollectionBase's OnInsert and OnValidate hooks, so
            ' duplicates and Nothing are accepted.
            MyBase.InnerList.Add(value)
            Return value
        Catch

        End Try
    End Function

    Public Overloads Sub Remove(ByVal value As SyncDestination)
        Try
            ' Removes only the first match, compared by reference since SyncDestination does not
            ' override Equals.
            MyBase.InnerList.Remove(value)
        Catch

        End Try
    End Sub

    Public Overloads Function IndexOf(ByVal value As SyncDestination) As Integer
        Try
            Return MyBase.InnerList.IndexOf(value)
        Catch

        End Try
    End Function

    Default Public Overloads Property Item(ByVal index As Integer) As SyncDestination
        Get
            Try
                Return CType(MyBase.InnerList.Item(index), SyncDestination)
            Catch

            End Try
        End Get
        Set(ByVal Value As SyncDestination)
            Try
                MyBase.InnerList.Item(index) = Value
            Catch

            End Try
        End Set
    End Property

End Class
End Namespace
