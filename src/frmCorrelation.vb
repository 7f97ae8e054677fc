' Shows how one chosen column of a loaded dataset correlates with each other eligible column, both
' as a list of r values and as a chart. setUpControlsOnForm fills the column picker from the
' column-definition table and starts the first calculation. getCorrelationAndShow computes r for
' each column, fills the list and the parallel myX/myY arrays, and loads them into the chart.
' setPointStyles gives every plotted point its own style, so that picking a list row can recolour
' that one point red. The interfaceLoading flag keeps the change handlers idle while the form is
' being filled.
Imports C1.Win.C1Chart

Public Class frmCorrelation
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    'drawing variables

    Public interfaceLoading As Boolean = True
    ''' <summary>
    ''' Name of the table inside masterDataset that this form works on; set once in
    ''' setUpControlsOnForm and read by every recalculation.
    ''' </summary>
    Public datasetName As String = ""
    ''' <summary>
    ''' myX holds 1-based plot positions and myY the matching r values, one entry per list row and
    ''' in the same order.
    ''' </summary>
    Public myX() As Single
    Public myY() As Single

    Public WithEvents fProject As frmProject
    Public WithEvents fShowData As frmShowData


    'just some interface niceties
    Public Function setUpControlsOnForm(ByVal sourceDataset As String, ByVal columnName As String) As Integer
        Dim currentRows() As System.Data.DataRow
        interfaceLoading = True
        datasetName = sourceDataset


        ' When the table is missing, the form closes and the function returns its default value of
        ' 0.
        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            MsgBox("Cannot initialize form. Cannnot find " & datasetName)
            Me.Close()
            Exit Function
        End If

        Dim workingWithDataset As DataTable = masterDataset.Tables(datasetName)
        Dim colDefDataset As DataTable = masterDataset.Tables("NSDatasetsColdef")
        Dim i As Integer

        ' A column is offered only if it has a definition row whose colType is not "skip" and does
        ' not contain "symbolic"; columns with no definition row are left out.
        For i = 0 To workingWithDataset.Columns.Count - 1
            ' Single quotes are doubled so that names containing them stay valid inside the
            ' DataTable.Select filter string.
            currentRows = colDefDataset.Select("DatasetName='" & Replace(datasetName, "'", "''") & "' AND colName='" & Replace(workingWithDataset.Columns(i).ColumnName, "'", "''") & "'")
            If currentRows.Length > 0 Then
                If currentRows(0).Item("colType").ToString.ToLower <> "skip" And InStr(currentRows(0).Item("colType").ToString.ToLower, "symbolic", CompareMethod.Text) = 0 Then 'don't want to process symbolic ID numbers
                    cmbColumns.Items.Add(workingWithDataset.Columns(i).ColumnName)
                End If
            End If
        Next

        ' One column has nothing to be correlated with.
        If cmbColumns.Items.Count < 2 Then
            logError("Correlation needs at least two numeric columns that are not skipped.")
            Me.Close()
            Return -1
        End If

        ' An empty or unknown requested column falls back to the first eligible column.
        If columnName = "" Then
            columnName = cmbColumns.Items(0).ToString
        Else
            If cmbColumns.Items.IndexOf(columnName) = -1 Then
                columnName = cmbColumns.Items(0).ToString
            End If
        End If
        ' The text is set while interfaceLoading is still True, so the TextChanged handler returns
        ' early; the recalculation is then run explicitly on the next line.
        cmbColumns.Text = columnName
        getCorrelationAndShow()

        ' The flag is cleared before SelectedIndex is set, so the list handler runs and highlights
        ' the first point.
        interfaceLoading = False

        'pick the first one from the list
        lbColumns.SelectedIndex = 0

        Me.Show()
        Me.BringToFront()


    End Function
    ''' <summary>
    ''' Recomputes r between the picker's column and every other eligible column, then rebuilds the
    ''' list, the arrays and the chart series; the list rows and the chart points stay
    ''' index-aligned.
    ''' </summary>
    Public Sub getCorrelationAndShow()
        Dim r As Double
        Dim x As Integer
        Dim y As Integer
        Dim currentRows() As System.Data.DataRow
        Dim pointCount As Integer
        Dim Xaxis As Axis
        Dim i As Integer
        Dim workingWithDataset As DataTable = masterDataset.Tables(datasetName)
        Dim colDefDataset As DataTable = masterDataset.Tables("NSDatasetsColdef")
        Dim selectedColumn As String = cmbColumns.Text

        If masterDataset.Tables(datasetName).Columns.IndexOf(selectedColumn) = -1 Then
            MsgBox("Cannot find column in column collection")
            Exit Sub
        End If

        'check the DB column type if its STATS
        currentRows = colDefDataset.Select("DatasetName='" & Replace(datasetName, "'", "''") & "' AND colName='" & Replace(selectedColumn, "'", "''") & "'")
        If currentRows.Length > 0 Then
            If currentRows(0).Item("colType").ToString.ToLower = "skip" Or InStr(currentRows(0).Item("colType").ToString.ToLower, "symbolic", CompareMethod.Text) <> 0 Then
                MsgBox("Column is symbolic. Cannot find correlation for symbolic columns")
                Exit Sub
            End If
        Else
            Exit Sub 'we can't find the item in the DB
        End If

        If raiseEvents = True Then
            RaiseEvent StartProcessing()
        End If

        pointCount = 0 'the number of points

        ' x is the selected column's index and y each partner's index, both passed to
        ' getCorrelation, which is treated as successful when it returns 0.
        x = masterDataset.Tables(datasetName).Columns.IndexOf(selectedColumn)
        lbColumns.Items.Clear()

        ' The arrays are reset so that a new selected column never keeps values from the previous
        ' one.
        myX = New Single() {}
        myY = New Single() {}

        For i = 0 To workingWithDataset.Columns.Count - 1
            currentRows = colDefDataset.Select("DatasetName='" & Replace(datasetName, "'", "''") & "' AND colName='" & Replace(workingWithDataset.Columns(i).ColumnName, "'", "''") & "'")
            If currentRows.Length > 0 Then
                ' The selected column is compared case-insensitively and skipped, so it never
                ' appears in its own list.
                If currentRows(0).Item("colType").ToString.ToLower <> "skip" And InStr(currentRows(0).Item("colType").ToString.ToLower, "symbolic", CompareMethod.Text) = 0 And workingWithDataset.Columns(i).ColumnName.ToLower <> cmbColumns.Text.ToLower Then 'don't want to process symbolic ID numbers or the current column
                    y = masterDataset.Tables(datasetName).Columns.IndexOf(workingWithDataset.Columns(i).ColumnName)

                    If getCorrelation(x, y, r, datasetName) = 0 Then
                        lbColumns.Items.Add(Format(r, "0.00") & " - " & workingWithDataset.Columns(i).ColumnName)
                        ReDim Preserve myY(pointCount)
                        myY(pointCount) = r
                        ReDim Preserve myX(pointCount)
                        ' Bars sit at X = 1, 2, 3... in list order; the first entry is plotted at X
                        ' = 1.
                        myX(pointCount) = pointCount + 1
                        pointCount += 1
                    Else
                        ' A failed column still gets a list row and a point at the next X; ReDim
                        ' Preserve leaves its myY entry at 0, which keeps later rows aligned with
                        ' their points.
                        lbColumns.Items.Add("Error-" & workingWithDataset.Columns(i).ColumnName)
                        ReDim Preserve myY(pointCount)
                        ReDim Preserve myX(pointCount)
                        myX(pointCount) = pointCount + 1
                        pointCount += 1
                    End If

                    If raiseEvents = True Then
                        If i Mod 100 = 0 Then
                            Dim iPercentDone As Integer
                            ' Reports run only when i is a multiple of 100 and that column
                            ' qualifies; for example, i = 100 of 400 columns gives 101/400*100 =
                            ' 25.25, which is stored as 25.
                            iPercentDone = (i + 1) / workingWithDataset.Columns.Count * 100
                            RaiseEvent Status(iPercentDone, "")
                        End If

                        If abortProcessing Then
                            RaiseEvent Finished()
                            logError("Processing aborted on user request")
                            ' Aborting skips the chart rebuild and jumps to the cleanup label,
                            ' leaving the chart empty.
                            GoTo 1
                        End If
                    End If

                End If
            End If
        Next

        'clear the axis
        crtJimmy.ChartGroups(0).ChartData.SeriesList.RemoveAll()
        ' The series list is emptied first, so the chart always shows exactly one series built
        ' from myX and myY.
        Dim col As ChartDataSeries = New ChartDataSeries
        crtJimmy.ChartGroups(0).ChartData.SeriesList.Add(col)
        Xaxis = crtJimmy.ChartArea.AxisX
        Xaxis.ValueLabels.Clear()
        col.X.CopyDataIn(myX)
        col.Y.CopyDataIn(myY)
        ' The X axis is switched to value labels, and its label list was cleared above, so
        ' positions 1, 2, 3… show no numeric annotations.
        Xaxis.AnnoMethod = AnnotationMethodEnum.ValueLabels

        Xaxis.OnTop = True

        Xaxis.TickMajor = TickMarksEnum.None
        Xaxis.TickMinor = TickMarksEnum.None

        crtJimmy.ChartArea.Margins.Left = 0
        crtJimmy.ChartArea.Margins.Right = 0
        crtJimmy.ChartArea.Margins.Bottom = 0
        crtJimmy.ChartArea.Margins.Top = 0

        ' Point styles are rebuilt after the data, so each style can be bound to a point index
        ' that now exists.
        setPointStyles()

        If raiseEvents = True Then
            RaiseEvent Finished()
        End If

        Exit Sub


        'Aborting....
1:
        crtJimmy.ChartGroups(0).ChartData.SeriesList.RemoveAll()
        interfaceLoading = False

    End Sub
    ''' <summary>
    ''' Rebuilds the point styles as one style per value in myY, each bound to series 0 and to point
    ''' i, in list order; the style at position i therefore belongs to list row i.
    ''' </summary>
    Private Function setPointStyles() As Integer

        Dim c As Integer
        Dim i As Integer
        Dim coll As PointStylesCollection = crtJimmy.ChartGroups(0).ChartData.PointStylesList

        ' Styles are removed from the end backwards, so the indexes still to be removed do not
        ' shift.
        For i = coll.Count - 1 To 0 Step -1
            coll.RemoveAt(i)
        Next

        For i = 0 To myY.Length - 1
            c = addPointStyle(Math.Abs(myY(i)), coll)
            Try
                crtJimmy.ChartGroups(0).ChartData.PointStylesList(c).SeriesIndex = 0 ' Associate all of them with the first series
                ' Any failure while binding a style is ignored, and the loop goes on to the next
                ' point.
                crtJimmy.ChartGroups(0).ChartData.PointStylesList(c).PointIndex = i ' sometimes GLOB will reassign values- just to get in sync here every time
            Catch ex As Exception
            End Try
        Next
    End Function
    ''' <summary>
    ''' Adds a fresh unselected style to the collection and returns its position, which
    ''' setPointStyles uses to bind it to a point.
    ''' </summary>
    Private Function addPointStyle(ByVal rVal As Single, ByRef styles As PointStylesCollection) As Integer
        Dim st As PointStyle
        Dim pointColor As Color

        st = styles.AddNewPointStyle()
        pointColor = System.Drawing.Color.DarkBlue
        st.Selection = PointStyleSelectionEnum.None

        Return styles.IndexOf(st)
    End Function

    ''' <summary>
    ''' Picking another column in the picker triggers a full recalculation, except while the form is
    ''' still being filled.
    ''' </summary>
    Private Sub cmbColumns_TextChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbColumns.TextChanged
        If interfaceLoading Then Exit Sub
        getCorrelationAndShow()
    End Sub
    ''' <summary>
    ''' Highlights the chosen row's point: every style is rebuilt, then the style at the selected
    ''' index (which setPointStyles bound to that point) is swapped for a new red one bound to the
    ''' same point.
    ''' </summary>
    Private Sub lbColumns_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbColumns.SelectedIndexChanged
        If interfaceLoading Then Exit Sub

        setPointStyles()

        Dim coll As PointStylesCollection = crtJimmy.ChartGroups(0).ChartData.PointStylesList
        Dim newStyle As PointStyle
        Dim newFromOldStyle As PointStyle

        newStyle = coll.AddNewPointStyle()
        newStyle.LineStyle.Color = System.Drawing.Color.Red
        newStyle.Selection = PointStyleSelectionEnum.None


        ' The old style is removed, and the new style's position is then looked up with IndexOf,
        ' because removal shifts later positions.
        newFromOldStyle = coll(lbColumns.SelectedIndex)
        coll.Remove(newFromOldStyle)

        crtJimmy.ChartGroups(0).ChartData.PointStylesList(coll.IndexOf(newStyle)).SeriesIndex = 0 ' Associate all of them with the first series
        crtJimmy.ChartGroups(0).ChartData.PointStylesList(coll.IndexOf(newStyle)).PointIndex = lbColumns.SelectedIndex ' sometimes GLOB will reassign values- just to get in sync here every time

        crtJimmy.Refresh()
    End Sub


    ''' <summary>
    ''' Opens the help file that sits in the executable's folder through the shell's file
    ''' association.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim fname As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "DataManager.chm")
        System.Diagnostics.Process.Start(fname)
    End Sub

    ''' <summary>
    ''' Shared events fire for every instance, so a listener receives the progress reports from any
    ''' open correlation form.
    ''' </summary>
    Public Shared Event Finished()
    Public Shared Event Status(ByVal percentdone As Double, ByVal message As String)
    Public Shared Event StartProcessing()
End Class
