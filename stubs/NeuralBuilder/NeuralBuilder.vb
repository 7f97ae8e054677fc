' Stand-in for the host's Neural Builder program, which Data Manager starts with Shell as
' "NeuralBuilder.exe /g /f /i <inputs> /o <outputs> /t <trainRows> /c <cvRows>" and waits for.
' The real program builds a breadboard in the host; this one is not rebuilt: it checks the
' arguments, records the command line in NeuralBuilder.log beside itself and exits.
Imports System.IO

Module NeuralBuilder
    Function Main(ByVal args() As String) As Integer
        Dim expected() As String = {"/g", "/f", "/i", "", "/o", "", "/t", "", "/c", ""}
        Dim ok As Boolean = args.Length = expected.Length
        For i As Integer = 0 To args.Length - 1
            If ok AndAlso expected(i) = "" Then
                ok = IsNumeric(args(i))
            ElseIf ok Then
                ok = String.Equals(args(i), expected(i), StringComparison.OrdinalIgnoreCase)
            End If
        Next
        File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NeuralBuilder.log"), String.Join(" ", args) & Environment.NewLine)
        If ok Then Return 0
        Console.Error.WriteLine("Usage: NeuralBuilder /g /f /i <inputs> /o <outputs> /t <trainRows> /c <cvRows>")
        Return 1
    End Function
End Module
