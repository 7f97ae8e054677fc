' Stand-in for NSSYMBOL.DLL, a Windows DLL that cannot be had here, with the same name and
' signature as its Declare: translateSymbols(filename, numExemplars). It reads the file that
' addSymbolTranslatedColumns writes (the column name, then one symbol per row), writes
' "<filename>.translated" (a tab-separated header of one indicator column per distinct symbol,
' then one line of 0/1 values per row) and returns the number of columns, or -1.
Imports System.Collections.Generic
Imports System.IO

Public Module NSSYMBOL
    Public Function translateSymbols(ByVal filename As String, ByVal numExemplars As Long) As Integer
        Dim lines() As String = File.ReadAllLines(filename)
        If lines.Length < numExemplars + 1 Then Return -1
        Dim symbols As New List(Of String)
        For i As Integer = 1 To CInt(numExemplars)
            If Not symbols.Contains(lines(i)) Then symbols.Add(lines(i))
        Next

        Dim names As New List(Of String)
        For Each s As String In symbols
            names.Add(lines(0) & "_" & s)
        Next
        Using sw As New StreamWriter(filename & ".translated")
            sw.WriteLine(String.Join(vbTab, names.ToArray()))
            For i As Integer = 1 To CInt(numExemplars)
                Dim row(symbols.Count - 1) As String
                For j As Integer = 0 To symbols.Count - 1
                    row(j) = If(symbols(j) = lines(i), "1", "0")
                Next
                sw.WriteLine(String.Join(vbTab, row))
            Next
        End Using
        Return symbols.Count
    End Function
End Module
