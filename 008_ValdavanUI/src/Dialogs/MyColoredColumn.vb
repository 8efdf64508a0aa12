' Lets handlers choose each row's background in a DataGrid text column. Before a cell is painted,
' Paint raises an event with a MyArgs holding the row number and the grid's proposed brush. It
' then paints with whatever brush the handlers left in the args. MyArgs is the mutable carrier
' between the column and its subscribers.
Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Imports System.Drawing

Namespace Dialogs
''' <summary>
''' Event data whose BackBrush is writable, so a handler can replace the brush before painting.
''' </summary>
Public Class MyArgs
    Inherits EventArgs

    Private _row As Integer
    Private _brsh As Brush

    Public Sub New(ByVal row As Integer, ByVal brsh As Brush)
        Try
            _row = row
            _brsh = brsh
        Catch
        End Try
    End Sub

    Public Property Row() As Integer
        Get
            Try
                Return _row
            Catch
            End Try
        End Get
        Set(ByVal Value As Integer)
            Try
                _row = Value
            Catch
            End Try
        End Set
    End Property

    Public Property BackBrush() As Brush
        Get
            Try
                Return _brsh
            Catch
            End Try
        End Get
        Set(ByVal Value As Brush)
            Try
                _brsh = Value
            Catch
            End Try
        End Set
    End Property
End Class

Public Class MyColoredColumn
    Inherits DataGridTextBoxColumn

    Public Delegate Sub OnMyPaintColumnEventHandler(ByVal sender As Object, ByVal args As MyArgs)
    Public Event OnMyPaintColumn As OnMyPaintColumnEventHandler

    ''' <summary>
    ''' Runs once per cell the grid draws in this column, with rowNum as the row index.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Try
            Dim args As MyArgs
            args = New MyArgs(rowNum, backBrush)
            ' Handlers run synchronously before painting; with no subscribers, args.BackBrush is
            ' still the grid's original brush.
            RaiseEvent OnMyPaintColumn(Me, args)
            ' For example, a handler that sets a red brush only when Row is 3 colours row 3, and
            ' every other row keeps its default background.
            MyBase.Paint(g, bounds, source, rowNum, args.BackBrush, foreBrush, alignToRight)
        Catch
        End Try
    End Sub

End Class
End Namespace
