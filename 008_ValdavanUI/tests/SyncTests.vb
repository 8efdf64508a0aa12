Imports Valdavan.UI
Imports Valdavan.UI.Synchronization

''' <summary>
''' Tests for the synchronization classes. They cover how a SyncTable is loaded from sp_help result
''' sets, how Validate reports differences, how SqlSync validates and then synchronizes, the SQL
''' each problem proxy writes, and the exception messages. Every DataTable is built with Ui.Table,
''' which makes string columns from a comma-separated list.
''' </summary>
Public Class SyncTests
    ''' <summary>
    ''' A fixed creation time for the header row, so the test can compare CreationTime with an exact
    ''' value.
    ''' </summary>
    Private Shared ReadOnly Created As New DateTime(2004, 5, 1)

    ''' <summary>
    ''' The result sets of SP_HELP for one table: header, columns, identity, row guid column, file
    ''' group, indexes, constraints and referencing tables.
    ''' </summary>
    Private Shared Function SpHelp(ByVal name As String, ByVal columns As Object()(), ByVal identity As Object(), _
                                   ByVal rowGuid As String, ByVal indexes As Object()(), ByVal constraints As Object()()) As DataSet
        ' Adds eight tables, T0 to T7, in the order sp_help returns its result sets. Orders adds a
        ' ninth table of Sysobjects rows after them.
        Dim ds As New DataSet()
        Dim header As DataTable = Table("T0", "Name,Owner,Type")
        ' This column is added by itself so that it can be typed DateTime; Table makes only string
        ' columns.
        header.Columns.Add("Created_datetime", GetType(DateTime))
        header.Rows.Add(name, "dbo", "user table", Created)
        ds.Tables.Add(header)
        ds.Tables.Add(Table("T1", "Column_name,Type,Computed,Length,Prec,Scale,Nullable,TrimTrailingBlanks,FixedLenNullInSource,Collation", columns))
        ' The identity row holds the column name, seed, increment and the not-for-replication
        ' flag. Customers passes the "No identity column defined." row to mean that it has no
        ' identity column.
        ds.Tables.Add(Table("T2", "Identity,Seed,Increment,Not For Replication", identity))
        ds.Tables.Add(Table("T3", "RowGuidCol", New Object() {rowGuid}))
        ds.Tables.Add(Table("T4", "Data_located_on_filegroup", New Object() {"PRIMARY"}))
        ds.Tables.Add(Table("T5", "index_name,index_description,index_keys", indexes))
        ds.Tables.Add(Table("T6", "constraint_type,constraint_name,delete_action,update_action,status_enabled,status_for_replication,constraint_keys", constraints))
        ' The column name keeps its trailing space as it stands.
        ds.Tables.Add(Table("T7", "Table is referenced by ", New Object() {"No foreign keys reference this table."}))
        Return ds
    End Function

    Private Shared Function Col(ByVal name As String, ByVal type As String, ByVal length As String, ByVal nullable As String) As Object()
        ' Prec and Scale are five blanks, and the test expects such a column to read as Precision
        ' -1. The collation is set only for types ending in "char", so "nvarchar" gets one and
        ' "int" gets DBNull.
        Return New Object() {name, type, "no", length, "     ", "     ", nullable, "no", "no", If(type.EndsWith("char"), "Latin1_General_CI_AS", DBNull.Value)}
    End Function

    ''' <summary>
    ''' Rows of the Sysobjects table that GetDatabaseInfo gives.
    ''' </summary>
    Private Shared Function Info(ByVal ParamArray rows As Object()()) As DataTable
        ' Called with no rows, this gives an empty Sysobjects table with the right columns.
        Return Table("Sysobjects", "Name,id,xtype,Text,ParentName,DeleteTrigger,InsertTrigger,UpdateTrigger", rows)
    End Function

    ''' <summary>
    ''' The trigger's text is also the SQL expected when a missing trigger is created.
    ''' </summary>
    Private Const OrdersTrigger As String = "CREATE TRIGGER trOrders ON Orders FOR INSERT AS RETURN"

    ''' <summary>
    ''' withNote adds a fourth column and check sets the CHECK expression, so two calls that differ
    ''' in these give Column_Not_Found and Constraint_Different. The row with an empty type under
    ''' FOREIGN KEY carries the REFERENCES text for the key above it.
    ''' </summary>
    Private Shared Function OrdersHelp(ByVal withNote As Boolean, ByVal check As String) As DataSet
        Dim columns As New List(Of Object())
        columns.Add(Col("Id", "int", "4", "no"))
        columns.Add(Col("CustomerId", "int", "4", "yes"))
        columns.Add(Col("RowId", "uniqueidentifier", "16", "no"))
        If withNote Then columns.Add(Col("Note", "nvarchar", "100", "yes"))
        Return SpHelp("Orders", columns.ToArray(), New Object() {"Id", "1", "1", "0"}, "RowId", _
            New Object()() {New Object() {"PK_Orders", "clustered, unique, primary key located on PRIMARY", "Id"}}, _
            New Object()() {New Object() {"CHECK on column CustomerId", "CK_Customer", "", "", "Enabled", "Is_For_Replication", check}, _
                            New Object() {"DEFAULT on column CustomerId", "DF_Customer", "", "", "", "", "(0)"}, _
                            New Object() {"FOREIGN KEY", "FK_Customer", "No Action", "No Action", "Enabled", "Is_For_Replication", "CustomerId"}, _
                            New Object() {"", "", "", "", "", "", "REFERENCES Sales.dbo.Customers (Id)"}, _
                            New Object() {"PRIMARY KEY (clustered)", "PK_Orders", "", "", "", "", "Id"}})
    End Function

    ''' <summary>
    ''' With trigger True, an insert trigger on Orders is added, because the InsertTrigger field is
    ''' 1 and the delete and update fields are 0.
    ''' </summary>
    Private Shared Function Orders(ByVal withNote As Boolean, ByVal check As String, ByVal trigger As Boolean) As SyncTable
        Dim ds As DataSet = OrdersHelp(withNote, check)
        Dim triggers As DataTable = Info()
        If trigger Then triggers.Rows.Add("trOrders", 7, "TR", OrdersTrigger, "Orders", 0, 1, 0)
        ds.Tables.Add(triggers)
        Return New SyncTable(ds)
    End Function

    <Fact>
    Public Sub SyncTableLoadsEachResultSetOfSpHelp()
        Dim t As SyncTable = Orders(True, "([CustomerId] > 0)", True)

        Assert.Equal("Orders", t.Name)
        Assert.Equal(Created, t.CreationTime)
        Assert.Equal(4, t.Columns.Count)
        ' "note" finds the column named "Note", so Find ignores case.
        Assert.Equal(100, t.Columns.Find("note").Length)
        ' The blank Prec of an int column loads as -1.
        Assert.Equal(-1, t.Columns(0).Precision)
        Assert.False(t.Columns(0).Nullable)
        Assert.True(t.Columns(1).Nullable)
        ' The identity row {"Id","1","1","0"} loads as seed 1, increment 1, not-for-replication 0.
        Assert.Equal(New SyncColumn.SyncIdentity(1, 1, 0), t.Columns(0).Identity)
        Assert.True(t.Columns(2).IsGuid)
        ' The DEFAULT constraint row also sets the default value of the column it names.
        Assert.Equal("(0)", t.Columns(1).DefaultValue)

        Dim pk As SyncIndex = t.Indexes(0)
        Assert.True(pk.Clustered AndAlso pk.Unique AndAlso pk.PrimaryKey)
        ' The index holds the table's own SyncColumn objects, not copies.
        Assert.Same(t.Columns(0), pk.Columns(0))

        ' Five constraint rows give four constraints, because the REFERENCES row belongs to the
        ' foreign key above it and is not counted.
        Assert.Equal(4, t.Constraints.Count)
        Assert.Equal(SyncConstraintType.Check, t.Constraints(0).Type)
        Assert.Same(t.Columns(1), t.Constraints(0).Column)
        Assert.Equal(SyncConstraintType.ForeignKey, t.Constraints(2).Type)
        Assert.Equal(SyncConstraintType.PrimaryKey, t.Constraints(3).Type)
        Dim ref As SyncReference = t.References(0)
        ' The REFERENCES text is split into the referenced table, with its database and owner, and
        ' the referenced column.
        Assert.Equal("CustomerId Sales.dbo.Customers Id", ref.SourceColumn & " " & ref.Table & " " & ref.Column)

        Assert.True(t.Triggers(0).IsInsert)
        Assert.False(t.Triggers(0).IsUpdate Or t.Triggers(0).IsDelete)

        ' A first result set of another shape stops the load; the collections stay empty.
        Dim bad As New SyncTable(New DataSet())
        Assert.Null(bad.Name)
        Assert.Equal(0, bad.Columns.Count)
    End Sub

    <Fact>
    Public Sub SyncTableValidateRaisesOneEventPerDifference()
        ' Compared with expected, actual lacks Note, has a different check, has no trigger, and
        ' below also gets a different type on Id and a renamed index.
        Dim expected As SyncTable = Orders(True, "([CustomerId] > 0)", True)
        Dim actual As SyncTable = Orders(False, "([CustomerId] > 1)", False)
        actual.Columns(0).Type = "bigint"
        ' Indexes are matched by name, so the rename reports the source index as not found rather
        ' than as different.
        actual.Indexes(0).Name = "PK_Other"
        Dim seen As New List(Of String)
        AddHandler expected.ValidationError, Sub(s, e) seen.Add(e.Type.ToString() & " " & e.Name)

        Assert.False(expected.Validate(actual))
        ' Events come in the order columns, indexes, constraints, triggers, and each one is named
        ' after the element in the source table.
        Assert.Equal(New String() {"Column_Different Id", "Column_Not_Found Note", "Index_Not_Found PK_Orders", _
                                   "Constraint_Different CK_Customer", "Trigger_Not_Found trOrders"}, seen)
        ' The check expressions differ only in case, and this compares as equal.
        Assert.True(expected.Validate(Orders(True, "([customerid] > 0)", True)))

        ' Aborting stops only the kind of element being compared.
        seen.Clear()
        ' The handler added first still records each event. This second handler sets the abort
        ' flag after it, so the column pass stops after Id and never reports Note.
        AddHandler expected.ValidationError, Sub(s, e) e.ShouldAbortValidation = True
        expected.Validate(actual)
        Assert.Equal(New String() {"Column_Different Id", "Index_Not_Found PK_Orders", _
                                   "Constraint_Different CK_Customer", "Trigger_Not_Found trOrders"}, seen)
    End Sub

    ''' <summary>
    ''' Validate compares the source with the destination; Synchronize runs, on the destination, the
    ''' SQL of each problem given a solution other than Skip: here each problem's first solution, but
    ''' for pOrders.
    ''' </summary>
    <Fact>
    Public Sub SqlSyncValidatesThenRunsTheChosenSolutionsOnTheDestination()
        Dim src As New FakeDatabase()
        Dim dst As New FakeDatabase()
        ' The source holds two tables, a trigger, a view, a procedure and a function. The
        ' destination lacks Customers, pOrders and the trigger, and its view text differs.
        src.Info = Info(New Object() {"Orders", 1, "U", DBNull.Value, DBNull.Value, 0, 0, 0}, _
                        New Object() {"Customers", 2, "U", DBNull.Value, DBNull.Value, 0, 0, 0}, _
                        New Object() {"trOrders", 6, "TR", OrdersTrigger, "Orders", 0, 1, 0}, _
                        New Object() {"vOrders", 3, "V", "CREATE VIEW vOrders AS SELECT 1", DBNull.Value, 0, 0, 0}, _
                        New Object() {"pOrders", 4, "P", "CREATE PROCEDURE pOrders AS SELECT 1", DBNull.Value, 0, 0, 0}, _
                        New Object() {"fOrders", 5, "FN", "CREATE FUNCTION fOrders() RETURNS int AS BEGIN RETURN 1 END", DBNull.Value, 0, 0, 0})
        dst.Info = Info(New Object() {"Orders", 1, "U", DBNull.Value, DBNull.Value, 0, 0, 0}, _
                        New Object() {"vOrders", 3, "V", "CREATE VIEW vOrders AS SELECT 2", DBNull.Value, 0, 0, 0}, _
                        New Object() {"fOrders", 5, "FN", "create function fOrders() returns int as begin return 1 end", DBNull.Value, 0, 0, 0})
        ' Keys are the exact sp_help commands issued for each table, and each function builds a
        ' fresh DataSet when it is called.
        src.SpHelp("EXEC SP_HELP 'Orders'") = Function() OrdersHelp(True, "([CustomerId] > 0)")
        src.SpHelp("EXEC SP_HELP 'Customers'") = Function() SpHelp("Customers", New Object()() {Col("Id", "int", "4", "no")}, _
                                                            New Object() {"No identity column defined.", "", "", ""}, "No rowguidcol column defined.", New Object()() {}, New Object()() {})
        ' The destination's Orders has no Note column, no indexes and no constraints, which gives
        ' the column, index and constraint problems below.
        dst.SpHelp("EXEC SP_HELP 'Orders'") = Function() SpHelp("Orders", New Object()() {Col("Id", "int", "4", "no"), Col("CustomerId", "int", "4", "yes"), Col("RowId", "uniqueidentifier", "16", "no")}, _
                                                            New Object() {"Id", "1", "1", "0"}, "RowId", New Object()() {}, New Object()() {})

        Dim source As New SyncSource("source", src.Connection(), "Sales")
        For Each o As SyncObject In New SyncObject() {New SyncObject("Orders", ObjectType.Table), New SyncObject("Customers", ObjectType.Table), _
                New SyncObject("vOrders", ObjectType.View), New SyncObject("pOrders", ObjectType.SProc), New SyncObject("fOrders", ObjectType.Func)}
            source.SyncObjects.Add(o)
        Next
        Dim destinations As New SyncDestinationCollection()
        destinations.Add(New SyncDestination("copy", dst.Connection(), "Sales"))
        Dim sync As New SqlSync(source, destinations)

        ' Synchronize before any Validate throws.
        Assert.Throws(Of SyncException)(Function() sync.Synchronize())

        Assert.False(sync.Validate())
        Dim problems As SyncProblemCollection = sync.SyncProblems
        ' The trigger is one problem; sp_help lists the primary key as an index and as a constraint.
        Assert.Equal(New String() {"Column_Not_Found Orders", "Index_Not_Found Orders", "Constraint_Not_Found Orders", "Constraint_Not_Found Orders", _
                                   "Constraint_Not_Found Orders", "Constraint_Not_Found Orders", "Trigger_Not_Found Orders", _
                                   "Object_Not_Found Customers", "Object_Different vOrders", "Object_Not_Found pOrders"}, _
            problems.Cast(Of SyncProblem)().Select(Function(p) p.Type.ToString() & " " & p.SyncObject.Name))

        ' Each problem takes the first solution that GetSolutions lists for its type.
        For Each p As SyncProblem In problems
            p.Solution = SyncSolution.GetSolutions(p.Type)(0)
        Next
        ' Problem 9 is Object_Not_Found pOrders, so no CREATE PROCEDURE reaches the destination.
        problems(9).Solution = SyncSolution.GetSolution(SyncSolutionType.Skip)
        Assert.True(sync.Synchronize())
        ' Commands follow the order of the problems. Both primary key statements are guarded by
        ' OBJECT_ID, so the second does nothing once the first has made PK_Orders. The foreign key
        ' drops the "Sales." database prefix. The default first drops any default already bound to
        ' the column.
        Assert.Equal(New String() {"ALTER TABLE Orders ADD Note nvarchar(100) COLLATE Latin1_General_CI_AS ", _
                                   "IF OBJECT_ID('PK_Orders') IS NULL ALTER TABLE Orders ADD CONSTRAINT PK_Orders PRIMARY KEY CLUSTERED (Id)", _
                                   "ALTER TABLE Orders ADD CONSTRAINT CK_Customer CHECK ([CustomerId] > 0)", _
                                   "DECLARE @d sysname SELECT @d = OBJECT_NAME(cdefault) FROM syscolumns WHERE id = OBJECT_ID('Orders') AND name = 'CustomerId' " & _
                                   "IF @d IS NOT NULL EXEC('ALTER TABLE Orders DROP CONSTRAINT ' + @d);ALTER TABLE Orders ADD CONSTRAINT DF_Customer DEFAULT (0) FOR CustomerId", _
                                   "ALTER TABLE Orders ADD CONSTRAINT FK_Customer FOREIGN KEY (CustomerId) REFERENCES dbo.Customers (Id)", _
                                   "IF OBJECT_ID('PK_Orders') IS NULL ALTER TABLE Orders ADD CONSTRAINT PK_Orders PRIMARY KEY (Id)", _
                                   OrdersTrigger, "CREATE TABLE Customers (Id int NOT NULL)", "Alter VIEW vOrders AS SELECT 1"}, dst.Commands)
        ' Only the destination is written to.
        Assert.Empty(src.Commands)

        ' With the destination's non-query result set to 0, Synchronize reports failure.
        dst.NonQueryResult = 0
        Assert.False(sync.Synchronize())

        ' A destination that cannot be read, or none at all, throws and leaves nothing validated.
        dst.Info = Nothing
        Assert.ThrowsAny(Of Exception)(Function() sync.Validate())
        ' The failed Validate left nothing validated, so Synchronize throws as it did before the
        ' first Validate.
        Assert.Throws(Of SyncException)(Function() sync.Synchronize())
        Assert.Throws(Of SyncException)(Function() New SqlSync(source, New SyncDestinationCollection()).Validate())
    End Sub

    ''' <summary>
    ''' Builds a SyncProblem with Nothing as its first argument, gives it the named solution, and
    ''' returns the SQL of the proxy that ProblemToSqlProxy.Create picks for it.
    ''' </summary>
    Private Shared Function Sql(ByVal type As SyncProblemType, ByVal o As SyncObject, ByVal args As Object, ByVal solution As SyncSolutionType) As String
        Dim p As New SyncProblem(Nothing, o, type, args)
        p.Solution = SyncSolution.GetSolution(solution)
        Return ProblemToSqlProxy.Create(p).GetSqlString()
    End Function

    ''' <summary>
    ''' Wraps the source element as expected and the destination element as actual, with no name.
    ''' </summary>
    Private Shared Function TableSql(ByVal type As SyncProblemType, ByVal o As SyncObject, ByVal expected As Object, ByVal actual As Object, ByVal solution As SyncSolutionType) As String
        Return Sql(type, o, New TableValidationErrorArgs(type, Nothing, expected, actual), solution)
    End Function

    <Fact>
    Public Sub EachProxyGivesTheSqlOfItsProblem()
        Assert.Equal("CREATE PROCEDURE p AS SELECT 1", _
            Sql(SyncProblemType.Object_Not_Found, New SyncObject("p", ObjectType.SProc), "CREATE PROCEDURE p AS SELECT 1", SyncSolutionType.Create))
        ' The leading space is dropped and "create" is replaced whatever its case: " create VIEW v
        ' AS SELECT 2" becomes "Alter VIEW v AS SELECT 2".
        Assert.Equal("Alter VIEW v AS SELECT 2", _
            Sql(SyncProblemType.Object_Different, New SyncObject("v", ObjectType.View), " create VIEW v AS SELECT 2", SyncSolutionType.Alter))
        ' DeleteRecreate drops the object by its type and name, then runs the source text, with
        ' the two joined by ";".
        Assert.Equal("DROP FUNCTION f;CREATE FUNCTION f() RETURNS int AS BEGIN RETURN 2 END", _
            Sql(SyncProblemType.Object_Different, New SyncObject("f", ObjectType.Func), "CREATE FUNCTION f() RETURNS int AS BEGIN RETURN 2 END", SyncSolutionType.DeleteRecreate))

        Dim id As New SyncColumn()
        id.Name = "Id"
        id.Type = "int"
        id.Nullable = False
        ' Seed 1, increment 2, and 1 for not-for-replication, which gives "IDENTITY(1,2) NOT FOR
        ' REPLICATION".
        id.Identity = New SyncColumn.SyncIdentity(1, 2, 1)
        Dim price As New SyncColumn()
        price.Name = "Price"
        price.Type = "Decimal"
        price.Precision = 18
        price.Scale = 2
        ' Precision 18 and scale 2 give "Decimal(18,2)". Nullable is left unset, and the SQL has
        ' no NOT NULL.
        price.DefaultValue = "(0)"
        Dim t As New SyncObject("T", ObjectType.Table)
        Assert.Equal("ALTER TABLE T ADD Id int NOT NULL IDENTITY(1,2) NOT FOR REPLICATION ", _
            Sql(SyncProblemType.Column_Not_Found, t, New TableValidationErrorArgs(SyncProblemType.Column_Not_Found, "Id", id, Nothing), SyncSolutionType.Create))
        Assert.Equal("ALTER TABLE T ADD Price Decimal(18,2) DEFAULT (0) ", _
            Sql(SyncProblemType.Column_Not_Found, t, New TableValidationErrorArgs(SyncProblemType.Column_Not_Found, "Price", price, Nothing), SyncSolutionType.Create))

        Dim code As New SyncColumn()
        code.Name = "Code"
        code.Type = "nvarchar"
        code.Length = 50
        code.Nullable = False
        code.Collation = "Latin1_General_CS_AS"
        Dim was As New SyncColumn()
        was.Name = "Code"
        was.IsGuid = True
        was.Collation = "Latin1_General_CI_AS"
        ' The collations differ, so COLLATE is written. The destination column is a row guid
        ' column and the source one is not, so ROWGUIDCOL is dropped in a second statement.
        Assert.Equal("ALTER TABLE T ALTER COLUMN Code nvarchar(50) COLLATE Latin1_General_CS_AS NOT NULL ;ALTER TABLE T ALTER COLUMN Code DROP ROWGUIDCOL ", _
            Sql(SyncProblemType.Column_Different, t, New TableValidationErrorArgs(SyncProblemType.Column_Different, "Code", code, was), SyncSolutionType.Alter))
        ' A NOT NULL column that differs in its length alone stays NOT NULL.
        was = New SyncColumn()
        was.Name = "Code"
        was.Nullable = False
        was.Collation = code.Collation
        ' With equal collations, no COLLATE clause is written.
        Assert.Equal("ALTER TABLE T ALTER COLUMN Code nvarchar(50) NOT NULL ", _
            Sql(SyncProblemType.Column_Different, t, New TableValidationErrorArgs(SyncProblemType.Column_Different, "Code", code, was), SyncSolutionType.Alter))

        ' A missing table: each column written as a column that is added.
        Dim sourceTable As SyncTable = Orders(True, "([CustomerId] > 0)", True)
        Dim o As New SyncObject("Orders", ObjectType.Table)
        ' Unlike an added column, each CREATE TABLE column has no trailing space. Id's third
        ' identity value is 0, so no NOT FOR REPLICATION is written. CustomerId takes its DEFAULT
        ' from the constraint, and RowId takes ROWGUIDCOL.
        Assert.Equal("CREATE TABLE Orders (Id int NOT NULL IDENTITY(1,1), CustomerId int DEFAULT (0), RowId uniqueidentifier NOT NULL ROWGUIDCOL, " & _
                     "Note nvarchar(100) COLLATE Latin1_General_CI_AS)", Sql(SyncProblemType.Object_Not_Found, o, sourceTable, SyncSolutionType.Create))

        ' Indexes: made with their flags and columns in order. A different one is dropped as what the
        ' destination holds, an index or a primary key, and made again, whichever solution is chosen.
        Dim ix As New SyncIndex("IX_Code", "nonclustered, unique located on PRIMARY", New SyncColumn() {code, price})
        Dim pk As New SyncIndex("IX_Code", "clustered, unique, primary key located on PRIMARY", New SyncColumn() {code})
        ' Columns are listed in the index's order and joined by ", ".
        Assert.Equal("CREATE UNIQUE NONCLUSTERED INDEX IX_Code ON T (Code, Price)", _
            TableSql(SyncProblemType.Index_Not_Found, t, ix, Nothing, SyncSolutionType.Create))
        ' The destination holds a primary key, so it is dropped with DROP CONSTRAINT even though
        ' the chosen solution is Alter.
        Assert.Equal("ALTER TABLE T DROP CONSTRAINT IX_Code;CREATE UNIQUE NONCLUSTERED INDEX IX_Code ON T (Code, Price)", _
            TableSql(SyncProblemType.Index_Different, t, ix, pk, SyncSolutionType.Alter))
        ' The destination holds a plain index, so DROP INDEX uses the table.index form. The
        ' primary key is then added behind an OBJECT_ID guard.
        Assert.Equal("DROP INDEX T.IX_Code;IF OBJECT_ID('IX_Code') IS NULL ALTER TABLE T ADD CONSTRAINT IX_Code PRIMARY KEY CLUSTERED (Code)", _
            TableSql(SyncProblemType.Index_Different, t, pk, ix, SyncSolutionType.DeleteRecreate))

        ' Constraints: a different one is dropped and added again.
        Assert.Equal("ALTER TABLE Orders DROP CONSTRAINT CK_Customer;ALTER TABLE Orders ADD CONSTRAINT CK_Customer CHECK ([CustomerId] > 0)", _
            TableSql(SyncProblemType.Constraint_Different, o, sourceTable.Constraints(0), Orders(True, "([CustomerId] > 1)", False).Constraints(0), SyncSolutionType.Alter))

        ' Triggers: a different one follows its solution, as a view does.
        Dim trigger As SyncTrigger = sourceTable.Triggers(0)
        ' "CREATE" in the trigger text is replaced by "Alter", as it is for the view.
        Assert.Equal("Alter TRIGGER trOrders ON Orders FOR INSERT AS RETURN", _
            TableSql(SyncProblemType.Trigger_Different, o, trigger, trigger, SyncSolutionType.Alter))
        Assert.Equal("DROP TRIGGER trOrders;" & OrdersTrigger, TableSql(SyncProblemType.Trigger_Different, o, trigger, trigger, SyncSolutionType.DeleteRecreate))
    End Sub

    <Fact>
    Public Sub SyncExceptionsReadTheirMessagesFromTheResources()
        ' Each SyncExceptionType needs a non-empty resource entry keyed by its name, and the enum
        ' value is shown in the failure message.
        For Each t As SyncExceptionType In [Enum].GetValues(GetType(SyncExceptionType))
            Assert.False(String.IsNullOrEmpty(Resource.Item(t.ToString())), t.ToString())
        Next
        ' SyncException takes its message from the resource entry named after its type.
        Assert.Equal("The synchronization source is not set.", New SyncException(SyncExceptionType.SourceIsNull).Message)
    End Sub
End Class
