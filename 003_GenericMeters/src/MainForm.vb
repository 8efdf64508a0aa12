Option Strict On
Imports Valdavan.Shared
Imports System.Diagnostics

Partial Public Class MainForm

    Public Sub New()
        InitializeComponent()
    End Sub

    '---Adds items to a listbox control, given a category name

    Private Sub PopulateCounterNameListBox( _
        ByVal counter As IIxtaTiaCounter, _
        ByVal listBox As ListBox _
    )

        Debug.Assert(Not (counter Is Nothing), "counter != null")
        Debug.Assert(listBox IsNot Nothing, "listBox != null")

        If counter Is Nothing Then
            Throw New ArgumentNullException("counter")
        End If

        If listBox Is Nothing Then
            Throw New ArgumentNullException("listBox")
        End If

        Try
            Dim cat As New PerformanceCounterCategory(counter.CategoryName, counter.MachineName)
            ' A category with instances lists counters only for a named instance, so the first
            ' instance's set stands for all of them.
            Dim instanceNames() = cat.GetInstanceNames()
            Dim counters() As PerformanceCounter = Nothing
            If instanceNames.Length = 0 Then
                counters = cat.GetCounters()
            Else
                counters = cat.GetCounters(instanceNames(0))
            End If

            ' Sized to the counter count. Zero counters gives an empty array, because an upper
            ' bound of -1 means no elements.
            Dim counter_names(counters.Length - 1) As String
            Dim j As Integer
            For j = 0 To counters.Length - 1
                counter_names(j) = counters(j).CounterName
            Next j

            Array.Sort(counter_names, Collections.Comparer.Default)

            listBox.Items.AddRange(counter_names)
        Catch ex As Exception
            Debug.WriteLine(String.Format("ERROR: {0}", ex.Message))
        End Try
    End Sub

    '---Resets a generic graph control, and sets its counter name
    '       when the selection of items in a listbox control is changed

    Private Sub graphCounterNameListBox_SelectedIndexChanged( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles graphCounterNameListBox.SelectedIndexChanged
        Me.IxtaTiaGraphGeneric.Reset()
        ' Category, instance and machine keep their designer values. Only the counter name
        ' changes.
        Me.IxtaTiaGraphGeneric.CounterName = Me.graphCounterNameListBox.SelectedItem.ToString()
    End Sub

    '---Resets a generic meter control, and sets its counter name
    '       when the selection of items in a listbox control is changed

    Private Sub meterCounterNameListBox_SelectedIndexChanged( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles meterCounterNameListBox.SelectedIndexChanged
        Me.IxtaTiaMeterGeneric.Reset()
        Me.IxtaTiaMeterGeneric.CounterName = Me.meterCounterNameListBox.SelectedItem.ToString()
    End Sub

    '---Populates the listbox controls

    Private Sub MainForm_Load( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles MyBase.Load

        Me.PopulateCounterNameListBox(Me.IxtaTiaGraphGeneric, Me.graphCounterNameListBox)
        Me.PopulateCounterNameListBox(Me.IxtaTiaMeterGeneric, Me.meterCounterNameListBox)

        ' Setting the index raises SelectedIndexChanged. That resets each display to the first
        ' name in sorted order, not the designer's counter. A list left empty by a failed
        ' lookup has no first name, and its display keeps the designer's counter.
        If Me.graphCounterNameListBox.Items.Count > 0 Then Me.graphCounterNameListBox.SelectedIndex = 0
        If Me.meterCounterNameListBox.Items.Count > 0 Then Me.meterCounterNameListBox.SelectedIndex = 0
    End Sub

End Class
