Imports System.Reflection
Imports System.Runtime.InteropServices

''' <summary>
''' The program started as a user starts it, for the tests of its forms: frmProject shown, its
''' modal dialogs answered as the test says (message boxes, the password prompt and the file
''' dialogs), and the text of each message box kept.
''' </summary>
Public Class RunningProgram
    Implements IDisposable

    Public ReadOnly Main As frmProject
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' The button pressed in a message box that asks a question.
    ''' </summary>
    Public Answer As DialogResult = DialogResult.No
    ''' <summary>
    ''' The buttons pressed in the next message boxes, in turn, before Answer.
    ''' </summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>
    ''' The files chosen in the next file dialogs, in turn; a dialog finding none is cancelled.
    ''' </summary>
    Public ReadOnly Files As New Queue(Of String)
    Public Password As String = ""
    Private WithEvents watcher As New Timer With {.Interval = 20}

    ''' <summary>
    ''' The program finds its help file and Neural Builder from its own path, which is the
    ''' runtime's first command-line argument: the test host's, unless it is set.
    ''' </summary>
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv() As String) As Integer
    End Function

    Public Shared ReadOnly ExePath As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../build/Wizards/DataManager/DataManager.exe"))

    Public Sub New()
        mono_runtime_set_main_args(1, {ExePath})
        masterDataset.Tables.Clear()
        chosenDatasourceName = ""
        passwordFromUser = ""
        watcher.Start()
        ' The program reads dmconfig.txt from the folder it starts in.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Main = New frmProject
        Main.Show()
        Application.DoEvents()
        ' Files the program saves beside the current folder land in a scratch folder.
        Environment.CurrentDirectory = TempDir()
    End Sub

    ''' <summary>
    ''' File > Open Data File on a CSV file, then OK in the formatting preview.
    ''' </summary>
    Public Sub ImportCsv(ByVal file As String)
        Files.Enqueue(file)
        Main.openDataFile()
        Main.fTxtFormat.cmdOK.PerformClick()
    End Sub

    ''' <summary>
    ''' A small CSV file with two numeric columns and a symbolic one, in a scratch folder.
    ''' </summary>
    Public Function WriteCsv(ByVal name As String) As String
        Dim f As String = Path.Combine(TempDir(), name)
        File.WriteAllText(f, "Price,Qty,Region" & vbLf & "1.5,3,north" & vbLf & "2.5,4,south" & vbLf & "4,8,north" & vbLf & "3,2,east" & vbLf)
        Return f
    End Function

    Private Sub watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles watcher.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not f.Visible Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), Answer)
            ElseIf TypeOf f Is frmAskPassword Then
                CType(f, frmAskPassword).txtPwd.Text = Password
                CType(f, frmAskPassword).cmdOk.PerformClick()
            Else
                For Each d As FileDialog In New FileDialog() {Main.OpenFileDialog1, Main.SaveFileDialog1}
                    Dim name As ComboBox = CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d), ComboBox)
                    If name.FindForm() Is f Then
                        If Files.Count = 0 Then
                            f.DialogResult = DialogResult.Cancel
                        Else
                            name.Text = Files.Dequeue()
                            CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d), Button).PerformClick()
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        watcher.Stop()
        RemoveHandler mdleDataAccess.Status, AddressOf Main.StatusEventHandler
        RemoveHandler mdleDataAccess.StartProcessing, AddressOf Main.StartProcessingEventHandler
        RemoveHandler mdleDataAccess.Finished, AddressOf Main.FinishedEventHandler
        RemoveHandler mdleDataAccess.AskForPassword, AddressOf Main.AskForPasswordEventHandler
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            f.Dispose()
        Next
    End Sub
End Class
