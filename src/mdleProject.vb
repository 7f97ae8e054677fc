''' <summary>
''' Keeps a shared, growing array of project forms and tracks the current one. startProjectInstance
''' creates a form and passes it to addProjectInstance, and each returns 0 on success or -1 after
''' logging a failure.
''' </summary>
Public Class mdleProject
    Public Shared fProjectInstances() As frmProject = {}
    Public Shared currentProjectInstance As frmProject
    Public Shared currentProjectInstanceIndex As Int32

    Public Shared Function addProjectInstance(ByRef projectForm As frmProject) As Int32
        Try
            ' Grows the array by one slot; with length 2 the indices become 0 to 2, so UBound is 2
            ' and the form lands at index 2.
            ReDim Preserve fProjectInstances(fProjectInstances.Length)
            fProjectInstances(UBound(fProjectInstances)) = projectForm
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try
        currentProjectInstanceIndex = UBound(fProjectInstances)
        Return 0
    End Function
    Public Shared Function startProjectInstance() As Int32
        Try
            currentProjectInstance = New frmProject
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try
        Return addProjectInstance(currentProjectInstance)
    End Function

End Class
