' Appends each error description, stamped with the current time, to errorlog.txt in the
' application's startup folder, and keeps the latest text in a shared field; also maps numeric
' error codes to readable messages.
Imports System.IO
Public Class mdleErrorHandling
    Public Shared lastError As String
    Public Shared Sub logError(ByVal errorDescription As String)
        Dim strPathofErrorLogFile As String
        strPathofErrorLogFile = Application.StartupPath & "\errorlog.txt"
        Dim strm As StreamWriter = File.AppendText(strPathofErrorLogFile)
        With strm
            .WriteLine(Now & " : " & vbNewLine & errorDescription & vbNewLine & vbNewLine)
        End With
        strm.Close()
        ' Set only after the write finishes, so if the log file cannot be opened the earlier
        ' lastError stays.
        lastError = errorDescription
    End Sub
    Public Shared Function getErrorCodeDescription(errorCode As Int32) As String
        Select Case errorCode
            Case 10101
                Return "Error 10101: Could not open Access DB connection."
            Case Else
                Return "Error Description not available"
        End Select

    End Function
End Class
