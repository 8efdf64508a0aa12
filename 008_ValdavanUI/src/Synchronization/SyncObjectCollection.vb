' A typed list of SyncObject built on CollectionBase, read by SqlSync as Source.SyncObjects. Each
' of SqlSync's four passes walks it by index, so list order decides the order of problems within
' each pass.
Namespace Synchronization
Public Class SyncObjectCollection
    Inherits System.Collections.CollectionBase

    Public Overloads Function Add(ByVal value As SyncObject) As SyncObject
        Try
            MyBase.InnerList.Add(value)
            Return value
        Catch

        End Try
    End Function

    Public Overloads Sub Remove(ByVal value As SyncObject)
        Try
            MyBase.InnerList.Remove(value)
        Catch

        End Try
    End Sub

    Public Overloads Function IndexOf(ByVal value As SyncObject) As Integer
        Try
            ' Returns -1 when the object is absent; matching is by reference, as SyncObject does
            ' not override Equals.
            Return MyBase.InnerList.IndexOf(value)
        Catch

        End Try
    End Function

    Default Public Overloads Property Item(ByVal index As Integer) As SyncObject
        Get
            Try
                Return CType(MyBase.InnerList.Item(index), SyncObject)
            Catch

            End Try
        End Get
        Set(ByVal Value As SyncObject)
            Try
                MyBase.InnerList.Item(index) = Value
            Catch

            End Try
        End Set
    End Property

End Class
End Namespace
