' Holds a server, a database name, credentials and a connection type, and lazily opens and caches
' one OLE DB connection and one SQL Server connection built from them. Cn and SqlCn each create
' their connection on first read from ServerName, CurrentDB, UID and Password. They keep it until
' ResetConnection or their setter replaces it. Changing CurrentDB moves any open connection to the
' new database, and ResetConnection is the fallback when that fails. The type chosen at
' construction also picks the helper exposed by DBHelper.
Imports Valdavan.UI.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb

Namespace Data
Public Class ConnectionInfo
    Private _dbhelper As IDatabaseHelper
    Private _tip As ConnectionType
    Private _serverName As String
    Private _uid As String
    Private _password As String
    Private _integratedSecurity As Boolean
    Private _currentdb As String

    Private _Cn As OleDbConnection
    Private _SqlCn As SqlConnection

    ''' <summary>
    ''' Leaves every field at its default, so Tip reads SqlConn, DBHelper is Nothing and
    ''' IntegratedSecurity is False.
    ''' </summary>
    Friend Sub New()
        Try
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Credentials are stored through the property setters, and no connection exists yet, so
    ''' setting CurrentDB here only stores the name. A Type outside the two listed values leaves
    ''' DBHelper as Nothing.
    ''' </summary>
    Public Sub New(ByVal Server As String, ByVal Database As String, _
    ByVal UserName As String, ByVal Password As String, _
    ByVal Type As ConnectionType)
        Try
            Me.ServerName = Server
            Me.CurrentDB = Database
            Me.UID = UserName
            Me.Password = Password
            _integratedSecurity = False
            _tip = Type
            Select Case Type
                Case ConnectionType.AccessConn
                    _dbhelper = New AccessDatabaseHelper(Me)
                Case ConnectionType.SqlConn
                    _dbhelper = New SqlDatabaseHelper(Me)
            End Select

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Uses Windows authentication. Tip is not set, so it stays SqlConn, its zero value, which
    ''' matches the SqlDatabaseHelper created here and makes Cn build a SqlOleDb string.
    ''' </summary>
    Public Sub New(ByVal Server As String, ByVal Database As String)
        Try
            Me.ServerName = Server
            Me.CurrentDB = Database
            _integratedSecurity = True
            _dbhelper = New SqlDatabaseHelper(Me)

        Catch
        End Try
    End Sub

    Public Property DBHelper() As IDatabaseHelper
        Get
            Try
                Return _dbhelper

            Catch
            End Try
        End Get
        Set(ByVal Value As IDatabaseHelper)
            Try
                _dbhelper = Value

            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Setting Tip afterwards neither replaces DBHelper nor resets a connection already cached in
    ''' Cn or SqlCn.
    ''' </summary>
    Public Property Tip() As ConnectionType
        Get
            Try
                Return _tip

            Catch
            End Try
        End Get
        Set(ByVal Value As ConnectionType)
            Try
                _tip = Value

            Catch
            End Try
        End Set
    End Property

    Public Property ServerName() As String
        Get
            Try
                Return _serverName

            Catch
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                _serverName = Value

            Catch
            End Try
        End Set
    End Property

    Public Property IntegratedSecurity() As Boolean
        Get
            Try
                Return _integratedSecurity

            Catch
            End Try
        End Get
        Set(ByVal Value As Boolean)
            Try
                _integratedSecurity = Value

            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' While IntegratedSecurity is True this reads empty, but the stored name is kept, so switching
    ''' back to False makes the old value visible again.
    ''' </summary>
    Public Property UID() As String
        Get
            Try
                If Not _integratedSecurity Then
                    Return _uid

                Else
                    Return String.Empty

                End If

            Catch
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                _uid = Value

            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rule as UID: under integrated security the value is hidden, not cleared.
    ''' </summary>
    Public Property Password() As String
        Get
            Try
                If Not _integratedSecurity Then
                    Return _password

                Else
                    Return String.Empty

                End If

            Catch
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                _password = Value

            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' An unset name reads as master. For example, the two-argument constructor with an empty
    ''' Database yields Database=master in the SQL connection strings, and Nothing also compares
    ''' equal to the empty string here.
    ''' </summary>
    Public Property CurrentDB() As String
        Get
            Try
                If _currentdb = "" Then
                    Return "master"

                End If

                Return _currentdb

            Catch
            End Try
        End Get
        Set(ByVal Value As String)
            ' The raw name is stored, but open connections switch to a bracketed form, for example
            ' "Sales" becomes "[Sales]". If ChangeDatabase fails, both connections are reset, so the
            ' next read of Cn or SqlCn opens one on the stored name or throws.
            Try
                _currentdb = Value
                If Not IsNothing(Value) Then
                    If Value.Length > 0 Then
                        Dim bracketedName As String = Value
                        If bracketedName(0) <> "[" Then
                            bracketedName = "[" + bracketedName + "]"

                        End If

                        If Not IsNothing(_Cn) Then
                            If String.Compare(_Cn.Database, bracketedName, True) <> 0 Then
                                _Cn.ChangeDatabase(bracketedName)

                            End If

                        End If

                        If Not IsNothing(_SqlCn) Then
                            If String.Compare(_SqlCn.Database, bracketedName, True) <> 0 Then
                                _SqlCn.ChangeDatabase(bracketedName)

                            End If
                        End If
                    End If
                End If

            Catch
                ResetConnection()
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Closes, disposes and drops both cached connections. The next read of Cn or SqlCn builds a
    ''' new one from the current properties, including any changed CurrentDB or credentials.
    ''' </summary>
    Public Sub ResetConnection()
        Try
            If Not _Cn Is Nothing Then
                _Cn.Close()
                _Cn.Dispose()
                _Cn = Nothing

            End If

            If Not _SqlCn Is Nothing Then
                _SqlCn.Close()
                _SqlCn.Dispose()
                _SqlCn = Nothing

            End If
        Catch
        End Try
    End Sub

    Public Property Cn() As OleDbConnection
        Get
            Try
                If _Cn Is Nothing Then
                    _Cn = New OleDbConnection()

                    ' Any Tip other than SqlConn is treated as Access.
                    If _tip = ConnectionType.SqlConn Then
                        If _integratedSecurity Then
                            _Cn.ConnectionString = _
                            "Provider=SqlOleDb;Database=" + CurrentDB + _
                            ";Server=" + ServerName + ";Integrated Security=SSPI;"

                        Else
                            _Cn.ConnectionString = _
                            "Provider=SqlOleDb;Database=" + CurrentDB + _
                            ";Server=" + ServerName + ";UID=" + UID + ";Pwd=" + Password

                        End If
                    Else
                        ' For Access, ServerName supplies the Data Source, and CurrentDB is not
                        ' used.
                        _Cn.ConnectionString = _
                        "Provider=Microsoft.Jet.OLEDB.4.0;" + _
                        "Data Source=" + ServerName + ";User Id=" + _
                        UID + ";Password=" + Password

                    End If

                    ' If Open fails, the error reaches the caller and nothing is cached, so the next
                    ' read tries again.
                    _Cn.Open()
                End If

                Return _Cn

            Catch
                _Cn = Nothing
                Throw
            End Try
        End Get
        Set(ByVal Value As OleDbConnection)
            ' Closes the previous connection only when its State is Open, then stores Value.
            ' Assigning Nothing makes the next read build and open a fresh connection.
            Try
                If Not _Cn Is Nothing Then
                    If _Cn.State = ConnectionState.Open Then
                        _Cn.Close()

                    End If
                End If

                _Cn = Value

            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' For AccessConn the exception is caught by this getter's own Catch, so the caller gets
    ''' Nothing. If Open fails, the error reaches the caller and nothing is cached.
    ''' </summary>
    Public Property SqlCn() As SqlConnection
        Get
            Try
                If _SqlCn Is Nothing Then
                    If _tip = ConnectionType.AccessConn Then
                        Throw New Exception("Can't create a sql connection!")

                    End If

                    _SqlCn = New SqlConnection()

                    If _integratedSecurity Then
                        _SqlCn.ConnectionString = _
                        "Database=" + _
                        CurrentDB + ";Server=" + ServerName + _
                        ";Integrated Security=SSPI;"

                    Else
                        _SqlCn.ConnectionString = _
                        "Database=" + CurrentDB + ";Server=" + _
                        ServerName + ";UID=" + UID + ";Pwd=" + Password

                    End If

                    _SqlCn.Open()
                End If

                Return _SqlCn

            Catch When _SqlCn IsNot Nothing
                _SqlCn = Nothing
                Throw
            Catch
            End Try
        End Get
        Set(ByVal Value As SqlConnection)
            ' Works like the Cn setter: the old connection is closed only if it is open, and then
            ' Value replaces it.
            Try
                If Not _SqlCn Is Nothing Then
                    If _SqlCn.State = ConnectionState.Open Then
                        _SqlCn.Close()

                    End If
                End If

                _SqlCn = Value

            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' SqlConn is zero, so it is the value a ConnectionInfo holds until a constructor sets Tip
    ''' otherwise.
    ''' </summary>
    Public Enum ConnectionType
        SqlConn = 0
        AccessConn = 1
    End Enum
End Class
End Namespace
