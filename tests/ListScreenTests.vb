''' <summary>
''' The report queue, the user blacklist and the intern blacklist screens, from the program's start.
''' </summary>
Public Class ListScreenTests
    ''' <summary>
    ''' Joins each row's text and second column with "=", and the rows with commas; a row without a
    ''' second column would make SubItems(1) throw.
    ''' </summary>
    Private Shared Function Rows(ByVal list As ListView) As String
        Return String.Join(",", list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "=" & i.SubItems(1).Text))
    End Function

    ''' <summary>
    ''' Answers are taken in the order the windows open: the queue screen, the add form, the edit
    ''' form, then Yes for the window the MenuItem3 step opens. A PerformClick that opens a modal
    ''' window returns only after that window's queued answer closes it, so each snapshot taken
    ''' after a click already shows the result.
    ''' </summary>
    <Fact>
    Sub ReportJunkCallsAddsEditsAndDeletesReports()
        DefaultSettings()
        ' One queued report; the expected tree text shows its category codes as "Finance and
        ' loans" and "Promotion".
        WriteFile("submitqueue.xml", "<submitqueue><record datetime=""2026-12-01 10:00:00""><phonenumber>25550101</phonenumber><companyname>Quick Cash</companyname>" & _
                  "<companycat>1</companycat><callcat>1</callcat></record></submitqueue>")
        Dim seen As New List(Of String)
        Answer(Sub(f)
                   Dim queue As ReportCalls = CType(f, ReportCalls)
                   ' The first node's children, joined by bars, are the record's detail lines
                   ' before anything changes.
                   seen.Add(String.Join("|", queue.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)))
                   ' Returns only after the second queued answer has saved and closed the add
                   ' form, so the count taken next includes the new report.
                   queue.MenuItem1.PerformClick()
                   seen.Add(queue.TreeView1.Nodes.Count.ToString)
                   queue.TreeView1.SelectedNode = queue.TreeView1.Nodes(0)
                   ' Opens the seeded report; the third queued answer edits it.
                   queue.MenuItem4.PerformClick()
                   queue.TreeView1.SelectedNode = queue.TreeView1.Nodes(1)
                   ' The second node is the report just added; after the Yes answer, the expected
                   ' count falls from 2 to 1.
                   queue.MenuItem3.PerformClick()
                   seen.Add(queue.TreeView1.Nodes.Count.ToString)
                   ' Closing the queue screen lets MenuItem10's click return, which ends
                   ' whileRunning so that RunProgram can quit.
                   queue.MenuItem7.PerformClick()
               End Sub, _
               Sub(f)
                   ' The asserts expect this number to end up in internblacklist.xml, not in
                   ' submitqueue.xml.
                   CType(f, ReportCallsForm).PhoneNumber.Text = "99990000"
                   CType(f, ReportCallsForm).CompanyName.Text = "New Co"
                   CType(f, ReportCallsForm).MenuItem1.PerformClick()
               End Sub, _
               Sub(f)
                   ' The edit form opens with the seeded number and its business nature as text.
                   seen.Add(CType(f, ReportCallsForm).PhoneNumber.Text & "|" & CType(f, ReportCallsForm).CompanyCat.Text)
                   CType(f, ReportCallsForm).CompanyName.Text = "Quick Cash Loans"
                   CType(f, ReportCallsForm).MenuItem1.PerformClick()
               End Sub, Click("Yes"))
        ' RunProgram runs this click from its start timer once the main screen shows and its data
        ' has loaded, while the answer timer handles the windows it opens.
        RunProgram(Sub() Forms.MainScreen.MenuItem10.PerformClick())
        ' The seen values are, in order: details before the change, count after adding, the edit
        ' form's fields, and count after deleting.
        Assert.Equal({"Phone number: 25550101|Claimed identity: Quick Cash|Business nature: Finance and loans|Call category: Promotion", _
                      "2", "25550101|Finance and loans", "1"}, seen)
        Assert.Equal({"Quick Cash Loans"}, XmlValues("submitqueue.xml", "//companyname"))
        ' Only the added number stands on no list.
        Assert.Equal({"99990000"}, XmlValues("internblacklist.xml", "//phonenumber"))
    End Sub

    ''' <summary>
    ''' Each row leaves the form unable to save. Answered(2) is the third window answered (queue
    ''' screen, form, message box), as title and message.
    ''' </summary>
    <Theory>
    <InlineData("0", False, "Please enter a valid phone number.")>
    <InlineData("99990000", True, "Please choose a business nature and a call category.")>
    Sub ReportJunkCallsRefusesAZeroNumberOrACategoryTheListsLack(ByVal number As String, ByVal lackUnspecified As Boolean, ByVal message As String)
        DefaultSettings()
        ' With lackUnspecified, the copy that FreshStart restored from pristine gets record id 91
        ' renamed to 92, so the lists no longer hold a record with that id.
        If lackUnspecified Then WriteFile("definition/HKG.xml", ReadText("definition/HKG.xml").Replace("<record id=""91"">", "<record id=""92"">"))
        Answer(Sub(f)
                   ' The second answer's refused save opens the message box that Click("OK")
                   ' answers; MenuItem7 runs only after the form is gone.
                   CType(f, ReportCalls).MenuItem1.PerformClick()
                   CType(f, ReportCalls).MenuItem7.PerformClick()
               End Sub, _
               Sub(f)
                   CType(f, ReportCallsForm).PhoneNumber.Text = number
                   CType(f, ReportCallsForm).MenuItem1.PerformClick()
                   ' Pressed after the refusal, so that the form's modal run can end.
                   CType(f, ReportCallsForm).MenuItem2.PerformClick()
               End Sub, Click("OK"))
        RunProgram(Sub() Forms.MainScreen.MenuItem10.PerformClick())
        Assert.Equal("Report Junk Calls: " & message, Answered(2))
        ' XmlValues gives an empty list when the file is missing, so this holds whether or not
        ' submitqueue.xml was written.
        Assert.Empty(XmlValues("submitqueue.xml", "//record"))
    End Sub

    <Fact>
    Sub UserBlacklistListsEditsAndDeletesRules()
        DefaultSettings()
        ' The two rules from ScreenTests: the range 30020000~30020099 and the single number
        ' 61234567.
        WriteFile("userblacklist.xml", ScreenTests.Rules)
        Dim seen As New List(Of String)
        Answer(Sub(f)
                   Dim list As UserBlacklist = CType(f, UserBlacklist)
                   seen.Add(Rows(list.ListView1))
                   list.ListView1.Items(1).Selected = True
                   ' The second row, the single rule, opens in the form that the second queued
                   ' answer handles.
                   list.MenuItem4.PerformClick()
                   list.ListView1.Items(0).Selected = True
                   ' With the first row selected, this step opens the window that gets Yes; the
                   ' next snapshot lacks the range rule.
                   list.MenuItem5.PerformClick()
                   seen.Add(Rows(list.ListView1))
                   list.MenuItem2.PerformClick()
               End Sub, _
               Sub(f)
                   Dim rule As UserBlacklistForm = CType(f, UserBlacklistForm)
                   ' The expected "Alert only" is the stored action as the combo box shows it.
                   seen.Add(rule.RuleNameTextBox.Text & "|" & rule.phonenumberstartTextBox.Text & "|" & rule.GroupNumberCheckbox.Checked & "|" & rule.ActionComboBox.Text)
                   rule.RuleNameTextBox.Text = "Renamed"
                   rule.GroupNumberCheckbox.Checked = True
                   ' Ticking the range box and giving an end turns the single rule into
                   ' 61234567~61234599.
                   rule.phonenumberendTextBox.Text = "61234599"
                   rule.MenuItem1.PerformClick()
               End Sub, Click("Yes"))
        RunProgram(Sub() Forms.MainScreen.MenuItem9.PerformClick())
        Assert.Equal({"Range rule=30020000~30020099,Single rule=61234567", "Single rule|61234567|False|Alert only", "Renamed=61234567~61234599"}, seen)
        Assert.Equal({"61234567", "61234599", "Renamed", "1"}, XmlValues("userblacklist.xml", "//record/*"))
    End Sub

    <Fact>
    Sub UserBlacklistAddedRuleScreensCallsAtOnce()
        DefaultSettings()
        Phone("incomingcall=False")
        Answer(Sub(f)
                   CType(f, UserBlacklist).MenuItem3.PerformClick()
                   ' Runs only after the new rule's form has closed, so the rule is saved before
                   ' the list closes.
                   CType(f, UserBlacklist).MenuItem2.PerformClick()
               End Sub, _
               Sub(f)
                   Dim rule As UserBlacklistForm = CType(f, UserBlacklistForm)
                   rule.RuleNameTextBox.Text = "New rule"
                   rule.phonenumberstartTextBox.Text = "27770000"
                   ' Index 1 is stored as action "2", per the final assert.
                   rule.ActionComboBox.SelectedIndex = 1
                   rule.MenuItem1.PerformClick()
               End Sub)
        RunProgram(Sub()
                       ' Returns only after both queued windows are done, so the rule exists
                       ' before the call arrives.
                       Forms.MainScreen.MenuItem9.PerformClick()
                       ' The caller number has extra leading digits before the rule's eight; the
                       ' protection log still records 27770000.
                       Phone("incomingcall=True", "callernumber=85227770000")
                       ' Pumps messages until phone.log has this key line, and fails after 30
                       ' seconds or if the program throws.
                       WaitFor(Function() ReadText("phone.log").Contains("key 115 up"))
                   End Sub)
        ' A single-number rule stores an empty end number.
        Assert.Equal({"27770000", "", "New rule", "2"}, XmlValues("userblacklist.xml", "//record/*"))
        Assert.Equal({"27770000"}, XmlValues("protectionlog.xml", "//phonenumber"))
    End Sub

    ''' <summary>
    ''' Each row breaks one rule of the form: a missing name, no action (-1), a bad start, a
    ''' missing, shorter or not larger end. The third window answered carries the message.
    ''' </summary>
    <Theory>
    <InlineData("", 0, False, "61234567", "", "Please enter a rule name.")>
    <InlineData("Rule", -1, False, "61234567", "", "Please choose an action.")>
    <InlineData("Rule", 0, False, "none", "", "Please enter a valid start number.")>
    <InlineData("Rule", 0, True, "30020000", "", "Please enter a valid end number.")>
    <InlineData("Rule", 0, True, "30020000", "3002009", "The start and end numbers must be of the same length.")>
    <InlineData("Rule", 0, True, "30020000", "30020000", "The end number must be larger than the start number.")>
    Sub UserBlacklistSaveRefusesABadRule(ByVal name As String, ByVal action As Integer, ByVal range As Boolean, ByVal start As String, ByVal [end] As String, ByVal message As String)
        DefaultSettings()
        Answer(Sub(f)
                   CType(f, UserBlacklist).MenuItem3.PerformClick()
                   CType(f, UserBlacklist).MenuItem2.PerformClick()
               End Sub, _
               Sub(f)
                   Dim rule As UserBlacklistForm = CType(f, UserBlacklistForm)
                   rule.RuleNameTextBox.Text = name
                   rule.ActionComboBox.SelectedIndex = action
                   rule.GroupNumberCheckbox.Checked = range
                   rule.phonenumberstartTextBox.Text = start
                   rule.phonenumberendTextBox.Text = [end]
                   rule.MenuItem1.PerformClick()
                   ' Pressed after the refused save, so that the form can close.
                   rule.MenuItem2.PerformClick()
               End Sub, Click("OK"))
        RunProgram(Sub() Forms.MainScreen.MenuItem9.PerformClick())
        Assert.Equal("User Blacklist: " & message, Answered(2))
        ' No rule reaches the file.
        Assert.Empty(XmlValues("userblacklist.xml", "//record"))
    End Sub

    <Fact>
    Sub InternBlacklistListsAndDeletesEntries()
        DefaultSettings()
        WriteFile("internblacklist.xml", "<internblacklist><record><phonenumber>27778888</phonenumber><companyname>Reported Co</companyname></record>" & _
                  "<record><phonenumber>27779999</phonenumber><companyname>Other Co</companyname></record></internblacklist>")
        Dim seen As New List(Of String)
        Answer(Sub(f)
                   Dim list As InternBlacklist = CType(f, InternBlacklist)
                   ' Each top node with its first child; the expected child text has no colon
                   ' after "Claimed identity".
                   seen.AddRange(list.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & "|" & n.Nodes(0).Text))
                   list.TreeView1.SelectedNode = list.TreeView1.Nodes(0)
                   ' Deletes the selected first entry once Yes is given; the first node is then
                   ' the other number.
                   list.MenuItem3.PerformClick()
                   seen.Add(list.TreeView1.Nodes(0).Text)
                   list.MenuItem7.PerformClick()
               End Sub, Click("Yes"))
        RunProgram(Sub() Forms.MainScreen.MenuItem11.PerformClick())
        Assert.Equal({"Phone number: 27778888|Claimed identity Reported Co", "Phone number: 27779999|Claimed identity Other Co", "Phone number: 27779999"}, seen)
        Assert.Equal({"27779999"}, XmlValues("internblacklist.xml", "//phonenumber"))
        ' The in-memory list must match the file, not just the file alone.
        Assert.Equal({"27779999"}, internblacklist_phonenumber)
    End Sub
End Class
