' Writes the ALTER TABLE statement for a column problem, reading the expected and actual
' SyncColumn from the TableValidationErrorArgs in Args. A missing column is added through
' ColumnCreate, and a different one is altered through ColumnAlter. Both restate the SQL type
' through ColumnTypeCreate, which checks the two shared lists to decide whether a suffix follows
' the type name.
Imports Valdavan.UI.Synchronization
Imports System.Text

Public Class TableColumnToSqlProxy
	Inherits ProblemToSqlProxy

	''' <summary>
	''' Type names, compared without regard to case, that take a (precision,scale) suffix or a
	''' (length) suffix. Any other type is written bare.
	''' </summary>
	Private Shared HasPrecision() As String = {"decimal", "numeric"}
	Private Shared HasLength() As String = {"binary", _
		"char", "nchar", "nvarchar", "varbinary", "varchar"}

#Region " Constructor "
	Friend Sub New(ByVal problem As SyncProblem)
		MyBase.New(problem)
	End Sub
#End Region

	Public Overrides Function GetSqlString() As String
		Dim s As String
		Try
			Dim tvea As TableValidationErrorArgs = problem.Args
			Dim actual As SyncColumn = tvea.Actual
			Dim expected As SyncColumn = tvea.Expected
			Select Case problem.Type
				Case SyncProblemType.Column_Not_Found
					' For example "ALTER TABLE T ADD Code nvarchar(50) NOT NULL ". The trailing
					' space from ColumnCreate is kept.
					s = String.Format("ALTER TABLE {0} ADD {1}", problem.SyncObject.Name, ColumnCreate(actual, expected))

				Case SyncProblemType.Column_Different
					s = String.Format("ALTER TABLE {0} {1}", problem.SyncObject.Name, ColumnAlter(actual, expected))
			End Select
		Catch
		End Try
		Return s
	End Function

	''' <summary>
	''' Clauses are appended in a fixed order, each followed by a space. For example "Code
	''' nvarchar(50) NOT NULL DEFAULT ('x') ". A column that is added and a column of a table that
	''' TableToSqlProxy creates are both written here.
	''' </summary>
	Friend Shared Function ColumnCreate(ByVal actual As SyncColumn, ByVal expected As SyncColumn) As String
		Dim s As String
		Try
			Dim sb As New StringBuilder()

			' Neither this method nor ColumnTypeCreate reads actual, so TableToSqlProxy can pass
			' Nothing.
			sb.AppendFormat("{0} {1} ", expected.Name, ColumnTypeCreate(actual, expected))
			If Not expected.Nullable Then
				sb.Append("NOT NULL ")
			End If
			If expected.DefaultValue.Length > 0 Then
				sb.AppendFormat("DEFAULT {0} ", expected.DefaultValue)
			End If
			If Not IsNothing(expected.Identity) Then
				sb.AppendFormat("IDENTITY({0},{1}) ", expected.Identity.Seed, expected.Identity.Increment)
				If expected.Identity.NotForReplication = 1 Then
					sb.Append("NOT FOR REPLICATION ")
				End If
			End If
			If expected.IsGuid Then
				sb.Append("ROWGUIDCOL ")
			End If
			If Not IsNothing(expected.Collation) AndAlso expected.Collation.Length > 0 Then
				sb.AppendFormat("COLLATE {0} ", expected.Collation)
			End If
			s = sb.ToString
		Catch
		End Try
		Return s
	End Function

	Private Shared Function ColumnTypeCreate(ByVal actual As SyncColumn, ByVal expected As SyncColumn) As String
		Dim s As String
		Try
			Dim type As String = expected.Type
			Dim writeLength As Boolean = ShouldWriteLength(type)
			Dim writePrecision As Boolean = ShouldWritePrecision(type)
			' varchar with Length 20 gives varchar(20), and decimal with Precision 10 and Scale 2
			' gives decimal(10,2). The two lists share no name, so at most one suffix is written.
			If writeLength OrElse writePrecision Then
				type &= "("
				If writeLength Then
					type &= expected.Length.ToString
				End If
				If writePrecision Then
					type &= String.Format("{0},{1}", expected.Precision, expected.Scale)
				End If
				type &= ")"
			End If
			s = type
		Catch
		End Try
		Return s
	End Function

	Private Shared Function ShouldWritePrecision(ByVal type As String) As Boolean
		Try
			' If anything throws, it is caught and the function ends without a Return, which gives
			' False.
			For Each s As String In HasPrecision
				If String.Compare(type, s, True) = 0 Then
					Return True
				End If
			Next
			Return False
		Catch
		End Try
	End Function

	Private Shared Function ShouldWriteLength(ByVal type As String) As Boolean
		Try
			For Each s As String In HasLength
				If String.Compare(type, s, True) = 0 Then
					Return True
				End If
			Next
			Return False
		Catch
		End Try
	End Function

	''' <summary>
	''' The type is always restated, then a different collation, then NOT NULL (or NULL where the
	''' column becomes nullable), as ALTER COLUMN takes them. A ROWGUIDCOL difference is a second
	''' statement, as it cannot share an ALTER COLUMN with the type.
	''' </summary>
	Private Function ColumnAlter(ByVal actual As SyncColumn, ByVal expected As SyncColumn) As String
		Dim s As String
		Try
			Dim sb As New StringBuilder()

			sb.AppendFormat("ALTER COLUMN {0} {1} ", expected.Name, ColumnTypeCreate(actual, expected))
			If Not IsNothing(expected.Collation) AndAlso expected.Collation.Length > 0 AndAlso _
				String.Compare(expected.Collation, actual.Collation, True) <> 0 Then
				sb.AppendFormat("COLLATE {0} ", expected.Collation)
			End If
			' NOT NULL is written whenever the column must end up NOT NULL, whether or not that
			' changed. NULL is written only when a NOT NULL column becomes nullable. An unchanged
			' nullable column gets neither.
			If expected.Nullable <> actual.Nullable OrElse Not expected.Nullable Then
				If expected.Nullable Then
					sb.Append("NULL ")
				Else
					sb.Append("NOT NULL ")
				End If
			End If
			' Only a change in IsGuid adds the second statement, e.g. ";ALTER TABLE T ALTER COLUMN
			' G ADD ROWGUIDCOL ".
			If expected.IsGuid <> actual.IsGuid Then
				sb.AppendFormat(";ALTER TABLE {0} ALTER COLUMN {1} ", problem.SyncObject.Name, expected.Name)
				If expected.IsGuid Then
					sb.Append("ADD ROWGUIDCOL ")
				Else
					sb.Append("DROP ROWGUIDCOL ")
				End If
			End If
			s = sb.ToString
		Catch
		End Try
		Return s
	End Function


End Class
