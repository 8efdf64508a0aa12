Imports Valdavan.UI.Data

Namespace Synchronization
''' <summary>
''' Compares the source database with every destination and gathers each difference into Problems.
''' Validate must complete before SyncProblems or Synchronize give a result.
''' </summary>
Public Class SqlSync
    Implements ISync

    Private Source As SyncSource
    Private Destinations As SyncDestinationCollection
    Private Validated As Boolean
    Private Problems As SyncProblemCollection

    ''' <summary>
    ''' SourceInfo holds the first table of the source database info. DestinationInfo and CurrentDestination are
    ''' replaced for each destination, and CurrentObject for each table. ValidateTableError gets only event
    ''' args, so these fields tell it which destination and object an error belongs to.
    ''' </summary>
    Private SourceInfo As DataTable
    Private DestinationInfo As DataTable
    Private CurrentObject As SyncObject
    Private CurrentDestination As SyncDestination

    Public Sub New(ByVal Source As SyncSource, ByVal Destinations As SyncDestinationCollection)
        Try
            Validated = False
            Me.Source = Source
            Me.Destinations = Destinations
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Problems is returned only once Validate has run over every destination.
    ''' </summary>
    Public ReadOnly Property SyncProblems() As SyncProblemCollection
        Get
            If Validated Then
                Return Problems
            Else
                Throw New SyncException(SyncExceptionType.ShouldValidateFirst)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Each problem whose solution is not Skip is turned into SQL by its proxy and run on that
    ''' problem's destination. True only when every such problem gave SQL that ran (-1 from
    ''' RunNonQuery, as for a dropped table). Without Validate, it throws a SyncException and nothing
    ''' runs.
    ''' </summary>
    Public Function Synchronize() As Boolean Implements ISync.Synchronize
        Try
            CheckSynchronize()

            Dim allRan As Boolean = True
            Dim p As SyncProblem
            For Each p In Problems
                If p.Solution.Type <> SyncSolutionType.Skip Then
                    Dim proxy As ProblemToSqlProxy = ProblemToSqlProxy.Create(p)
                    Dim sql As String = Nothing
                    If Not IsNothing(proxy) Then
                        sql = proxy.GetSqlString()
                    End If
                    If IsNothing(sql) OrElse sql.Length = 0 OrElse _
                       p.Destination.Connection.DBHelper.RunNonQuery(sql) <> -1 Then
                        allRan = False
                    End If
                End If
            Next
            Return allRan
        Catch ex As SyncException
            Throw
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Returns True only when no destination differs from the source. Problems is rebuilt on every
    ''' call, so results of an earlier run are dropped. A missing source or destination, or a
    ''' database that cannot be read, throws and leaves it not validated.
    ''' </summary>
    Public Function Validate() As Boolean Implements ISync.Validate
        Try
            'checks...
            CheckValidate()

            'init problems
            Problems = New SyncProblemCollection

            'get global info for source
            SourceInfo = Source.Connection.DBHelper.GetDatabaseInfo(Source.Database).Tables(0)

            'run for each destination
            Dim dst As SyncDestination
            ' All destinations share one Problems collection, and each problem records its own
            ' destination.
            For Each dst In Destinations
                ' Must be set before ValidateTables, because table errors read CurrentDestination.
                CurrentDestination = dst

                'get global info for destination
                DestinationInfo = dst.Connection.DBHelper.GetDatabaseInfo(dst.Database).Tables(0)

                ' Each check reads DestinationInfo, so these must follow its refresh for this
                ' destination.
                ValidateTables(dst)
                ValidateViews(dst)
                ValidateSProcs(dst)
                ValidateFuncs(dst)
            Next

            'we are validated
            Validated = True

            ' Validated is set even when problems were found; the return value alone tells whether
            ' any were.
            Return Problems.Count = 0
        Catch
            Validated = False
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only objects of type Table are checked here. A missing table is reported with its full
    ''' source description. An existing table has its structure, triggers included, compared by
    ''' ValidateTable.
    ''' </summary>
    Friend Sub ValidateTables(ByVal Dest As SyncDestination)
        Dim i As Integer
        Dim o As SyncObject
        Dim sourceRows(), destinationRows() As DataRow
        Dim Filter As String

        For i = 0 To Source.SyncObjects.Count - 1
            o = Source.SyncObjects(i)
            If o.Type = ObjectType.Table Then
                ' Set before ValidateTable so that errors raised through the event are
                ' attributed to this table.
                CurrentObject = o

                ' xtype 'U' limits the match to user tables, so a view or procedure with the
                ' same name is not taken for the table.
                Filter = "name='" & o.Name.Replace("'", "''") & "' AND xtype='U'"

                sourceRows = SourceInfo.Select(Filter)
                destinationRows = DestinationInfo.Select(Filter)

                If destinationRows.Length > 0 Then
                    'validate table
                    ValidateTable(o.Name, Dest)
                Else
                    ' Args is a SyncTable built from the source, describing the table the
                    ' destination lacks.
                    Problems.Add(New SyncProblem(Dest, o, SyncProblemType.Object_Not_Found, CreateTableInfo(o.Name, Me.Source.Connection, SourceInfo)))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Triggers are matched by name and text while ignoring case, and by their delete, insert and
    ''' update flags. The first missing or differing trigger ends the check, so a table gets at most
    ''' one trigger problem. Triggers found only in the destination are not reported.
    ''' </summary>
    Friend Sub ValidateTriggers(ByVal o As SyncObject, ByVal Dest As SyncDestination)
        Try
            Dim tname As String
            tname = o.Name

            Dim sourceRows() As DataRow
            Dim destinationRows() As DataRow
            Dim filter As String
            ' ParentName selects the triggers that belong to this table.
            filter = "ParentName='" & tname.Replace("'", "''") & "' AND xtype='TR'"
            sourceRows = SourceInfo.Select(filter)
            destinationRows = DestinationInfo.Select(filter)

            Dim found As Boolean
            Dim i As Integer
            Dim sourceText, triggerName As String
            Dim sourceRow, destinationRow As DataRow

            For Each sourceRow In sourceRows
                triggerName = sourceRow("Name").ToString
                sourceText = sourceRow("Text").ToString
                found = False
                For i = 0 To destinationRows.Length - 1
                    If String.Compare(destinationRows(i)("Name").ToString, triggerName, True) = 0 Then
                        found = True
                        Exit For
                    End If
                Next
                ' After Exit For, i still points at the matching row, so destinationRows(i) is that trigger.
                If found Then
                    destinationRow = destinationRows(i)
                    ' The empty Then branch means the trigger is identical; only the Else adds a
                    ' problem.
                    If String.Compare(sourceText, destinationRow("Text").ToString, True) = 0 AndAlso _
                       Convert.ToInt32(sourceRow("DeleteTrigger")) = Convert.ToInt32(destinationRow("DeleteTrigger")) AndAlso _
                       Convert.ToInt32(sourceRow("InsertTrigger")) = Convert.ToInt32(destinationRow("InsertTrigger")) AndAlso _
                       Convert.ToInt32(sourceRow("UpdateTrigger")) = Convert.ToInt32(destinationRow("UpdateTrigger")) Then
                    Else
                        Problems.Add(New SyncProblem(Dest, o, SyncProblemType.Trigger_Different, sourceText))
                        Return
                    End If
                Else
                    Problems.Add(New SyncProblem(Dest, o, SyncProblemType.Trigger_Not_Found, sourceText))
                    Return
                End If
            Next
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Builds a SyncTable from the SP_HELP result sets plus a copy of additionalInfo added as the
    ''' last table. The copy is needed because a DataTable can belong to only one DataSet, and the
    ''' info table already belongs to the set it came from. Quotes in the name are doubled, e.g. a'b
    ''' becomes 'a''b'.
    ''' </summary>
    Friend Function CreateTableInfo(ByVal TableName As String, ByVal connection As ConnectionInfo, ByVal additionalInfo As DataTable) As SyncTable
        Dim Query As String
        Dim ds As DataSet
        Query = "EXEC SP_HELP '" & Replace(TableName, "'", "''") & "'"
        ds = connection.DBHelper.GetQuery(Query)

        'add additional info
        ds.Tables.Add(additionalInfo.Copy)

        Return New SyncTable(ds)
    End Function

    ''' <summary>
    ''' The source SyncTable validates itself against the destination one, and each difference
    ''' arrives through ValidationError.
    ''' </summary>
    Friend Sub ValidateTable(ByVal TableName As String, ByVal Dest As SyncDestination)
        Dim sourceTable, destinationTable As SyncTable

        sourceTable = CreateTableInfo(TableName, Source.Connection, SourceInfo)
        destinationTable = CreateTableInfo(TableName, Dest.Connection, DestinationInfo)

        ' The handler is attached before Validate so that no error event is missed.
        AddHandler sourceTable.ValidationError, AddressOf ValidateTableError

        sourceTable.Validate(destinationTable)
    End Sub

    ''' <summary>
    ''' Relies on CurrentDestination and CurrentObject because the args carry neither. They describe the right table
    ''' only while ValidateTables is on it. SyncTable reuses one args object for every error of a
    ''' kind, so each problem keeps a copy.
    ''' </summary>
    Friend Sub ValidateTableError(ByVal sender As Object, ByVal e As TableValidationErrorArgs)
        Try
            Problems.Add(New SyncProblem(CurrentDestination, CurrentObject, e.Type, New TableValidationErrorArgs(e.Type, e.Name, e.Expected, e.Actual)))
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Compares view text ignoring case only, so any change in spacing or comments counts as a
    ''' difference. The source text becomes the args of either problem. A name that the source
    ''' lacks is skipped.
    ''' </summary>
    Friend Sub ValidateViews(ByVal Dest As SyncDestination)
        Try
            Dim i As Integer
            Dim o As SyncObject
            Dim sourceRows(), destinationRows() As DataRow
            Dim sourceText As String
            Dim filter As String

            For i = 0 To Source.SyncObjects.Count - 1
                o = Source.SyncObjects(i)
                If o.Type = ObjectType.View Then
                    ' xtype 'V' is a view.
                    filter = "name='" & o.Name.Replace("'", "''") & "' AND xtype='V'"

                    'we get info from source
                    sourceRows = SourceInfo.Select(filter)
                    If sourceRows.Length = 0 Then Continue For
                    sourceText = sourceRows(0)("Text").ToString

                    'we get info from destination
                    destinationRows = DestinationInfo.Select(filter)

                    If destinationRows.Length > 0 Then
                        If String.Compare(sourceText, destinationRows(0)("Text").ToString, True) = 0 Then
                        Else
                            Problems.Add(New SyncProblem(Dest, o, SyncProblemType.Object_Different, sourceText))
                        End If
                    Else
                        Problems.Add(New SyncProblem(Dest, o, SyncProblemType.Object_Not_Found, sourceText))
                    End If
                End If
            Next
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Same comparison as ValidateViews, for stored procedures (xtype 'P').
    ''' </summary>
    Friend Sub ValidateSProcs(ByVal Dest As SyncDestination)
        Try
            Dim i As Integer
            Dim o As SyncObject
            Dim sourceRows(), destinationRows() As DataRow
            Dim sourceText As String
            Dim filter As String

            For i = 0 To Source.SyncObjects.Count - 1
                o = Source.SyncObjects(i)
                If o.Type = ObjectType.SProc Then
                    filter = "name='" & o.Name.Replace("'", "''") & "' AND xtype='P'"

                    'we get info from source
                    sourceRows = SourceInfo.Select(filter)
                    If sourceRows.Length = 0 Then Continue For
                    sourceText = sourceRows(0)("Text").ToString

                    'we get info from destination
                    destinationRows = DestinationInfo.Select(filter)

                    If destinationRows.Length > 0 Then
                        If String.Compare(sourceText, destinationRows(0)("Text").ToString, True) = 0 Then
                        Else
                            Problems.Add(New SyncProblem(Dest, o, SyncProblemType.Object_Different, sourceText))
                        End If
                    Else
                        Problems.Add(New SyncProblem(Dest, o, SyncProblemType.Object_Not_Found, sourceText))
                    End If
                End If
            Next
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Same comparison as ValidateViews, for xtype 'FN' only, scalar functions. Table-valued
    ''' functions have other xtype codes and are not matched.
    ''' </summary>
    Friend Sub ValidateFuncs(ByVal Dest As SyncDestination)
        Try
            Dim i As Integer
            Dim o As SyncObject
            Dim sourceRows(), destinationRows() As DataRow
            Dim sourceText As String
            Dim filter As String

            For i = 0 To Source.SyncObjects.Count - 1
                o = Source.SyncObjects(i)
                If o.Type = ObjectType.Func Then
                    filter = "name='" & o.Name.Replace("'", "''") & "' AND xtype='FN'"

                    'we get info from source
                    sourceRows = SourceInfo.Select(filter)
                    If sourceRows.Length = 0 Then Continue For
                    sourceText = sourceRows(0)("Text").ToString

                    'we get info from destination
                    destinationRows = DestinationInfo.Select(filter)

                    If destinationRows.Length > 0 Then
                        If String.Compare(sourceText, destinationRows(0)("Text").ToString, True) = 0 Then
                        Else
                            Problems.Add(New SyncProblem(Dest, o, SyncProblemType.Object_Different, sourceText))
                        End If
                    Else
                        Problems.Add(New SyncProblem(Dest, o, SyncProblemType.Object_Not_Found, sourceText))
                    End If
                End If
            Next
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Synchronize needs the same preconditions as Validate, plus a completed Validate.
    ''' </summary>
    Protected Sub CheckSynchronize()
        CheckValidate()

        If Not Validated Then
            Throw New SyncException(SyncExceptionType.ShouldValidateFirst)
        End If
    End Sub

    ''' <summary>
    ''' Requires a source and at least one destination.
    ''' </summary>
    Protected Sub CheckValidate()
        If Source Is Nothing Then
            Throw New SyncException(SyncExceptionType.SourceIsNull)
        End If
        If Destinations Is Nothing Then
            Throw New SyncException(SyncExceptionType.DestinationsIsNull)
        End If
        If Destinations.Count = 0 Then
            Throw New SyncException(SyncExceptionType.DestinationsNotEnough)
        End If
    End Sub

End Class
End Namespace
