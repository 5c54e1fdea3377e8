' Shows a modal form for entering or correcting a reported call, and writes it as a record in the
' submit-queue XML file. ShowDialog fills the two category lists and the fields according to the
' mode, then opens the form. Closing the form runs validation and, unless cancelled, passes the
' entries to SaveData. SaveData edits or appends a record keyed by its datetime attribute, saves
' the file, may add the number to the intern blacklist, and reloads the queue. The mode and the
' dontsave flag are form-level state, set by ShowDialog and the cancel menu item and read when the
' form closes.
Imports System.Xml

Public Class ReportCallsForm
    Public Enum FormMode
        Add
        Edit
        Import
    End Enum
    ''' <summary>
    ''' Chosen by ShowDialog and passed to SaveData on close; Edit rewrites an existing record,
    ''' while Add and Import may append a new one.
    ''' </summary>
    Dim mode As FormMode = FormMode.Add
    ''' <summary>
    ''' Set only by the cancel menu item, so closing skips validation and saving; ShowDialog resets
    ''' it each time the form is shown.
    ''' </summary>
    Dim dontsave As Boolean = False

    ''' <summary>
    ''' Shadows the base ShowDialog, so callers must supply the mode and starting values. Each
    ''' category list is rebuilt from parallel arrays, pairing the id and name at the same index. In
    ''' Add mode the edit_ arguments are ignored.
    ''' </summary>
    Friend Shadows Function ShowDialog(ByVal incomingmode As FormMode, ByVal edit_phonenumber As String, ByVal edit_companyname As String, ByVal edit_companycat As Integer, ByVal edit_callcat As Integer, ByVal edit_datetime As String) As DialogResult
        Dim tempCallCategory As Integer
        Dim tempCompanyCat As Integer
        dontsave = False
        CompanyCat.Items.Clear()
        For i As Integer = LBound(definition_master_companycat_id) To UBound(definition_master_companycat_id)
            CompanyCat.Items.Add(New ValueDescriptionPair(definition_master_companycat_id(i), definition_master_companycat_name(i)))
        Next
        CallCat.Items.Clear()
        For j As Integer = LBound(definition_master_callcat_id) To UBound(definition_master_callcat_id)
            CallCat.Items.Add(New ValueDescriptionPair(definition_master_callcat_id(j), definition_master_callcat_name(j)))
        Next

        If incomingmode = FormMode.Edit Then
            mode = FormMode.Edit
            PhoneNumber.Text = edit_phonenumber
            CompanyName.Text = edit_companyname
            tempCallCategory = edit_callcat
            tempCompanyCat = edit_companycat
            ' Both pickers get the same parsed value; only the date part of CallDate and the time
            ' part of CallTime are read back when the form closes.
            CallDate.Value = CDate(edit_datetime)
            CallTime.Value = CDate(edit_datetime)
        ElseIf incomingmode = FormMode.Import Then
            mode = FormMode.Import
            PhoneNumber.Text = edit_phonenumber
            CompanyName.Text = Nothing
            tempCallCategory = edit_callcat
            tempCompanyCat = edit_companycat
            CallDate.Value = CDate(edit_datetime)
            CallTime.Value = CDate(edit_datetime)
        Else
            mode = FormMode.Add
            PhoneNumber.Text = Nothing
            CompanyName.Text = Nothing
            ' Add mode preselects call category 9 and company category 91, but only if those ids
            ' exist in the lists.
            tempCallCategory = 9
            tempCompanyCat = 91
            CallDate.Value = Now()
            CallTime.Value = Now()
        End If

        ' Selection is by id, not position; the first item whose Value equals the id is chosen,
        ' and no match leaves the combo unselected.
        For Each vdp As ValueDescriptionPair In CompanyCat.Items
            If vdp.Value = tempCompanyCat Then
                CompanyCat.SelectedItem = vdp
                Exit For
            End If
        Next
        For Each vdp As ValueDescriptionPair In CallCat.Items
            If vdp.Value = tempCallCategory Then
                CallCat.SelectedItem = vdp
                Exit For
            End If
        Next

        Return MyBase.ShowDialog
    End Function


    ''' <summary>
    ''' Runs on every close, including the save menu item's. Setting e.Cancel keeps the form open so
    ''' the user can correct the entry.
    ''' </summary>
    Private Sub ReportCallsForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If dontsave = False Then
            ' Val reads only a leading number, so an empty box or text such as abc gives 0 and is
            ' rejected, while 0123 passes as 123.
            If Val(PhoneNumber.Text) <= 0 Then
                MsgBox(rm.GetString("InvalidPhoneNumber", ci), _
                       MsgBoxStyle.Exclamation, Me.Text)
                e.Cancel = True
                Exit Sub
            End If

            ' A category the lists do not hold leaves its combo with no selection.
            If CompanyCat.SelectedItem Is Nothing Or CallCat.SelectedItem Is Nothing Then
                MsgBox(rm.GetString("SelectCategory", ci), MsgBoxStyle.Exclamation, Me.Text)
                e.Cancel = True
                Exit Sub
            End If

            ' Joins the two pickers into one value, seconds included; e.g. the date picker's day
            ' with a time picker showing 14:05:09 gives that day at 14:05:09, the key SaveData
            ' writes.
            Dim dt As Date = New Date(CallDate.Value.Year, CallDate.Value.Month, _
            CallDate.Value.Day, CallTime.Value.Hour, CallTime.Value.Minute, _
            CallTime.Value.Second)
            SaveData(mode, dt, PhoneNumber.Text, CompanyName.Text, _
            CType(CompanyCat.SelectedItem, ValueDescriptionPair).Value, _
            CType(CallCat.SelectedItem, ValueDescriptionPair).Value)
            ' Refreshes the list screen after the file has been written and the queue reloaded.
            ReportCalls.RefreshScreen()
        End If
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The file is loaded fresh on each call and always saved back, even when an import is skipped
    ''' because its time is already queued.
    ''' </summary>
    Public Sub SaveData(ByVal incoming_mode As FormMode, ByVal incoming_datetime As Date, _
        ByVal write_phonenumber As String, _
        ByVal write_companyname As String, _
        ByVal write_companycat As Integer, _
        ByVal write_callcat As Integer)
        Dim myDoc As XmlDocument = New XmlDocument
        Dim myNode As XmlNode
        Dim myRecord As XmlNode
        myDoc.Load(FILENAME_SUBMITQUEUE)
        If incoming_mode = FormMode.Edit Then
            ' The record to edit is found by its datetime attribute, using the same format as when
            ' a record is appended, so the two formats must stay identical.
            myNode = myDoc.SelectSingleNode("/submitqueue/record[@datetime='" & incoming_datetime.ToString("yyyy-MM-dd HH:mm:ss") & "']")
            myNode.SelectSingleNode("phonenumber").InnerText = write_phonenumber
            myNode.SelectSingleNode("companyname").InnerText = write_companyname
            myNode.SelectSingleNode("companycat").InnerText = write_companycat
            myNode.SelectSingleNode("callcat").InnerText = write_callcat
        ElseIf incoming_mode = FormMode.Add Or (incoming_mode = FormMode.Import AndAlso Not CheckSubmitQueue(write_phonenumber, incoming_datetime)) Then
            ' An imported call already queued under its time is not queued again.
            myNode = myDoc.SelectSingleNode("/submitqueue")
            Dim myRecordPhoneNumber As XmlElement
            Dim myRecordCompanyName As XmlElement
            Dim myRecordCompanyCat As XmlElement
            Dim myRecordCallCat As XmlElement
            ' A new record holds phonenumber, companyname, companycat and callcat children in that
            ' order, with the call time as a datetime attribute; the integer ids are stored as
            ' their decimal text.
            myRecord = myDoc.CreateElement("record")
            myRecordPhoneNumber = myDoc.CreateElement("phonenumber")
            myRecordPhoneNumber.InnerText = write_phonenumber
            myRecordCompanyName = myDoc.CreateElement("companyname")
            myRecordCompanyName.InnerText = write_companyname
            myRecordCompanyCat = myDoc.CreateElement("companycat")
            myRecordCompanyCat.InnerText = write_companycat
            myRecordCallCat = myDoc.CreateElement("callcat")
            myRecordCallCat.InnerText = write_callcat
            myRecord.AppendChild(myRecordPhoneNumber)
            myRecord.AppendChild(myRecordCompanyName)
            myRecord.AppendChild(myRecordCompanyCat)
            myRecord.AppendChild(myRecordCallCat)
            Dim myAttr As XmlAttribute = myDoc.CreateAttribute("datetime")
            myAttr.Value = incoming_datetime.ToString("yyyy-MM-dd HH:mm:ss")
            myRecord.Attributes.Append(myAttr)
            myNode.AppendChild(myRecord)
        End If

        myDoc.Save(FILENAME_SUBMITQUEUE)
        ' A number that CheckAllList does not find is also written to the intern blacklist, and
        ' the main screen then reloads that list.
        If CheckAllList(write_phonenumber) = False Then
            InternBlacklist.WriteInternBlacklist(write_phonenumber, write_companyname, write_companycat, write_callcat)
            MainScreen.LoadInternBlacklist()
        End If
        ' Reloads the submit queue after the file has been saved.
        LoadSubmitQueue()
    End Sub

    ''' <summary>
    ''' Returns True when any record anywhere in the file has the given datetime attribute; the
    ''' phone number takes no part in the match.
    ''' </summary>
    Private Function CheckSubmitQueue(ByVal check_phonenumber As String, ByVal check_datetime As Date) As Boolean
        Dim matches As XmlNodeList
        Dim xmldoc As XmlDocument = New XmlDocument
        xmldoc.Load(FILENAME_SUBMITQUEUE)
        matches = xmldoc.SelectNodes("//record[@datetime='" & check_datetime.ToString("yyyy-MM-dd HH:mm:ss") & "']")

        If matches.Count > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Cancel sets dontsave before closing, so the Closing handler neither validates nor saves.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        dontsave = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the title, labels and menu captions from resource strings each time the form loads.
    ''' </summary>
    Private Sub ReportCallsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = rm.GetString("ReportCalls", ci)
        PhoneNumberLabel.Text = rm.GetString("PhoneNumber", ci)
        CompanyNameLabel.Text = rm.GetString("ClaimedIdentity", ci)
        CompanyTypeLabel.Text = rm.GetString("BusinessNature", ci)
        CatLabel.Text = rm.GetString("CallCategory", ci)
        CallDateLabel.Text = rm.GetString("_Date", ci)
        CallTimeLabel.Text = rm.GetString("Time", ci)
        MenuItem2.Text = rm.GetString("Cancel", ci)
        MenuItem1.Text = rm.GetString("Save", ci)
    End Sub
End Class
