Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Norvovia

''' <summary>
''' Starts the launcher the way My.MyApplication does, in a data folder made anew, always on one
''' thread (My.Forms keeps one FormMain per thread). The licence check stays in force: the job runs
''' in the window while the registration prompt of the handshake is up, and then registration is
''' declined, which ends the program.
''' </summary>
Public Class Launcher

    Private Shared ReadOnly Work As New BlockingCollection(Of Action)()
    ''' <summary>Answers for the dialogs the job opens: each goes to the first dialog it fits.</summary>
    Private Shared ReadOnly Answers As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))()
    Private Shared Deadline As Date
    Private Shared Unexpected As String
    Private Shared Answering As Boolean
    Private Shared FirstState As List(Of KeyValuePair(Of Reflection.FieldInfo, Object))

    Shared Sub New()
        Dim UiThread As New Thread(Sub()
                                       For Each Item As Action In Work.GetConsumingEnumerable()
                                           Item()
                                       Next
                                   End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
    End Sub

    Public Shared ReadOnly Property Main As FormMain
        Get
            Return Global.Norvovia.My.MyProject.Forms.FormMain
        End Get
    End Property

    Public Shared ReadOnly Property DataFolder As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Norvovia")
        End Get
    End Property

    Public Shared ReadOnly Property ProgramFolder As String
        Get
            Return Path.GetDirectoryName(GetType(FormMain).Assembly.Location)
        End Get
    End Property

    ''' <summary>Runs action on the program's thread and hands back what it threw.</summary>
    Public Shared Sub OnUiThread(action As Action)
        Dim Failure As ExceptionDispatchInfo = Nothing
        Using Done As New ManualResetEventSlim()
            Work.Add(Sub()
                         Try
                             action()
                         Catch ex As Exception
                             Failure = ExceptionDispatchInfo.Capture(ex)
                         Finally
                             Done.Set()
                         End Try
                     End Sub)
            If Not Done.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("the program's thread hangs")
        End Using
        If Failure IsNot Nothing Then Failure.Throw()
    End Sub

    ''' <summary>
    ''' First start in a new data folder (prepare may lay files in the Documents folder first),
    ''' then job behind the licence prompt; returns when the program has ended.
    ''' </summary>
    Public Shared Sub Run(job As Action, Optional prepare As Action = Nothing, Optional licence As Action(Of FormMsgBox) = Nothing)
        OnUiThread(Sub()
                       Dim Documents As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                       For Each Folder As String In {"Norvovia", "Zenvirio", "ZenvirioLight"}
                           If Directory.Exists(Path.Combine(Documents, Folder)) Then Directory.Delete(Path.Combine(Documents, Folder), True)
                       Next
                       If prepare IsNot Nothing Then prepare()
                       Environment.CurrentDirectory = ProgramFolder
                       FreshProcess()
                       Unexpected = Nothing
                       Deadline = Now.AddSeconds(100)
                       Dim JobFailure As ExceptionDispatchInfo = Nothing
                       Dim Window As FormMain = Main
                       Dim Registration As New System.Windows.Forms.Timer() With {.Interval = 100}
                       Dim Dialogs As New System.Windows.Forms.Timer() With {.Interval = 100}
                       AddHandler Dialogs.Tick, Sub() AnswerDialog()
                       AddHandler Registration.Tick,
                           Sub()
                               Dim Prompt As FormMsgBox = FormMain.frmMsg
                               If Prompt Is Nothing OrElse Not Prompt.Visible OrElse Answers.Any() Then Exit Sub
                               If Not IsRegistrationPrompt(Prompt) Then Exit Sub
                               Registration.Stop()
                               If licence IsNot Nothing Then
                                   licence(Prompt)
                                   Exit Sub
                               End If
                               Try
                                   If job IsNot Nothing Then job()
                               Catch ex As Exception
                                   JobFailure = ExceptionDispatchInfo.Capture(ex)
                               End Try
                               For Each Strip In Window.SplitContainerCenter.Panel1.Controls.OfType(Of _PanelContainer)().Concat(Window.SplitContainerCenter.Panel2.Controls.OfType(Of _PanelContainer)())
                                   Strip.PanelScrollTimer.Stop()
                               Next
                               Answers.Clear()
                               ' A prompt that the job's end closed answers No, as the box does when closed.
                               FormMain.frmMsgResult = MsgBoxResult.No
                               If Not Prompt.IsDisposed Then Prompt.ButtonAlternative.PerformClick()
                           End Sub
                       Registration.Start()
                       Dialogs.Start()
                       Try
                           Try
                               Window.Show()
                           Catch Ended As ObjectDisposedException When Window.IsDisposed
                               ' Application.Exit during Load disposes the window before Mono shows it.
                           End Try
                           If Not Pump(Function() Window.IsDisposed OrElse Application.OpenForms.Count = 0, 120) Then Throw New TimeoutException("the program did not end")
                       Finally
                           Answers.Clear()
                           Registration.Stop()
                           Dialogs.Stop()
                           ' What a process would end with it: its workers' last reports and its shared timers.
                           Pump(Function() Not Window.BackgroundWorkerHandShake.IsBusy AndAlso Not Window.BackgroundWorkerAddFiles.IsBusy, 20)
                           Window.NotifyIconGomi.Visible = False
                           Window.Dispose()
                           For Each Open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                               Open.Dispose()
                           Next
                           ' Code that runs on after the program's exit makes a new default FormMain; a
                           ' process would end instead.
                           Dim Forms As Object = Global.Norvovia.My.MyProject.Forms
                           Dim Late = CType(Forms.GetType().GetField("m_FormMain", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(Forms), FormMain)
                           If Late IsNot Nothing AndAlso Late IsNot Window Then
                               Late.NotifyIconGomi.Visible = False
                               Late.Dispose()
                           End If
                           ' An Application.Exit that no message loop took (one made during Load) would end the
                           ' next start's first dialog at once: a short modal loop takes it.
                           Using Drain As New Form() With {.Opacity = 0, .ShowInTaskbar = False, .FormBorderStyle = FormBorderStyle.None}
                               AddHandler Drain.Shown, Sub() Drain.BeginInvoke(Sub() Drain.Close())
                               Drain.ShowDialog()
                           End Using
                           Application.DoEvents()
                       End Try
                       If JobFailure IsNot Nothing Then JobFailure.Throw()
                       If Unexpected IsNot Nothing Then Throw New Exception("unexpected message: " & Unexpected)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Each start of the program is a new process: the shared state of its classes and modules
    ''' goes back to what it was before the first start in this test process.
    ''' </summary>
    Private Shared Sub FreshProcess()
        Dim Program As Reflection.Assembly = GetType(FormMain).Assembly
        If FirstState Is Nothing Then
            FirstState = New List(Of KeyValuePair(Of Reflection.FieldInfo, Object))
            For Each Type As Type In Program.GetTypes().Where(Function(t) Not t.ContainsGenericParameters AndAlso Not t.FullName.StartsWith("Norvovia.My."))
                For Each Field In Type.GetFields(Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
                    If Not Field.IsLiteral AndAlso Not Field.IsInitOnly Then FirstState.Add(New KeyValuePair(Of Reflection.FieldInfo, Object)(Field, Field.GetValue(Nothing)))
                Next
            Next
        Else
            For Each Saved In FirstState
                Saved.Key.SetValue(Nothing, Saved.Value)
            Next
        End If
    End Sub

    Private Shared Function IsRegistrationPrompt(Prompt As FormMsgBox) As Boolean
        Return Prompt.TextBoxMsg.Text.StartsWith(Split(ModuleGeneral.DataRowLanguageTexts("MsgBox12").ToString, "#")(0))
    End Function

    Public Shared Sub Answer(Fits As Func(Of Form, Boolean), Action As Action(Of Form))
        Answers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Fits, Action))
    End Sub

    Public Shared Sub Answer(Of T As Form)(Action As Action(Of T))
        Answer(Function(f) TypeOf f Is T, Sub(f) Action(CType(f, T)))
    End Sub

    ''' <summary>
    ''' Handles the dialog on top with the first answer that fits it; an unexpected message is
    ''' noted and closed. Past the deadline every window is closed, so a stuck test ends.
    ''' </summary>
    Private Shared Sub AnswerDialog()
        If Now > Deadline Then
            Unexpected = "the test ran out of time"
            For Each Open As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                Open.Close()
            Next
            Exit Sub
        End If
        Dim Dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
        If Dialog Is Nothing OrElse Answering OrElse (TypeOf Dialog Is FormMsgBox AndAlso IsRegistrationPrompt(Dialog)) Then Exit Sub
        Dim Fitting = Answers.FirstOrDefault(Function(a) a.Key(Dialog))
        If Fitting.Value IsNot Nothing Then
            Answers.Remove(Fitting)
            ' Posted, so that this tick ends first and the dialogs the answer opens get answered too.
            Answering = True
            Dialog.BeginInvoke(Sub()
                                   Answering = False
                                   Try
                                       Fitting.Value.Invoke(Dialog)
                                   Catch ex As Exception
                                       Unexpected = "answer failed: " & ex.ToString()
                                   End Try
                               End Sub)
        ElseIf TypeOf Dialog Is FormMsgBox Then
            Unexpected = CType(Dialog, FormMsgBox).TextBoxMsg.Text
            CType(Dialog, FormMsgBox).ButtonDefault.PerformClick()
        End If
    End Sub

    ''' <summary>Lets the program work (timers, workers, dialogs) until done holds or the seconds pass.</summary>
    Public Shared Function Pump(done As Func(Of Boolean), Optional seconds As Integer = 10) As Boolean
        Dim GiveUp As Date = Now.AddSeconds(seconds)
        Do Until done()
            If Now > GiveUp Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>Answers a FormMsgBox with its first (True) or second button.</summary>
    Public Shared Sub Reply(first As Boolean)
        Answer(Of FormMsgBox)(Sub(Box) If first Then Box.ButtonDefault.PerformClick() Else Box.ButtonAlternative.PerformClick())
    End Sub

End Class
