' Shows the protection log, read from an XML file, as a list with the newest record first, and
' lets the user delete a record or look up its number. LoadProtectionLog fills three parallel
' arrays from the file, creating an empty file first if none exists. RefreshScreen reloads those
' arrays, rebuilds the list, and stores in a fourth array which list row each record landed in.
' The delete and lookup handlers use that array to map the selected row back to a record.
' RefreshScreen runs on Load and on every Paint, so the list is rebuilt from the file whenever the
' form repaints.
Imports System.IO
Imports System.Xml

Public Class ProtectionLog
    ''' <summary>
    ''' Parallel arrays in file order: index n in each describes the same record, and
    ''' protectionlog_treeindex(n) is the list row that shows record n.
    ''' </summary>
    Dim protectionlog_datetime() As Date
    Dim protectionlog_phonenumber() As String
    Dim protectionlog_actiontaken() As Integer
    Dim protectionlog_treeindex() As Integer

    Private Sub ProtectionLog_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

    End Sub

    Private Sub protectionlog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = rm.GetString("ProtectionLog", ci)
        MenuItem1.Text = rm.GetString("Back", ci)
        MenuItem2.Text = rm.GetString("Menu", ci)
        MenuItem3.Text = rm.GetString("DatabaseLookup", ci) & "..."
        MenuItem5.Text = rm.GetString("Delete", ci)
        RefreshScreen()
        ListView1.Focus()
    End Sub

    Private Sub RefreshScreen()
        ListView1.Items.Clear()
        Dim n As Integer
        Dim todays_calls As Integer = 0
        ' Emptied before loading, so when the log has no records the row map stays empty too.
        ReDim protectionlog_treeindex(-1)
        LoadProtectionLog()
        If (protectionlog_datetime.Length > 0) Then
            ReDim protectionlog_treeindex(UBound(protectionlog_datetime))
            ' Walks the records from last to first, so the last record in the file lands in row 0;
            ' with 3 records, record 2 goes to row 0 and record 0 to row 2.
            For n = UBound(protectionlog_datetime) To 0 Step -1
                protectionlog_treeindex(n) = ListView1.Items.Count()
                Dim lvi As New ListViewItem
                ' Action codes 1 to 3 pick images 0 to 2; any other code leaves the item's image
                ' index unset.
                Select Case protectionlog_actiontaken(n)
                    Case 1
                        lvi.ImageIndex = 0
                    Case 2
                        lvi.ImageIndex = 1
                    Case 3
                        lvi.ImageIndex = 2
                End Select

                ' In VB an empty string equals vbNullString, so a record with empty phonenumber
                ' text shows the NoNumber placeholder.
                If (protectionlog_phonenumber(n) = vbNullString) Then
                    lvi.Text = "[" & rm.GetString("NoNumber", ci) & "]"
                Else
                    lvi.Text = protectionlog_phonenumber(n)
                End If
                lvi.SubItems.Add(protectionlog_datetime(n).ToShortDateString & " " & protectionlog_datetime(n).ToShortTimeString)
                ' Records dated today are drawn in red and counted for the summary label below.
                If (protectionlog_datetime(n).Date = Today) Then
                    todays_calls += 1
                    lvi.ForeColor = Color.Red
                End If
                ListView1.Items.Add(lvi)
            Next
            If (todays_calls = 0) Then
                Displaying.ForeColor = Color.Black
                Displaying.Text = rm.GetString("Today", ci) & ": " & rm.GetString("NoRecord", ci)
            Else
                Displaying.ForeColor = Color.Red
                Displaying.Text = rm.GetString("Today", ci) & ": " & todays_calls & rm.GetString("Records", ci)
            End If
        Else
            ' The label's color is not set on this path, so it keeps whatever color it last had.
            Displaying.Text = rm.GetString("RecordNotFound", ci)
        End If
    End Sub

    Public Sub LoadProtectionLog()
        ' Reset to empty (upper bound -1) so a failed read never leaves data from an earlier load.
        ReDim protectionlog_datetime(-1)
        ReDim protectionlog_phonenumber(-1)
        ReDim protectionlog_actiontaken(-1)
        ' A missing file is created with only an empty root, so the load below finds zero records
        ' instead of failing.
        If (Not File.Exists(FILENAME_PROTECTIONLOG)) Then

            'create a new protectionlog.xml in backup directory
            Dim writer As New XmlTextWriter(FILENAME_PROTECTIONLOG, Nothing)
            With writer
                .WriteStartDocument()
                .WriteStartElement("protectionlog")
                .WriteEndElement()
                .WriteEndDocument()
                .Close()
            End With
        End If

        Dim i As Integer
        Try
            Dim current_record As XmlNode
            Dim protectionlog_records As XmlNodeList
            Dim xmldoc As New XmlDocument()
            xmldoc.Load(FILENAME_PROTECTIONLOG)
            ' Only record elements directly under the protectionlog root are read.
            protectionlog_records = xmldoc.SelectNodes("/protectionlog/record")
            i = 0
            For Each current_record In protectionlog_records
                ReDim Preserve protectionlog_datetime(i)
                ReDim Preserve protectionlog_phonenumber(i)
                ReDim Preserve protectionlog_actiontaken(i)
                ' A missing attribute or child element throws here. Reading then stops, the earlier
                ' records are kept and the slot grown for this one is dropped.
                protectionlog_datetime(i) = CType(current_record.Attributes.GetNamedItem("datetime").Value, Date)
                protectionlog_phonenumber(i) = current_record.SelectSingleNode("phonenumber").InnerText
                protectionlog_actiontaken(i) = CInt(current_record.SelectSingleNode("actiontaken").InnerText)
                i = i + 1
            Next
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, "protectionlog.xml read error, details:" & ControlChars.NewLine & ex.ToString())
            ' If the file itself fails to load or the first record fails, i is 0 and the arrays
            ' shrink back to empty; otherwise they keep the i records read in full.
            ReDim Preserve protectionlog_datetime(i - 1)
            ReDim Preserve protectionlog_phonenumber(i - 1)
            ReDim Preserve protectionlog_actiontaken(i - 1)
        End Try

    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub


    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        ' SelectedIndices(0) is only reached from the menu, which is enabled only while a row is
        ' selected. It is read before the box, whose closing repaints and so rebuilds the list.
        Dim selected As Integer = ListView1.SelectedIndices(0)
        Dim rtn As MsgBoxResult = MsgBox(rm.GetString("SureToDelete", ci), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, rm.GetString("DeleteRecord", ci))
        If (rtn = MsgBoxResult.Yes) Then
            Dim n As Integer
            ' The row map finds the record shown in the selected row; once it is deleted,
            ' RefreshScreen rebuilds both the list and the row map, so the loop stops there.
            For n = LBound(protectionlog_datetime) To UBound(protectionlog_datetime)
                If (protectionlog_treeindex(n) = selected) Then
                    DeleteRecord(protectionlog_datetime(n))
                    RefreshScreen()
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub DeleteRecord(ByRef target_datetime As Date)
        Try
            Dim xmldoc As New XmlDocument
            xmldoc.Load(FILENAME_PROTECTIONLOG)
            ' The record is found only by its datetime attribute text, formatted to the second;
            ' when two records share that text the first in the document goes, and when none
            ' matches RemoveChild gets Nothing and the catch below reports a write error.
            xmldoc.DocumentElement.RemoveChild(xmldoc.DocumentElement.SelectSingleNode("record[@datetime='" & target_datetime.ToString("yyyy-MM-dd HH:mm:ss") & "']"))
            xmldoc.Save(FILENAME_PROTECTIONLOG)
            ' Reloads the arrays from the saved file; the caller then runs RefreshScreen, which
            ' loads the file again.
            LoadProtectionLog()
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, FILENAME_PROTECTIONLOG & " write error: " & ControlChars.NewLine & ex.ToString())
            MsgBox(rm.GetString("ProtectionLogWriteError", ci), MsgBoxStyle.Critical, rm.GetString("FileAccessError", ci))
        End Try

    End Sub

    ''' <summary>
    ''' Checks the selected number against each user blacklist range first and opens that dialog on
    ''' the first match; only if no range matches is the encyclopedia searched.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim n As Integer
        ' Read once: the loop goes on after a window below, whose closing may rebuild the list.
        Dim selected As Integer = ListView1.SelectedIndices(0)
        For n = LBound(protectionlog_datetime) To UBound(protectionlog_datetime)
            If (protectionlog_treeindex(n) = selected) Then
                Dim k As Integer
                ' Each rule k is an inclusive range from start to end; an empty end makes it the
                ' single number start.
                For k = LBound(userblacklist_id) To UBound(userblacklist_id)
                    Dim blacklist_startnumber As Decimal = CDec(userblacklist_phonenumberstart(k))
                    Dim blacklist_endnumber As Decimal
                    If (userblacklist_phonenumberend(k) = vbNullString) Then
                        blacklist_endnumber = CDec(userblacklist_phonenumberstart(k))
                    Else
                        blacklist_endnumber = CDec(userblacklist_phonenumberend(k))
                    End If
                    Dim current_phonenumber As Decimal
                    ' A number longer than the rule's start is compared by its trailing digits, as
                    ' many as the start has; for "0212345678" against start "12345678",
                    ' substring_location is 10 - 8 = 2 and "12345678" is compared.
                    If (protectionlog_phonenumber(n).Length > userblacklist_phonenumberstart(k).Length) Then
                        Dim substring_location As Integer = protectionlog_phonenumber(n).Length - userblacklist_phonenumberstart(k).Length
                        current_phonenumber = CDec(protectionlog_phonenumber(n).Substring(substring_location, protectionlog_phonenumber(n).Length - substring_location))
                    Else
                        ' Val gives 0 for a record with no number, which no rule's start reaches.
                        current_phonenumber = Val(protectionlog_phonenumber(n))
                    End If
                    If (current_phonenumber >= blacklist_startnumber AndAlso current_phonenumber <= blacklist_endnumber) Then
                        UserBlacklist.ShowDialog()
                        Exit Sub
                    End If
                Next
                Dim foundinencyclopedia As Boolean
                ' Reached only when no blacklist range matched; a failed search shows
                ' RecordNotFound instead of the encyclopedia dialog.
                foundinencyclopedia = CallEncyclopedia.Search(CallEncyclopedia.SearchMode.AdvancedSearech, Nothing, protectionlog_phonenumber(n), True, True, True)
                If (foundinencyclopedia) Then
                    CallEncyclopedia.ShowDialog()
                Else
                    MsgBox(rm.GetString("RecordNotFound", ci), MsgBoxStyle.Information, Me.Text)
                End If
            End If
        Next
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadProtectionLog()
        RefreshScreen()
    End Sub

    ''' <summary>
    ''' Delete needs only a selection; lookup also stays disabled while current_loading_definition
    ''' is True.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If (ListView1.SelectedIndices.Count > 0) Then
            If (current_loading_definition = False) Then
                MenuItem3.Enabled = True
            Else
                MenuItem3.Enabled = False
            End If
            MenuItem5.Enabled = True
        Else
            MenuItem3.Enabled = False
            MenuItem5.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each repaint reads the file and rebuilds the list, which keeps the rows in step with the
    ''' file after a dialog closes or a record is deleted.
    ''' </summary>
    Private Sub ProtectionLog_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        RefreshScreen()
    End Sub

End Class
