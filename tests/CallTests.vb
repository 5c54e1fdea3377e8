Imports Microsoft.Win32

''' <summary>
''' Incoming calls on the stand-in phone, from the program's start.
''' </summary>
Public Class CallTests
    ''' <summary>
    ''' The dash checks that matching goes by digits: the 91234567 row expects the Contact alert,
    ''' and the import test expects 91234567.
    ''' </summary>
    Private Const Contacts As String = "contact=Alice Chan|9123-4567"

    ''' <summary>
    ''' Default settings with a user blacklist range rule (hang up) and single-number rules (alert;
    ''' hang up for a ten-digit one), intern blacklist entries, a ten-digit range in the database, and
    ''' actions that tell the lists apart.
    ''' </summary>
    Private Sub ScreeningSetup()
        DefaultSettings()
        ' The rows expect these actions: 1 shows the alert screen, 2 sends key 115, and 3 sends
        ' key 114 down and up before key 115.
        EditSetting("protection/privatenumber", "2")
        EditSetting("protection/internblacklist", "2")
        EditSetting("protection/maindb", "2")
        EditSetting("protection/rangedb", "3")
        EditSetting("general/pickuphangupdelay1", "50")
        EditSetting("general/pickuphangupdelay2", "50")
        ' With auto reporting on, rows matched by the intern blacklist or the database expect one
        ' submitqueue record of category 94; user blacklist rows expect none.
        EditSetting("general/autoreport", "True")
        ' An empty phonenumberend makes a single number, as in r2 and r3; r1 covers 30020000 to
        ' 30020099.
        File.WriteAllText(Path.Combine(Folder, "userblacklist.xml"), _
            "<blacklist><record id=""r1""><phonenumberstart>30020000</phonenumberstart><phonenumberend>30020099</phonenumberend><rulename>Range rule</rulename><action>2</action></record>" & _
            "<record id=""r2""><phonenumberstart>61234567</phonenumberstart><phonenumberend></phonenumberend><rulename>Single rule</rulename><action>1</action></record>" & _
            "<record id=""r3""><phonenumberstart>3123456789</phonenumberstart><phonenumberend></phonenumberend><rulename>Long rule</rulename><action>2</action></record></blacklist>")
        File.WriteAllText(Path.Combine(Folder, "internblacklist.xml"), _
            "<internblacklist><record><phonenumber>27778888</phonenumber><companyname>Reported Co</companyname></record>" & _
            "<record><phonenumber>2987654321</phonenumber><companyname>Long Co</companyname></record></internblacklist>")
        ' Inserts a ten-digit range before the closing rd tag; the 3987654321 row falls inside it.
        WriteFile("definition/HKG.xml", ReadText("definition/HKG.xml").Replace("</rd>", "<rc id=""RD0003""><pns>3987600000</pns><pne>3987699999</pne><cn>Long range</cn></rc></rd>"))
        Phone(Contacts, "incomingcall=False")
    End Sub

    Private Sub Ring(ByVal number As String)
        Phone(Contacts, "incomingcall=True", "callernumber=" & number)
    End Sub

    ''' <summary>
    ''' The columns are the number rung, the expected keys or list|identity alert text, the
    ''' protectionlog number and action, and the submitqueue category, each empty for no record. A
    ''' leading 852 is expected to be dropped, so 85230020055 logs 30020055.
    ''' </summary>
    <Theory>
    <InlineData("85230020055", "key 115", "30020055", "2", "")>
    <InlineData("3123456789", "key 115", "3123456789", "2", "")>
    <InlineData("2987654321", "key 115", "2987654321", "2", "94")>
    <InlineData("3987654321", "key 114 down,key 114 up,key 115", "3987654321", "3", "94")>
    <InlineData("61234567", "User Blacklist|Single rule", "61234567", "1", "")>
    <InlineData("85227778888", "key 115", "27778888", "2", "94")>
    <InlineData("91234567", "Contact|Alice Chan", "", "", "")>
    <InlineData("25550900", "Whitelist|City Hospital", "", "", "")>
    <InlineData("85225550101", "key 115", "25550101", "2", "94")>
    <InlineData("30015555", "key 114 down,key 114 up,key 115", "30015555", "3", "94")>
    <InlineData("99998888", "Unknown number|99998888", "", "", "")>
    <InlineData("", "key 115", "", "", "")>
    Sub CallIsHandledByItsListAndAction(ByVal number As String, ByVal outcome As String, ByVal loggedNumber As String, ByVal loggedAction As String, ByVal reportedNature As String)
        ScreeningSetup()
        Dim alert As String = Nothing
        Answer(Sub(f)
                   Dim screen As AlertScreenIncoming = CType(f, AlertScreenIncoming)
                   ' The identity is the company label's text after its first colon, for example
                   ' 'Whitelist|City Hospital'; an unknown number is expected to be its own
                   ' identity.
                   alert = screen.ListLabel.Text & "|" & screen.CompanyNameLabel.Text.Split(":"c)(1).Trim
                   screen.MenuItem1.PerformClick()
               End Sub)
        RunProgram(Sub()
                       Ring(number)
                       ' Hang-up rows end at the key 115 release; alert rows end once the handler
                       ' has run.
                       WaitFor(Function() alert IsNot Nothing OrElse ReadText("phone.log").Contains("key 115 up"))
                       ' The no-number row hangs up yet logs nothing, so it takes the zero unread
                       ' count branch.
                       If loggedNumber <> "" Then
                           Assert.Contains("1 junk call(s) identified", Forms.MainScreen.MessageLabel.Text)
                       Else
                           Assert.Equal(0, current_unread_blocked_calls_count)
                       End If
                   End Sub)

        If outcome.StartsWith("key") Then
            Assert.Null(alert)
            ' The log lines are joined by commas and 'down,key 115' is cut out. For example, 'key
            ' 114 down,key 114 up,key 115 down,key 115 up' becomes 'key 114 down,key 114 up,key
            ' 115  up', which starts with the expected text.
            Assert.StartsWith(outcome, ReadText("phone.log").Replace(vbLf, ",").Replace("down,key 115", "").Trim(","c))
        Else
            Assert.Equal(outcome, alert)
            Assert.DoesNotContain("key", ReadText("phone.log"))
        End If
        ' A logged row must leave exactly one record, and any other row none.
        Assert.Equal(If(loggedNumber = "", New String() {}, {loggedNumber}), XmlValues("protectionlog.xml", "//record/phonenumber"))
        Assert.Equal(If(loggedAction = "", New String() {}, {loggedAction}), XmlValues("protectionlog.xml", "//record/actiontaken"))
        Assert.Equal(If(reportedNature = "", New String() {}, {reportedNature}), XmlValues("submitqueue.xml", "//record/companycat"))
    End Sub

    <Fact>
    Sub TemporaryDisableStopsScreening()
        ScreeningSetup()
        RunProgram(Sub()
                       ' MenuItem17 toggles temporary disable; when it is checked, screening is
                       ' expected to be off.
                       Forms.MainScreen.MenuItem17.PerformClick()
                       Assert.True(Forms.MainScreen.MenuItem17.Checked)
                       Assert.Equal("Protection is disabled.", Forms.MainScreen.MessageLabel.Text)
                       Ring("85225550101")
                       Dim until As Date = Now.AddSeconds(1.5)
                       WaitFor(Function() Now > until)
                   End Sub)
        Assert.Equal("", ReadText("phone.log"))
        Assert.Empty(XmlValues("protectionlog.xml", "//record"))
    End Sub

    <Fact>
    Sub BenchmarkShowsItsTimingBoxWhenACallArrives()
        ScreeningSetup()
        Dim callNow As Form = Nothing
        ' The handlers follow the expected order of forms: Settings starts the benchmark, then an
        ' OK box, then a third form kept while a call rings, then a fourth form closed along with
        ' it.
        Answer(Sub(f) Press(CType(f, Settings).BenchmarkLink), _
               Click("OK"), _
               Sub(f)
                   callNow = f
                   Ring("99998888")
               End Sub, _
               Sub(f)
                   Click("OK")(f)
                   Click("OK")(callNow)
                   CType(Forms.Settings, Settings).MenuItem2.PerformClick()
               End Sub)
        RunProgram(Sub()
                       Forms.MainScreen.MenuItem8.PerformClick()
                   End Sub)
        ' 99998888 normally only brings an alert; in benchmark mode a key 115 press is expected,
        ' and the mode must end when Settings closes.
        Assert.StartsWith("Benchmark: Test completed", Answered(3))
        Assert.Contains("key 115 down", ReadText("phone.log"))
        Assert.False(current_benchmark_mode)
    End Sub

    <Fact>
    Sub UniqueIdComesFromTheDeviceIdAndAllowsReporting()
        DefaultSettings()
        Answer(Sub(f)
                   Press(CType(f, Settings).ShowUniqueIDLabel)
                   CType(f, Settings).MenuItem2.PerformClick()
               End Sub, Click("OK"))
        RunProgram(Sub()
                       ' Default settings are expected to allow reporting and to hide the message
                       ' panel.
                       Assert.True(global_allow_report_caller)
                       Assert.False(Forms.MainScreen.MessagePanel.Visible)
                       Forms.MainScreen.MenuItem8.PerformClick()
                   End Sub)
        ' Substring(11) drops 'Unique ID: ', leaving the 32 hex digits that must equal the ID made
        ' from the device ID.
        Assert.Matches("^Unique ID: [0-9a-f]{32}$", Answered(1))
        Assert.Equal(Answered(1).Substring(11), userid.ReadDeviceIDtoUserID())
    End Sub

    <Fact>
    Sub AutostartWritesAndDeletesTheStartupShortcut()
        DefaultSettings()
        Dim shortcut As String = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\Call Advisor.lnk"
        File.Delete(shortcut)
        ' tick opens Settings through MenuItem8 and saves Autostart with MenuItem1; True must
        ' write the shortcut and False must delete it.
        Dim tick As Action(Of Boolean) = Sub(value)
                                             Answer(Sub(f)
                                                        CType(f, Settings).Autostart.Checked = value
                                                        CType(f, Settings).MenuItem1.PerformClick()
                                                    End Sub)
                                             Forms.MainScreen.MenuItem8.PerformClick()
                                         End Sub
        Dim written As String = Nothing
        RunProgram(Sub()
                       tick(True)
                       written = File.ReadAllText(shortcut)
                       tick(False)
                   End Sub)
        ' The expected text is the target's length, then '#', then the quoted program path with
        ' /minimize.
        Dim target As String = """" & Path.Combine(Folder, "VeldeFenCallAdvisor.exe") & """ /minimize"
        Assert.Equal(target.Length & "#" & target, written)
        Assert.False(File.Exists(shortcut))
    End Sub

    <Fact>
    Sub RejectedCallLowersTheMissedCallCount()
        ScreeningSetup()
        EditSetting("general/dismissmissedcall", "True")
        ' Starting from 3, one rejected main-database call with dismissmissedcall on is expected
        ' to leave 2.
        Registry.SetValue("HKEY_CURRENT_USER\System\State\Phone", "Missed Call Count", 3)
        RunProgram(Sub()
                       Ring("85225550101")
                       WaitFor(Function() ReadText("phone.log").Contains("key 115 up"))
                   End Sub)
        Assert.Equal(2, Registry.GetValue("HKEY_CURRENT_USER\System\State\Phone", "Missed Call Count", 0))
    End Sub

    <Fact>
    Sub ImportFromContactsFillsRuleNameAndStartNumber()
        DefaultSettings()
        Phone(Contacts)
        Dim filled As String = Nothing
        Answer(Sub(f)
                   CType(f, UserBlacklist).MenuItem3.PerformClick()
                   CType(f, UserBlacklist).MenuItem2.PerformClick()
               End Sub, _
               Sub(f)
                   Dim rule As UserBlacklistForm = CType(f, UserBlacklistForm)
                   ' The third handler deals with the contact picker before the boxes are read;
                   ' 9123-4567 is expected to arrive as 91234567.
                   Press(rule.ImportFromContactsLink)
                   filled = rule.RuleNameTextBox.Text & "|" & rule.phonenumberstartTextBox.Text
                   rule.MenuItem2.PerformClick()
               End Sub, _
               Sub(f)
                   AllControls(f).OfType(Of ListBox).Single.SelectedIndex = 0
                   f.AcceptButton.PerformClick()
               End Sub)
        RunProgram(Sub() Forms.MainScreen.MenuItem9.PerformClick())
        Assert.Equal("Alice Chan|91234567", filled)
    End Sub
    <Theory>
    <InlineData("25550102", "User Blacklist")>
    <InlineData("27778888", "Contact")>
    <InlineData("35550103", "key 114")>
    Sub EarlierListsWin(ByVal number As String, ByVal winner As String)
        ScreeningSetup()
        ' Action 3 makes an intern blacklist match show as key 114 rather than as an alert.
        EditSetting("protection/internblacklist", "3")
        File.WriteAllText(Path.Combine(Folder, "userblacklist.xml"), _
            "<blacklist><record id=""r1""><phonenumberstart>25550102</phonenumberstart><phonenumberend></phonenumberend><rulename>Mine</rulename><action>1</action></record></blacklist>")
        File.WriteAllText(Path.Combine(Folder, "internblacklist.xml"), _
            "<internblacklist><record><phonenumber>27778888</phonenumber><companyname>A</companyname></record>" & _
            "<record><phonenumber>35550103</phonenumber><companyname>B</companyname></record></internblacklist>")
        Dim alert As String = Nothing
        Answer(Sub(f)
                   alert = CType(f, AlertScreenIncoming).ListLabel.Text
                   CType(f, AlertScreenIncoming).MenuItem1.PerformClick()
               End Sub)
        RunProgram(Sub()
                       ' 27778888 is Bob Lee's number and also on the intern blacklist, and the
                       ' contact is expected to win; 35550103 is only on the intern blacklist.
                       Phone("contact=Bob Lee|27778888", "incomingcall=True", "callernumber=" & number)
                       WaitFor(Function() alert IsNot Nothing OrElse ReadText("phone.log").Contains("key 115 up"))
                   End Sub)
        If winner.StartsWith("key") Then
            ' Only the start of phone.log is checked, so key 114 must be the first key sent.
            Assert.StartsWith(winner, ReadText("phone.log"))
        Else
            Assert.Equal(winner, alert)
        End If
    End Sub

    <Theory>
    <InlineData("85227778888", True)>
    <InlineData("15550123", True)>
    <InlineData("15550200", False)>
    <InlineData("6660000", True)>
    <InlineData("6660001", False)>
    <InlineData("85225550101", True)>
    <InlineData("30015555", True)>
    <InlineData("3001555", False)>
    <InlineData("99998888", False)>
    <InlineData("3123456789", True)>
    <InlineData("3987654321", True)>
    Sub CheckAllListMatchesSuffixesTrailingDigitRangesAndSingleNumbers(ByVal number As String, ByVal listed As Boolean)
        FreshStart()
        internblacklist_phonenumber = {"27778888"}
        userblacklist_id = {"a", "b", "c"}
        ' Seven-digit entries match a longer number's last digits: 15550123 ends in 5550123,
        ' inside 5550100 to 5550199, while 15550200 gives 5550200, past the end. 6660001 misses
        ' the single number 6660000.
        userblacklist_phonenumberstart = {"5550100", "6660000", "3123456789"}
        userblacklist_phonenumberend = {"5550199", "", ""}
        definition_maindb_id = {"BL1"}
        definition_maindb_phonenumber = {"25550101"}
        definition_rangedb_id = {"RD1", "RD2"}
        ' 3001555 is one digit short of the 30010000 to 30019999 range and is expected to be
        ' unlisted; 3987654321 tests a ten-digit range.
        definition_rangedb_phonenumberstart = {"30010000", "3987600000"}
        definition_rangedb_phonenumberend = {"30019999", "3987699999"}
        Assert.Equal(listed, CheckAllList(number))
    End Sub

    ''' <summary>
    ''' Wi-Fi or sync alone allows the update; a low or critical battery needs lowbatteryupdate, and
    ''' roaming needs both usedataplan and useroamingdata.
    ''' </summary>
    <Theory>
    <InlineData("wifi=True", "", True)>
    <InlineData("wifi=True,battery=Low", "", False)>
    <InlineData("wifi=True,battery=Critical", "lowbatteryupdate", True)>
    <InlineData("roaming=True,battery=Low", "lowbatteryupdate,usedataplan", False)>
    <InlineData("roaming=True", "usedataplan", False)>
    <InlineData("roaming=True", "usedataplan,useroamingdata", True)>
    <InlineData("sync=True", "", True)>
    Sub TimeNotificationStartsAScheduledUpdateWhenItsConditionsHold(ByVal phoneState As String, ByVal allowed As String, ByVal updates As Boolean)
        DefaultSettings()
        EditSetting("autoupdate/period", "6")
        ' Both servers are port 9 on this machine, so an update that starts reaches no outside
        ' server.
        EditSetting("definition/preferreduploadserver", "127.0.0.1:9")
        EditSetting("definition/preferreddownloadserver", "127.0.0.1:9")
        For Each condition As String In allowed.Split(","c).Where(Function(c) c <> "")
            EditSetting("autoupdate/" & condition, "True")
        Next
        Dim state() As String = phoneState.Split(","c)
        Phone(state)
        RunProgram(Sub()
                       Phone(state.Concat({"clock=" & Now.Ticks}).ToArray)
                       Dim until As Date = Now.AddSeconds(3)
                       ' Rows that must not update never log that line, so three seconds bounds
                       ' the wait.
                       WaitFor(Function() ReadText("translog.txt").Contains("Download procedure end") OrElse Now > until)
                   End Sub)
        Assert.Equal(updates, ReadText("translog.txt").Contains("Auto data sync started: Scheduled"))
    End Sub

    <Fact>
    Sub RunInBackgroundClosingAndMinimizeStartAskToMinimize()
        DefaultSettings()
        RunProgram(Sub()
                       ' MenuItem4, closing, and the /minimize start are each expected to log one
                       ' ShowWindow 6, and closing must leave the screen visible.
                       Forms.MainScreen.MenuItem4.PerformClick()
                       Forms.MainScreen.Close()
                       Assert.True(Forms.MainScreen.Visible)
                   End Sub, "/minimize")
        Assert.Equal({"ShowWindow 6", "ShowWindow 6", "ShowWindow 6"}, ReadText("phone.log").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub
End Class
