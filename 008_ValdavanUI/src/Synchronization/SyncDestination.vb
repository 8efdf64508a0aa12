' Describes one target database for SqlSync: a display name, the ConnectionInfo used to reach it
' and the database name. For each destination, SqlSync reads Connection.DBHelper and Database
' while validating and synchronizing. Setting Database also switches the connection's CurrentDB,
' which keeps the two in step.
Imports Valdavan.UI.Data

Namespace Synchronization
Public Class SyncDestination
    Private id As String
    Private conn As ConnectionInfo
    Private db As String

    ''' <summary>
    ''' Connection must be assigned before Database, because the Database setter pushes the name
    ''' into CurrentDB only when conn is already set.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal Connection As ConnectionInfo, ByVal Database As String)
        Try
            id = Name
            Me.Connection = Connection
            Me.Database = Database
        Catch

        End Try
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Try
                Return id
            Catch

            End Try
        End Get
    End Property

    Public Property Connection() As ConnectionInfo
        Get
            Try
                Return conn
            Catch

            End Try
        End Get
        Set(ByVal Value As ConnectionInfo)
            Try
                conn = Value
            Catch

            End Try
        End Set
    End Property

    Public Property Database() As String
        Get
            Try
                Return db
            Catch

            End Try
        End Get
        Set(ByVal Value As String)
            Try
                ' An unchanged value is ignored, so CurrentDB is not rewritten. Setting Connection
                ' later does not copy db into the new connection.
                If db <> Value Then
                    db = Value
                    If Not IsNothing(conn) Then
                        conn.CurrentDB = db
                    End If
                End If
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
