Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Starts the program through its own main, on a thread of its own as its main thread, and acts on
''' it from inside while it runs. Modal windows are answered from a queue, in the order they open.
''' </summary>
Friend Module Harness
    ''' <summary>The program's default form instances of the calling thread.</summary>
    Friend ReadOnly Property Forms() As VeldeFen.CallAdvisor.My.MyProject.MyForms
        Get
            Return VeldeFen.CallAdvisor.My.MyProject.Forms
        End Get
    End Property
    Friend ReadOnly Folder As String = global_application_fullpath
    Friend ReadOnly Answered As New List(Of String)
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly answering As New List(Of Form)

    ''' <summary>
    ''' Removes what the program wrote and the stand-in phone's state, as on a new phone.
    ''' </summary>
    Sub FreshStart()
        For Each name As String In New String() {"settings.xml", "userblacklist.xml", "internblacklist.xml", "submitqueue.xml", _
                                                 "protectionlog.xml", "errorlog.txt", "translog.txt", "phone.txt", "phone.log", _
                                                 "definition/HKG.old"}
            File.Delete(Path.Combine(Folder, name))
        Next
        If Directory.Exists(Path.Combine(Folder, "definition/temp")) Then Directory.Delete(Path.Combine(Folder, "definition/temp"), True)
        File.Copy(Path.Combine(Folder, "pristine/HKG.xml"), Path.Combine(Folder, "definition/HKG.xml"), True)
        answers.Clear()
        Answered.Clear()
        current_unread_blocked_calls_count = 0
        current_benchmark_mode = False
        current_handlecall_incoming = False
        current_definition_transfer_inprogress = False
    End Sub

    ''' <summary>
    ''' FreshStart, then the program's own code writes its default settings.xml, past the first run.
    ''' </summary>
    Sub DefaultSettings()
        FreshStart()
        OnUi(Sub()
                 rm = System.Resources.ResourceManager.CreateFileBasedResourceManager("CallAdvisor", global_application_fullpath & "\language", Nothing)
                 Forms.MainScreen.LoadSettings()
                 SetFirstRunFalse()
             End Sub)
    End Sub

    Sub EditSetting(ByVal xpath As String, ByVal value As String)
        Dim settings As New XmlDocument
        settings.Load(Path.Combine(Folder, "settings.xml"))
        settings.SelectSingleNode("/settings/" & xpath).InnerText = value
        settings.Save(Path.Combine(Folder, "settings.xml"))
    End Sub

    Function XmlValues(ByVal file As String, ByVal xpath As String) As List(Of String)
        Dim document As New XmlDocument
        If Not IO.File.Exists(Path.Combine(Folder, file)) Then Return New List(Of String)
        document.Load(Path.Combine(Folder, file))
        Return document.SelectNodes(xpath).Cast(Of XmlNode).Select(Function(n) n.InnerText).ToList
    End Function

    Sub WriteFile(ByVal file As String, ByVal text As String)
        IO.File.WriteAllText(Path.Combine(Folder, file), text)
    End Sub

    Function ReadText(ByVal file As String) As String
        If Not IO.File.Exists(Path.Combine(Folder, file)) Then Return ""
        Return IO.File.ReadAllText(Path.Combine(Folder, file))
    End Function

    ''' <summary>
    ''' Writes the stand-in phone's whole state, one name=value a line.
    ''' </summary>
    Sub Phone(ParamArray lines() As String)
        File.WriteAllLines(Path.Combine(Folder, "phone.txt"), lines)
    End Sub

    ''' <summary>
    ''' Runs the body on the one UI thread of the test process, which is the program's main thread.
    ''' Windows Forms here posts to the thread that made the first control, so every run shares it.
    ''' </summary>
    Sub OnUi(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim
        SyncLock work
            If uiThread Is Nothing Then
                uiThread = New Thread(AddressOf RunWork) With {.IsBackground = True}
                uiThread.SetApartmentState(ApartmentState.STA)
                uiThread.Start()
            End If
        End SyncLock
        work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     End Try
                     done.Set()
                 End Sub)
        If Not done.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("the program did not end")
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private ReadOnly work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private uiThread As Thread

    Private crash As Exception

    Private Sub RunWork()
        AddHandler Application.ThreadException, Sub(sender, e) crash = e.Exception
        For Each item As Action In work.GetConsumingEnumerable()
            item()
        Next
    End Sub

    ''' <summary>
    ''' Starts the program through main with the arguments; once the main screen shows and its data
    ''' has loaded, runs whileRunning, then quits through the Quit menu.
    ''' </summary>
    Sub RunProgram(ByVal whileRunning As Action, ParamArray args() As String)
        Dim failure As Exception = Nothing
        ' A start is a new process on the phone: the last run's notifications and forms go with it.
        StateNotificationList.Clear()
        Dim phoneState As Type = GetType(Microsoft.WindowsMobile.Status.SystemState).Assembly.GetType("Microsoft.WindowsMobile.Status.PhoneState")
        CType(phoneState.GetField("watchers", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), System.Collections.IList).Clear()
        OnUi(Sub()
                 DropForms()
                 Dim screen As MainScreen = Nothing
                 Dim starter As New Windows.Forms.Timer With {.Interval = 100}
                 Dim answerer As New Windows.Forms.Timer With {.Interval = 100}
                 AddHandler answerer.Tick, AddressOf AnswerNext
                 AddHandler starter.Tick, Sub()
                                              If Not Forms.MainScreen.Visible OrElse Forms.MainScreen.LoadBLDataThread Is Nothing Then Return
                                              If Application.OpenForms.Cast(Of Form).Any(Function(f) f.Visible AndAlso Not TypeOf f Is MainScreen) Then Return
                                              starter.Stop()
                                              screen = Forms.MainScreen
                                              Try
                                                  WaitFor(Function() Forms.MainScreen.LoadBLDataThread IsNot Nothing AndAlso Not Forms.MainScreen.LoadBLDataThread.IsAlive)
                                                  whileRunning()
                                              Catch ex As Exception
                                                  failure = ex
                                              End Try
                                              Quit()
                                          End Sub
                 starter.Start()
                 answerer.Start()
                 main(args)
                 starter.Dispose()
                 answerer.Dispose()
                 ' The process ends here on the phone; in the test process the screen's timer would run on.
                 ' The next start's DropForms disposes the forms; the timer is not among them.
                 If screen IsNot Nothing Then screen.UpdateAniTimer.Stop()
             End Sub)
        If failure Is Nothing AndAlso crash IsNot Nothing Then failure = New InvalidOperationException("the program failed", crash)
        crash = Nothing
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' Disposes the last run's default form instances, so that this start makes its forms anew.
    ''' </summary>
    Private Sub DropForms()
        For Each field As FieldInfo In Forms.GetType.GetFields()
            If GetType(Form).IsAssignableFrom(field.FieldType) AndAlso field.GetValue(Forms) IsNot Nothing Then
                Forms.GetType.GetProperty(field.Name.Substring(2)).SetValue(Forms, Nothing)
            End If
        Next
    End Sub

    Sub Quit()
        answers.Clear()
        Answer(Click("Yes"))
        Forms.MainScreen.MenuItem5.PerformClick()
    End Sub

    ''' <summary>
    ''' Pumps the program's messages until the condition holds.
    ''' </summary>
    Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30)
        Dim deadline As Date = Now.AddSeconds(seconds)
        While Not condition()
            If crash IsNot Nothing Then Throw New InvalidOperationException("the program failed", crash)
            If Now > deadline Then Throw New TimeoutException("condition not met in " & seconds & " s")
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Queues answers for the next modal windows the program opens, in order.
    ''' </summary>
    Sub Answer(ParamArray next_answers() As Action(Of Form))
        For Each a As Action(Of Form) In next_answers
            answers.Enqueue(a)
        Next
    End Sub

    Function Pending() As Integer
        Return answers.Count
    End Function

    ''' <summary>
    ''' Clicks the window's button of that text (a message box's Yes, No, OK or Cancel).
    ''' </summary>
    Function Click(ByVal text As String) As Action(Of Form)
        Return Sub(f As Form)
                   Dim button As Button = AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "").Equals(text, StringComparison.OrdinalIgnoreCase))
                   button.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Clicks a control that has no PerformClick, such as a link.
    ''' </summary>
    Sub Press(ByVal target As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Lets go of a key on a control, as a user does after pressing it.
    ''' </summary>
    Sub KeyUp(ByVal target As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {New KeyEventArgs(key)})
    End Sub

    Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) New Control() {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' A window's title and, for a message box, its message.
    ''' </summary>
    Function DialogText(ByVal f As Form) As String
        Dim message As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If message Is Nothing Then Return f.Text
        Return f.Text & ": " & CStr(message.GetValue(f))
    End Function

    Private Sub AnswerNext(ByVal sender As Object, ByVal e As EventArgs)
        answering.RemoveAll(Function(f) f.IsDisposed OrElse Not f.Visible)
        If answers.Count = 0 Then Return
        Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault( _
            Function(f) f.Modal AndAlso f.Visible AndAlso Not TypeOf f Is MainScreen AndAlso Not answering.Contains(f))
        If dialog Is Nothing Then Return
        answering.Add(dialog)
        AddHandler dialog.VisibleChanged, Sub() If Not dialog.Visible Then answering.Remove(dialog)
        Answered.Add(DialogText(dialog))
        ' Run from the message queue, not inside this tick, so that the timer goes on answering the
        ' windows that this answer opens.
        dialog.BeginInvoke(answers.Dequeue(), dialog)
    End Sub
End Module
