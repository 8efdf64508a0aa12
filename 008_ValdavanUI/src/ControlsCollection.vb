''' <summary>
''' Keeps one shared list of controls for the assembly, filled through Add and Remove and searched
''' by name or filtered by connection. GetControls returns only the controls whose Connection is
''' set, while Count and GetControl see every stored entry. Each member swallows any exception, so a
''' failure shows up as Nothing, or 0 from Count, instead of an error.
''' </summary>
Friend Module ControlsCollection
    Private controls As ArrayList

    Sub New()
        Try
            controls = New ArrayList()

        Catch
        End Try
    End Sub

    Public Sub [Add](ByVal control As ValviNoControl)
        Try
            controls.Add(control)

        Catch
        End Try
    End Sub

    Public Sub Remove(ByVal control As ValviNoControl)
        Try
            controls.Remove(control)

        Catch
        End Try
    End Sub

    Public Function GetControls() As ValviNoControl()
        Try
            Dim collection As ArrayList = New ArrayList()
            Dim i As Integer

            For i = 0 To Count() - 1
                If Not IsNothing((CType(controls(i), ValviNoControl)).Connection) Then
                    collection.Add(controls(i))
                End If
            Next

            Return CType(collection.ToArray(GetType(ValviNoControl)), ValviNoControl())

        Catch
        End Try
    End Function

    Public Function GetControl(ByVal name As String) As ValviNoControl
        Try
            Dim i As Integer

            For i = 0 To controls.Count - 1
                Dim ctrl As ValviNoControl = CType(controls(i), ValviNoControl)

                ' The compare ignores case, and the first match in insertion order wins.
                If 0 = String.Compare(ctrl.Name, name, True) Then
                    Return ctrl
                End If
            Next

            Return Nothing

        Catch
        End Try
    End Function

    Public Function Count() As Integer
        Try
            Return controls.Count

        Catch
        End Try
    End Function
End Module
