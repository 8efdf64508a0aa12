Imports System
Namespace Synchronization


#Region "Synchronization Enums"

    ''' <summary>
    ''' Kinds of database object that schema comparison works on.
    ''' </summary>
    Public Enum ObjectType
        Table
        View
        SProc
        Func
    End Enum
    ''' <summary>
    ''' Represents different kind of validation problems
    ''' </summary>

    Public Enum SyncProblemType
        ''' <summary>
        ''' Problems come in Not_Found / Different pairs per element kind. Values are implicit,
        ''' counting from 0 in this order.
        ''' </summary>
        Object_Not_Found
        Object_Different
        Column_Not_Found
        Column_Different
        Relationship_Not_Found
        Relationship_Different
        Index_Not_Found
        Index_Different
        Constraint_Not_Found
        Constraint_Different
        Trigger_Not_Found
        Trigger_Different
    End Enum
    ''' <summary>
    ''' Represents Constraint types, Check, Default etc
    ''' </summary>
    Public Enum SyncConstraintType
        Check
        DefaultValue
        PrimaryKey
        ForeignKey
    End Enum

    ''' <summary>
    ''' Used internally as solution to current validation problem
    ''' </summary>

    Public Enum SyncSolutionType
        ''' <summary>
        ''' Implicit values 0 to 3 follow declared order, so reordering changes them.
        ''' </summary>
        Create
        DeleteRecreate
        Alter
        Skip
    End Enum


#End Region

End Namespace
