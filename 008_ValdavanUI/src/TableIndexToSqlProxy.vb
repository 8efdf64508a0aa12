Imports Valdavan.UI.Synchronization
Imports System.Text

''' <summary>
''' Created by Create for Index_Not_Found and Index_Different problems. Args must hold
''' TableValidationErrorArgs whose Expected is the source SyncIndex. A missing index is created with
''' its flags and its columns in order; a primary key is added as the table's PRIMARY KEY
''' constraint. A different index is dropped and made again, whichever solution was chosen.
''' </summary>
Public Class TableIndexToSqlProxy
	Inherits ProblemToSqlProxy

#Region " Constructor "
	Friend Sub New(ByVal problem As SyncProblem)
		MyBase.New(problem)
	End Sub
#End Region

	Public Overrides Function GetSqlString() As String
		Dim s As String
		Try
			Dim tvea As TableValidationErrorArgs = problem.Args
			Dim expected As SyncIndex = tvea.Expected
			Dim table As String = problem.SyncObject.Name
			Dim sb As New StringBuilder()
			If problem.Type = SyncProblemType.Index_Different Then
				Dim actual As SyncIndex = tvea.Actual
				If actual.PrimaryKey Then
					sb.AppendFormat("ALTER TABLE {0} DROP CONSTRAINT {1};", table, actual.Name)
				Else
					sb.AppendFormat("DROP INDEX {0}.{1};", table, actual.Name)
				End If
			End If

			Dim columns(expected.Columns.Length - 1) As String
			For i As Integer = 0 To columns.Length - 1
				columns(i) = expected.Columns(i).Name
			Next
			Dim kind As String = IIf(expected.Clustered, "CLUSTERED", "NONCLUSTERED")
			If expected.PrimaryKey Then
				' sp_help lists a primary key among the constraints too, and that problem may have
				' added it first.
				sb.AppendFormat("IF OBJECT_ID('{0}') IS NULL ALTER TABLE {1} ADD CONSTRAINT {2} PRIMARY KEY {3} ({4})", _
					Replace(expected.Name, "'", "''"), table, expected.Name, kind, String.Join(", ", columns))
			Else
				sb.AppendFormat("CREATE {0}{1} INDEX {2} ON {3} ({4})", _
					IIf(expected.Unique, "UNIQUE ", ""), kind, expected.Name, table, String.Join(", ", columns))
			End If
			s = sb.ToString
		Catch
		End Try
		Return s
	End Function

End Class
