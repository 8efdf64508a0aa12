Imports System.Reflection
Imports System.Threading
Imports Valdavan.UI

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests do as a user would: close the nag with its button, wait for the window to catch
''' up, click a grid cell.
''' </summary>
Public Module Ui
    ''' <summary>
    ''' Makes a ValviNoControl. A timer running inside the nag's modal loop clicks the nag's button;
    ''' nagText is the nag's message, Nothing when no nag showed.
    ''' </summary>
    Public Function NewControl(Optional ByRef nagText As String = Nothing) As ValviNoControl
        Dim seen As String = Nothing
        Dim t As New System.Windows.Forms.Timer()
        t.Interval = 100
        AddHandler t.Tick, Sub(s, e)
                               Dim nag As Form = Nothing
                               For Each f As Form In Application.OpenForms
                                   If TypeOf f Is frmNag AndAlso f.Visible Then nag = f
                               Next
                               If nag IsNot Nothing Then
                                   seen = nag.Controls.Find("lblMessage", False)(0).Text
                                   nag.AcceptButton.PerformClick()
                               End If
                           End Sub
        t.Start()
        Dim ctl As New ValviNoControl()
        t.Dispose()
        nagText = seen
        Return ctl
    End Function

    Public Function Host(ByVal ctl As Control) As Form
        Dim f As New Form()
        f.ClientSize = New Size(800, 600)
        ctl.Dock = DockStyle.Fill
        f.Controls.Add(ctl)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Public Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While Not condition() AndAlso sw.ElapsedMilliseconds < 10000
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return condition()
    End Function

    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return DirectCast(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' The button is let go over the middle of the cell.
    ''' </summary>
    Public Sub ClickCell(ByVal grid As DataGrid, ByVal row As Integer, ByVal column As Integer)
        Dim r As Rectangle = grid.GetCellBounds(row, column)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {e})
    End Sub

    Public Function Table(ByVal name As String, ByVal columns As String, ByVal ParamArray rows As Object()()) As DataTable
        Dim dt As New DataTable(name)
        For Each c As String In columns.Split(","c)
            dt.Columns.Add(c)
        Next
        For Each r As Object() In rows
            dt.Rows.Add(r)
        Next
        Return dt
    End Function
End Module
