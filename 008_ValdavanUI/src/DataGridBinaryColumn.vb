Imports System
Imports System.Text
Imports System.Windows.Forms

Public Class DataGridBinaryColumn : Inherits DataGridTextBoxColumn

    Public Sub New()
        Try

        Catch
        End Try


    End Sub

    ''' <summary>
    ''' Shows a byte array as upper-case hex pairs separated by single spaces. For example, {10,
    ''' 255} is shown as "0A FF".
    ''' </summary>
    Protected Overrides Function GetColumnValueAtRow( _
     ByVal source As System.Windows.Forms.CurrencyManager, _
     ByVal rowNum As Integer) As Object

        Try
            Dim v As Object = MyBase.GetColumnValueAtRow(source, rowNum)
            Dim a() As Byte = TryCast(v, Byte())

            If a Is Nothing Then
                Return v            ' it's NULL, don't display
            End If

            Dim sb As New StringBuilder()
            Dim i As Integer
            For i = 0 To a.Length - 1
                sb.AppendFormat("{0:X2} ", a(i))
            Next
            ' Removes the space left after the last pair.
            If sb.Length() > 0 Then sb.Remove(sb.Length() - 1, 1)
            Return sb.ToString()
        Catch
        End Try


    End Function

    Protected Overrides Sub SetColumnValueAtRow( _
        ByVal source As System.Windows.Forms.CurrencyManager, _
        ByVal rowNum As Integer, _
        ByVal value As Object)
        Try
            ' Empty or blank text is stored as DBNull, not as a zero-length array.
            If value Is Nothing OrElse value.ToString.Trim.Length = 0 Then
                MyBase.SetColumnValueAtRow(source, rowNum, System.DBNull.Value)
                Exit Sub
            End If

            ' Each token between spaces is read as one base-16 byte, so "0A FF" becomes {10,
            ' 255}. A token that is not hex or is above FF makes Convert.ToByte throw, and the
            ' stored value is then left unchanged.
            Dim data() As String = _
                value.ToString.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

            Dim vData(data.Length - 1) As Byte
            Dim i As Integer
            For i = 0 To data.Length - 1
                vData(i) = Convert.ToByte(data(i), 16)
            Next

            MyBase.SetColumnValueAtRow(source, rowNum, vData)
        Catch
        End Try

    End Sub

End Class
