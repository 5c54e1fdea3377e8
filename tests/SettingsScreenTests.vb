''' <summary>
''' The protection settings and the settings screens, from the program's start.
''' </summary>
Public Class SettingsScreenTests
    ''' <summary>
    ''' Joins the four combo box texts with "|" in the order private number, intern blacklist, main
    ''' database, range database, which is the same order the protection children take in
    ''' settings.xml.
    ''' </summary>
    Private Shared Function Choices(ByVal screen As ProtectionSettings) As String
        Return String.Join("|", {screen.PrivateNumber.Text, screen.InternBlacklistComboBox.Text, screen.maindb.Text, screen.rangedb.Text})
    End Function

    <Fact>
    Sub ProtectionSettingsShowsTheSavedChoicesAndSavesNewOnes()
        ' The two edited values are written before the program starts, so the screen has to read
        ' them from settings.xml when it opens.
        DefaultSettings()
        EditSetting("protection/privatenumber", "2")
        EditSetting("protection/internblacklist", "3")
        Dim shown As String = Nothing
        ' The handler runs when the ProtectionSettings form is shown; it captures the displayed
        ' choices before changing any, then saves with MenuItem1.
        Answer(Sub(f)
                   Dim screen As ProtectionSettings = CType(f, ProtectionSettings)
                   shown = Choices(screen)
                   ' A selected index is stored as index plus one: index 2 becomes "3" and index 1
                   ' becomes "2" in the file checked below.
                   screen.maindb.SelectedIndex = 2
                   screen.rangedb.SelectedIndex = 1
                   screen.MenuItem1.PerformClick()
               End Sub)
        RunProgram(Sub() Forms.MainScreen.MenuItem7.PerformClick())
        ' Main and range database were left at the default "1" when the screen opened, which
        ' displays as "Alert only".
        Assert.Equal("Hang up|Pick up and hang up|Alert only|Alert only", shown)
        Assert.Equal({"2", "3", "3", "2"}, XmlValues("settings.xml", "/settings/protection/*"))
        ' Saving must update the in-memory settings as well as the file: "2" maps to Hangup and
        ' "3" to HangupPickup.
        Assert.Equal({CallHandling.Hangup, CallHandling.HangupPickup, CallHandling.HangupPickup, CallHandling.Hangup}, _
                     {settings_protection_privatenumber, settings_protection_internblacklist, settings_protection_maindb, settings_protection_rangedb})
    End Sub

    <Fact>
    Sub ProtectionSettingsBackLeavesTheChoices()
        DefaultSettings()
        Answer(Sub(f)
                   CType(f, ProtectionSettings).maindb.SelectedIndex = 2
                   ' MenuItem2 goes back, so the changed index must reach neither settings.xml nor
                   ' the in-memory value, which stay at "1" and AlertOnly.
                   CType(f, ProtectionSettings).MenuItem2.PerformClick()
               End Sub)
        RunProgram(Sub() Forms.MainScreen.MenuItem7.PerformClick())
        Assert.Equal({"1", "1", "1", "1"}, XmlValues("settings.xml", "/settings/protection/*"))
        Assert.Equal(CallHandling.AlertOnly, settings_protection_maindb)
    End Sub

    <Fact>
    Sub SettingsSaveWritesAutoReportUpdatePeriodAndAlertPosition()
        DefaultSettings()
        Answer(Sub(f)
                   Dim screen As Settings = CType(f, Settings)
                   screen.AutoReport.Checked = True
                   ' Index 4 of the update period list is saved as 48, as the autoupdate values
                   ' below show.
                   screen.UpdatePeriod.SelectedIndex = 4
                   screen.UseDataPlanCheckBox.Checked = True
                   screen.UseRoamingDataCheckBox.Checked = True
                   screen.LowBatteryUpdate.Checked = True
                   screen.XAxis.Text = "20"
                   screen.YAxis.Text = "200"
                   screen.MenuItem1.PerformClick()
               End Sub)
        RunProgram(Sub() Forms.MainScreen.MenuItem8.PerformClick())
        ' Take(4) because general holds more children than these; the third and fourth are the X
        ' and Y alert positions.
        Assert.Equal({"False", "True", "20", "200"}, XmlValues("settings.xml", "/settings/general/*").Take(4))
        Assert.Equal({"48", "True", "True", "True"}, XmlValues("settings.xml", "/settings/autoupdate/*"))
        Assert.True(settings_autoreport AndAlso settings_autoupdate_usedataplan AndAlso settings_autoupdate_useroamingdata AndAlso settings_autoupdate_lowbatteryupdate)
        Assert.Equal({48, 20, 200}, {settings_autoupdate_period, settings_alertscreen_location_x, settings_alertscreen_location_y})
    End Sub

    <Fact>
    Sub SettingsBackDiscardsTheChanges()
        DefaultSettings()
        ' The whole file text is kept, so the check after the run catches any changed content, not
        ' just the two edited fields.
        Dim before As String = ReadText("settings.xml")
        Answer(Sub(f)
                   CType(f, Settings).AutoReport.Checked = True
                   CType(f, Settings).XAxis.Text = "0"
                   CType(f, Settings).MenuItem2.PerformClick()
               End Sub)
        RunProgram(Sub() Forms.MainScreen.MenuItem8.PerformClick())
        Assert.Equal(before, ReadText("settings.xml"))
        ' The in-memory flag must also stay unchanged after back.
        Assert.False(settings_autoreport)
        ' The Settings form and the Quit box: no message about the position or the language.
        Assert.Equal(2, Answered.Count)
    End Sub

    <Fact>
    Sub SaveAfterBackOrCancelSavesOnEachForm()
        DefaultSettings()
        Dim listed As New List(Of String)
        ' The handlers answer the forms in the order they open: each list form, then its detail
        ' form twice (back first, save second), for reports and then the user blacklist, and
        ' finally protection settings and settings, each opened twice.
        Answer(Sub(f)
                   ' Each click opens a ReportCallsForm; the first is answered by the back handler
                   ' and the second by the one that saves, so the tree then holds one node.
                   CType(f, ReportCalls).MenuItem1.PerformClick()
                   CType(f, ReportCalls).MenuItem1.PerformClick()
                   listed.Add(CType(f, ReportCalls).TreeView1.Nodes.Count.ToString)
                   CType(f, ReportCalls).MenuItem7.PerformClick()
               End Sub, _
               Sub(f) CType(f, ReportCallsForm).MenuItem2.PerformClick(), _
               Sub(f)
                   CType(f, ReportCallsForm).PhoneNumber.Text = "24445555"
                   CType(f, ReportCallsForm).CompanyName.Text = "Survey Co"
                   CType(f, ReportCallsForm).MenuItem1.PerformClick()
               End Sub, _
               Sub(f)
                   ' Same pattern: the first UserBlacklistForm goes back, the second saves a rule
                   ' with ActionComboBox index 1.
                   CType(f, UserBlacklist).MenuItem3.PerformClick()
                   CType(f, UserBlacklist).MenuItem3.PerformClick()
                   listed.Add(CType(f, UserBlacklist).ListView1.Items.Count.ToString)
                   CType(f, UserBlacklist).MenuItem2.PerformClick()
               End Sub, _
               Sub(f) CType(f, UserBlacklistForm).MenuItem2.PerformClick(), _
               Sub(f)
                   CType(f, UserBlacklistForm).RuleNameTextBox.Text = "New rule"
                   CType(f, UserBlacklistForm).phonenumberstartTextBox.Text = "27770000"
                   CType(f, UserBlacklistForm).ActionComboBox.SelectedIndex = 1
                   CType(f, UserBlacklistForm).MenuItem1.PerformClick()
               End Sub, _
               Sub(f) CType(f, ProtectionSettings).MenuItem2.PerformClick(), _
               Sub(f)
                   CType(f, ProtectionSettings).InternBlacklistComboBox.SelectedIndex = 1
                   CType(f, ProtectionSettings).MenuItem1.PerformClick()
               End Sub, _
               Sub(f) CType(f, Settings).MenuItem2.PerformClick(), _
               Sub(f)
                   CType(f, Settings).XAxis.Text = "20"
                   CType(f, Settings).MenuItem1.PerformClick()
               End Sub)
        ' MenuItem10 opens the report list and MenuItem9 the user blacklist; MenuItem7 and
        ' MenuItem8, clicked twice each, give protection settings and settings a back and then a
        ' save.
        RunProgram(Sub()
                       Forms.MainScreen.MenuItem10.PerformClick()
                       Forms.MainScreen.MenuItem9.PerformClick()
                       Forms.MainScreen.MenuItem7.PerformClick()
                       Forms.MainScreen.MenuItem7.PerformClick()
                       Forms.MainScreen.MenuItem8.PerformClick()
                       Forms.MainScreen.MenuItem8.PerformClick()
                   End Sub)
        ' One entry in each list shows that the forms closed with back added nothing.
        Assert.Equal({"1", "1"}, listed)
        Assert.Equal({"24445555"}, XmlValues("submitqueue.xml", "//phonenumber"))
        Assert.Equal({"27770000"}, XmlValues("userblacklist.xml", "//phonenumberstart"))
        ' InternBlacklistComboBox index 1 is stored as "2", written only by the second
        ' ProtectionSettings form.
        Assert.Equal("2", XmlValues("settings.xml", "/settings/protection/internblacklist").Single())
        ' ElementAt(2) is the X position, written only by the second Settings form.
        Assert.Equal("20", XmlValues("settings.xml", "/settings/general/*").ElementAt(2))
    End Sub

    <Theory>
    <InlineData("0", "150", "Input Error: Please enter a valid X position.")>
    <InlineData("10", "top", "Input Error: Please enter a valid Y position.")>
    Sub SettingsRefusesAZeroOrTextAlertPosition(ByVal x As String, ByVal y As String, ByVal message As String)
        DefaultSettings()
        Dim before As String = ReadText("settings.xml")
        ' Saving with a bad value shows a message box answered by Click("OK"); back then closes
        ' the form, so the file must still match the snapshot.
        Answer(Sub(f)
                   CType(f, Settings).XAxis.Text = x
                   CType(f, Settings).YAxis.Text = y
                   CType(f, Settings).MenuItem1.PerformClick()
                   CType(f, Settings).MenuItem2.PerformClick()
               End Sub, Click("OK"))
        RunProgram(Sub() Forms.MainScreen.MenuItem8.PerformClick())
        ' Answered(0) is the Settings form; Answered(1) is the first message box.
        Assert.Equal(message, Answered(1))
        Assert.Equal(before, ReadText("settings.xml"))
    End Sub

    <Fact>
    Sub SettingsLanguageChangesAfterARestart()
        DefaultSettings()
        Dim languages As String = Nothing
        Answer(Sub(f)
                   Dim screen As Settings = CType(f, Settings)
                   ' The item texts are sorted so the check does not depend on list order.
                   languages = String.Join("|", screen.Lang.Items.Cast(Of Object).Select(Function(i) i.ToString).OrderBy(Function(t) t))
                   ' With two languages, 1 minus the index swaps 0 and 1, so the other language is
                   ' picked whichever one was selected.
                   screen.Lang.SelectedIndex = 1 - screen.Lang.SelectedIndex
                   screen.MenuItem1.PerformClick()
               End Sub, Click("OK"))
        Dim menu As String = Nothing
        RunProgram(Sub()
                       Forms.MainScreen.MenuItem8.PerformClick()
                       ' Read after saving, in the same run, so the menu must still be English.
                       menu = Forms.MainScreen.MenuItem1.Text
                   End Sub)
        Assert.Equal("English|繁體中文", languages)
        Assert.Equal("Settings: The language will change after the program restarts.", Answered(1))
        Assert.Equal("Protection Log", menu)
        Assert.Equal("zh-HK", XmlValues("settings.xml", "/settings/system/lang").Single)
        ' A second RunProgram starts again from the saved settings; MenuItem3 of CallEncyclopedia
        ' opens SearchDBForm, where unticking all three lists and searching yields a message in
        ' the new language.
        Answer(Sub(f)
                   CType(f, CallEncyclopedia).MenuItem3.PerformClick()
                   f.Close()
               End Sub, _
               Sub(f)
                   CType(f, SearchDBForm).SearchMainDB.Checked = False
                   CType(f, SearchDBForm).SearchRangeDB.Checked = False
                   CType(f, SearchDBForm).SearchWhiteMain.Checked = False
                   CType(f, SearchDBForm).MenuItem4.PerformClick()
                   f.Close()
               End Sub, Click("OK"))
        RunProgram(Sub()
                       menu = Forms.MainScreen.MenuItem1.Text
                       Forms.MainScreen.MenuItem3.PerformClick()
                   End Sub)
        Assert.Equal("防護記錄", menu)
        ' Answered keeps counting from the first run, so index 5 falls on the search message of
        ' the second run.
        Assert.Equal("進階搜尋: 請選擇最少一個名單。", Answered(5))
    End Sub

    <Fact>
    Sub SettingsSaveKeepsAStoredLanguageThatHasNoFile()
        DefaultSettings()
        ' A language with no file; saving other settings must keep it and show no message.
        EditSetting("system/lang", "fr")
        Answer(Sub(f)
                   CType(f, Settings).XAxis.Text = "20"
                   CType(f, Settings).MenuItem1.PerformClick()
               End Sub)
        RunProgram(Sub() Forms.MainScreen.MenuItem8.PerformClick())
        Assert.Equal("fr", XmlValues("settings.xml", "/settings/system/lang").Single)
        Assert.Equal("20", XmlValues("settings.xml", "/settings/general/*").ElementAt(2))
        ' The Settings form and the Quit box: no message about the language or the file.
        Assert.Equal(2, Answered.Count)
    End Sub

    <Fact>
    Sub SettingsShowsThePrivacyStatement()
        DefaultSettings()
        Answer(Sub(f)
                   ' Press fires the label's click, which shows the statement in a message box
                   ' answered by OK.
                   Press(CType(f, Settings).PrivacyStatementLabel)
                   CType(f, Settings).MenuItem2.PerformClick()
               End Sub, Click("OK"))
        RunProgram(Sub() Forms.MainScreen.MenuItem8.PerformClick())
        Assert.StartsWith("Privacy statement: Reports you send hold the reported number", Answered(1))
    End Sub

    <Theory>
    <InlineData(False, "Validate Definition File: Validation OK.")>
    <InlineData(True, "Validate Definition File: Validation failed, refer to errorlog.txt for details.")>
    Sub SettingsValidatesTheDefinitionFile(ByVal broken As Boolean, ByVal result As String)
        DefaultSettings()
        Answer(Sub(f)
                   ' The file is broken inside the handler, after startup has already loaded it,
                   ' so only the validation sees the hyphenated number that the schema refuses.
                   If broken Then WriteFile("definition/HKG.xml", ReadText("definition/HKG.xml").Replace("<pn>25550101</pn>", "<pn>2555-0101</pn>"))
                   Press(CType(f, Settings).XMLValidateLabel)
                   CType(f, Settings).MenuItem2.PerformClick()
               End Sub, Click("OK"), Click("OK"))
        RunProgram(Sub() Forms.MainScreen.MenuItem8.PerformClick())
        ' Two OK clicks answer two message boxes, and the result is the second one, Answered(2).
        Assert.Equal(result, Answered(2))
    End Sub

    <Fact>
    Sub SettingsTimesTheDefinitionLoad()
        DefaultSettings()
        Answer(Sub(f)
                   Press(CType(f, Settings).DefFileSpeedTestLabel)
                   CType(f, Settings).MenuItem2.PerformClick()
               End Sub, Click("OK"))
        RunProgram(Sub() Forms.MainScreen.MenuItem8.PerformClick())
        ' The time must be one run of digits and dots after "(ms): ".
        Assert.Matches("^Load Definition File speed test: Time used to load Definition File\(ms\): [0-9.]+$", Answered(1))
        ' The timing flag is cleared afterwards, and the reloaded definition still holds four main
        ' ids.
        Assert.False(current_test_loaddeffiletime)
        Assert.Equal(4, definition_maindb_id.Length)
    End Sub
End Class
