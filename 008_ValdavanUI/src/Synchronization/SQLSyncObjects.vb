' Holds the schema objects compared during synchronization: columns, indexes, constraints,
' foreign-key references and triggers, each with a typed list built on CollectionBase. Index and
' constraint constructors parse text descriptions, turning option lists and "on column" suffixes
' into flags and column links, so a SyncColumnCollection must be filled before constraints are
' built from it. A DEFAULT constraint writes its expression into the column object it finds, so
' parsing a constraint changes a shared column. Equals overrides compare field by field so two
' schema snapshots can be matched entry by entry. Each member body sits in a Try with an empty
' Catch, so failures come back as Nothing, False, zero or an unchanged object rather than as
' exceptions.
Namespace Synchronization

#Region " Sync Objects "

    ''' <summary>
    ''' Ordered list of SyncColumn objects kept in insertion order; duplicates are not checked, so
    ''' Find returns the first column whose name matches.
    ''' </summary>
    Public Class SyncColumnCollection
        Inherits CollectionBase

        ''' <summary>
        ''' Returns the same object it stored, so a caller can add and keep the reference in one
        ''' expression; if the add throws, the result is Nothing.
        ''' </summary>
        Public Function Add(ByVal value As SyncColumn) As SyncColumn
            Try
                Me.InnerList.Add(value)
                Return value
            Catch
            End Try
        End Function

        ''' <summary>
        ''' Appends the whole array in order; a Nothing array makes ArrayList.AddRange throw, which
        ''' the Catch turns into a Nothing result with the list unchanged.
        ''' </summary>
        Public Function AddRange(ByVal value As SyncColumn()) As SyncColumn()
            Try
                Me.InnerList.AddRange(value)
                Return value
            Catch
            End Try
        End Function

        Public Sub Remove(ByVal value As SyncColumn)
            Try
                Me.InnerList.Remove(value)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Gives -1 when the column is absent, as ArrayList.IndexOf does, and matches through the
        ''' column's Equals.
        ''' </summary>
        Public Function IndexOf(ByVal value As SyncColumn) As Integer
            Try
                Return Me.InnerList.IndexOf(value)
            Catch
            End Try
        End Function

        ''' <summary>
        ''' An index outside 0 to Count - 1 throws inside the Try, so the getter returns Nothing and
        ''' the setter leaves the list unchanged instead of raising an error.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As SyncColumn
            Get
                Try
                    Return CType(Me.InnerList.Item(index), SyncColumn)
                Catch
                End Try
            End Get
            Set(ByVal value As SyncColumn)
                Try
                    Me.InnerList.Item(index) = value
                Catch
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Linear, case-insensitive name search returning the first match or Nothing; constraint
        ''' parsing relies on it to link a constraint to its column.
        ''' </summary>
        Public Function Find(ByVal Name As String) As SyncColumn
            Try
                Dim i As Integer
                Dim c As SyncColumn
                For i = 0 To Me.Count - 1
                    c = CType(Me.InnerList(i), SyncColumn)
                    If String.Compare(c.Name, Name, True) = 0 Then
                        Return c
                    End If
                Next
                Return Nothing
            Catch
            End Try
        End Function

        ''' <summary>
        ''' Resolves a comma-separated list of names into columns, all or nothing. Cnt counts the
        ''' non-empty names and the loop stops at the first name Find cannot resolve, so any unknown
        ''' name makes the counts differ and the result Nothing. Example: "Id, Name,,Code" yields
        ''' three names; if Name is unknown, Cnt is 2 and al holds 1, giving Nothing. An empty or
        ''' all-blank string gives Cnt 0 and an empty array.
        ''' </summary>
        Public Function FindAll(ByVal Name As String) As SyncColumn()
            Try
                Dim names() As String = Name.Split(CType(",", Char))
                Dim al As New System.Collections.ArrayList(names.Length)
                Dim i As Integer
                Dim Cnt As Integer = 0
                For i = 0 To names.Length - 1
                    Dim s As String = names(i).Trim
                    If s.Length > 0 Then
                        Cnt += 1
                        Dim c As SyncColumn = Find(s)
                        If IsNothing(c) Then Exit For
                        al.Add(c)
                    End If
                Next
                If Cnt <> al.Count Then Return Nothing
                Return CType(al.ToArray(GetType(SyncColumn)), SyncColumn())
            Catch
            End Try
        End Function

    End Class

    ''' <summary>
    ''' One table index: its name, its key columns in order, and three flags parsed from a text
    ''' description.
    ''' </summary>
    Public Class SyncIndex
        Public Name As String
        Public Columns As SyncColumn()
        Public Clustered As Boolean
        Public Unique As Boolean
        Public PrimaryKey As Boolean

        ''' <summary>
        ''' Keys is stored as passed; the flags start False and are set only if the description
        ''' parses.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal Description As String, ByVal Keys As SyncColumn())
            Try
                Me.Name = Name
                Me.Columns = Keys
                ParseDescription(Description)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Only the text before the first "located" is read, split on commas. Example: "clustered,
        ''' unique, primary key located on X" becomes "clustered", " unique", " primary key ", so
        ''' all three flags become True. Without "located" (the search is case-sensitive) the method
        ''' returns early and every flag stays False; a Nothing description throws and is swallowed
        ''' with the same result.
        ''' </summary>
        Private Sub ParseDescription(ByVal desc As String)
            Try
                Dim i As Integer = desc.IndexOf("located")
                If i = -1 Then Return
                Dim s As String = desc.Substring(0, i)
                Dim opts() As String = s.Split(CType(",", Char))
                Me.Clustered = IsSet(opts, "clustered")
                Me.Unique = IsSet(opts, "unique")
                Me.PrimaryKey = IsSet(opts, "primary key")
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Options are trimmed of spaces only and compared case-insensitively against the whole
        ''' option, so "nonclustered" does not match "clustered"; empty entries from doubled commas
        ''' are skipped.
        ''' </summary>
        Private Function IsSet(ByVal opts() As String, ByVal opt As String) As Boolean
            Try
                Dim i As Integer
                For i = 0 To opts.Length - 1
                    If opts(i).Length > 0 Then
                        If String.Compare(opts(i).Trim(CType(" ", Char)), opt, True) = 0 Then
                            Return True
                        End If
                    End If
                Next
                Return False
            Catch
            End Try
        End Function

        ''' <summary>
        ''' Index names are compared case-sensitively here, unlike the case-insensitive Find. A
        ''' non-SyncIndex argument makes the CType throw, and the empty Catch turns that into False.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Try
                If obj Is Nothing Then Return False
                Dim Index As SyncIndex = CType(obj, SyncIndex)
                If IsNothing(Index) Then
                    Throw New SyncException(SyncExceptionType.InvalidObjectPassedToEquals)
                End If

                ' Compare Name
                If String.Compare(Me.Name, Index.Name) <> 0 Then Return False

                ' Compare Clustered
                If Me.Clustered <> Index.Clustered Then Return False

                ' Compare Unique
                If Me.Unique <> Index.Unique Then Return False

                ' Compare PK
                If Me.PrimaryKey <> Index.PrimaryKey Then Return False

                ' Compare Columns
                If Me.Columns Is Nothing OrElse Index.Columns Is Nothing Then Return Me.Columns Is Index.Columns
                ' Two Nothing column arrays already counted as equal above; here both exist, so
                ' lengths must match before the positional loop, which means the same columns in a
                ' different order are unequal.
                If Me.Columns.Length <> Index.Columns.Length Then Return False

                Dim i As Integer
                For i = 0 To Me.Columns.Length - 1
                    ' Each position uses SyncColumn.Equals; a Nothing element in this index
                    ' throws, which ends the call with False.
                    If Not Me.Columns(i).Equals(Index.Columns(i)) Then Return False
                Next

                Return True ' We've passed => Equality

            Catch
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Indexes in insertion order; Find matches names case-insensitively and returns the first hit,
    ''' and Item returns Nothing or ignores the write for an out-of-range index.
    ''' </summary>
    Public Class SyncIndexCollection
        Inherits CollectionBase

        Public Function Add(ByVal value As SyncIndex) As SyncIndex
            Try
                Me.InnerList.Add(value)
                Return value
            Catch
            End Try
        End Function

        Public Function AddRange(ByVal value As SyncIndex()) As SyncIndex()
            Try
                Me.InnerList.AddRange(value)
                Return value
            Catch
            End Try
        End Function

        Public Sub Remove(ByVal value As SyncIndex)
            Try
                Me.InnerList.Remove(value)
            Catch
            End Try
        End Sub

        Public Function IndexOf(ByVal value As SyncIndex) As Integer
            Try
                Return Me.InnerList.IndexOf(value)
            Catch
            End Try
        End Function

        Public Function Find(ByVal Name As String) As SyncIndex
            Try
                Dim i As Integer
                Dim c As SyncIndex
                For i = 0 To Me.Count - 1
                    c = CType(Me.InnerList(i), SyncIndex)
                    If String.Compare(c.Name, Name, True) = 0 Then
                        Return c
                    End If
                Next
                Return Nothing
            Catch
            End Try
        End Function

        Default Public Property Item(ByVal index As Integer) As SyncIndex
            Get
                Try
                    Return CType(Me.InnerList.Item(index), SyncIndex)
                Catch
                End Try
            End Get
            Set(ByVal value As SyncIndex)
                Try
                    Me.InnerList.Item(index) = value
                Catch
                End Try
            End Set
        End Property

    End Class

    ''' <summary>
    ''' A CHECK, DEFAULT, PRIMARY KEY or foreign-key constraint. Column is set for column-level
    ''' checks, defaults and foreign keys; TableCheck marks a CHECK with no "on column" part;
    ''' Reference is filled only by the foreign-key constructor.
    ''' </summary>
    Public Class SyncConstraint
        Public Name As String
        Public Type As SyncConstraintType
        Public Expression As String
        Public TableCheck As Boolean
        Public Column As SyncColumn
        Public Reference As SyncReference

        ''' <summary>
        ''' Expression is stored before the type text is parsed, because ParseConstraintType copies
        ''' it into a DEFAULT column's DefaultValue.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal Type As String, ByVal Expression As String, ByVal Columns As SyncColumnCollection)
            Try
                Me.Name = Name
                Me.Expression = Expression
                ParseConstraintType(Type, Columns)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Foreign-key form: Expression holds the source column name, used both to find the
        ''' SyncColumn and as the reference's source column. If columns is Nothing, the Find call
        ''' throws before ParseReference runs, leaving Reference Nothing.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal Expression As String, ByVal columns As SyncColumnCollection, ByVal ReferenceString As String)
            Try
                Me.Name = Name
                Me.Expression = Expression
                Me.Type = SyncConstraintType.ForeignKey
                Me.Column = columns.Find(Expression)
                ParseReference(Expression, ReferenceString)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Expects "REFERENCES table (column)", with a case-sensitive prefix test. The last "(" and
        ''' ")" bound the column; the table runs from offset 10, just after the 10-letter keyword,
        ''' to start - 2, skipping the character right before "(", then is trimmed. Example:
        ''' "REFERENCES dbo.Orders (OrderID)" has "(" at 22 and ")" at 30, giving column "OrderID"
        ''' and table " dbo.Orders" trimmed to "dbo.Orders".
        ''' </summary>
        Private Sub ParseReference(ByVal SourceColumn As String, ByVal Ref As String)
            Try
                If Not Ref.StartsWith("REFERENCES") Then Throw New SyncException(SyncExceptionType.InvalidReference)
                Dim start As Integer = Ref.LastIndexOf("(")
                Dim [end] As Integer = Ref.LastIndexOf(")")
                ' Missing or misordered parentheses, like a bad prefix, raise SyncException, which
                ' the Catch below absorbs, so Reference stays Nothing.
                If (start < [end] AndAlso start > -1) Then
                    Dim s As String = Ref.Substring(start + 1, [end] - start - 1)
                    Dim tbl As String = Ref.Substring(10, start - 11).Trim
                    Me.Reference = New SyncReference(SourceColumn, tbl, s)
                Else
                    Throw New SyncException(SyncExceptionType.InvalidReference)
                End If
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Chooses the type from the leading keyword. "on column" is 9 characters, so adding 9
        ''' lands right after it. Example: "CHECK on column Price" finds it at 6, reads from 15 and
        ''' trims to "Price". Text starting with none of the three keywords leaves Type at its
        ''' default value.
        ''' </summary>
        Private Sub ParseConstraintType(ByVal s As String, ByVal Columns As SyncColumnCollection)
            Try
                Dim i As Integer
                Dim columnName As String
                If s.StartsWith("CHECK") Then
                    Me.Type = SyncConstraintType.Check
                    i = s.IndexOf("on column")
                    If i <> -1 Then
                        i += 9
                        columnName = s.Substring(i).Trim(CType(" ", Char))
                        Me.Column = Columns.Find(columnName)
                        Me.TableCheck = False
                        Return
                    Else
                        ' No column is named, so the check applies to the whole table and Column
                        ' stays Nothing.
                        Me.TableCheck = True
                        Return
                    End If
                ElseIf s.StartsWith("DEFAULT") Then
                    Me.Type = SyncConstraintType.DefaultValue
                    i = s.IndexOf("on column")
                    If i <> -1 Then
                        i += 9
                        columnName = s.Substring(i).Trim(CType(" ", Char))
                        Me.Column = Columns.Find(columnName)
                        ' Writes the expression into the shared SyncColumn object. If no column
                        ' matches, Column is Nothing, this line throws and the Catch ends parsing
                        ' with the default not recorded; a DEFAULT without "on column" also leaves
                        ' Column Nothing.
                        Me.Column.DefaultValue = Me.Expression
                        Return
                    End If
                ElseIf s.StartsWith("PRIMARY KEY") Then
                    ' Primary keys link no Column here; only the type is recorded.
                    Me.Type = SyncConstraintType.PrimaryKey
                    Return
                End If
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Name and Expression compare case-insensitively. Column and Reference go through the
        ''' shared Object.Equals, which treats two Nothings as equal and otherwise calls the
        ''' instance Equals, so foreign keys compare their SyncReference field by field.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Try
                If obj Is Nothing Then Return False
                Dim cn As SyncConstraint = CType(obj, SyncConstraint)
                If IsNothing(cn) Then
                    Throw New SyncException(SyncExceptionType.InvalidObjectPassedToEquals)
                End If

                ' Compare Name.
                If String.Compare(Me.Name, cn.Name, True) <> 0 Then Return False
                ' Compare type.
                If Me.Type <> cn.Type Then Return False
                ' Compare Expression.
                If String.Compare(Me.Expression, cn.Expression, True) <> 0 Then Return False
                ' Compare if check is done at table level or not.
                If Me.TableCheck <> cn.TableCheck Then Return False
                ' Compare columns.
                If Not System.Object.Equals(Me.Column, cn.Column) Then Return False
                ' Compare references.
                If Not System.Object.Equals(Me.Reference, cn.Reference) Then Return False
                Return True ' We've passed so we have equality.
            Catch
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Constraints in insertion order, with case-insensitive Find and a helper that extracts
    ''' foreign-key targets.
    ''' </summary>
    Public Class SyncConstraintCollection
        Inherits CollectionBase

        Public Function Add(ByVal value As SyncConstraint) As SyncConstraint
            Try
                Me.InnerList.Add(value)
                Return value
            Catch
            End Try
        End Function

        Public Function AddRange(ByVal value As SyncConstraint()) As SyncConstraint()
            Try
                Me.InnerList.AddRange(value)
                Return value
            Catch
            End Try
        End Function

        Public Sub Remove(ByVal value As SyncConstraint)
            Try
                Me.InnerList.Remove(value)
            Catch
            End Try
        End Sub

        Public Function IndexOf(ByVal value As SyncConstraint) As Integer
            Try
                Return Me.InnerList.IndexOf(value)
            Catch
            End Try
        End Function

        ''' <summary>
        ''' Builds a fresh collection on each call holding the Reference of every foreign-key
        ''' constraint in list order; foreign keys whose reference text failed to parse have
        ''' Reference Nothing and are skipped. The returned entries are the same objects the
        ''' constraints hold.
        ''' </summary>
        Public Function GetReferences() As SyncReferenceCollection
            Try
                Dim i As Integer
                Dim rcol As New SyncReferenceCollection
                Dim cn As SyncConstraint
                For i = 0 To Me.Count - 1
                    cn = CType(Me.InnerList(i), SyncConstraint)
                    If cn.Type = SyncConstraintType.ForeignKey Then
                        If Not IsNothing(cn.Reference) Then
                            rcol.Add(cn.Reference)
                        End If
                    End If
                Next
                Return rcol
            Catch
            End Try
        End Function

        ''' <summary>
        ''' Returns the first constraint whose name matches case-insensitively, or Nothing.
        ''' </summary>
        Public Function Find(ByVal Name As String) As SyncConstraint
            Try
                Dim i As Integer
                Dim c As SyncConstraint
                For i = 0 To Me.Count - 1
                    c = CType(Me.InnerList(i), SyncConstraint)
                    If String.Compare(c.Name, Name, True) = 0 Then
                        Return c
                    End If
                Next
                Return Nothing
            Catch
            End Try
        End Function

        Default Public Property Item(ByVal index As Integer) As SyncConstraint
            Get
                Try
                    Return CType(Me.InnerList.Item(index), SyncConstraint)
                Catch
                End Try
            End Get
            Set(ByVal value As SyncConstraint)
                Try
                    Me.InnerList.Item(index) = value
                Catch
                End Try
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Target of a foreign key: the local column name, the referenced table and the referenced
    ''' column, fixed at construction.
    ''' </summary>
    Public Class SyncReference
        Public ReadOnly SourceColumn As String
        Public ReadOnly Table As String
        Public ReadOnly Column As String

        Public Sub New(ByVal SourceColumn As String, ByVal Table As String, ByVal Column As String)
            Try
                Me.SourceColumn = SourceColumn
                Me.Table = Table
                Me.Column = Column
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' All three names compare case-sensitively, so "Orders" and "orders" are different targets
        ''' even though constraint names match case-insensitively.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Try
                If obj Is Nothing Then Return False

                Dim rf As SyncReference = CType(obj, SyncReference)
                If IsNothing(rf) Then
                    Throw New SyncException(SyncExceptionType.InvalidObjectPassedToEquals)
                End If

                ' Compare SourceColumn
                If String.Compare(Me.SourceColumn, rf.SourceColumn) <> 0 Then Return False

                ' Compare Table.
                If String.Compare(Me.Table, rf.Table) <> 0 Then Return False

                ' Compare Column.
                If String.Compare(Me.Column, rf.Column) <> 0 Then Return False

                ' Reached here, equality
                Return True

            Catch
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Plain list of references with no name lookup; GetReferences fills one per call.
    ''' </summary>
    Public Class SyncReferenceCollection
        Inherits CollectionBase

        Public Function Add(ByVal value As SyncReference) As SyncReference
            Try
                Me.InnerList.Add(value)
                Return value
            Catch
            End Try
        End Function

        Public Function AddRange(ByVal value As SyncReference()) As SyncReference()
            Try
                Me.InnerList.AddRange(value)
                Return value
            Catch
            End Try
        End Function

        Public Sub Remove(ByVal value As SyncReference)
            Try
                Me.InnerList.Remove(value)
            Catch
            End Try
        End Sub

        Public Function IndexOf(ByVal value As SyncReference) As Integer
            Try
                Return Me.InnerList.IndexOf(value)
            Catch
            End Try
        End Function

        Default Public Property Item(ByVal index As Integer) As SyncReference
            Get
                Try
                    Return CType(Me.InnerList.Item(index), SyncReference)
                Catch
                End Try
            End Get
            Set(ByVal value As SyncReference)
                Try
                    Me.InnerList.Item(index) = value
                Catch
                End Try
            End Set
        End Property

    End Class

    ''' <summary>
    ''' A trigger with the operations it fires on and its body text; every field is ReadOnly, so a
    ''' changed trigger needs a new object.
    ''' </summary>
    Public Class SyncTrigger
        Public ReadOnly Name As String
        Public ReadOnly IsUpdate As Boolean
        Public ReadOnly IsInsert As Boolean
        Public ReadOnly IsDelete As Boolean
        Public ReadOnly Text As String

        Public Sub New(ByVal Name As String, ByVal IsUpdate As Boolean, ByVal IsInsert As Boolean, ByVal IsDelete As Boolean, ByVal Text As String)
            Try
                Me.Name = Name
                Me.IsDelete = IsDelete
                Me.IsUpdate = IsUpdate
                Me.IsInsert = IsInsert
                Me.Text = Text
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Name and body Text compare case-insensitively, so triggers differing only in letter case
        ''' count as equal; the three operation flags must match exactly.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Try
                If obj Is Nothing Then Return False
                Dim tr As SyncTrigger = CType(obj, SyncTrigger)
                If IsNothing(tr) Then
                    Throw New SyncException(SyncExceptionType.InvalidObjectPassedToEquals)
                End If

                ' Compare Name.
                If String.Compare(Me.Name, tr.Name, True) <> 0 Then Return False
                ' Compare IsUpdate.
                If Me.IsUpdate <> tr.IsUpdate Then Return False
                ' Compare IsInsert.
                If Me.IsInsert <> tr.IsInsert Then Return False
                ' Compare IsDelete.
                If Me.IsDelete <> tr.IsDelete Then Return False
                ' Compare Text.
                If String.Compare(Me.Text, tr.Text, True) <> 0 Then Return False
                Return True ' We've passed so we have equality.

            Catch
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Triggers in insertion order; Find returns the first case-insensitive name match, and Item
    ''' returns Nothing or ignores the write for an out-of-range index.
    ''' </summary>
    Public Class SyncTriggerCollection
        Inherits CollectionBase

        Public Function Add(ByVal value As SyncTrigger) As SyncTrigger
            Try
                Me.InnerList.Add(value)
                Return value
            Catch
            End Try
        End Function

        Public Function AddRange(ByVal value As SyncTrigger()) As SyncTrigger()
            Try
                Me.InnerList.AddRange(value)
                Return value
            Catch
            End Try
        End Function

        Public Sub Remove(ByVal value As SyncTrigger)
            Try
                Me.InnerList.Remove(value)
            Catch
            End Try
        End Sub

        Public Function IndexOf(ByVal value As SyncTrigger) As Integer
            Try
                Return Me.InnerList.IndexOf(value)
            Catch
            End Try
        End Function

        Public Function Find(ByVal Name As String) As SyncTrigger
            Try
                Dim i As Integer
                Dim c As SyncTrigger
                For i = 0 To Me.Count - 1
                    c = CType(Me.InnerList(i), SyncTrigger)
                    If String.Compare(c.Name, Name, True) = 0 Then
                        Return c
                    End If
                Next
                Return Nothing
            Catch
            End Try
        End Function

        Default Public Property Item(ByVal index As Integer) As SyncTrigger
            Get
                Try
                    Return CType(Me.InnerList.Item(index), SyncTrigger)
                Catch
                End Try
            End Get
            Set(ByVal value As SyncTrigger)
                Try
                    Me.InnerList.Item(index) = value
                Catch
                End Try
            End Set
        End Property

    End Class

#End Region

End Namespace
