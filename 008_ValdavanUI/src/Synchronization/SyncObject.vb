' Names one database object and its kind. SqlSync picks objects by Type for its table, view,
' procedure and function passes, and matches Name against the catalog's name column after doubling
' any quotes.
Namespace Synchronization
Public Class SyncObject

    Private _name As String
    Private _type As ObjectType

    ''' <summary>
    ''' Name and Type stay settable, and SyncProblem keeps a reference to this object, so a later
    ''' change also shows through any problem already recorded for it.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal Type As ObjectType)
        Try
            Me.Name = Name
            Me.Type = Type
        Catch

        End Try
    End Sub

    Public Property Name() As String
        Get
            Try
                Return _name
            Catch

            End Try
        End Get
        Set(ByVal Value As String)
            Try
                _name = Value
            Catch

            End Try
        End Set
    End Property

    Public Property Type() As ObjectType
        Get
            Try
                Return _type
            Catch

            End Try
        End Get
        Set(ByVal Value As ObjectType)
            Try
                _type = Value
            Catch

            End Try
        End Set
    End Property

    Public Overrides Function ToString() As String
        Try
            Return Name
        Catch

        End Try
    End Function

End Class
End Namespace
