Imports System
Namespace Synchronization


#Region " ISync interface "

    ''' <summary>
    ''' Used for syncronization loops.
    ''' </summary>

Public Interface ISync
        ''' <summary>
        ''' A pair of per-item steps, each returning a Boolean.
        ''' </summary>
        Function Validate() As Boolean
        Function Synchronize() As Boolean

    End Interface

#End Region

End Namespace
