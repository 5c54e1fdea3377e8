''' <summary>
''' Looks up call records in three stores kept as parallel arrays (main, range and white main),
''' gathers the matches into an ArrayList and shows one match at a time in a tree view. Search fills
''' searchresult, resets searchresult_displayindex to 0 and calls ShowCallDefinition. The previous
''' and next buttons call ShowCallDefinition again after moving that index within bounds. The search
''' box and picture box run a text search over all three stores, while menu items list a whole
''' store. The Boolean search_mode field records whether results are on screen, and MenuItem2 reads
''' it to either clear the results or close the form.
''' </summary>
Public Class CallEncyclopedia
#Region "Enumerables"
    ''' <summary>
    ''' Search handles only ListAll and AdvancedSearech. ClearResult matches neither branch, so
    ''' passing it empties the results and shows the not-found text.
    ''' </summary>
    Enum SearchMode
        ListAll = 0
        AdvancedSearech = 1
        ClearResult = 2
    End Enum
#End Region

    ''' <summary>
    ''' Holds the CallInfo entries from the last Search call, in the order the stores were scanned.
    ''' It is cleared at the start of every Search and by MenuItem2 while results are shown.
    ''' </summary>
    Dim searchresult As New ArrayList
    ''' <summary>
    ''' Zero-based position in searchresult of the entry on screen. The navigation handlers keep it
    ''' between 0 and Count - 1.
    ''' </summary>
    Dim searchresult_displayindex As Integer
    ''' <summary>
    ''' True only while a non-empty result is displayed. MenuItem2_Click branches on this value.
    ''' </summary>
    Dim search_mode As Boolean = False

    ''' <summary>
    ''' Returns True when at least one entry was found. An empty search word (Nothing or "") skips
    ''' that kind of match, and each store is scanned only when its flag is True. A record that
    ''' matches both the phone number and the company name is added twice, because each test adds
    ''' its own entry.
    ''' </summary>
    Function Search(ByVal search_mode As SearchMode, ByVal searchword_companyname As String, ByVal searchword_phonenumber As String, ByVal search_maindb As Boolean, ByVal search_rangedb As Boolean, ByVal search_whitemain As Boolean) As Boolean
        ' Both the list and the tree are cleared first, so a search with no matches leaves nothing
        ' from the previous search on screen.
        searchresult.Clear()
        TreeView.Nodes.Clear()
        Dim x As Integer

        'Advanced Search Mode - Checking every index in the database
        If search_mode = SearchMode.AdvancedSearech Then
            'Search MainDB
            If search_maindb = True Then
                'Search by Phone Number
                If searchword_phonenumber <> Nothing Then
                    ' The id, phone number and company name arrays are parallel, so index x in
                    ' each describes the same record, and the other arrays must cover the bounds
                    ' of the id array. Matching is by substring: searching "1234" finds "5551234".
                    For x = LBound(definition_maindb_id) To UBound(definition_maindb_id)
                        'Phone Number Matches
                        If InStr(definition_maindb_phonenumber(x), searchword_phonenumber) > 0 Then
                            'setting call information
                            Dim entry As CallInfo
                            ' Setting fields on an unassigned entry only works because CallInfo is
                            ' a value type. PhoneNumberEnd is never set here, so ShowCallDefinition
                            ' shows one phone number line.
                            entry.Type = CallType.MainDB
                            entry.ID = definition_maindb_id(x)
                            entry.PhoneNumberStart = definition_maindb_phonenumber(x)
                            entry.CompanyName = definition_maindb_companyname(x)

                            'adding to the search result
                            searchresult.Add(entry)
                        End If
                    Next
                End If

                'Search by Company Name
                If searchword_companyname <> Nothing Then
                    ' Runs as a second pass after the phone pass, so all phone matches from this
                    ' store come before its name matches in the result order.
                    For x = LBound(definition_maindb_id) To UBound(definition_maindb_id)
                        'Compmany Name Matches
                        If InStr(definition_maindb_companyname(x), searchword_companyname) > 0 Then
                            'setting call information
                            Dim entry As CallInfo
                            entry.Type = CallType.MainDB
                            entry.ID = definition_maindb_id(x)
                            entry.PhoneNumberStart = definition_maindb_phonenumber(x)
                            entry.CompanyName = definition_maindb_companyname(x)

                            'adding to the search result
                            searchresult.Add(entry)
                        End If
                    Next
                End If
            End If

            'Search RangeDB
            If search_rangedb = True Then
                ' Range entries are tested numerically with Val, which reads the leading number of
                ' a string. For the word "5551234", start "5550000" and end "5559999", the test
                ' 5550000 <= 5551234 <= 5559999 holds, so the row matches. Text with no leading
                ' digits evaluates to 0 and matches only a range whose start is at most 0 and
                ' whose end is at least 0. Both tests run on the same row, so a row matching both
                ' appears twice, one after the other.
                For x = LBound(definition_rangedb_id) To UBound(definition_rangedb_id)
                    'Search by Phone Number
                    If searchword_phonenumber <> Nothing Then
                        'Number fall within the start and end number range
                        If Val(searchword_phonenumber) >= Val(definition_rangedb_phonenumberstart(x)) And _
                        Val(searchword_phonenumber) <= Val(definition_rangedb_phonenumberend(x)) Then
                            'setting call information
                            Dim entry As CallInfo
                            entry.Type = CallType.RangeDB
                            entry.ID = definition_rangedb_id(x)
                            entry.PhoneNumberStart = definition_rangedb_phonenumberstart(x)
                            ' Only range entries fill PhoneNumberEnd, which makes
                            ' ShowCallDefinition show separate start and end lines for them.
                            entry.PhoneNumberEnd = definition_rangedb_phonenumberend(x)
                            entry.CompanyName = definition_rangedb_companyname(x)

                            'adding to the search result
                            searchresult.Add(entry)
                        End If
                    End If
                    'Search by Company Name
                    If searchword_companyname <> Nothing Then
                        ' The company name test here is the same substring check used for the
                        ' other stores.
                        If InStr(definition_rangedb_companyname(x), searchword_companyname) > 0 Then
                            'setting call information
                            Dim entry As CallInfo
                            entry.Type = CallType.RangeDB
                            entry.ID = definition_rangedb_id(x)
                            entry.PhoneNumberStart = definition_rangedb_phonenumberstart(x)
                            entry.PhoneNumberEnd = definition_rangedb_phonenumberend(x)
                            entry.CompanyName = definition_rangedb_companyname(x)

                            'adding to the search result
                            searchresult.Add(entry)
                        End If
                    End If
                Next
            End If

            'Search White Main DB
            If search_whitemain = True Then
                'Search by Phone Number
                If searchword_phonenumber <> Nothing Then
                    ' Uses the same substring test as the main store, against the white main
                    ' arrays.
                    For x = LBound(definition_whitemain_id) To UBound(definition_whitemain_id)
                        'Number matches
                        If InStr(definition_whitemain_phonenumber(x), searchword_phonenumber) > 0 Then
                            'setting call information
                            Dim entry As CallInfo
                            entry.Type = CallType.WhiteMain
                            entry.ID = definition_whitemain_id(x)
                            entry.PhoneNumberStart = definition_whitemain_phonenumber(x)
                            entry.CompanyName = definition_whitemain_companyname(x)

                            'adding to the search result
                            searchresult.Add(entry)
                        End If
                    Next
                End If

                'Search by Company Name
                If searchword_companyname <> Nothing Then
                    For x = LBound(definition_whitemain_id) To UBound(definition_whitemain_id)
                        If InStr(definition_whitemain_companyname(x), searchword_companyname) > 0 Then
                            'setting call information
                            Dim entry As CallInfo
                            entry.Type = CallType.WhiteMain
                            entry.ID = definition_whitemain_id(x)
                            entry.PhoneNumberStart = definition_whitemain_phonenumber(x)
                            entry.CompanyName = definition_whitemain_companyname(x)

                            'adding to the search result
                            searchresult.Add(entry)
                        End If
                    Next
                End If
            End If

            'List All Mode - Listing all the index in the databases
        ElseIf search_mode = SearchMode.ListAll Then
            'List all main db (if searching on main db checkbox is checked 
            If search_maindb = True Then
                ' List-all adds every record of each chosen store with no test. Stores appear in
                ' main, range, white main order.
                For x = LBound(definition_maindb_id) To UBound(definition_maindb_id)
                    'setting call information
                    Dim entry As CallInfo
                    entry.Type = CallType.MainDB
                    entry.ID = definition_maindb_id(x)
                    entry.PhoneNumberStart = definition_maindb_phonenumber(x)
                    entry.CompanyName = definition_maindb_companyname(x)

                    'adding to the search result
                    searchresult.Add(entry)
                Next
            End If

            'List all range db (if searching on range db checkbox is checked 
            If search_rangedb = True Then
                For x = LBound(definition_rangedb_id) To UBound(definition_rangedb_id)
                    'setting call information
                    Dim entry As CallInfo
                    entry.Type = CallType.RangeDB
                    entry.ID = definition_rangedb_id(x)
                    entry.PhoneNumberStart = definition_rangedb_phonenumberstart(x)
                    entry.PhoneNumberEnd = definition_rangedb_phonenumberend(x)
                    entry.CompanyName = definition_rangedb_companyname(x)

                    'adding to the search result
                    searchresult.Add(entry)
                Next
            End If

            'List all white main db (if searching on white main db checkbox is checked 
            If search_whitemain = True Then
                For x = LBound(definition_whitemain_id) To UBound(definition_whitemain_id)
                    'setting call information
                    Dim entry As CallInfo
                    entry.Type = CallType.WhiteMain
                    entry.ID = definition_whitemain_id(x)
                    entry.PhoneNumberStart = definition_whitemain_phonenumber(x)
                    entry.CompanyName = definition_whitemain_companyname(x)

                    'adding to the search result
                    searchresult.Add(entry)
                Next
            End If
        End If

        'Search yields some results
        If searchresult.Count > 0 Then
            ' Me is needed because the bare name search_mode refers to the SearchMode parameter
            ' inside this function.
            Me.search_mode = True
            'renaming backbutton to reset button
            MenuItem2.Text = rm.GetString("Clear", ci)

            'Displaying result and selecting the first index
            searchresult_displayindex = 0
            ' Index 0 always exists here because Count > 0 was just checked.
            ShowCallDefinition(searchresult_displayindex)

            'Returns 
            Return True
        Else
            ' Left False so that the next MenuItem2 click closes the form instead of clearing
            ' results.
            Me.search_mode = False
            'renaming backbutton to reset button
            MenuItem2.Text = rm.GetString("Back", ci)
            DisplayingLabel.Text = rm.GetString("RecordNotFound", ci)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds a root node "ID: ..." with child nodes for the phone number or numbers and the
    ''' company name. The counter text uses the field searchresult_displayindex, not the index
    ''' argument; every caller passes that field, so the two agree.
    ''' </summary>
    Private Sub ShowCallDefinition(ByVal index As Integer)
        'Display Label
        Dim strResult As String = rm.GetString("RecordFound", ci)
        ' The RecordFound text has placeholders: %1 takes the result count and %2 the one-based
        ' position. With 5 results and index 2 shown, they become 5 and 3.
        strResult = strResult.Replace("%1", searchresult.Count.ToString)
        strResult = strResult.Replace("%2", CStr(searchresult_displayindex + 1))
        DisplayingLabel.Text = strResult

        'Show definition
        Me.TreeView.Nodes.Clear()

        Dim entry As CallInfo
        ' The ArrayList returns Object, which is converted back to CallInfo here.
        entry = searchresult(index)
        TreeView.Nodes.Add("ID: " & entry.ID)
        ' Comparing a String with Nothing is also true for "", so a range entry with an empty end
        ' prints as a single phone number line.
        If entry.PhoneNumberEnd = Nothing Then
            TreeView.Nodes.Item(0).Nodes.Add(rm.GetString("PhoneNumber", ci) & ": " & entry.PhoneNumberStart)
        Else
            TreeView.Nodes.Item(0).Nodes.Add(rm.GetString("PhoneNumberStart", ci) & ": " & entry.PhoneNumberStart)
            TreeView.Nodes.Item(0).Nodes.Add(rm.GetString("PhoneNumberEnd", ci) & ": " & entry.PhoneNumberEnd)
        End If

        TreeView.Nodes.Item(0).Nodes.Add(rm.GetString("ClaimedIdentity", ci) & ": " & entry.CompanyName)

        'Show the first entry if defintion is available
        TreeView.Nodes.Item(0).ExpandAll()
    End Sub

    ''' <summary>
    ''' Does nothing on an empty list or at the first entry, so the index never goes below 0.
    ''' </summary>
    Private Sub PreviousRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviousRecord.Click
        If Me.searchresult.Count > 0 Then
            If Me.searchresult_displayindex > 0 Then
                Me.searchresult_displayindex -= 1
                ShowCallDefinition(Me.searchresult_displayindex)
            End If
        End If
    End Sub

    Private Sub NextRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextRecord.Click
        If Me.searchresult.Count > 0 Then
            ' With 3 results, index 2 is the last one (Count - 1), so Next stops there.
            If Me.searchresult_displayindex < Me.searchresult.Count - 1 Then
                Me.searchresult_displayindex += 1
                ShowCallDefinition(Me.searchresult_displayindex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' MenuItem2 has two roles, chosen by search_mode. After a successful search it clears the
    ''' results and restores the prompt; otherwise it closes the form.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        'If the program is current in search mode menu2 acts to reset search results
        If Me.search_mode = True Then
            searchresult.Clear()
            TreeView.Nodes.Clear()
            Me.search_mode = False
            DisplayingLabel.Text = rm.GetString("PhoneOrName", ci)
            MenuItem2.Text = rm.GetString("Back", ci)
            ' Emptying and focusing the box readies the next search. Enter on an empty box does
            ' not search, because SearchBox_KeyUp checks for text first.
            SearchBox.Text = ""
            SearchBox.Focus()
        Else 'else the program closes the frame
            Me.Close()
        End If
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        SearchDBForm.ShowDialog()
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        ' Lists the main store only.
        Search(SearchMode.ListAll, Nothing, Nothing, True, False, False)
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        ' Lists the range store only.
        Search(SearchMode.ListAll, Nothing, Nothing, False, True, False)
    End Sub

    Private Sub CallEncyclopedia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets every caption by key when the form loads. MenuItem2 starts as Back because no
        ' search has run yet.
        Me.Text = rm.GetString("DatabaseLookup", ci)

        PreviousRecord.Text = "< " & rm.GetString("Previous", ci)
        NextRecord.Text = rm.GetString("_Next", ci) & " >"
        MenuItem2.Text = rm.GetString("Back", ci)
        MenuItem1.Text = rm.GetString("Menu", ci)
        MenuItem3.Text = rm.GetString("AdvancedSearch", ci)
        MenuItem4.Text = rm.GetString("ListAll", ci)
        MenuItem5.Text = rm.GetString("MainBlacklist", ci)
        MenuItem6.Text = rm.GetString("SuspiciousRange", ci)
        MenuItem7.Text = rm.GetString("Whitelist", ci)
        DisplayingLabel.Text = rm.GetString("PhoneOrName", ci)
        SearchBox.Focus()
    End Sub

    Private Sub TreeView_Keyup(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView.KeyUp
        If e.KeyCode = Keys.Up Then
            ' Pressing Up inside the tree moves focus to the Next button.
            NextRecord.Focus()
        End If
    End Sub

    Private Sub SearchBox_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SearchBox.KeyUp
        If e.KeyCode = Keys.Enter And SearchBox.Text <> Nothing Then
            ' The same text is passed as both company name and phone number, so an entry matches
            ' on either field across all three stores.
            Search(SearchMode.AdvancedSearech, SearchBox.Text, SearchBox.Text, True, True, True)
        End If
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Runs the same search as pressing Enter in the search box.
        If SearchBox.Text <> Nothing Then
            Search(SearchMode.AdvancedSearech, SearchBox.Text, SearchBox.Text, True, True, True)
        End If
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        ' Lists the white main store only.
        Search(SearchMode.ListAll, Nothing, Nothing, False, False, True)
    End Sub
End Class
