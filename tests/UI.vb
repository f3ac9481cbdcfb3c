Imports System.Threading
Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every form of the tests on one thread, as the program's own UI thread would, and answers
''' the modal dialogs the code opens: message boxes are recorded and closed; file and folder
''' dialogs take the names queued in Files, or are cancelled.
''' </summary>
Public Module UI
    Private ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    Private Worker As Thread
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Files As New Queue(Of String)

    ''' <summary>Several file names as one answer for Files: "a" "b".</summary>
    Public Function Quoted(ParamArray Names() As String) As String
        Return String.Join(" ", Names.Select(Function(S) """" & S & """"))
    End Function

    Public Sub Run(A As Action)
        SyncLock Work
            If Worker Is Nothing Then
                Worker = New Thread(AddressOf Loop1) With {.IsBackground = True}
                Worker.SetApartmentState(ApartmentState.STA)
                Worker.Start()
            End If
        End SyncLock
        Dim Err As Exception = Nothing
        Dim Done As New ManualResetEventSlim
        Work.Add(Sub()
                     Try
                         A()
                     Catch ex As Exception
                         Err = ex
                     End Try
                     Done.Set()
                 End Sub)
        If Not Done.Wait(TimeSpan.FromMinutes(5)) Then Throw New TimeoutException("UI action did not finish")
        If Err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Err).Throw()
    End Sub

    ''' <summary>Lets the forms handle their pending events for a while.</summary>
    Public Sub Pump(Optional Ms As Integer = 50)
        Dim T = Environment.TickCount
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While Environment.TickCount - T < Ms
    End Sub

    Private Sub Loop1()
        Dim T As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler T.Tick, AddressOf AnswerDialogs
        T.Start()
        Dim A As Action = Nothing
        Do
            If Work.TryTake(A, 20) Then A()
            Application.DoEvents()
        Loop
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        ' Only dialogs on screen are answered, each once, and after this tick has returned, so that a
        ' dialog the answer opens in turn is answered by a later tick.
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
            Dim Name = F.GetType().FullName
            If Not F.Visible OrElse Answering.Contains(F) Then Continue For
            If Name.EndsWith("MessageBoxForm") Then
                Answering.Add(F)
                F.BeginInvoke(Sub()
                                  Dim Fld = F.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                  Messages.Add(If(Fld IsNot Nothing, CStr(Fld.GetValue(F)), F.Text))
                                  Answering.Remove(F)
                                  F.DialogResult = DialogResult.OK
                                  F.Close()
                              End Sub)
            ElseIf Name.EndsWith("DialogForm") Then
                Answering.Add(F)
                F.BeginInvoke(Sub()
                                  Answering.Remove(F)
                                  AnswerFileDialog(F)
                              End Sub)
            End If
        Next
    End Sub
    Private ReadOnly Answering As New HashSet(Of Form)

    ' A file dialog takes the next queued name (several names as "a" "b"), or is cancelled.
    Private Sub AnswerFileDialog(F As Form)
        Const Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim Owner = F.GetType().GetField("owner", Flags).GetValue(F)
        Dim T = GetType(FileDialog)
        If TypeOf Owner Is FolderBrowserDialog Then
            If Files.Count = 0 Then
                F.DialogResult = DialogResult.Cancel
            Else
                GetType(FolderBrowserDialog).GetField("selectedPath", Flags).SetValue(Owner, Files.Dequeue())
                F.DialogResult = DialogResult.OK
            End If
            Exit Sub
        End If
        If Not TypeOf Owner Is FileDialog Then Exit Sub
        If Files.Count = 0 Then
            T.GetMethod("OnClickCancelButton", Flags).Invoke(Owner, {Nothing, EventArgs.Empty})
            Exit Sub
        End If
        CType(T.GetField("fileNameComboBox", Flags).GetValue(Owner), ComboBox).Text = Files.Dequeue()
        T.GetMethod("OnClickOpenSaveButton", Flags).Invoke(Owner, {Nothing, EventArgs.Empty})
    End Sub
End Module
