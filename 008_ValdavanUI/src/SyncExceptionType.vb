''' <summary>
''' Codes for synchronization failures, numbered zero through ten, so each name keeps a fixed
''' integer value.
''' </summary>
Public Enum SyncExceptionType
    SourceIsNull = 0
    DestinationsIsNull = 1
    DestinationsNotEnough = 2
    ShouldValidateFirst = 3
    UnknownProblemType = 4
    UnknownObjectType = 5
    TableInfoIsNull = 6
    TableInfoSchemaUnknown = 7
    InvalidReference = 8
    TriggerTableNotFound = 9
    InvalidObjectPassedToEquals = 10
End Enum
