''' <summary>
''' The main screen, the welcome screen, About, Quit, the protection log and the database lookup,
''' from the program's start.
''' </summary>
Public Class ScreenTests
    ''' <summary>
    ''' Shared with ListScreenTests and the lookup theory: a range rule r1 and a single-number rule
    ''' r2 with an empty end.
    ''' </summary>
    Friend Const Rules As String = _
        "<blacklist><record id=""r1""><phonenumberstart>30020000</phonenumberstart><phonenumberend>30020099</phonenumberend><rulename>Range rule</rulename><action>2</action></record>" & _
        "<record id=""r2""><phonenumberstart>61234567</phonenumberstart><phonenumberend></phonenumberend><rulename>Single rule</rulename><action>1</action></record></blacklist>"

    ''' <summary>
    ''' A protection log of the numbers, one record each, at the times given.
    ''' </summary>
    Private Shared Sub WriteLog(ByVal ParamArray entries() As Object)
        ' Entries come in time-then-number pairs; an odd count makes entries(i + 1) throw.
        Dim records As String = ""
        For i As Integer = 0 To entries.Length - 1 Step 2
            ' Every record has actiontaken 2, and the time is written with the program's own
            ' format constant.
            records &= "<record datetime=""" & CDate(entries(i)).ToString(INT_DATETIME_FORMAT) & """><phonenumber>" & CStr(entries(i + 1)) & "</phonenumber><actiontaken>2</actiontaken></record>"
        Next
        WriteFile("protectionlog.xml", "<protectionlog>" & records & "</protectionlog>")
    End Sub

    Private Shared Function Center(ByVal image As Image) As Color
        Dim bitmap As New Bitmap(image)
        ' Icons are compared by the colour of their middle pixel, not as whole images.
        Return bitmap.GetPixel(bitmap.Width \ 2, bitmap.Height \ 2)
    End Function

    <Fact>
    Sub GoToSetupOpensSettingsAndDontShowClearsTheFirstRun()
        ' FreshStart alone leaves no settings.xml; the first queued answer expects the welcome
        ' window.
        FreshStart()
        Dim welcome As String = Nothing
        Answer(Sub(f)
                   Dim first As FirstRun = CType(f, FirstRun)
                   welcome = f.Text & "|" & first.MenuItem1.Text
                   first.DontShowNextTime.Checked = True
                   ' With the box ticked, Go to Setup opens Settings, which the second answer
                   ' leaves; it is Answered(1).
                   first.MenuItem1.PerformClick()
               End Sub, _
               Sub(f) CType(f, Settings).MenuItem2.PerformClick())
        ' Checks the flag in memory while running; the file is checked after the quit.
        RunProgram(Sub() Assert.False(settings_system_firstrun))
        Assert.Equal("Welcome|Go to Setup", welcome)
        Assert.Equal("Settings", Answered(1))
        Assert.Equal("False", XmlValues("settings.xml", "/settings/system/firstrun").Single)
    End Sub

    <Fact>
    Sub MainScreenMessagesFollowTheProgramState()
        DefaultSettings()
        Dim messages As New List(Of String)
        ' Today, yesterday and five days back each expect a different date format.
        Dim calls As Date() = {Now, Now.AddDays(-1), Now.AddDays(-5)}
        RunProgram(Sub()
                       ' Records "-" when the message panel is hidden after a refresh.
                       Dim show As Action = Sub()
                                                Forms.MainScreen.RefreshScreen()
                                                messages.Add(If(Forms.MainScreen.MessagePanel.Visible, Forms.MainScreen.MessageLabel.Text, "-"))
                                            End Sub
                       show()
                       ' Each flag is set for one refresh only and then reset, so every snapshot
                       ' shows just one state.
                       current_loading_definition = True
                       show()
                       current_loading_definition = False
                       global_disable_firewall = True
                       show()
                       global_disable_firewall = False
                       current_unread_blocked_calls_count = 2
                       For Each time As Date In calls
                           current_unread_blocked_calls_datetime = time
                           show()
                       Next
                       current_unread_blocked_calls_count = 0
                       ' Last case: the expected text ties this flag to reporting being disabled.
                       global_allow_report_caller = False
                       show()
                       global_allow_report_caller = True
                   End Sub)
        ' The count line and the time are separated by vbCrLf.
        Dim identified As String = "2 junk call(s) identified" & vbCrLf
        Assert.Equal({"-", "Loading data...", "Protection is disabled.", _
                      identified & "Today " & calls(0).ToLongTimeString, identified & "Yesterday " & calls(1).ToLongTimeString, _
                      identified & calls(2).ToShortDateString & " " & calls(2).ToShortTimeString, _
                      "Cannot read the device ID: reporting is disabled."}, messages)
    End Sub

    ''' <summary>
    ''' Minutes back from now, and the age text expected for each. For example, 14 * 1440 = 20160
    ''' minutes, or 14 days, gives "2 weeks ago", and 800 * 1440 minutes, or 800 days, gives "2
    ''' years ago".
    ''' </summary>
    <Theory>
    <InlineData(0, "A moment ago")>
    <InlineData(5, "5 minutes ago")>
    <InlineData(180, "3 hours ago")>
    <InlineData(3 * 1440, "3 days ago")>
    <InlineData(14 * 1440, "2 weeks ago")>
    <InlineData(90 * 1440, "3 months ago")>
    <InlineData(800 * 1440, "2 years ago")>
    Sub MainScreenShowsTheLastUpdatesAge(ByVal minutes As Integer, ByVal age As String)
        DefaultSettings()
        ' Written after DefaultSettings has made settings.xml and before the run reads it.
        EditSetting("definition/lastupdate", Now.AddMinutes(-minutes).ToString(INT_DATETIME_FORMAT))
        Dim shown As String = Nothing
        RunProgram(Sub() shown = Forms.MainScreen.LastUpdateValue.Text)
        Assert.Equal(age, shown)
    End Sub

    <Fact>
    Sub MainScreenShowsSendAndReceiveIconsAndDatabaseVersion()
        DefaultSettings()
        EditSetting("definition/lastdownloadsucess", "False")
        ' First state: a failed download and one unsent report, expected as red, amber and "(1)".
        WriteFile("submitqueue.xml", "<submitqueue><record datetime=""2026-12-01 10:00:00""><phonenumber>99990000</phonenumber><companyname>X</companyname><companycat>91</companycat><callcat>9</callcat></record></submitqueue>")
        Dim shown As New List(Of Object)
        RunProgram(Sub()
                       Dim screen As MainScreen = Forms.MainScreen
                       shown.AddRange({Center(screen.LastReceiveIcon.Image), Center(screen.LastSendIcon.Image), screen.NotSendCount.Text, screen.LoadDefinitionLabel.Text})
                       settings_definition_lastdownload_sucess = True
                       ' ReDim to -1 leaves an empty array: no unsent reports.
                       ReDim submit_caller_datetime(-1)
                       ' After the refresh, both icons are expected green and the count empty.
                       screen.RefreshScreen()
                       shown.AddRange({Center(screen.LastReceiveIcon.Image), Center(screen.LastSendIcon.Image), screen.NotSendCount.Text})
                   End Sub)
        Dim green As Color = Center(VeldeFen.CallAdvisor.My.Resources.status_green)
        Assert.Equal(New Object() {Center(VeldeFen.CallAdvisor.My.Resources.status_red), Center(VeldeFen.CallAdvisor.My.Resources.status_amber), "(1)", _
                                   "Database version 2026-12-01", green, green, ""}, shown.ToArray)
    End Sub

    <Fact>
    Sub AboutShowsTheProgramsNameAndVersion()
        DefaultSettings()
        Dim about As String = Nothing
        Answer(Sub(f)
                   about = f.Text & "|" & CType(f, AboutScreen).ProductLabel.Text & "|" & CType(f, AboutScreen).VersionLabel.Text
                   CType(f, AboutScreen).MenuItem1.PerformClick()
               End Sub)
        RunProgram(Sub() Forms.MainScreen.MenuItem12.PerformClick())
        Assert.Equal("About|Call Advisor|2.0.0.0", about)
    End Sub

    <Fact>
    Sub QuitStaysOnNoAndEndsOnYes()
        DefaultSettings()
        Dim stayed As Boolean
        RunProgram(Sub()
                       ' The No answer keeps the program running; RunProgram's own Quit later
                       ' queues Yes for the second prompt.
                       Answer(Click("No"))
                       Forms.MainScreen.MenuItem5.PerformClick()
                       ' Pending falls to 0 once the answer timer has taken the No answer off the
                       ' queue.
                       WaitFor(Function() Pending() = 0)
                       stayed = Forms.MainScreen.Visible
                   End Sub)
        Assert.True(stayed)
        ' Two prompts: this one and the one from RunProgram's Quit.
        Assert.Equal(2, Answered.Count)
        Assert.All(Answered, Sub(a) Assert.EndsWith(": Quit Call Advisor? Calls will no longer be screened.", a))
    End Sub

    <Fact>
    Sub ProtectionLogListsNewestFirstAndDeletesTheChosenEntry()
        DefaultSettings()
        ' Two days ago, then today plus 1 and 2 seconds; the list is expected newest first.
        WriteLog(Today.AddDays(-2), "25550101", Today.AddSeconds(1), "30020055", Today.AddSeconds(2), "99998888")
        Dim rows As New List(Of String)
        Answer(Sub(f)
                   Dim log As ProtectionLog = CType(f, ProtectionLog)
                   rows.AddRange(log.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   ' The caption is expected to count 2 records although three rows are listed.
                   rows.Add(log.Displaying.Text)
                   log.ListView1.Items(1).Selected = True
                   ' Deletes the second row, 30020055, once Yes is given.
                   log.MenuItem5.PerformClick()
                   rows.AddRange(log.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   log.MenuItem1.PerformClick()
               End Sub, Click("Yes"))
        RunProgram(Sub() Forms.MainScreen.MenuItem1.PerformClick())
        Assert.Equal({"99998888", "30020055", "25550101", "Today : 2 record(s)", "99998888", "25550101"}, rows)
        ' The file keeps the written order, oldest first.
        Assert.Equal({"25550101", "99998888"}, XmlValues("protectionlog.xml", "//phonenumber"))
    End Sub

    <Theory>
    <InlineData("30020055", "User Blacklist")>
    <InlineData("25550101", "Database Lookup|ID: BL0001")>
    <InlineData("99998888", "Protection Log: Record not found")>
    <InlineData("3123456789", "User Blacklist")>
    <InlineData("", "Protection Log: Record not found")>
    Sub ProtectionLogLookupOpensTheListThatHoldsTheNumber(ByVal number As String, ByVal opened As String)
        DefaultSettings()
        WriteFile("userblacklist.xml", Rules.Replace("</blacklist>", "<record id=""r3""><phonenumberstart>3123456789</phonenumberstart><phonenumberend></phonenumberend><rulename>Long rule</rulename><action>2</action></record></blacklist>"))
        ' 27770000 is a second later, so it is listed first and Items(1) is the number under test.
        WriteLog(Today, number, Today.AddSeconds(1), "27770000")
        Dim shown As String = Nothing
        Answer(Sub(f)
                   CType(f, ProtectionLog).ListView1.Items(1).Selected = True
                   ' The window this opens goes to the second answer; the log closes only after
                   ' that window has closed.
                   CType(f, ProtectionLog).MenuItem3.PerformClick()
                   f.Close()
               End Sub, _
               Sub(f)
                   shown = DialogText(f)
                   ' A lookup window adds its node texts. A message box shows its title and
                   ' message, as for the unknown and empty numbers.
                   If TypeOf f Is CallEncyclopedia Then shown &= "|" & String.Join("|", CType(f, CallEncyclopedia).TreeView.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                   f.Close()
               End Sub)
        RunProgram(Sub() Forms.MainScreen.MenuItem1.PerformClick())
        Assert.Equal(opened, shown)
    End Sub

    ''' <summary>
    ''' The lookup's caption, then each node of its tree, joined by bars.
    ''' </summary>
    Private Shared Function Shown(ByVal lookup As CallEncyclopedia) As String
        ' Caption first, then each top node followed by its children.
        Dim lines As New List(Of String) From {lookup.DisplayingLabel.Text}
        For Each node As TreeNode In lookup.TreeView.Nodes
            lines.Add(node.Text)
            lines.AddRange(node.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Next
        Return String.Join("|", lines)
    End Function

    <Fact>
    Sub DatabaseLookupFindsByNumberOrNameAndStepsThroughTheMatches()
        DefaultSettings()
        Dim seen As New List(Of String)
        Answer(Sub(f)
                   Dim lookup As CallEncyclopedia = CType(f, CallEncyclopedia)
                   lookup.SearchBox.Text = "2555090"
                   ' Letting go of Enter in the box starts the search; the expected first match is
                   ' 25550900 of 2.
                   KeyUp(lookup.SearchBox, Keys.Enter)
                   seen.Add(Shown(lookup))
                   lookup.SearchBox.Text = "Harbour"
                   ' Clicking the picture box also starts a search.
                   Press(lookup.PictureBox1)
                   seen.Add(Shown(lookup))
                   Press(lookup.NextRecord)
                   ' Two presses from "1 of 2" stop at "2 of 2".
                   Press(lookup.NextRecord)
                   seen.Add(Shown(lookup))
                   Press(lookup.PreviousRecord)
                   ' With results shown, MenuItem2 reads "Clear".
                   seen.Add(Shown(lookup) & "|" & lookup.MenuItem2.Text)
                   lookup.MenuItem2.PerformClick()
                   ' Clearing empties the tree and the box and turns the item into "Back"; the
                   ' next click closes the lookup.
                   seen.Add(lookup.DisplayingLabel.Text & "|" & lookup.TreeView.Nodes.Count & "|" & lookup.SearchBox.Text & "|" & lookup.MenuItem2.Text)
                   lookup.MenuItem2.PerformClick()
                   seen.Add(lookup.Visible.ToString)
               End Sub)
        RunProgram(Sub() Forms.MainScreen.MenuItem3.PerformClick())
        Assert.Equal({"Record 1 of 2|ID: WL0001|Phone number: 25550900|Claimed identity: City Hospital", _
                      "Record 1 of 2|ID: BL0002|Phone number: 25550102|Claimed identity: Harbour Telecom Sales", _
                      "Record 2 of 2|ID: WL0002|Phone number: 25550901|Claimed identity: Harbour Bank Customer Service", _
                      "Record 1 of 2|ID: BL0002|Phone number: 25550102|Claimed identity: Harbour Telecom Sales|Clear", _
                      "Enter a phone number or name|0||Back", "False"}, seen)
    End Sub

    <Fact>
    Sub DatabaseLookupListsEachListInFull()
        DefaultSettings()
        Dim seen As New List(Of String)
        Answer(Sub(f)
                   Dim lookup As CallEncyclopedia = CType(f, CallEncyclopedia)
                   ' Each item under MenuItem4 shows one list; only its first record is expected.
                   For Each list As MenuItem In lookup.MenuItem4.MenuItems
                       list.PerformClick()
                       seen.Add(list.Text & ": " & Shown(lookup))
                   Next
                   lookup.MenuItem2.PerformClick()
                   ' Clear, then Back, closes the lookup, as in the test above.
                   lookup.MenuItem2.PerformClick()
               End Sub)
        RunProgram(Sub() Forms.MainScreen.MenuItem3.PerformClick())
        Assert.Equal({"Main Blacklist: Record 1 of 4|ID: BL0001|Phone number: 25550101|Claimed identity: Quick Cash Loans", _
                      "Suspicious Range: Record 1 of 2|ID: RD0001|Start number: 30010000|End number: 30019999|Claimed identity: Call centre range", _
                      "Whitelist: Record 1 of 2|ID: WL0001|Phone number: 25550900|Claimed identity: City Hospital"}, seen)
    End Sub

    <Fact>
    Sub AdvancedSearchSearchesTheTickedListsAndSaysWhatItMisses()
        DefaultSettings()
        Dim found As String = Nothing
        Answer(Sub(f)
                   ' Opens the search form for the second answer; the lookup shows what the last
                   ' search found after the form closes.
                   CType(f, CallEncyclopedia).MenuItem3.PerformClick()
                   found = Shown(CType(f, CallEncyclopedia))
                   f.Close()
               End Sub, _
               Sub(f)
                   Dim search As SearchDBForm = CType(f, SearchDBForm)
                   search.SearchMainDB.Checked = False
                   search.SearchRangeDB.Checked = False
                   search.SearchWhiteMain.Checked = False
                   ' With no list ticked, the search refuses, and the first OK answers that
                   ' message.
                   search.MenuItem4.PerformClick()
                   search.SearchRangeDB.Checked = True
                   search.PhoneNumber.Text = "300155"
                   search.MenuItem4.PerformClick()
                   search.SearchRangeDB.Checked = False
                   search.PhoneNumber.Text = ""
                   search.SearchMainDB.Checked = True
                   search.CompanyName.Text = "Nobody"
                   ' No name in the main list matches, so a second "Record not found" follows.
                   search.MenuItem4.PerformClick()
                   search.CompanyName.Text = "Harbour"
                   ' This search finds one record and raises no message; the lookup then shows it
                   ' as "Record 1 of 1".
                   search.MenuItem4.PerformClick()
               End Sub, Click("OK"), Click("OK"), Click("OK"))
        RunProgram(Sub() Forms.MainScreen.MenuItem3.PerformClick())
        ' A number shorter than the range bounds is not within them.
        Assert.Equal({"Advanced Search: Please select at least one list.", "Advanced Search: Record not found", "Advanced Search: Record not found"}, Answered.Skip(2).Take(3))
        ' Answered.Skip(2) above skips the lookup and the search form, leaving the three message
        ' boxes.
        Assert.Equal("Record 1 of 1|ID: BL0002|Phone number: 25550102|Claimed identity: Harbour Telecom Sales", found)
    End Sub
End Class
