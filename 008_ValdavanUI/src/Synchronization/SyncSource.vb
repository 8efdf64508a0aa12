' Holds one side of a synchronization: a fixed name, the connection and database it reads from,
' and the collection of objects gathered for it.
Namespace Synchronization
	Public Class SyncSource
#Region " Private Fields "
		Private id As String
		Private Conn As UI.Data.ConnectionInfo
		Private db As String
		Private objects As SyncObjectCollection
#End Region
#Region " Constructor "
		Public Sub New(ByVal Name As String, ByVal Connection As UI.Data.ConnectionInfo, ByVal Database As String)
			Try
				id = Name
				' Connection is assigned before Database so that the Database setter finds Conn
				' already set and can push the database name into it.
				Me.Connection = Connection
				Me.Database = Database
				' Created once here; SyncObjects returns this same collection every time.
				objects = New SyncObjectCollection()
			Catch
			End Try
		End Sub
#End Region
#Region " Property Accessor Methods "
		'Signature Properties
		Public ReadOnly Property Name() As String
			Get
				Try
					Return id
				Catch
				End Try
			End Get
		End Property

		'Association Properties
		'Targeting a specific ConnectionInfo object ensures synchronization between synchronization sources
		Public Property Connection() As UI.Data.ConnectionInfo
			Get
				Try
					Return Conn

				Catch
				End Try
			End Get
			Set(ByVal Value As UI.Data.ConnectionInfo)
				Try
					Conn = Value

				Catch
				End Try
			End Set
		End Property

		'Setting the database also switches the current database of the connection
		Public Property Database() As String
			Get
				Try
					Return db

				Catch
				End Try
			End Get
			Set(ByVal Value As String)
				Try
					' The connection is updated only when the name actually changes and a
					' connection is attached; assigning a new Connection later does not reapply db
					' to it.
					If db <> Value Then
						db = Value

						If Not IsNothing(Conn) Then
							Conn.CurrentDB = db
						End If
					End If

				Catch
				End Try
			End Set
		End Property

		'Aggregate Properties
		Public ReadOnly Property SyncObjects() As SyncObjectCollection
			Get
				Try
					Return objects

				Catch
				End Try
			End Get
		End Property
#End Region
	End Class
End Namespace
