' Stand-in for the CaldeNex host program, which this program reaches as the automation object
' "CaldeNex.Application" through CreateObject. The host itself is not rebuilt: this plain
' stand-in gives the running host (one shared instance, whatever CreateObject makes) with one
' active breadboard, so that the program's code runs. The breadboard keeps, per component
' (inputFile, desiredFile), the files and data sets that the program's send commands give it.
' Its evaluation-period check, programExpired, always answers True.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

<ProgId("CaldeNex.Application")> _
Public Class CaldeNexApplication
    Private Shared ReadOnly runningBreadboard As New CaldeNexBreadboard

    Public ReadOnly Property versionNumber() As Integer
        Get
            Return 500
        End Get
    End Property

    Public ReadOnly Property activeBreadboard() As Object
        Get
            Return runningBreadboard
        End Get
    End Property

    Public Sub Minimize()
    End Sub
End Class

Public Class CaldeNexBreadboard
    ''' <summary>
    ''' One file of a file component: its path, the data set it belongs to and its column tags.
    ''' </summary>
    Public Class BreadboardFile
        Public Path As String
        Public DataSet As String = ""
        Public ColumnTags As New Dictionary(Of Integer, Integer)
    End Class

    Public ReadOnly Components As New Dictionary(Of String, List(Of BreadboardFile))(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly activeFiles As New Dictionary(Of String, BreadboardFile)(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
        Components.Add("inputFile", New List(Of BreadboardFile))
        Components.Add("desiredFile", New List(Of BreadboardFile))
    End Sub

    ''' <summary>
    ''' The evaluation period of this stand-in has always expired.
    ''' </summary>
    Public ReadOnly Property programExpired() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Function onBreadboard(ByVal componentName As String) As Boolean
        Return Components.ContainsKey(componentName)
    End Function

    ''' <summary>
    ''' Runs a command of the form "component. method ( args )" and returns its result, or Nothing.
    ''' </summary>
    Public Function send(ByVal command As String) As Object
        Dim dot As Integer = command.IndexOf("."c)
        Dim open As Integer = command.IndexOf("("c)
        Dim component As String = command.Substring(0, dot).Trim()
        Dim method As String = command.Substring(dot + 1, open - dot - 1).Trim()
        Dim args() As String = command.Substring(open + 1, command.LastIndexOf(")"c) - open - 1).Split(","c)
        Dim files As List(Of BreadboardFile) = Components(component)
        Dim dataSets As New List(Of String)
        For i As Integer = 0 To args.Length - 1
            args(i) = args(i).Trim().Trim(""""c)
        Next
        For Each f As BreadboardFile In files
            If Not dataSets.Contains(f.DataSet) Then dataSets.Add(f.DataSet)
        Next

        Select Case method
            Case "dataSetCount"
                Return dataSets.Count
            Case "dataSetNameAt"
                Return dataSets(CInt(args(0)))
            Case "removeFilesForDataSet"
                files.RemoveAll(Function(f) f.DataSet = args(0))
            Case "addFile"
                activeFiles(component) = New BreadboardFile With {.Path = args(0)}
                files.Add(activeFiles(component))
            Case "setDataSetForActiveFile"
                activeFiles(component).DataSet = args(0)
            Case "setColumnTagForActiveFile"
                For c As Integer = CInt(args(0)) To CInt(args(1))
                    activeFiles(component).ColumnTags(c) = CInt(args(2))
                Next
            Case "beginCustomizeOfActiveFile", "endCustomizeOfActiveFile", "matchPEsWithColumns"
            Case Else
                Throw New ArgumentException("Unknown command: " & command)
        End Select
        Return Nothing
    End Function
End Class
