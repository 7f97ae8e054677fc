Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart

''' <summary>
''' The central data view, hosted without a caption in frmProject.panelCenterFront: the master
''' grid, the chart below it and the dataset chooser above.
''' </summary>
Public Class frmShowData
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents fProject As frmProject
    Public showTags As Boolean = False
    Public _rowsToFill As Integer = 0
    Public gridEmpty As Boolean = True
    Public interfaceLoading As Boolean = False
    Public exitstream As Boolean = False
    Public sleeptime As Integer = 200
    Public plotWindowIncrement As Integer = 10
    Public plotAutoY As Boolean = True
    Public plotMinY As Integer = 0
    Public plotMaxY As Integer = 0
    Public plotMinX As Integer = 0
    Public plotMaxX As Integer = 0

    Public Function populateMasterGrid(ByVal datasourceName As String, Optional ByVal bindToDatasource As Boolean = True, Optional ByVal rowsToFill As Integer = 0) As Integer
        Return 0
    End Function

    Public Sub clearChart()
    End Sub

    Public Sub showDataset()
    End Sub

    Public Function customPlot(ByVal datasetName As String, ByVal colIndexes() As Integer, ByVal startRow As Integer, ByVal endRow As Integer, ByVal minY As Double, ByVal maxY As Double) As Integer
        Return 0
    End Function

    Public Function customXYScatterPlot(ByVal datasetName As String, ByVal colIndexes() As Integer) As Integer
        Return 0
    End Function

    Public Sub moveWindow(ByVal lastRow As Integer)
    End Sub
End Class
