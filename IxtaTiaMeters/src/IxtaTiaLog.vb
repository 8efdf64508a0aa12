Imports System.ComponentModel
Imports System.IO

Namespace UI.IxtaTiaMeters

    ''' <summary>
    ''' Gives the meter and graph controls a Log property: each new reading of a control whose Log
    ''' is True is appended to the file that LogOutput names, as one line that names the time, the
    ''' control, its counter and the value.
    ''' </summary>
    <ProvideProperty("Log", GetType(IxtaTiaControl))> _
    Public Class IxtaTiaLog
        Inherits Component
        Implements IExtenderProvider

        Private ReadOnly logged As New List(Of IxtaTiaControl)

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>The file that the readings are appended to; read at each reading.</summary>
        <DefaultValue("")> _
        Public Property LogOutput() As String = ""

        Public Function CanExtend(ByVal extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
            Return TypeOf extendee Is IxtaTiaControl
        End Function

        <DefaultValue(False)> _
        Public Function GetLog(ByVal control As IxtaTiaControl) As Boolean
            Return Me.logged.Contains(control)
        End Function

        Public Sub SetLog(ByVal control As IxtaTiaControl, ByVal value As Boolean)
            If value = Me.GetLog(control) Then Return
            If value Then
                Me.logged.Add(control)
                AddHandler control.ReadingTaken, AddressOf Me.Append
            Else
                Me.logged.Remove(control)
                RemoveHandler control.ReadingTaken, AddressOf Me.Append
            End If
        End Sub

        Private Sub Append(ByVal control As IxtaTiaControl, ByVal value As Single)
            If String.IsNullOrEmpty(Me.LogOutput) Then Return
            File.AppendAllText(Me.LogOutput, String.Format("{0:yyyy-MM-dd HH:mm:ss}{1}{2}{1}{3}({4})\{5}{1}{6}{7}", _
                DateTime.Now, ControlChars.Tab, control.Name, control.CategoryName, control.InstanceName, control.CounterName, _
                value, Environment.NewLine))
        End Sub

    End Class

End Namespace
