Imports System.IO

''' <summary>
''' Error log of the query tool. Each message is appended with its time to ValdavanUI.log beside the
''' program and then shown to the user.
''' </summary>
Friend Module Log
    Public Sub WriteErrorToLogAndNotifyUser(ByVal message As String)
        Try
            File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ValdavanUI.log"), _
                               DateTime.Now.ToString("s") & " " & message & Environment.NewLine)
        Catch
        End Try

        Try
            MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch
        End Try
    End Sub
End Module
