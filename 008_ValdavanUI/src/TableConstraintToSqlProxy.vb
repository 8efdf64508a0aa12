Imports Valdavan.UI.Synchronization
Imports System.Text

''' <summary>
''' Created by Create for Constraint_Not_Found and Constraint_Different problems. Args must hold
''' TableValidationErrorArgs whose Expected is the source SyncConstraint. A missing constraint is
''' added with ALTER TABLE ... ADD CONSTRAINT; a different one is dropped and added again. A DEFAULT
''' first drops the default that the column holds, if any, when the statement runs.
''' </summary>
Public Class TableConstraintToSqlProxy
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
			Dim expected As SyncConstraint = tvea.Expected
			Dim table As String = problem.SyncObject.Name
			Dim sb As New StringBuilder()
			If problem.Type = SyncProblemType.Constraint_Different Then
				sb.AppendFormat("ALTER TABLE {0} DROP CONSTRAINT {1};", table, CType(tvea.Actual, SyncConstraint).Name)
			End If
			Select Case expected.Type
				Case SyncConstraintType.Check
					sb.AppendFormat("ALTER TABLE {0} ADD CONSTRAINT {1} CHECK {2}", table, expected.Name, expected.Expression)
				Case SyncConstraintType.DefaultValue
					' ColumnCreate writes the default inline, under a name that SQL Server chose, and a
					' column holds only one default.
					sb.AppendFormat("DECLARE @d sysname SELECT @d = OBJECT_NAME(cdefault) FROM syscolumns WHERE id = OBJECT_ID('{0}') AND name = '{1}' " & _
						"IF @d IS NOT NULL EXEC('ALTER TABLE {0} DROP CONSTRAINT ' + @d);", Replace(table, "'", "''"), Replace(expected.Column.Name, "'", "''"))
					sb.AppendFormat("ALTER TABLE {0} ADD CONSTRAINT {1} DEFAULT {2} FOR {3}", table, expected.Name, expected.Expression, expected.Column.Name)
				Case SyncConstraintType.PrimaryKey
					' sp_help lists a primary key among the indexes too, and that problem may have
					' added it first. Expression holds the key list.
					sb.AppendFormat("IF OBJECT_ID('{0}') IS NULL ALTER TABLE {1} ADD CONSTRAINT {2} PRIMARY KEY ({3})", _
						Replace(expected.Name, "'", "''"), table, expected.Name, expected.Expression)
				Case SyncConstraintType.ForeignKey
					' sp_help names the referenced table db.owner.table. A foreign key can't reach
					' into another database, so the database is left out.
					Dim ref As SyncReference = expected.Reference
					sb.AppendFormat("ALTER TABLE {0} ADD CONSTRAINT {1} FOREIGN KEY ({2}) REFERENCES {3} ({4})", _
						table, expected.Name, ref.SourceColumn, ref.Table.Substring(ref.Table.IndexOf(".") + 1), ref.Column)
			End Select
			s = sb.ToString
		Catch
		End Try
		Return s
	End Function

	Public Overrides Function GetTypeString() As String
		Dim s As String
		Try
			s = ""
		Catch
		End Try
		Return s
	End Function

End Class
