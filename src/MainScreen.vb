Option Explicit On
Imports Microsoft.WindowsMobile.Status
Imports Microsoft.WindowsMobile.PocketOutlook
Imports Microsoft.WindowsMobile
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Threading
Imports System.IO
Imports System.IO.Compression
Imports Ionic.Zip
Imports System.ComponentModel

''' <summary>
''' Main form of a call-blocking program: it shows protection status, loads the blacklist and
''' definition data into shared global arrays, and synchronises with a server. On load it localises
''' the captions and starts LoadBLData on a low-priority thread. That thread reads the submit queue,
''' the user blacklist, the intern blacklist and then the definition XML, and it reaches controls
''' only through Invoke with the delegates declared here. A sync runs DataTran on TransferThread: it
''' uploads each queued report, downloads, validates and installs a zipped definition file, records
''' the outcome, and reloads the lists when the server copy changed. Shared flags such as
''' current_loading_definition, current_definition_transfer_inprogress and global_disable_firewall
''' tie these threads to RefreshScreen, which redraws the status from them. LoadSettings sets the
''' definition file paths from the configured region, so it has to run before LoadDefinition or
''' DownloadDefFile use them.
''' </summary>
Public Class MainScreen
    'Define cross thread call delegate
    Public Sub SetEnableValue(ByVal aMenuItem As MenuItem, ByVal aEnable As Boolean)
        ' Its signature matches ChangeMenuItem, so a worker thread can pass it to Control.Invoke
        ' to enable or disable a single menu item.
        aMenuItem.Enabled = aEnable
    End Sub

    ''' <summary>
    ''' Worker threads reach this through the ChangeLabel delegate and LoadDefinitionLabel.Invoke,
    ''' while LoadSettings calls it directly; every loader and transfer step reports its progress
    ''' here.
    ''' </summary>
    Public Sub SetLabelText(ByVal aText As String)
        LoadDefinitionLabel.Text = aText
    End Sub

    ''' <summary>
    ''' Called through ChangeProgressBar by the record loops in LoadDefinition and by the download
    ''' loop; each finished phase passes (0, 0, False) to reset and hide the bar.
    ''' </summary>
    Public Sub SetProgressBarValue(ByVal aValue As Integer, ByVal aMax As Integer, ByVal aVisable As Boolean)
        ProgressBar1.Minimum = 0
        ProgressBar1.Value = aValue
        ProgressBar1.Maximum = aMax
        ProgressBar1.Visible = aVisable
    End Sub

    ''' <summary>
    ''' Each delegate matches one UI method so that worker threads can hand it to Control.Invoke:
    ''' ChangeLabel pairs with SetLabelText, ChangeProgressBar with SetProgressBarValue, the menu
    ''' delegates with setMenuDisable and setMenuEnable, and RefreshScreenDelegate with
    ''' RefreshScreen or CallRefreshScreen.
    ''' </summary>
    Public Delegate Sub ChangeLabel(ByVal aText As String)
    Public Delegate Sub ChangeMenuItem(ByVal aMenuItem As MenuItem, ByVal aEnable As Boolean)
    Public Delegate Sub ChangeProgressBar(ByVal aProgressBar As Integer, ByVal aMax As Integer, ByVal aVisable As Boolean)
    Public Delegate Sub MenuDisableDelegate()
    Public Delegate Sub MenuEnableDelegate()
    Public Delegate Sub RefreshScreenDelegate()

    ''' <summary>
    ''' Picks the icon and text colour in DisplayMessage: Info draws black text, while Alert and
    ''' Warning both draw red and differ only in their icon.
    ''' </summary>
    Public Enum MessageLevel
        Info
        Alert
        Warning
    End Enum

    ''' <summary>
    ''' Holds the thread that runs DataTran. StartTransferDef replaces it on every start and aborts
    ''' it when the user cancels a running sync, and the Quit item aborts it before the program
    ''' exits.
    ''' </summary>
    Public WithEvents TransferThread As System.Threading.Thread

    ''' <summary>
    ''' Two-state flag that UpdateAniTimer_Tick flips on each tick to alternate between the two
    ''' in-progress update icons.
    ''' </summary>
    Private UpdateImageAnimation As Boolean
    Private Sub mainscreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Captions come from the resource manager rm using culture ci, so every menu and label
        ' text follows the current language.
        MenuItem1.Text = rm.GetString("ProtectionLog", ci)
        MenuItem2.Text = rm.GetString("Menu", ci)
        MenuItem3.Text = rm.GetString("DatabaseLookup", ci)
        MenuItem10.Text = rm.GetString("ReportCalls", ci)
        MenuItem16.Text = rm.GetString("SendRecieve", ci)

        MenuItem9.Text = rm.GetString("CustomBlacklist", ci)
        MenuItem11.Text = rm.GetString("InternBlacklist", ci)
        MenuItem7.Text = rm.GetString("ProtectionSettings", ci)
        MenuItem17.Text = rm.GetString("DisableProtection", ci)
        MenuItem8.Text = rm.GetString("ProgramSettings", ci)
        MenuItem12.Text = rm.GetString("About", ci) & "..."
        MenuItem4.Text = rm.GetString("BackgroundRun", ci)
        MenuItem5.Text = rm.GetString("Quit", ci)
        LastUpdateLabel.Text = rm.GetString("LastUpdate", ci) & ": "
        LastRecieveLabel.Text = rm.GetString("Receive", ci)
        LastSendLabel.Text = rm.GetString("Send", ci)

        ' Parsing runs off the UI thread at the lowest priority so the form can paint while the
        ' files load. LoadBLData reaches controls only through Invoke, which needs the form's
        ' window handle, and that handle exists by the time Load runs.
        LoadBLDataThread = New System.Threading.Thread(AddressOf Me.LoadBLData)
        LoadBLDataThread.Priority = ThreadPriority.Lowest
        LoadBLDataThread.Start()

        'this is very important statement which let the program works
        phonehandling.MonitorNotifications()

        ' if firstrun function is turned one that will be run
        If settings_system_firstrun Then
            ' The loader thread is already running at this point, so parsing carries on while this
            ' modal first-run dialog is open.
            FirstRun.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Thread started in Load to run LoadBLData; the Quit item aborts it if the field has been set.
    ''' </summary>
    Public WithEvents LoadBLDataThread As System.Threading.Thread

    ''' <summary>
    ''' Runs on LoadBLDataThread. LoadDefinition comes last because it is the only step here that
    ''' raises current_loading_definition and suspends protection. Its closing refresh then redraws
    ''' the status once all four sources are in memory.
    ''' </summary>
    Public Sub LoadBLData()

        '載入提交字串
        LoadSubmitQueue()

        '呼叫讀取自定義檔案的副程式
        LoadUserBlacklist()
        '呼叫讀取內置黑單檔案的程式
        LoadInternBlacklist()
        '呼叫讀取定義檔案的程式
        LoadDefinition()

    End Sub

    'dismiss the message panel
    Public Sub DismissMessage()
        ' Hides the panel and also clears its text, so a later DisplayMessage never briefly shows
        ' an old message.
        MessagePanel.Visible = False
        MessageLabel.Text = ""
    End Sub

    'Display Message on the screen with an icon according to the level selected
    Public Sub DisplayMessage(ByVal level As MessageLevel, ByVal message As String)
        ' RefreshScreen calls this for each status state. Only the three MessageLevel values set
        ' an icon and colour, so any other value updates the text but keeps the previous picture.
        MessagePanel.Visible = True
        Select Case level
            Case MessageLevel.Info
                MessagePictureBox.Image = My.Resources.info
                MessageLabel.ForeColor = Color.Black
            Case MessageLevel.Alert
                MessagePictureBox.Image = My.Resources.alert
                MessageLabel.ForeColor = Color.Red
            Case MessageLevel.Warning
                MessagePictureBox.Image = My.Resources.warning
                MessageLabel.ForeColor = Color.Red
        End Select
        MessageLabel.Text = message
    End Sub

    'Refresh the screen with the data and message.
    Public Sub RefreshScreen()
        'Set the DisplayPanel according to the data collected.
        MessagePictureBox.Image = ResizeImageInScale(MessagePictureBox.Image, MessagePictureBox.Image.Width, MessagePictureBox.Image.Height)
        ' ResizeImageInScale is given each image's own width and height, read from the current
        ' image, so both picture boxes must already hold an image before the first refresh.
        UpdatePictureBox.Image = ResizeImageInScale(UpdatePictureBox.Image, UpdatePictureBox.Image.Width, UpdatePictureBox.Image.Height)


        ' Counts whole calendar days between today and the last unread blocked call, using the
        ' dates only. A call at 23:50 viewed at 00:10 the next day gives age 1, so it shows as
        ' Yesterday rather than Today.
        Dim age As Integer = CInt(Microsoft.VisualBasic.DateAndTime.Now.Date.Subtract(current_unread_blocked_calls_datetime.Date).TotalDays)

        'Set the DisplayPanel according to the data collected. 每秒鐘更新畫面後資料用此方式的判斷謹式繁複
        If current_loading_definition = True Then
            'If data not loaded, display Loading message
            DisplayMessage(MessageLevel.Info, rm.GetString("SysPrepStartup", ci))

        ElseIf global_disable_firewall = True Then
            ' The branches run in priority order: loading, then disabled protection, then unread
            ' blocked calls, then the reporting warning. LoadDefinition forces
            ' global_disable_firewall to True while it works, but the loading branch above takes
            ' precedence during that time.
            DisplayMessage(MessageLevel.Alert, rm.GetString("ProtectionDisabled", ci))

        ElseIf current_unread_blocked_calls_count > 0 Then
            Dim message As String
            message = rm.GetString("Identified", ci)
            ' The resource string carries a %1 placeholder, and the count is implicitly converted
            ' to text, so three unread calls replace %1 with 3.
            message = message.Replace("%1", current_unread_blocked_calls_count)

            'Message will change depending on how many days ago the call has been reported
            If age = 0 Then
                ' The Today and Yesterday texts are joined directly to the long time string, so
                ' any space between them has to be part of the resource text.
                DisplayMessage(MessageLevel.Alert, message & vbCrLf & rm.GetString("Today", ci) & current_unread_blocked_calls_datetime.ToLongTimeString)
            ElseIf age = 1 Then
                DisplayMessage(MessageLevel.Alert, message & vbCrLf & rm.GetString("Yesterday", ci) & current_unread_blocked_calls_datetime.ToLongTimeString)
            Else
                DisplayMessage(MessageLevel.Alert, message & vbCrLf & current_unread_blocked_calls_datetime.ToShortDateString & " " & current_unread_blocked_calls_datetime.ToShortTimeString)
            End If
        ElseIf global_allow_report_caller = False Then
            ' Reached only when nothing above applies and reporting is not allowed. DataTran
            ' separately skips submission when no user ID can be read.
            DisplayMessage(MessageLevel.Warning, rm.GetString("DeviceIDCannotRead", ci))

        Else
            'No case matched the above requirement, dismiss the message panel
            DismissMessage()
        End If

        'Set the Update image
        UpdatePictureBox.Image = My.Resources.UpdateIcon
        ' Time elapsed since the last definition update, shown below in the largest unit that
        ' fits.
        Dim lastupdate As TimeSpan = Microsoft.VisualBasic.DateAndTime.Now.Subtract(settings_definition_lastupdate)

        ' Each boundary compares a Total value, and CInt rounds to the nearest whole number with
        ' ties going to even. For example, 90 minutes gives TotalHours 1.5 and shows 2 hours, 20
        ' days gives 20/7 = 2.86 and shows 3 weeks, and 45 days gives 45/30 = 1.5 and shows 2
        ' months.
        If lastupdate.TotalDays < 1 Then
            If lastupdate.TotalHours < 1 Then
                ' Any span under one minute shows the moment-ago text, and that includes a
                ' negative span when the stored update time lies ahead of the clock.
                If lastupdate.TotalMinutes < 1 Then
                    LastUpdateValue.Text = rm.GetString("AMomentAgo", ci)
                Else
                    Dim mins As String
                    mins = rm.GetString("MinsAgo", ci)
                    mins = mins.Replace("%1", CInt(lastupdate.TotalMinutes).ToString)
                    LastUpdateValue.Text = mins
                End If
            Else
                Dim hours As String
                hours = rm.GetString("HoursAgo", ci)
                hours = hours.Replace("%1", CInt(lastupdate.TotalHours).ToString)
                LastUpdateValue.Text = hours
            End If
        ElseIf lastupdate.TotalDays < 7 Then
            Dim days As String
            days = rm.GetString("DaysAgo", ci)
            days = days.Replace("%1", CInt(lastupdate.TotalDays).ToString)
            LastUpdateValue.Text = days
        ElseIf lastupdate.TotalDays < 30 Then
            Dim weeks As String
            weeks = rm.GetString("WeeksAgo", ci)
            weeks = weeks.Replace("%1", CInt(lastupdate.TotalDays / 7).ToString)
            LastUpdateValue.Text = weeks
        ElseIf lastupdate.TotalDays < 365 Then
            Dim months As String
            months = rm.GetString("MonthsAgo", ci)
            months = months.Replace("%1", CInt(lastupdate.TotalDays / 30).ToString)
            LastUpdateValue.Text = months
        Else
            Dim years As String
            years = rm.GetString("YearsAgo", ci)
            years = years.Replace("%1", CInt(lastupdate.TotalDays / 365).ToString)
            LastUpdateValue.Text = years
        End If

        'Set the Last send receive icon
        If settings_definition_lastdownload_sucess Then
            ' Green or red depends only on the stored flag
            ' settings_definition_lastdownload_sucess, not on how long ago the download happened.
            LastReceiveIcon.Image = My.Resources.status_green
        Else
            LastReceiveIcon.Image = My.Resources.status_red
        End If

        'Set the Last send success icon
        If submit_caller_datetime Is Nothing Then
            ' A queue that was never loaded (Nothing) and an empty queue both count as nothing
            ' pending. Any queued record turns the icon amber and shows the count, so three
            ' waiting reports display (3).
            LastSendIcon.Image = My.Resources.status_green
            NotSendCount.Text = ""
        ElseIf submit_caller_datetime.Length = 0 Then
            LastSendIcon.Image = My.Resources.status_green
            NotSendCount.Text = ""
        Else
            LastSendIcon.Image = My.Resources.status_amber
            NotSendCount.Text = "(" & submit_caller_datetime.Length & ")"
        End If

        ' Resizing follows the choice of icon because each branch above replaces the image with an
        ' unscaled resource.
        LastReceiveIcon.Image = ResizeImageInScale(LastReceiveIcon.Image, LastReceiveIcon.Image.Width, LastReceiveIcon.Image.Height)
        LastSendIcon.Image = ResizeImageInScale(LastSendIcon.Image, LastSendIcon.Image.Width, LastSendIcon.Image.Height)


        ' The database version replaces the status line only when no sync or load is writing to
        ' it. VB string comparison treats Nothing and an empty string alike, so the label is
        ' skipped until LoadDefinition has read a non-empty update value.
        If current_definition_transfer_inprogress = False _
                AndAlso current_loading_definition = False _
                AndAlso Not definition_update = Nothing Then
            Dim DisplayLoadDefinitionLabel As New ChangeLabel(AddressOf SetLabelText)

            ' RefreshScreen runs on the UI thread here, and Invoke called from that thread simply
            ' runs SetLabelText directly.
            LoadDefinitionLabel.Invoke(DisplayLoadDefinitionLabel, New Object() {rm.GetString("DatabaseVersion", ci) & " " & definition_update})
        End If


    End Sub

    Private Sub MainScreen_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The close is cancelled and the window hidden, so monitoring keeps running. The Quit item
        ' removes this handler first so that its Application.Exit is not turned back into a hide.
        e.Cancel = True
        MinimizeMainScreen()
    End Sub

    ''' <summary>
    ''' setMenuDisable turns this item off while definitions load or a sync runs, so the lookup
    ''' dialog opens only between those phases.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        'if loading call encyclopedia menu item clicked
        'open calllookup window
        CallEncyclopedia.ShowDialog()
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        'if quit menu item clicked
        'A confirmation message box will be popup
        Dim quitconfirm As MsgBoxResult
        ' Only a Yes answer exits. Each worker thread field that has been set is aborted before
        ' the exit, whether or not the thread is still running.
        quitconfirm = MsgBox(rm.GetString("QuitConfirm", ci), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, Me.Text)
        If quitconfirm = MsgBoxResult.Yes Then
            If TransferThread IsNot Nothing Then
                TransferThread.Abort()
            End If
            If LoadBLDataThread IsNot Nothing Then
                LoadBLDataThread.Abort()
            End If
            ' If this handler stayed attached, MainScreen_Closing would cancel the close started
            ' by Application.Exit and only hide the window.
            RemoveHandler MyBase.Closing, AddressOf MainScreen_Closing
            Application.Exit()
        End If

    End Sub

    Private Sub MenuItem7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        'if protection settings menu item clicked
        'open protection setting screen
        ProtectionSettings.ShowDialog()
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        'if settings menu item clicked
        'open settings screen
        Settings.ShowDialog()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        'if protection log menu item clicked
        'set the last entrant rejected call count to zero
        'because the count will display on the main screen
        'This is fine for Entrant call as it won't appear duplicated in calllog except God Mode (3rd party software).
        current_unread_blocked_calls_count = 0
        ' The count is cleared before the dialog opens, so the next RefreshScreen drops the
        ' blocked-call alert even if the log is closed straight away.
        ProtectionLog.ShowDialog()
    End Sub

    Private Sub MenuItem16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        ' While the lists are still loading a sync is refused with a message, and the user can
        ' start it again once loading has finished.
        If current_loading_definition = True Then 'If program is loading data
            MsgBox(rm.GetString("SysPrep", ci), MsgBoxStyle.Exclamation, Me.Text)
            'update/ transmit data later
        Else
            'send and recieve item clicked
            StartTransferDef(False)
        End If
    End Sub

    ''' <summary>
    ''' With auto True, DataTran starts at once without asking and without checking
    ''' current_definition_transfer_inprogress. With auto False, the user is asked first, and if a
    ''' sync is already running the same menu item offers to abort it instead of starting a second
    ''' one.
    ''' </summary>
    Public Sub StartTransferDef(ByVal auto As Boolean)
        If auto Then
            ' The timer animates the update icon and switches itself off once DataTran or the
            ' abort branch clears current_definition_transfer_inprogress.
            UpdateAniTimer.Enabled = True
            TransferThread = New System.Threading.Thread(AddressOf Me.DataTran)
            TransferThread.Start()
        Else
            If current_definition_transfer_inprogress = False Then
                Dim ans As MsgBoxResult
                ' A manual start replaces TransferThread with a new thread only after a Yes; a No
                ' leaves everything as it was.
                ans = MsgBox(rm.GetString("SyncNow", ci), MsgBoxStyle.YesNo Or _
                             MsgBoxStyle.Question, Me.Text)
                If ans = MsgBoxResult.Yes Then
                    UpdateAniTimer.Enabled = True
                    TransferThread = New System.Threading.Thread(AddressOf Me.DataTran)
                    TransferThread.Start()
                End If

                'If the transfer is running, ask whether to terminate it
            Else
                Dim ans As MsgBoxResult
                ans = MsgBox(rm.GetString("SyncTerm", ci), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text)
                If ans = MsgBoxResult.Yes Then
                    ' Abort skips the rest of DataTran, including its own clean-up, so this branch
                    ' clears the in-progress flag, re-enables the menus and hides the progress bar
                    ' itself. On the next tick the timer sees the flag down, stops and refreshes
                    ' the screen.
                    TransferThread.Abort()
                    current_definition_transfer_inprogress = False
                    LoadDefinitionLabel.Text = rm.GetString("Terminating", ci)
                    WriteLogFile(FILENAME_TRANSFERLOG, "Transfer aborted by user")

                    setMenuEnable()

                    ProgressBar1.Visible = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles protection and keeps the check mark in step with global_disable_firewall.
    ''' LoadDefinition restores the flag from this check mark after every load, so the check mark is
    ''' the setting that survives a reload.
    ''' </summary>
    Private Sub MenuItem17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        'disable protection item clicked

        'if the protection is not disable
        If global_disable_firewall = False Then
            'the item will be marked checked
            MenuItem17.Checked = True
            'the global disable firewall variable will be set to True
            global_disable_firewall = True
        Else
            'the item will be marked unchecked
            MenuItem17.Checked = False
            'the global disable firewall variable will be set to False
            global_disable_firewall = False
        End If
        'refresh the screen to reflect the change.
        RefreshScreen()
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        'Report Calls item clicked, open report call screen
        ReportCalls.ShowDialog()
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        'about item clicked, open help & about screen
        AboutScreen.ShowDialog()
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        'User Blacklist item clicked,
        'open User Blacklist screen to manage the User Blacklist
        UserBlacklist.ShowDialog()
    End Sub

    ''' <summary>
    ''' Uses the same hide as the Closing handler; the form and its threads stay alive in the
    ''' background.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        'Minimize the application
        'the application will keep running in the background
        MinimizeMainScreen()
    End Sub

    'minimize the main screen
    Public Sub MinimizeMainScreen()
        'hide the pocket pc main window
        'api.ShowWindow(hwnd, 6) is declared in the api module
        api.ShowWindow(Me.Handle, 6)
    End Sub

    'handle the Update Button animation, if the definiton is being updated
    Private Sub UpdateAniTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateAniTimer.Tick
        ' Swaps between the two in-progress icons on every tick, giving a two-frame animation
        ' while a sync runs.
        If UpdateImageAnimation = False Then
            'Set the Update image
            UpdatePictureBox.Image = My.Resources.UpdateIconInProgress2
            UpdateImageAnimation = True
        Else
            'Set the Update image
            UpdatePictureBox.Image = My.Resources.UpdateIconInProgress
            UpdateImageAnimation = False
        End If

        'if the data tranfer is completed
        If current_definition_transfer_inprogress = False Then
            'disable the timer
            UpdateAniTimer.Enabled = False
            'refresh the screen to update the updated information
            RefreshScreen()
        End If
    End Sub

    ''' <summary>
    ''' startup_minimize acts once: the first paint hides the window and clears the flag, so later
    ''' paints only refresh. RefreshScreen runs on every paint, so invalidating the form is enough
    ''' to redraw the status.
    ''' </summary>
    Private Sub MainScreen_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        'flag is set in the mainmodule
        'if the flag is set to true then the main screen will not be displayed on running the program
        If startup_minimize Then
            MinimizeMainScreen()
            startup_minimize = False
        End If

        'Refresh Screen
        RefreshScreen()

    End Sub

    Private Sub MenuItem11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        'Intern Blacklist menu item clicked, open intern blacklist screen
        InternBlacklist.ShowDialog()
    End Sub

    'load the definition file into memory
    Public Sub LoadDefinition()
        'load the definition to the memory

        'Measure the time used to load the definition when testing
        '/*******************************************************************/
        Dim loaddef_timestart, loaddef_timeend As TimeSpan
        Dim loaddef_timeused As Double
        ' The timing test runs once, because the flag is cleared at the end; only the load that
        ' follows setting it reports its duration.
        If current_test_loaddeffiletime = True Then
            loaddef_timestart = Date.Now.TimeOfDay
        End If
        ' The loading flag is raised before the refresh below, so RefreshScreen shows the
        ' preparing message and skips the version label. The same flag also makes the
        ' send-and-receive item refuse to start a sync.
        current_loading_definition = True

        ' Protection is reported as off while the arrays are rebuilt. The user's own choice is
        ' restored afterwards from MenuItem17.Checked.
        global_disable_firewall = True
        ' Both calls go through Invoke because LoadDefinition runs on a worker thread, started
        ' either from LoadBLData or from DataTran.
        Me.Invoke(New RefreshScreenDelegate(AddressOf RefreshScreen))
        Me.Invoke(New MenuDisableDelegate(AddressOf setMenuDisable))

        '/*******************************************************************/

        'Clear all the variable for the database for reload
        ReDim definition_master_callcat_id(-1)
        ' ReDim to -1 leaves zero-length arrays. If the file fails part-way, sections that were
        ' not reached stay empty rather than keeping data from the previous load.
        ReDim definition_master_callcat_name(-1)
        ReDim definition_master_callcat_desc(-1)
        ReDim definition_master_companycat_id(-1)
        ReDim definition_master_companycat_name(-1)
        ReDim definition_master_companycat_desc(-1)

        ReDim definition_maindb_id(-1)
        ReDim definition_maindb_phonenumber(-1)
        ReDim definition_maindb_companyname(-1)

        ReDim definition_whitemain_id(-1)
        ReDim definition_whitemain_phonenumber(-1)
        ReDim definition_whitemain_companyname(-1)

        ReDim definition_rangedb_id(-1)
        ReDim definition_rangedb_phonenumberstart(-1)
        ReDim definition_rangedb_phonenumberend(-1)
        ReDim definition_rangedb_companyname(-1)

        '/*******************************************************************/
        LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                    New Object() {rm.GetString("LoadDB", ci)})

        Try
            Dim xmlfile As New System.Xml.XmlDocument
            ' The whole file is loaded into a DOM before parsing. A missing file, malformed XML, a
            ' missing child element or a non-numeric id jumps to the Catch, which only writes to
            ' the log.
            xmlfile.Load(FILENAME_DEFINITION_XML)
            Dim xmlnode As System.Xml.XmlNode
            Dim xmlnodes As System.Xml.XmlNodeList


            '====================定義檔案properties====================
            '/*****************************************************/
            xmlnodes = xmlfile.SelectNodes("/definition/properties")
            LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                    New Object() {rm.GetString("LoadProp", ci)})
            ' If several properties nodes exist, the last one wins. With none, definition_update,
            ' definition_time and definition_version keep their earlier values.
            For Each xmlnode In xmlnodes
                definition_update = xmlnode.SelectSingleNode("update").InnerText
                definition_time = xmlnode.SelectSingleNode("time").InnerText
                definition_version = xmlnode.SelectSingleNode("version").InnerText
            Next

            '====================定義檔案master:來電分類名稱====================
            '/*****************************************************/
            xmlnodes = xmlfile.SelectNodes("/definition/catmaster/record")

            LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                        New Object() {rm.GetString("LoadCallCat", ci) & " [" & xmlnodes.Count & "]"})

            ' ReDim Preserve on the emptied arrays only sizes them: 12 records give the range 0 To
            ' 11, and no records give 0 To -1, which is an empty array.
            ReDim Preserve definition_master_callcat_id(0 To xmlnodes.Count - 1)
            ReDim Preserve definition_master_callcat_name(0 To xmlnodes.Count - 1)
            ReDim Preserve definition_master_callcat_desc(0 To xmlnodes.Count - 1)

            ' The index starts at -1 and is incremented before use, so the first record lands at 0
            ' and the id, name and description arrays stay aligned by position.
            Dim xmlcallcatcount As Integer = -1

            For Each xmlnode In xmlnodes
                xmlcallcatcount += 1
                ' CInt throws for an id that is not numeric, and that ends the whole load in the
                ' Catch.
                definition_master_callcat_id(xmlcallcatcount) = CInt(xmlnode.Attributes.GetNamedItem("id").Value)
                definition_master_callcat_name(xmlcallcatcount) = xmlnode.SelectSingleNode("name").InnerText
                definition_master_callcat_desc(xmlcallcatcount) = xmlnode.SelectSingleNode("desc").InnerText
            Next


            '====================定義檔案master:分群公司分類名稱====================
            '/***************************************************/
            xmlnodes = xmlfile.SelectNodes("/definition/CompanyCat/record")

            LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                        New Object() {rm.GetString("LoadBN", ci) & " [" & xmlnodes.Count & "]"})

            ReDim Preserve definition_master_companycat_id(0 To xmlnodes.Count - 1)
            ReDim Preserve definition_master_companycat_name(0 To xmlnodes.Count - 1)
            ReDim Preserve definition_master_companycat_desc(0 To xmlnodes.Count - 1)

            Dim xmlcompanycatcount As Integer = -1

            For Each xmlnode In xmlnodes
                xmlcompanycatcount += 1
                definition_master_companycat_id(xmlcompanycatcount) = CInt(xmlnode.Attributes.GetNamedItem("id").Value)
                definition_master_companycat_name(xmlcompanycatcount) = xmlnode.SelectSingleNode("name").InnerText
                definition_master_companycat_desc(xmlcompanycatcount) = xmlnode.SelectSingleNode("desc").InnerText
            Next

            '====================定義檔案maindb:主資料庫中特定電話及類型====================
            '/*****************************************************/
            xmlnodes = xmlfile.SelectNodes("/definition/md/rc[starts-with(@id,'BL')]")

            ' Main and white records share /definition/md/rc and are split by their id prefix: ids
            ' starting with BL fill the maindb arrays, ids starting with WL fill the whitemain
            ' arrays, and any other prefix is not loaded.
            LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                        New Object() {rm.GetString("LoadMainDB", ci) & " [" & xmlnodes.Count & "]"})

            ReDim Preserve definition_maindb_id(0 To xmlnodes.Count - 1)
            ReDim Preserve definition_maindb_phonenumber(0 To xmlnodes.Count - 1)
            ReDim Preserve definition_maindb_companyname(0 To xmlnodes.Count - 1)

            Dim count As Integer = -1

            For Each xmlnode In xmlnodes
                count += 1
                definition_maindb_id(count) = xmlnode.Attributes.GetNamedItem("id").Value
                definition_maindb_phonenumber(count) = xmlnode.SelectSingleNode("pn").InnerText
                definition_maindb_companyname(count) = xmlnode.SelectSingleNode("cn").InnerText
                ' Updates the bar about ten times per section. With 1000 records the divisor is
                ' 100.0, so the bar moves at records 0, 100, 200 and so on. The divisor is a
                ' Double, so Mod works on fractional values when the count is not a multiple of
                ' 10.
                If CInt(count Mod (xmlnodes.Count / 10)) = 0 Then
                    Me.Invoke(New ChangeProgressBar(AddressOf SetProgressBarValue),
                                        New Object() {count, xmlnodes.Count, True})
                End If
            Next

            ' Resets and hides the bar between the main records and the whitelist, which has no
            ' progress display of its own.
            Me.Invoke(New ChangeProgressBar(AddressOf SetProgressBarValue),
                                    New Object() {0, 0, False})

            '====================定義檔案whitelist:白單中之特定電話及類型====================
            '/*****************************************************/
            xmlnodes = xmlfile.SelectNodes("/definition/md/rc[starts-with(@id,'WL')]")

            LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                        New Object() {rm.GetString("LoadWhitelist", ci) & " [" & xmlnodes.Count & "]"})

            ReDim Preserve definition_whitemain_id(0 To xmlnodes.Count - 1)
            ReDim Preserve definition_whitemain_phonenumber(0 To xmlnodes.Count - 1)
            ReDim Preserve definition_whitemain_companyname(0 To xmlnodes.Count - 1)

            Dim blackcount As Integer = -1

            For Each xmlnode In xmlnodes
                blackcount += 1
                definition_whitemain_id(blackcount) = xmlnode.Attributes.GetNamedItem("id").Value
                definition_whitemain_phonenumber(blackcount) = xmlnode.SelectSingleNode("pn").InnerText
                definition_whitemain_companyname(blackcount) = xmlnode.SelectSingleNode("cn").InnerText
            Next

            '====================定義檔案rangedb:範圍資料庫中的特定電話範圍及類型====================
            '/*****************************************************/
            xmlnodes = xmlfile.SelectNodes("/definition/rd/rc")

            LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                        New Object() {rm.GetString("LoadSR", ci) & " [" & xmlnodes.Count & "]"})

            ' Range records keep their start and end numbers as text, one position per rd/rc
            ' element, with the company name at the same index.
            ReDim Preserve definition_rangedb_id(0 To xmlnodes.Count - 1)
            ReDim Preserve definition_rangedb_phonenumberstart(0 To xmlnodes.Count - 1)
            ReDim Preserve definition_rangedb_phonenumberend(0 To xmlnodes.Count - 1)
            ReDim Preserve definition_rangedb_companyname(0 To xmlnodes.Count - 1)

            Dim rangecount As Integer = -1

            For Each xmlnode In xmlnodes
                rangecount += 1
                definition_rangedb_id(rangecount) = xmlnode.Attributes.GetNamedItem("id").Value
                definition_rangedb_phonenumberstart(rangecount) = xmlnode.SelectSingleNode("pns").InnerText
                definition_rangedb_phonenumberend(rangecount) = xmlnode.SelectSingleNode("pne").InnerText
                definition_rangedb_companyname(rangecount) = xmlnode.SelectSingleNode("cn").InnerText
                If CInt(rangecount Mod (xmlnodes.Count / 10)) = 0 Then
                    Me.Invoke(New ChangeProgressBar(AddressOf SetProgressBarValue),
                                        New Object() {rangecount, xmlnodes.Count, True})
                End If
            Next

            Me.Invoke(New ChangeProgressBar(AddressOf SetProgressBarValue),
                                    New Object() {0, 0, False})

        Catch ex As Exception
            ' A failed parse goes to the transfer log only. No message is shown, and the steps
            ' below still finish the load.
            WriteLogFile(FILENAME_TRANSFERLOG, "Definition File " & FILENAME_DEFINITION_XML & " error:" & ex.ToString)
        End Try
        'Finished loading
        current_loading_definition = False
        ' Protection stays off when the user had turned it off.
        global_disable_firewall = MenuItem17.Checked
        ' The menus come back through Invoke after both success and failure, because the Catch
        ' does not return early.
        Me.Invoke(New MenuEnableDelegate(AddressOf setMenuEnable))

        'display the spend time on the load definition
        '/*******************************************************************/
        If current_test_loaddeffiletime = True Then
            loaddef_timeend = Date.Now.TimeOfDay
            loaddef_timeused = loaddef_timeend.TotalMilliseconds - loaddef_timestart.TotalMilliseconds
            MsgBox("Time used to load Definition File(ms): " & loaddef_timeused, MsgBoxStyle.Information, "Load Definition File speed test")
            current_test_loaddeffiletime = False
        End If
        '/*******************************************************************/
        'When finished Loading, Refresh Screen
        Me.Invoke(New RefreshScreenDelegate(AddressOf CallRefreshScreen))
    End Sub

    ''' <summary>
    ''' Turns off lookup, reporting and the protection toggle. It is called through Invoke at the
    ''' start of LoadDefinition and DataTran, and undone by setMenuEnable at their end or by the
    ''' abort branch of StartTransferDef.
    ''' </summary>
    Public Sub setMenuDisable()
        'set Main Menu enable/disable
        MenuItem3.Enabled = False 'disable Look up caller
        MenuItem10.Enabled = False 'Disable report call menu item
        MenuItem17.Enabled = False
    End Sub

    Public Sub setMenuEnable()
        'set Main Menu enable/disable
        MenuItem3.Enabled = True 'enable Look up caller
        MenuItem10.Enabled = True 'enable report call menu item
        MenuItem17.Enabled = True
    End Sub

    ''' <summary>
    ''' Creates a default settings file when none exists and upgrades a version 1.1 file to 2.0 in
    ''' place. It then copies every value into the global settings variables and derives the
    ''' definition file paths from the region.
    ''' </summary>
    Public Sub LoadSettings()
        'load setings form the xml file
        'if the settings file is not exist
        If Not File.Exists(FILENAME_SETTINGS) Then
            'then create a new xml file
            Try
                ' New files are written as version 1.1, so the read below upgrades a freshly
                ' created file straight away by adding lang and autoupdate.
                Dim writer As New System.Xml.XmlTextWriter(FILENAME_SETTINGS, Nothing)
                With writer
                    .WriteStartDocument()
                    .WriteStartElement("settings")
                    'settings / system
                    .WriteStartElement("system") ' write a start element node
                    .WriteStartElement("version")
                    .WriteString("1.1") ' write the text inside the <version> node
                    .WriteEndElement() ' close the <version> node
                    .WriteStartElement("firstrun")
                    .WriteString("True") ' write the text inside the <firstrun> node
                    .WriteEndElement() ' close the <firstrun> node
                    .WriteEndElement() ' close the <system> node

                    'settings / general
                    .WriteStartElement("general")
                    .WriteStartElement("dismissmissedcall")
                    .WriteString("False")
                    .WriteEndElement()
                    .WriteStartElement("autoreport")
                    .WriteString("False")
                    .WriteEndElement()
                    .WriteStartElement("alertscreenlocationx")
                    .WriteString("10")
                    .WriteEndElement()
                    .WriteStartElement("alertscreenlocationy")
                    .WriteString("150")
                    .WriteEndElement()
                    .WriteStartElement("pickuphangupdelay1")
                    .WriteString("600")
                    .WriteEndElement()
                    .WriteStartElement("pickuphangupdelay2")
                    .WriteString("600")
                    .WriteEndElement()
                    .WriteEndElement() ' close the <general> node
                    'end settings / general

                    'settings / definition
                    .WriteStartElement("definition")
                    .WriteStartElement("currentregion")
                    ' HKG is the default region. It decides the name of the downloaded zip and of
                    ' the local definition XML.
                    .WriteString("HKG") ' write the text inside the <currentregion> node
                    .WriteEndElement()
                    .WriteStartElement("lastupdate")
                    .WriteString("2011-04-04 00:00:00") ' write the text inside the <lastupdate> node
                    .WriteEndElement()
                    .WriteStartElement("deffilemodified")
                    .WriteString("2011-04-04 10:13:30") ' write the text inside the <deffilemodified> node
                    .WriteEndElement()
                    .WriteStartElement("lastdownloadsucess")
                    .WriteString("True") ' write the text inside the <lastdownloadsucess> node
                    .WriteEndElement()
                    .WriteStartElement("preferreduploadserver") ' write a start element node
                    .WriteString("hkjunkcall.com") ' write the text inside the <preferreduploadserver> node
                    .WriteEndElement()
                    .WriteStartElement("preferreddownloadserver") ' write a start element node
                    .WriteString("hkjunkcall.com") ' write the text inside the <preferreddownloadserver> node
                    .WriteEndElement()
                    .WriteEndElement() ' close the <definition> node
                    'end settings / definition

                    'settings / protection
                    .WriteStartElement("protection")
                    .WriteStartElement("privatenumber")
                    ' Protection choices are stored as digits and read back below with CType into
                    ' CallHandling.
                    .WriteString("1")
                    .WriteEndElement()
                    .WriteStartElement("internblacklist")
                    .WriteString("1")
                    .WriteEndElement()
                    .WriteStartElement("maindb")
                    .WriteString("1")
                    .WriteEndElement()
                    .WriteStartElement("rangedb")
                    .WriteString("1")
                    .WriteEndElement()
                    .WriteEndElement() ' close the <protection> node
                    'end settings / protection

                    .WriteEndElement() ' close the root <settings> node
                    .WriteEndDocument() ' close the document

                    ' the writer is buffered, it will auto-flush when it fills or is closed
                    ' but because we still might use it, it is closed manually
                    .Close()
                End With

            Catch ex As Exception
                ' If the default file cannot be written, the error is logged and shown, and
                ' execution still goes on to the read below.
                WriteLogFile(FILENAME_ERRORLOG, FILENAME_SETTINGS & " read error: " & vbCrLf & ex.ToString)
                MsgBox(rm.GetString("SettingWError", ci), MsgBoxStyle.Critical, rm.GetString("FileAccessError", ci))
            End Try
        End If

        'Load the settings from the database file
        Dim xmlnode As System.Xml.XmlNode = Nothing
        Dim xmlfile As New System.Xml.XmlDocument

        ' Unlike the list loaders, this calls SetLabelText directly rather than through Invoke.
        SetLabelText(rm.GetString("LoadSettings", ci))
        Try
            xmlfile.Load(FILENAME_SETTINGS)
            Dim xmlnodes As System.Xml.XmlNodeList

            'Load system settings
            xmlnodes = xmlfile.SelectNodes("/settings/system")
            For Each xmlnode In xmlnodes
                '/*******************************************************************/
                If xmlnode.SelectSingleNode("version").InnerText = 1.1 Then
                    Dim x As Xml.XmlElement
                    Dim p As Xml.XmlElement
                    Dim q As Xml.XmlElement
                    Dim y As Xml.XmlElement
                    Dim z As Xml.XmlElement
                    Dim langnode As Xml.XmlElement
                    Dim setting_f As Xml.XmlNode

                    langnode = xmlfile.createElement("lang")
                    langnode.innerText = ""
                    xmlnode.AppendChild(langnode)

                    setting_f = xmlfile.selectSingleNode("/settings")

                    'Autoupdate which is new function in this version
                    x = xmlfile.createElement("autoupdate")

                    p = xmlfile.createElement("period")
                    p.innerText = "24"
                    x.AppendChild(p)

                    q = xmlfile.createElement("usedataplan")
                    q.innerText = "False"
                    x.AppendChild(q)

                    z = xmlfile.createElement("useroamingdata")
                    z.innerText = "False"
                    x.AppendChild(z)

                    y = xmlfile.createElement("lowbatteryupdate")
                    y.innerText = "False"
                    x.AppendChild(y)

                    setting_f.appendChild(x)

                    xmlnode.SelectSingleNode("version").InnerText = "2.0"
                    xmlfile.Save(FILENAME_SETTINGS)

                End If
                '/*******************************************************************/
                settings_system_firstrun = CBool(xmlnode.SelectSingleNode("firstrun").InnerText)
                ' lang is read after the upgrade, so a 1.1 file already has the node by now. A
                ' missing node throws here and skips all the sections that follow.
                settings_system_lang = xmlnode.SelectSingleNode("lang").InnerText.Trim
                '/*******************************************************************/
            Next

            'Load general settings
            xmlnodes = xmlfile.SelectNodes("/settings/general")
            For Each xmlnode In xmlnodes
                settings_dismiss_missedcall = CBool(xmlnode.SelectSingleNode("dismissmissedcall").InnerText)
                settings_autoreport = CBool(xmlnode.SelectSingleNode("autoreport").InnerText)
                ' Val reads leading digits and gives 0 for text that is not a number (for example,
                ' Val of 150px is 150). The delay values below use a plain CInt, which throws on
                ' such text instead.
                settings_alertscreen_location_x = CInt(Val(xmlnode.SelectSingleNode("alertscreenlocationx").InnerText))
                settings_alertscreen_location_y = CInt(Val(xmlnode.SelectSingleNode("alertscreenlocationy").InnerText))
                settings_pickuphangupdelay1 = CInt(xmlnode.SelectSingleNode("pickuphangupdelay1").InnerText)
                settings_pickuphangupdelay2 = CInt(xmlnode.SelectSingleNode("pickuphangupdelay2").InnerText)
            Next

            xmlnodes = xmlfile.SelectNodes("/settings/definition")

            'Load definition settings
            For Each xmlnode In xmlnodes
                settings_definition_currentregion = xmlnode.SelectSingleNode("currentregion").InnerText
                ' CDate parses using the current culture. lastupdate drives the age text in
                ' RefreshScreen, and deffilemodified is compared with the server's Last-Modified
                ' date in DownloadDefFile.
                settings_definition_lastupdate = CDate(xmlnode.SelectSingleNode("lastupdate").InnerText)
                settings_definition_deffilemodified = CDate(xmlnode.SelectSingleNode("deffilemodified").InnerText)
                settings_definition_lastdownload_sucess = CBool(xmlnode.SelectSingleNode("lastdownloadsucess").InnerText)
                settings_definition_preferred_uploadserver = xmlnode.SelectSingleNode("preferreduploadserver").InnerText
                settings_definition_preferred_downloadserver = xmlnode.SelectSingleNode("preferreddownloadserver").InnerText
            Next

            xmlnodes = xmlfile.SelectNodes("/settings/protection")
            'Load protection settings
            For Each xmlnode In xmlnodes
                ' CType from the digit text to CallHandling goes through an implicit
                ' string-to-number conversion, so the text 1 becomes the enum value 1.
                settings_protection_privatenumber = CType(xmlnode.SelectSingleNode("privatenumber").InnerText, CallHandling)
                settings_protection_internblacklist = CType(xmlnode.SelectSingleNode("internblacklist").InnerText, CallHandling)
                settings_protection_maindb = CType(xmlnode.SelectSingleNode("maindb").InnerText, CallHandling)
                settings_protection_rangedb = CType(xmlnode.SelectSingleNode("rangedb").InnerText, CallHandling)
            Next

            'Load auto update setting
            '/*******************************************************************/
            xmlnodes = xmlfile.SelectNodes("/settings/autoupdate")

            ' A file without an autoupdate node leaves these four settings unchanged, because the
            ' loop has nothing to visit.
            For Each xmlnode In xmlnodes
                settings_autoupdate_period = CInt(xmlnode.SelectSingleNode("period").InnerText)
                settings_autoupdate_usedataplan = CBool(xmlnode.SelectSingleNode("usedataplan").InnerText)
                settings_autoupdate_useroamingdata = CBool(xmlnode.SelectSingleNode("useroamingdata").InnerText)
                settings_autoupdate_lowbatteryupdate = CBool(xmlnode.SelectSingleNode("lowbatteryupdate").InnerText)
            Next
            '/*******************************************************************/

        Catch ex As Exception
            ' Any failure stops the remaining sections. Values read before the error keep their
            ' new values, and later ones stay as they were.
            WriteLogFile(FILENAME_ERRORLOG, FILENAME_SETTINGS & " read error: " & vbCrLf & ex.ToString)
            MsgBox(rm.GetString("SettingError", ci), MsgBoxStyle.Critical, rm.GetString("FileAccessError", ci))
        End Try

        '定義檔案置放的位置: app_fullpath \ definition \ HKG.xml
        FILENAME_DEFINITION_ROOTFOLDER = global_application_fullpath & "\definition"
        ' These paths are set even after a read error, using whatever region is current. With HKG
        ' they become definition\HKG.xml, its backup definition\HKG.old, and the download folder
        ' definition\temp under the application path.
        FILENAME_DEFINITION_TEMPFOLDER = global_application_fullpath & "\definition\temp"
        FILENAME_DEFINITION_XML = global_application_fullpath & "\definition\" & settings_definition_currentregion & ".xml"
        FILENAME_DEFINITION_OLD = global_application_fullpath & "\definition\" & settings_definition_currentregion & ".old"
        FILENAME_DEFINITION_XSD = global_application_fullpath & "\definition\definition.xsd"
    End Sub

    ''' <summary>
    ''' Creates an empty blacklist root when the file is missing, then rebuilds the five parallel
    ''' user blacklist arrays from its record elements, keeping them aligned by index.
    ''' </summary>
    Public Sub LoadUserBlacklist()
        If Not File.Exists(FILENAME_USERBLACKLIST) Then

            'if userblacklist.xml file is not created yet
            'then create a userblacklist.xml and insert a element with name <blacklist>
            Dim writer As New System.Xml.XmlTextWriter(FILENAME_USERBLACKLIST, Nothing)
            With writer
                .WriteStartDocument()
                .WriteStartElement("blacklist")
                .WriteEndElement()
                .WriteEndDocument()
                .Close()
            End With
        End If
        'Load the userblacklist from userblacklist.xml
        Try
            'Add items in the user blacklist list ( from database file ) to the global array userblacklist_rulename
            Dim xmlfile As System.Xml.XmlDocument
            Dim xmlnode As System.Xml.XmlNode = Nothing
            Dim xmlnodes As System.Xml.XmlNodeList

            ' The arrays are emptied inside the Try, so a read error leaves them empty or partly
            ' filled; the error is then logged and shown.
            ReDim userblacklist_id(-1)
            ReDim userblacklist_rulename(-1)
            ReDim userblacklist_phonenumberstart(-1)
            ReDim userblacklist_phonenumberend(-1)
            ReDim userblacklist_action(-1)

            xmlfile = New System.Xml.XmlDocument

            xmlfile.Load(FILENAME_USERBLACKLIST)

            'Locating the record
            xmlnodes = xmlfile.SelectNodes("/blacklist/record")

            ' Goes through Invoke because the call from LoadBLData runs on a worker thread.
            LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                        New Object() {rm.GetString("LoadCustomBL", ci) & " [" & xmlnodes.Count & "]"})

            ReDim Preserve userblacklist_id(0 To xmlnodes.Count - 1)
            ReDim Preserve userblacklist_rulename(0 To xmlnodes.Count - 1)
            ReDim Preserve userblacklist_phonenumberstart(0 To xmlnodes.Count - 1)
            ReDim Preserve userblacklist_phonenumberend(0 To xmlnodes.Count - 1)
            ReDim Preserve userblacklist_action(0 To xmlnodes.Count - 1)

            'Associate the retrieve data from xml to the special 'index reference' by 'count'
            '/*******************************************************************/
            Dim xmlusercount As Integer = -1
            For Each xmlnode In xmlnodes
                xmlusercount += 1
                userblacklist_id(xmlusercount) = xmlnode.Attributes.GetNamedItem("id").Value
                userblacklist_rulename(xmlusercount) = xmlnode.SelectSingleNode("rulename").InnerText
                userblacklist_phonenumberstart(xmlusercount) = xmlnode.SelectSingleNode("phonenumberstart").InnerText
                userblacklist_phonenumberend(xmlusercount) = xmlnode.SelectSingleNode("phonenumberend").InnerText
                ' The action text converts to CallHandling in the same way as the protection
                ' settings; text that is not numeric throws and ends the load in the Catch.
                userblacklist_action(xmlusercount) = CType(xmlnode.SelectSingleNode("action").InnerText, CallHandling)
            Next
            '/*******************************************************************/
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, FILENAME_USERBLACKLIST & " read error: " & vbCrLf & ex.ToString)
            MsgBox(rm.GetString("CustomBLError", ci), MsgBoxStyle.Critical, rm.GetString("FileAccessError", ci))
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the user list, the arrays are emptied before the file check and outside the Try. Each
    ''' record adds a phone number and a company name at the same index. DataTran reloads this list
    ''' after installing a new definition.
    ''' </summary>
    Public Sub LoadInternBlacklist()
        'Reset the array for loading again
        ReDim internblacklist_phonenumber(-1)
        ReDim internblacklist_companyname(-1)

        If Not File.Exists(FILENAME_INTERNBLACKLIST) Then
            'if the intern blacklist file is not created yet
            'then create it and insert a element with name <internblacklist>
            Dim writer As New System.Xml.XmlTextWriter(FILENAME_INTERNBLACKLIST, Nothing)
            With writer
                .WriteStartDocument()
                .WriteStartElement("internblacklist")
                .WriteEndElement()
                .WriteEndDocument()
                .Close()
            End With
        End If
        'Load the intern blacklist from its xml file
        Try
            Dim xmlfile As System.Xml.XmlDocument
            Dim xmlnode As System.Xml.XmlNode = Nothing
            Dim xmlnodes As System.Xml.XmlNodeList


            xmlfile = New System.Xml.XmlDocument

            xmlfile.Load(FILENAME_INTERNBLACKLIST)
            xmlnodes = xmlfile.SelectNodes("/internblacklist/record")

            LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                        New Object() {rm.GetString("LoadInternBL", ci) & " [" & xmlnodes.Count & "]"})
            ReDim Preserve internblacklist_phonenumber(0 To xmlnodes.Count - 1)
            ReDim Preserve internblacklist_companyname(0 To xmlnodes.Count - 1)

            Dim xmlinternblackcount As Integer = -1
            For Each xmlnode In xmlnodes
                xmlinternblackcount += 1
                internblacklist_phonenumber(xmlinternblackcount) = xmlnode.SelectSingleNode("phonenumber").InnerText
                internblacklist_companyname(xmlinternblackcount) = xmlnode.SelectSingleNode("companyname").InnerText
            Next
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, FILENAME_INTERNBLACKLIST & " read error: " & vbCrLf & ex.ToString)
            MsgBox(rm.GetString("InternBLError", ci), MsgBoxStyle.Critical, rm.GetString("FileAccessError", ci))
        End Try
    End Sub

    ''' <summary>
    ''' Runs on TransferThread in two phases: upload the queued reports, then download the
    ''' definition. The menus stay disabled and the in-progress flag stays raised for the whole run.
    ''' Both are released before the optional reload, after which LoadDefinition drives the status
    ''' through current_loading_definition.
    ''' </summary>
    Public Function DataTran() As Integer
        '這個副程式會在新的子執行緒中執行
        '/********************************************************************/

        'Call menudisable thread safe subroutine to call back the program
        'and disable all the menu
        current_definition_transfer_inprogress = True

        Me.Invoke(New MenuDisableDelegate(AddressOf setMenuDisable))

        WriteLogFile(FILENAME_TRANSFERLOG, "Submission procedure start")

        Dim current_userid As String
        current_userid = ReadDeviceIDtoUserID()
        ' The result is compared with Nothing, which VB string comparison also treats as true for
        ' an empty ID. In that case submission is skipped, but the download phase still runs.
        If current_userid = Nothing Then
            'if user id cannot read from the device with specified function
            'the application will not able to perform report function
            WriteLogFile(FILENAME_TRANSFERLOG, "Submission not allowed - cannot read Device ID")
        Else
            '/********************************************************************/
            ' Start of submission
            WriteLogFile(FILENAME_TRANSFERLOG, "Load submission queue")
            LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                            New Object() {rm.GetString("LoadSubmitQueue", ci)})
            'load the submit list from XML file into memory
            LoadSubmitQueue()

            'return the counter of submission record
            Dim submit_count As Integer = UBound(submit_caller_datetime) + 1

            If submit_caller_datetime.Length = 0 Then
                LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                New Object() {rm.GetString("NoSubmit", ci)})
                WriteLogFile(FILENAME_TRANSFERLOG, "Nothing to send, skip submission")
            Else
                ' A sent record is deleted and the queue reloaded, so the next one moves up to its
                ' index; a record that failed stays, and the next is found after it.
                Dim next_record As Integer = 0
                ' x only counts the passes and numbers the status text (1/3, 2/3, 3/3). The record
                ' actually sent is chosen by next_record, so the loop makes exactly submit_count
                ' attempts.
                For x As Integer = LBound(submit_caller_datetime) To UBound(submit_caller_datetime)
                    'Submit
                    LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                    New Object() {rm.GetString("SubmittingRecord", ci) & " " & x + 1 & "/" & submit_count})

                    'Submit Each record
                    If SubmitEachRecord(settings_definition_preferred_uploadserver, _
                            current_userid, _
                            submit_caller_phonenumber(next_record), _
                            submit_caller_callcat(next_record), _
                            submit_caller_companycat(next_record), _
                            submit_caller_companyname(next_record), _
                            submit_caller_datetime(next_record)) Then

                        LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                        New Object() {rm.GetString("SubmitSuccess", ci) & " " & x + 1 & "/" & submit_count})

                        WriteLogFile(FILENAME_TRANSFERLOG, "Delete entry from upload queue")
                        ' The queued record is identified for deletion by its date-time value.
                        DeleteSubmitQueue(submit_caller_datetime(next_record))
                    Else
                        next_record += 1
                    End If
                Next
                'Reload the submit data
                LoadSubmitQueue()
                ' The refresh redraws the send icon and pending count from the reloaded queue.
                Me.Invoke(New RefreshScreenDelegate(AddressOf CallRefreshScreen))

            End If
        End If
        ' This status is shown whether or not submission ran, and the download phase always
        ' follows.
        LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                        New Object() {rm.GetString("SubmitComplete", ci)})
        '/********************************************************************/
        WriteLogFile(FILENAME_TRANSFERLOG, "Submission procedure end")
        '/********************************************************************/
        '>>-------------------------------------------------------------
        ' Start of download
        WriteLogFile(FILENAME_TRANSFERLOG, "Download procedure start")
        LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                        New Object() {rm.GetString("ConnectToServer", ci)})

        'Download the definition
        Dim lastdefdate As Date = DownloadDefFile(settings_definition_preferred_downloadserver)

        'Set the load file flag
        Dim load_intern_bl As Boolean
        ' Both flags start False and turn on only when DownloadDefFile returns a real date. It
        ' returns one both when the server file is unchanged and when a new file has been
        ' installed.
        Dim load_def_file As Boolean

        'if the DownloadDefFile return is not datetime null value
        If Not lastdefdate = Nothing Then
            'the download is sucessful
            load_intern_bl = True
            'And the definition file will be reloaded if the local file and remote file are not equal
            If lastdefdate = settings_definition_deffilemodified Then
                ' Equal dates leave load_def_file False, so the reload block below is skipped even
                ' though load_intern_bl is True.
                load_def_file = False
            Else
                load_def_file = True
            End If
        End If

        WriteLogFile(FILENAME_TRANSFERLOG, "Write download summary to settings.xml")
        ' Runs after every sync with the current time, the returned date (Date's default minimum
        ' value after a failure) and the success flag.
        WriteDLSettings(Microsoft.VisualBasic.DateAndTime.Now, lastdefdate, load_intern_bl)

        'the process have completed together with both submit and receive.
        Me.Invoke(New MenuEnableDelegate(AddressOf setMenuEnable))
        ' The flag drops here, before any reload, so UpdateAniTimer can stop; LoadDefinition below
        ' then raises current_loading_definition on its own.
        current_definition_transfer_inprogress = False

        '-------------------------------------------------------------<<
        'if load_def_file and load_intern_bl both are true
        'the file has been changed by the download routine previously called
        If load_intern_bl And load_def_file Then
            WriteLogFile(FILENAME_TRANSFERLOG, "Load Definition File into memory")
            LoadDefinition()
            LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                New Object() {rm.GetString("CheckInternBL", ci)})
            ' The intern list is read again from its file before CheckInternBLandDelete, which
            ' runs on the UI thread through Invoke.
            LoadInternBlacklist()
            WriteLogFile(FILENAME_TRANSFERLOG, "Checking Intern Blacklist")
            Me.Invoke(New MethodInvoker(AddressOf CheckInternBLandDelete))
            WriteLogFile(FILENAME_TRANSFERLOG, "Check Intern Blacklist Done")
        End If
        'All procedure is done
        WriteLogFile(FILENAME_TRANSFERLOG, "Download procedure end")

        '/********************************************************************/
        'recall refresh screen sub
        Me.Invoke(New RefreshScreenDelegate(AddressOf CallRefreshScreen))

        '-------------------------------------------------------------<<
        Return DataTran
    End Function


    ''' <summary>
    ''' Walks the intern blacklist from the last index to the first. For each number that
    ''' CheckAllList accepts with False as its second argument, it logs the number and calls
    ''' DeleteInternBlacklist. An empty array gives UBound -1 and LBound 0, so the loop does not
    ''' run.
    ''' </summary>
    Public Sub CheckInternBLandDelete()
        For x As Integer = UBound(internblacklist_phonenumber) To _
                           LBound(internblacklist_phonenumber) Step -1
            'Check all internblacklist entry
            If CheckAllList(internblacklist_phonenumber(x), False) Then
                'If the call phone number is exist in the other lists, remove it from the intern Blacklist.
                WriteLogFile(FILENAME_TRANSFERLOG, "Delete Intern Blacklist entry: " & internblacklist_phonenumber(x))
                DeleteInternBlacklist(internblacklist_phonenumber(x))
            End If
        Next
    End Sub

    'Submission
    Private Function SubmitEachRecord(ByVal submit_server As String, ByVal submit_userid As String, _
                                        ByVal submit_phonenumber As String, ByVal submit_callcat As Integer, _
                                        ByVal submit_companycat As Integer, ByVal submit_companyname As String, _
                                        ByVal submit_datetime As Date) As Boolean
        ' Reports one call as an HTTP GET with every field in the query string. It returns True
        ' only for a 200 or 202 response and False for any other status or exception, and DataTran
        ' keeps a record queued after a False.
        Try
            Dim submitserver As String = "http://" & submit_server & "/ucfsubmit.asp?app_key=YOUR_APP_KEY&"
            ' Each value is escaped on its own, so an & or # in a name stays part of that name.
            Dim submitquery As String = _
                                "app_user=" & System.Uri.EscapeDataString(submit_userid) & _
                                "&newtelno=" & System.Uri.EscapeDataString(submit_phonenumber) & _
                                "&newtype=" & submit_callcat & _
                                "&newCallCat=" & submit_companycat & _
                                "&newCompany=" & System.Uri.EscapeDataString(submit_companyname) & _
                                "&newDateTime=" & System.Uri.EscapeDataString(submit_datetime.ToString("yyyy-MM-dd HH:mm:ss"))

            ' The date is formatted as yyyy-MM-dd HH:mm:ss before escaping, so its space becomes
            ' %20 and each colon %3A. The full query goes to the transfer log.
            WriteLogFile(FILENAME_TRANSFERLOG, "Send to server " & submit_server & ": " & submitquery)

            Dim req As System.Net.HttpWebRequest
            Dim res As System.Net.HttpWebResponse

            req = CType(Net.WebRequest.Create(submitserver & submitquery), Net.HttpWebRequest)
            ' GetResponse throws a WebException for error statuses such as 404 or 500, so those
            ' end in the Catch. The Else branch handles other non-error codes, such as 201 or 204.
            res = CType(req.GetResponse, Net.HttpWebResponse)

            If res.StatusCode = System.Net.HttpStatusCode.OK Or res.StatusCode = System.Net.HttpStatusCode.Accepted Then
                WriteLogFile(FILENAME_TRANSFERLOG, "Transfer sucessed, response code " & CStr(res.StatusCode) & " - " & res.StatusDescription)
                ' The response is closed in both branches so the connection is released before the
                ' next record is sent.
                res.Close()
                Return True
            Else
                WriteLogFile(FILENAME_TRANSFERLOG, "Transfer failed, response code " & CStr(res.StatusCode) & " - " & res.StatusDescription)
                res.Close()
                Return False
            End If
        Catch ex As Exception
            WriteLogFile(FILENAME_TRANSFERLOG, "Connection failed, details:" & ex.Message)
            Return False
        End Try
    End Function

    'Receive
    Private Function DownloadDefFile(ByVal download_server As String) As Date
        ' Returns the server file's Last-Modified date when the local copy is already current or
        ' when a new file has been downloaded, validated and installed. It returns Nothing, which
        ' is Date.MinValue, when the request, download, extraction or validation fails.
        Dim FileStream As System.IO.FileStream = Nothing
        Dim res As System.Net.HttpWebResponse = Nothing

        Dim rb() As Byte
        Dim bytesread As Integer
        Dim bytesdownload As Integer = 0
        Dim filedate As Date

        Try

            WriteLogFile(FILENAME_TRANSFERLOG, "Connect to server " & download_server)
            ' The URL and the temp zip use the lower-cased region, so HKG gives hkg.zip and the
            ' extracted file is expected as hkg.xml. The installed file keeps the region's own
            ' case, as HKG.xml.
            Dim uri As String = "http://" & download_server & "/" & settings_definition_currentregion.ToLower & ".zip"
            Dim req As System.Net.HttpWebRequest
            req = CType(Net.WebRequest.Create(uri), Net.HttpWebRequest)
            res = CType(req.GetResponse, Net.HttpWebResponse)
            ' ContentLength is -1 when the server sends no length, so filelength can be -1 here.
            Dim filelength As Integer = CInt(res.ContentLength)

            'the filedate = the definition file date on the server
            filedate = res.LastModified

            WriteLogFile(FILENAME_TRANSFERLOG, "Local file last modified " & settings_definition_deffilemodified.ToString("yyyy-MM-dd HH:mm:ss"))
            WriteLogFile(FILENAME_TRANSFERLOG, "Server file last modified " & res.LastModified.ToString("yyyy-MM-dd HH:mm:ss"))
            'Check the file modified date
            'Don't reload if the file have not been changed
            If settings_definition_deffilemodified = filedate _
            AndAlso settings_definition_lastdownload_sucess = True Then
                ' The download is skipped only when the dates match and the last download
                ' succeeded; after a failed download the same file is fetched again.
                LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                New Object() {rm.GetString("DataAlreadyLatest", ci)})
                WriteLogFile(FILENAME_TRANSFERLOG, "No need to update")
                res.Close()
                Return filedate
            Else
                'download the definition file as it has been updated 

                '====================Start downloading======================
                '/********************************************************************/
                WriteLogFile(FILENAME_TRANSFERLOG, "Start download")
                ' The buffer has indexes 0 to 256, while each Read below asks for at most 256
                ' bytes.
                ReDim rb(256)

                LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                            New Object() {rm.GetString("Downloading", ci) & " [" & CInt(filelength / 1024) & "KB]"})

                Dim rs As System.IO.Stream = res.GetResponseStream
                ' A successful install deletes the temp folder, so it is normally created again
                ' here.
                If Not Directory.Exists(FILENAME_DEFINITION_TEMPFOLDER) Then
                    Directory.CreateDirectory(FILENAME_DEFINITION_TEMPFOLDER)
                End If
                ' FileMode.Create overwrites any zip left over from an earlier attempt.
                FileStream = New FileStream(FILENAME_DEFINITION_TEMPFOLDER & "\" & settings_definition_currentregion.ToLower & ".zip", FileMode.Create, FileAccess.Write)

                Do
                    ' Read returns 0 only at the end of the stream, which ends the loop; the write
                    ' on that pass writes nothing.
                    bytesread = rs.Read(rb, 0, 256)
                    FileStream.Write(rb, 0, bytesread)

                    bytesdownload += bytesread
                    ' At least 1, for a download under about 5 KB or one with no length.
                    If CInt(bytesdownload / 1024) Mod Math.Max(1, CInt(filelength / 1024 / 10)) = 0 Then
                        ' For a 500 KB file the step is CInt(500/10) = 50, so the bar is updated
                        ' on every 256-byte read while the rounded kilobyte count is 0, 50, 100
                        ' and so on.
                        Me.Invoke(New ChangeProgressBar(AddressOf SetProgressBarValue),
                                            New Object() {CInt(bytesdownload / 1024),
                                                          CInt(filelength / 1024),
                                                          True})
                    End If
                Loop Until bytesread = 0

                Me.Invoke(New ChangeProgressBar(AddressOf SetProgressBarValue),
                                    New Object() {0, 0, False})
                rs.Close()
                FileStream.Close()

                ' Received and expected sizes are only logged; a size mismatch does not stop the
                ' install.
                WriteLogFile(FILENAME_TRANSFERLOG, "Bytes recieved: " & bytesdownload & _
                                    ", expected: " & filelength & ".")
            End If
        Catch ex As Exception
            WriteLogFile(FILENAME_TRANSFERLOG, "Request failed: " & ex.Message)
            ' After a failed request or download, the open file and the response are closed and
            ' Nothing is returned, so no extraction or install takes place.
            If FileStream IsNot Nothing Then
                FileStream.Close()
                FileStream = Nothing
            End If
            If res IsNot Nothing Then res.Close()

            Return Nothing
        End Try

        LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                New Object() {rm.GetString("Decompressing", ci)})

        WriteLogFile(FILENAME_TRANSFERLOG, "Decompress downloaded file")

        Try
            ' Each entry is extracted into the temp folder, overwriting existing files, only if
            ' IsRelativeEntryName accepts its name; rejected entries are logged and skipped.
            Using zip As ZipFile = Ionic.Zip.ZipFile.Read(FILENAME_DEFINITION_TEMPFOLDER & "\" & settings_definition_currentregion.ToLower & ".zip")
                Dim e As ZipEntry
                For Each e In zip
                    If IsRelativeEntryName(e.FileName) Then
                        e.Extract(FILENAME_DEFINITION_TEMPFOLDER, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                    Else
                        WriteLogFile(FILENAME_TRANSFERLOG, "Skip archive entry outside temp folder: " & e.FileName)
                    End If
                Next e
            End Using
        Catch ex As Exception
            WriteLogFile(FILENAME_TRANSFERLOG, "Decompression failed: " & ex.Message)
            Return Nothing
        End Try


        LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                New Object() {rm.GetString("ValidatingDatabase", ci)})
        WriteLogFile(FILENAME_TRANSFERLOG, "Definition File checking start")
        Dim ValidateError As Boolean
        ' A True result from XMLFileValidate is treated as errors found. The new file is checked
        ' against definition.xsd before anything in the live definition folder is touched.
        ValidateError = XMLFileValidate(FILENAME_DEFINITION_TEMPFOLDER & "\" & settings_definition_currentregion.ToLower & ".xml", FILENAME_DEFINITION_XSD, FILENAME_TRANSFERLOG)

        If ValidateError Then
            WriteLogFile(FILENAME_TRANSFERLOG, "(errors found, see errorlog.txt)")
            Return Nothing
        Else
            WriteLogFile(FILENAME_TRANSFERLOG, "(no errors found)")
            WriteLogFile(FILENAME_TRANSFERLOG, "Definition File checking end")
            LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                New Object() {rm.GetString("ValidationOK", ci)})

            WriteLogFile(FILENAME_TRANSFERLOG, "Backup existing Definition File")
            ' The current definition is copied to .old first, then the validated file overwrites
            ' it, and the temp folder with the zip and extracted files is removed last.
            File.Copy(FILENAME_DEFINITION_XML, FILENAME_DEFINITION_OLD, True)

            WriteLogFile(FILENAME_TRANSFERLOG, "Rename downloaded Definition File")
            System.IO.File.Copy(FILENAME_DEFINITION_TEMPFOLDER & "\" & settings_definition_currentregion.ToLower & ".xml", FILENAME_DEFINITION_XML, True)

            WriteLogFile(FILENAME_TRANSFERLOG, "Delete temp file")
            System.IO.Directory.Delete(FILENAME_DEFINITION_TEMPFOLDER, True)

            LoadDefinitionLabel.Invoke(New ChangeLabel(AddressOf SetLabelText),
                                New Object() {rm.GetString("DownloadSuccess", ci)})
            WriteLogFile(FILENAME_TRANSFERLOG, "Definition File updated sucessfully")
            ' filedate is the server date read before the download. DataTran compares it with the
            ' stored date to decide whether to reload.
            Return filedate
        End If
    End Function

    ''' <summary>
    ''' Parameterless wrapper that worker threads use as the RefreshScreenDelegate target.
    ''' </summary>
    Public Sub CallRefreshScreen()
        RefreshScreen()
    End Sub

    'an archive entry may only name a location below the extraction folder
    Private Shared Function IsRelativeEntryName(ByVal entryName As String) As Boolean
        ' Rejects empty names, names starting with / or \, any name containing a colon (as a drive
        ' prefix does), and any path with a .. segment. For example, data/hkg.xml passes, while
        ' ../hkg.xml, \hkg.xml and C:hkg.xml do not.
        If String.IsNullOrEmpty(entryName) Then Return False
        If entryName.StartsWith("/") OrElse entryName.StartsWith("\") OrElse entryName.IndexOf(":"c) >= 0 Then Return False
        ' Names are split on both separators, so a..b passes as one ordinary segment, while a\..\b
        ' is rejected for its .. segment.
        For Each part As String In entryName.Split(New Char() {"/"c, "\"c})
            If part = ".." Then Return False
        Next
        Return True
    End Function

End Class
