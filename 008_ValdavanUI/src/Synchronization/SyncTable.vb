Namespace Synchronization

	''' <summary>
	''' Implements table data as read from the INFORMATION_SCHEMA. A table is described by name, 
	''' owner, columns, row guid column (if any), indexes, constraints, data location and referencing 
	''' tables. 
	''' </summary>
	Public Class SyncTable
		Private TableName As String
		Private TableOwner As String
		Private TableType As String
		Private TableCreationTime As Date

		Private TableColumns As SyncColumnCollection
		Private TableIndexes As SyncIndexCollection
		Private TableConstraints As SyncConstraintCollection
		Private TableTriggers As SyncTriggerCollection

		'public events
		Public Event ValidationError As TableValidationErrorDelegate

		''' <summary>
		''' Creates a SyncTable instance from the corresponding INFORMATION_SCHEMA data.
		''' Information_Schema is a virtual table, and reading it must be done as a dataset
		''' </summary>
		''' <param name="TableInfo">a dataset containing 'information_schema' information about the table.</param>
		Public Sub New(ByVal TableInfo As DataSet)
			' Collections are created before loading, so the collection properties are not Nothing
			' even when loading stops part way. Errors are discarded, so the instance may be only
			' partly loaded.
			Try
				Me.InitCollections()
				Me.LoadFrom(TableInfo)
			Catch
				' Discard all errors here
			End Try
		End Sub

		Private Sub InitCollections()
			Try
				TableColumns = New SyncColumnCollection
				TableIndexes = New SyncIndexCollection
				TableConstraints = New SyncConstraintCollection
				TableTriggers = New SyncTriggerCollection
			Catch
				' Discard all errors here
			End Try
		End Sub

		''' <summary>
		''' Each foreign key is defined on a table using the REFERENCES constraint. References describe 
		''' the col that is referenced by this table and the table/cols that are referenced by others.
		''' </summary>
		Public ReadOnly Property References() As SyncReferenceCollection
			Get
				Try
					Return Me.TableConstraints.GetReferences

				Catch
					' Discard all errors here
				End Try
			End Get
		End Property

		''' <summary>
		''' The name of this table.
		''' </summary>
		Public ReadOnly Property Name() As String
			Get
				Try
					Return TableName

				Catch
					' Discard all errors here
				End Try
			End Get
		End Property

		''' <summary>
		''' The owner of this table.
		''' </summary>
		Public ReadOnly Property Owner() As String
			Get
				Try
					Return TableOwner

				Catch
					' Discard all errors here
				End Try
			End Get
		End Property

		''' <summary>
		''' This table's type.
		''' </summary>
		Public ReadOnly Property Type() As String
			Get
				Try
					Return TableType

				Catch
					' Discard all errors here
				End Try
			End Get
		End Property

		''' <summary>
		''' The creation time for this table.
		''' </summary>
		Public ReadOnly Property CreationTime() As Date
			Get
				Try
					Return TableCreationTime

				Catch
					' Discard all errors here
				End Try
			End Get
		End Property

		''' <summary>
		''' All columns on this table.
		''' </summary>
		Public ReadOnly Property Columns() As SyncColumnCollection
			Get
				Try
					Return TableColumns

				Catch
					' Discard all errors here
				End Try
			End Get
		End Property

		''' <summary>
		''' All indexes on this table.
		''' </summary>
		Public ReadOnly Property Indexes() As SyncIndexCollection
			Get
				Try
					Return TableIndexes

				Catch
					' Discard all errors here
				End Try
			End Get
		End Property

		''' <summary>
		''' Constraints on this table.
		''' </summary>
		Public ReadOnly Property Constraints() As SyncConstraintCollection
			Get
				Try
					Return TableConstraints

				Catch
					' Discard all errors here
				End Try
			End Get
		End Property

		''' <summary>
		''' Triggers on this table.
		''' </summary>
		Public ReadOnly Property Triggers() As SyncTriggerCollection
			Get
				Try
					Return TableTriggers

				Catch
					' Discard all errors here
				End Try
			End Get
		End Property


		''' <summary>
		''' Loads table information from the specified DataSet.
		''' Virtual Tables of information_schema must be read in a certain order
		''' </summary>
		''' <param name="TableInfo">A dataset containing information_schema information about the table.</param>
		Protected Sub LoadFrom(ByVal TableInfo As DataSet)
			Try
				' Check TableInfo
				Me.CheckDataTable(TableInfo)

				' Get minimal information as described in the TABLES virtual table
				Dim infoTable As DataTable = TableInfo.Tables(0)
				' The first result set holds one row with name, owner, type and creation time, in
				' that order. If the creation time cannot be converted to Date, loading ends here
				' before any columns are read.
				Me.TableName = infoTable.Rows(0).Item(0).ToString
				Me.TableOwner = infoTable.Rows(0).Item(1).ToString
				Me.TableType = infoTable.Rows(0).Item(2).ToString
				Me.TableCreationTime = CType(infoTable.Rows(0).Item(3), Date)

				' Columns virtual table
				Dim i As Integer = 1
				' i is a shared cursor over the result sets, passed ByRef. Each loader advances it
				' only after recognising its table by shape and reading every row. A missing
				' optional set therefore leaves the cursor in place for the next loader. The call
				' order must match the order of the result sets.
				Me.LoadColumns(TableInfo, i)
				Me.LoadIdentity(TableInfo, i)
				Me.LoadRowGuid(TableInfo, i)
				Me.LoadFileGroups(TableInfo, i)
				Me.LoadIndex(TableInfo, i)

				' Constraints
				Me.LoadConstraints(TableInfo, i)

				' whose table references ours
				Me.LoadReferences(TableInfo, i)

				' Triggers
				Me.LoadTriggers(TableInfo, i)

			Catch
				' Discard all errors here
			End Try
		End Sub

		''' <summary>
		''' Only "yes" in any casing is True; "no", empty text and DBNull are all False. If obj is
		''' Nothing, the exception is caught and the result is False.
		''' </summary>
		Private Function ToBool(ByVal obj As Object) As Boolean
			Try
				If String.Compare(obj.ToString, "yes", True) = 0 Then
					Return True
				Else
					Return False
				End If

			Catch
				' Discard all errors here
			End Try
		End Function

		''' <summary>
		''' Blank or space-only text gives -1, and DBNull also gives -1 because its ToString is
		''' empty. " 12 " gives 12, while non-numeric text such as "abc" throws and the function
		''' then returns 0. Only spaces are trimmed, not tabs.
		''' </summary>
		Private Function ToInt(ByVal obj As Object) As Integer
			Try
				Dim str As String = obj.ToString.Trim(" "c)

				If str Is Nothing OrElse str.Length = 0 Then
					Return -1
				End If

				Return Convert.ToInt32(str)

			Catch
				' Discard all errors here
			End Try
		End Function

		' This method must be called before LoadIdentity, LoadRowGuid and LoadIndex;
		' those methods use column objects that are initialized here; further all columns must be loaded before constraints.
		Private Sub LoadColumns(ByVal TableInfo As DataSet, ByRef index As Integer)
			Try
				' Exit if the virtual table is not defined for
				' some reason. At least previous version did not
				' validate the references to the record set. 
				If TableInfo.Tables.Count - 1 < index Then
					Return
				End If

				' Exit if it is not a COLUMNS virtual table
				If TableInfo.Tables(index).Columns.Count <> 10 Then
					Return
				End If

				Dim infoRow As DataRow
				Dim infoColumn As SyncColumn

				For Each infoRow In TableInfo.Tables(index).Rows
					infoColumn = New SyncColumn
					infoColumn.Name = infoRow(0).ToString
					infoColumn.Type = infoRow(1).ToString
					infoColumn.Computed = Me.ToBool(infoRow(2))
					infoColumn.Length = Me.ToInt(infoRow(3))
					infoColumn.Precision = Me.ToInt(infoRow(4))
					infoColumn.Scale = Me.ToInt(infoRow(5))
					infoColumn.Nullable = Me.ToBool(infoRow(6))
					infoColumn.TrimBlanks = Me.ToBool(infoRow(7))
					infoColumn.FixedLen = Me.ToBool(infoRow(8))
					infoColumn.Collation = infoRow(9).ToString
					Me.TableColumns.Add(infoColumn)
				Next
				' This is reached only when every row was read. If a row fails, the cursor stays
				' on the COLUMNS set, and every later position-based loader rejects it by shape
				' and loads nothing.
				index += 1

			Catch
				' Discard all errors here
			End Try
		End Sub

		' This must be called after all columns have been loaded by LoadColumns().
		Private Sub LoadIdentity(ByVal TableInfo As DataSet, ByRef index As Integer)
			Try
				' Exit if the virtual table is not defined for
				' some reason. At least previous version did not
				' validate the references to the record set. 
				If TableInfo.Tables.Count - 1 < index Then
					Return
				End If

				' Exit if it is not an identity virtual table
				If TableInfo.Tables(index).Columns.Count <> 4 Then
					Return
				End If

				Dim infoRow As DataRow
				Dim colName As String
				Dim seed, increment, not4repl As Integer

				For Each infoRow In TableInfo.Tables(index).Rows
					colName = infoRow(0).ToString
					' This sentinel row means no identity column; the cursor is still advanced
					' after Exit For.
					If String.Compare(colName, "No identity column defined.", True) = 0 Then
						Exit For
					End If
					seed = Me.ToInt(infoRow(1))
					increment = Me.ToInt(infoRow(2))
					not4repl = Me.ToInt(infoRow(3))
					' The column must already be in TableColumns, which is why LoadColumns runs
					' first.
					Me.TableColumns.Find(colName).Identity = New SyncColumn.SyncIdentity(seed, increment, not4repl)
				Next
				index += 1

			Catch
				' Discard all errors here
			End Try
		End Sub

		' This must be called after all columns have been loaded by LoadColumns().
		Private Sub LoadRowGuid(ByVal TableInfo As DataSet, ByRef index As Integer)
			Try
				' Exit if the virtual table is not defined for
				' some reason. At least previous version did not
				' validate the references to the record set. 
				If TableInfo.Tables.Count - 1 < index Then
					Exit Sub
				End If

				' Exit if it is not a ROWGUIDCOL virtual table
				If (TableInfo.Tables(index).Columns.Count <> 1) OrElse (String.Compare(TableInfo.Tables(index).Columns(0).ColumnName, "RowGuidCol") <> 0) Then
					Exit Sub
				End If

				Dim infoRow As DataRow
				Dim colName As String

				For Each infoRow In TableInfo.Tables(index).Rows
					colName = infoRow(0).ToString
					If String.Compare(colName, "No rowguidcol column defined.", True) = 0 Then
						Exit For
					End If
					Me.TableColumns.Find(colName).IsGuid = True
				Next
				index += 1

			Catch
				' Discard all errors here
			End Try
		End Sub

		' File groups are only skipped for now.
		Private Sub LoadFileGroups(ByVal TableInfo As DataSet, ByRef index As Integer)
			' The FILEGROUPS set is recognised and used up without being read, so that LoadIndex
			' finds the following set at the cursor.
			Try
				' Exit if the virtual table is not defined for
				' some reason. At least previous version did not
				' validate the references to the record set. 
				If TableInfo.Tables.Count - 1 < index Then
					Exit Sub
				End If

				' Exit if it is not a FILEGROUPS virtual table
				If (TableInfo.Tables(index).Columns.Count <> 1) OrElse (String.Compare(TableInfo.Tables(index).Columns(0).ColumnName, "Data_located_on_filegroup") <> 0) Then
					Exit Sub
				End If

				' for now just continue search for next table
				index += 1

			Catch
				' Discard all errors here
			End Try
		End Sub

		' This must be called after all columns have been loaded by LoadColumns().
		Private Sub LoadIndex(ByVal TableInfo As DataSet, ByRef index As Integer)
			Try
				' Exit if the virtual table is not defined for
				' some reason. At least previous version did not
				' validate the references to the record set. 
				If TableInfo.Tables.Count - 1 < index Then
					Exit Sub
				End If

				' Exit if it is not a INDEXES (and keys) virtual table
				If TableInfo.Tables(index).Columns.Count <> 3 Then
					Exit Sub
				End If

				Dim infoRow As DataRow
				Dim indexName, indexDescription, columnNames As String
				Dim keyColumns() As SyncColumn

				For Each infoRow In TableInfo.Tables(index).Rows
					indexName = infoRow(0).ToString
					indexDescription = infoRow(1).ToString
					columnNames = infoRow(2).ToString
					' Resolves the index's columns against the already loaded TableColumns.
					keyColumns = TableColumns.FindAll(columnNames)
					TableIndexes.Add(New SyncIndex(indexName, indexDescription, keyColumns))
				Next
				index += 1

			Catch
				' Discard all errors here
			End Try
		End Sub

		''' <summary>
		''' The CONSTRAINTS set is recognised by 7 columns. Most constraints take one row each, but
		''' a foreign key takes two consecutive rows.
		''' </summary>
		Private Sub LoadConstraints(ByVal TableInfo As DataSet, ByRef index As Integer)
			Try
				' Exit if the virtual table is not defined for
				' some reason. At least previous version did not
				' validate the references to the record set. 
				If TableInfo.Tables.Count - 1 < index Then
					Return
				End If

				' Exit if it is not a CONSTRAINTS virtual table
				If TableInfo.Tables(index).Columns.Count <> 7 Then
					Return
				End If

				Dim infoCheck As String
				Dim constraintName As String
				Dim constraintType As String
				Dim infoRow As DataRow
				Dim infoRows As DataRowCollection = TableInfo.Tables(index).Rows
				Dim rowIndex As Integer

				' Handle Foreign keys which also span two lines
				For rowIndex = 0 To infoRows.Count - 1

					infoRow = infoRows.Item(rowIndex)
					constraintName = infoRow(1).ToString
					constraintType = infoRow(0).ToString
					infoCheck = infoRow(6).ToString

					' The StartsWith match is case-sensitive.
					If constraintType.StartsWith("FOREIGN KEY") Then
						' The partner row's 7th column is passed along with the first row's data.
						Me.TableConstraints.Add(New SyncConstraint(constraintName, infoCheck, Me.TableColumns, infoRows.Item(rowIndex + 1).Item(6).ToString))
						' Skips the partner row, and Next then moves past it, so both rows of a
						' foreign key are used up. A FOREIGN KEY row in last position has no
						' partner; the access fails and the remaining constraints and the cursor
						' advance are skipped.
						rowIndex += 1
					Else
						Me.TableConstraints.Add(New SyncConstraint(constraintName, constraintType, infoCheck, Me.TableColumns))
					End If

				Next
				index += 1

			Catch
				' Discard all errors here
			End Try
		End Sub

		Private Sub LoadReferences(ByVal TableInfo As DataSet, ByRef index As Integer)
			' The REFERENCES set is only used up, not read. The References property is built from
			' the constraints instead.
			Try
				' Exit if the virtual table is not defined for
				' some reason. At least previous version did not
				' validate the references to the record set. 
				If TableInfo.Tables.Count - 1 < index Then
					Exit Sub
				End If

				' Exit if it is not a REFERENCES virtual table
				If (TableInfo.Tables(index).Columns.Count <> 1) OrElse (String.Compare(TableInfo.Tables(index).Columns(0).ColumnName, "Table is referenced by ") <> 0) Then
					Exit Sub
				End If

				' for now just continue search for the first occurence
				' of triggers = no references to find in the virtual information  table
				index += 1

			Catch
				' Discard all errors here
			End Try
		End Sub

		Private Sub LoadTriggers(ByVal TableInfo As DataSet, ByRef index As Integer)
			Try
				' The triggers for a table are read from the sys objects table;
				' it could happen that the table is "nothing"
				Dim triggerTable As DataTable = TableInfo.Tables("SysObjects")

				If IsNothing(triggerTable) Then
					Throw New SyncException(SyncExceptionType.TriggerTableNotFound)
				End If

				' sysobjects contains the SQL text for the triggers
				Dim rows() As DataRow = triggerTable.Select("ParentName='" & Replace(Me.TableName, "'", "''") & "' AND xtype='TR'")

				For Each row As DataRow In rows
					Dim triggerName As String = row("Name").ToString
					Dim triggerSQL As String = row("Text").ToString
					' Only the value 1 counts as set; blank (-1) and non-numeric text (0) both
					' read as False.
					Dim triggerInsert As Boolean = (Me.ToInt(row("InsertTrigger")) = 1)
					Dim triggerDelete As Boolean = (Me.ToInt(row("DeleteTrigger")) = 1)
					Dim triggerUpdate As Boolean = (Me.ToInt(row("UpdateTrigger")) = 1)

					' Argument order is update, insert, delete, which differs from the order the
					' flags are read above.
					Me.TableTriggers.Add(New SyncTrigger(triggerName, triggerUpdate, triggerInsert, triggerDelete, triggerSQL))
				Next
			Catch
				' Discard all errors here
			End Try
		End Sub

		''' <summary>
		''' Validates whether the table matches the expected one.
		''' Fires events giving the possibility to abort the validation depending on the results.
		''' </summary>
		''' <param name="table">The table whose structure shall be compared</param>
		''' <returns>True if all compared elements match.</returns>
		Public Function Validate(ByVal table As SyncTable) As Boolean
			' If an exception escapes a validator, it is caught here and Validate returns False.
			Try
				Dim retval As Boolean = True

				' And is used instead of AndAlso, so all four categories are always checked and
				' each raises its own events even after an earlier one fails.
				' ShouldAbortValidation ends only the current category's loop; the next category
				' still runs.
				retval = retval And Me.ValidateColumns(table)
				retval = retval And Me.ValidateIndexes(table)
				retval = retval And Me.ValidateConstraints(table)
				retval = retval And Me.ValidateTriggers(table)

				Return retval

			Catch
				' Discard all errors here
			End Try
		End Function

		Private Function ValidateColumns(ByVal table As SyncTable) As Boolean
			Try
				Dim valid As Boolean = True
				' One args object per problem type is reused for every event in the loop. A
				' handler that keeps a reference will see it overwritten by later events.
				Dim cArgsColumnMissing As New TableValidationErrorArgs()
				cArgsColumnMissing.Type = SyncProblemType.Column_Not_Found
				Dim cArgsColumnNotEqual As New TableValidationErrorArgs()
				cArgsColumnNotEqual.Type = SyncProblemType.Column_Different

				Dim cCol As SyncColumn, tCol As SyncColumn
				' The comparison runs one way: only this table's columns are looked up in the
				' other table. Columns that exist only in the other table are never reported.
				For Each cCol In Me.TableColumns
					tCol = table.TableColumns.Find(cCol.Name)
					If IsNothing(tCol) Then
						'Fire event for missing column
						valid = False
						cArgsColumnMissing.Name = cCol.Name
						cArgsColumnMissing.Expected = cCol
						cArgsColumnMissing.Actual = Nothing

						RaiseEvent ValidationError(Me, cArgsColumnMissing)

						If cArgsColumnMissing.ShouldAbortValidation Then
							Exit For
						End If
					Else
						If Not cCol.Equals(tCol) Then
							'Fire event for nonequal elements
							valid = False
							cArgsColumnNotEqual.Name = cCol.Name
							cArgsColumnNotEqual.Expected = cCol
							cArgsColumnNotEqual.Actual = tCol

							RaiseEvent ValidationError(Me, cArgsColumnNotEqual)

							If cArgsColumnNotEqual.ShouldAbortValidation Then
								Exit For
							End If
						End If
					End If
				Next
				Return valid

			Catch
				' Discard all errors here
			End Try
		End Function

		Private Function ValidateIndexes(ByVal table As SyncTable) As Boolean
			Try
				Dim valid As Boolean = True
				Dim cArgsIndexMissing As New TableValidationErrorArgs()
				cArgsIndexMissing.Type = SyncProblemType.Index_Not_Found
				Dim cArgsIndexNotEqual As New TableValidationErrorArgs()
				cArgsIndexNotEqual.Type = SyncProblemType.Index_Different

				Dim cIndex As SyncIndex, tIndex As SyncIndex
				For Each cIndex In Me.TableIndexes
					' Indexes are matched by Name through the collection's Find, with the same
					' one-way rule as columns.
					tIndex = table.TableIndexes.Find(cIndex.Name)
					If IsNothing(tIndex) Then
						'Fire event for missing element
						valid = False
						cArgsIndexMissing.Name = cIndex.Name
						cArgsIndexMissing.Expected = cIndex
						cArgsIndexMissing.Actual = Nothing

						RaiseEvent ValidationError(Me, cArgsIndexMissing)

						If cArgsIndexMissing.ShouldAbortValidation Then
							Exit For
						End If
					Else
						If Not cIndex.Equals(tIndex) Then
							'Fire event for nonequal elements
							valid = False
							cArgsIndexNotEqual.Name = cIndex.Name
							cArgsIndexNotEqual.Expected = cIndex
							cArgsIndexNotEqual.Actual = tIndex

							RaiseEvent ValidationError(Me, cArgsIndexNotEqual)

							If cArgsIndexNotEqual.ShouldAbortValidation Then
								Exit For
							End If
						End If
					End If
				Next
				Return valid

			Catch
				' Discard all errors here
			End Try
		End Function

		Private Function ValidateConstraints(ByVal table As SyncTable) As Boolean
			Try
				Dim valid As Boolean = True
				Dim cArgsConstraintMissing As New TableValidationErrorArgs()
				cArgsConstraintMissing.Type = SyncProblemType.Constraint_Not_Found
				Dim cArgsConstraintNotEqual As New TableValidationErrorArgs()
				cArgsConstraintNotEqual.Type = SyncProblemType.Constraint_Different

				Dim cConstraint As SyncConstraint, tConstraint As SyncConstraint
				For Each cConstraint In Me.TableConstraints
					' Constraints are matched by Name, one way, as with columns.
					tConstraint = table.TableConstraints.Find(cConstraint.Name)
					If IsNothing(tConstraint) Then
						'Fire event for missing element
						valid = False
						cArgsConstraintMissing.Name = cConstraint.Name
						cArgsConstraintMissing.Expected = cConstraint
						cArgsConstraintMissing.Actual = Nothing

						RaiseEvent ValidationError(Me, cArgsConstraintMissing)

						If cArgsConstraintMissing.ShouldAbortValidation Then
							Exit For
						End If
					Else
						If Not cConstraint.Equals(tConstraint) Then
							'Fire event for nonequal elements
							valid = False
							cArgsConstraintNotEqual.Name = cConstraint.Name
							cArgsConstraintNotEqual.Expected = cConstraint
							cArgsConstraintNotEqual.Actual = tConstraint

							RaiseEvent ValidationError(Me, cArgsConstraintNotEqual)

							If cArgsConstraintNotEqual.ShouldAbortValidation Then
								Exit For
							End If
						End If
					End If
				Next
				Return valid

			Catch
				' Discard all errors here
			End Try
		End Function

		Private Function ValidateTriggers(ByVal table As SyncTable) As Boolean
			Try
				Dim valid As Boolean = True
				Dim cArgsTriggerMissing As New TableValidationErrorArgs()
				cArgsTriggerMissing.Type = SyncProblemType.Trigger_Not_Found
				Dim cArgsTriggerNotEqual As New TableValidationErrorArgs()
				cArgsTriggerNotEqual.Type = SyncProblemType.Trigger_Different

				Dim cTrigger As SyncTrigger, tTrigger As SyncTrigger
				For Each cTrigger In Me.TableTriggers
					' Triggers are matched by Name, one way, as with columns.
					tTrigger = table.TableTriggers.Find(cTrigger.Name)
					If IsNothing(tTrigger) Then
						'Fire event for missing element
						valid = False
						cArgsTriggerMissing.Name = cTrigger.Name
						cArgsTriggerMissing.Expected = cTrigger
						cArgsTriggerMissing.Actual = Nothing

						RaiseEvent ValidationError(Me, cArgsTriggerMissing)

						If cArgsTriggerMissing.ShouldAbortValidation Then
							Exit For
						End If
					Else
						If Not cTrigger.Equals(tTrigger) Then
							'Fire event for nonequal elements
							valid = False
							cArgsTriggerNotEqual.Name = cTrigger.Name
							cArgsTriggerNotEqual.Expected = cTrigger
							cArgsTriggerNotEqual.Actual = tTrigger

							RaiseEvent ValidationError(Me, cArgsTriggerNotEqual)

							If cArgsTriggerNotEqual.ShouldAbortValidation Then
								Exit For
							End If
						End If
					End If
				Next
				Return valid

			Catch
				' Discard all errors here
			End Try
		End Function

		Private Sub CheckDataTable(ByVal TableInfo As DataSet)
			Try
				' The first result set must have exactly 4 columns and at least one row.
				If TableInfo Is Nothing Then
					Throw New SyncException(SyncExceptionType.TableInfoIsNull)
				End If
				If TableInfo.Tables.Count < 1 Then
					Throw New SyncException(SyncExceptionType.TableInfoSchemaUnknown)
				End If
				If TableInfo.Tables(0).Columns.Count <> 4 OrElse TableInfo.Tables(0).Rows.Count < 1 Then
					Throw New SyncException(SyncExceptionType.TableInfoSchemaUnknown)
				End If

			Catch
				' The caller's loading stops here.
				Throw
			End Try
		End Sub

	End Class


	''' <summary>
	''' Implements column data as read from the 'information_schema.columns' table.
	''' </summary>
	Public Class SyncColumn

		Public Name As String
		Public Type As String
		Public Computed As Boolean = False
		Public Length As Integer
		''' <summary>
		''' A default of -1 matches what ToInt returns for a blank value.
		''' </summary>
		Public Precision As Integer = -1
		Public Scale As Integer = -1
		Public Nullable As Boolean = True
		Public TrimBlanks As Boolean = False
		Public FixedLen As Boolean = False
		Public Collation As String
		Public Identity As SyncIdentity
		Public IsGuid As Boolean
		Public DefaultValue As String

		Public Sub New()
			Try
				Name = String.Empty
				Type = String.Empty
				Collation = String.Empty
				DefaultValue = String.Empty
			Catch
				' Discard all errors here
			End Try
		End Sub

		Public Class SyncIdentity

			Public Seed As Integer
			Public Increment As Integer
			Public NotForReplication As Integer

			Public Sub New(ByVal Seed As Integer, ByVal Increment As Integer, ByVal NotForReplication As Integer)
				Try
					Me.Seed = Seed
					Me.Increment = Increment
					Me.NotForReplication = NotForReplication

				Catch
					' Discard all errors here
				End Try
			End Sub

			''' <summary>
			''' Identities are equal only when seed, increment and NotForReplication all match.
			''' </summary>
			Public Overrides Function Equals(ByVal obj As Object) As Boolean
				Try
					If obj Is Nothing Then
						Return False
					Else
						Dim clmtoCheck As SyncColumn.SyncIdentity = DirectCast(obj, SyncColumn.SyncIdentity)
						If IsNothing(clmtoCheck) Then
							Throw New SyncException(SyncExceptionType.InvalidObjectPassedToEquals)
						End If

						If Me.Seed <> clmtoCheck.Seed Then
							Return False
						End If
						If Me.Increment <> clmtoCheck.Increment Then
							Return False
						End If
						If Me.NotForReplication <> clmtoCheck.NotForReplication Then
							Return False
						End If

						' No more conditions included?
						' OK, proceed ...
						Return True
					End If

				Catch
					' Discard all errors here
				End Try
			End Function

		End Class

		''' <summary>
		''' Compares this column with another one.
		''' </summary>
		Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
			Try
				If obj Is Nothing Then
					Return False
				Else
					' Any object other than a SyncColumn makes DirectCast throw; the catch below
					' then makes the function return False.
					Dim clmtoCheck As SyncColumn = DirectCast(obj, SyncColumn)
					If IsNothing(clmtoCheck) Then
						Throw New SyncException(SyncExceptionType.InvalidObjectPassedToEquals)
					End If

					' Name, Type and Collation are compared case-insensitively. DefaultValue is
					' not part of the comparison.
					If String.Compare(Me.Name, clmtoCheck.Name, True) <> 0 Then
						Return False
					End If
					If String.Compare(Me.Type, clmtoCheck.Type, True) <> 0 Then
						Return False
					End If
					If Me.Computed <> clmtoCheck.Computed Then
						Return False
					End If
					If Me.Length <> clmtoCheck.Length Then
						Return False
					End If
					If Me.Precision <> clmtoCheck.Precision Then
						Return False
					End If
					If Me.Scale <> clmtoCheck.Scale Then
						Return False
					End If
					If Me.Nullable <> clmtoCheck.Nullable Then
						Return False
					End If
					If Me.TrimBlanks <> clmtoCheck.TrimBlanks Then
						Return False
					End If
					If Me.FixedLen <> clmtoCheck.FixedLen Then
						Return False
					End If
					If String.Compare(Me.Collation, clmtoCheck.Collation, True) <> 0 Then
						Return False
					End If
					' The shared Object.Equals treats two Nothing identities as equal and one
					' Nothing as unequal. Otherwise it calls SyncIdentity.Equals.
					If Not Object.Equals(Me.Identity, clmtoCheck.Identity) Then
						Return False
					End If
					If Me.IsGuid <> clmtoCheck.IsGuid Then
						Return False
					End If

					' No more conditions included?
					' OK, proceed ...
					Return True
				End If

			Catch
				' Discard all errors here
			End Try
		End Function

	End Class

End Namespace
