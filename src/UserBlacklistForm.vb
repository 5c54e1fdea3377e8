' Adds or edits one rule in the user blacklist XML file, where a rule is a named phone number or
' number range paired with a call-handling action. A caller runs LoadInfo to set the mode and
' prefill the controls, then shows the form, and the Load handler translates the labels and
' selects the stored action in the combo box. Saving happens in the Closing handler. It validates
' the input and cancels the close on any failure, then writes the record by its id attribute and
' has MainScreen and UserBlacklist reload. The Back menu sets a flag so closing skips all of this.
Imports System
Imports System.Data
Imports System.Xml
Imports Microsoft.WindowsMobile.PocketOutlook
Imports Microsoft.WindowsMobile.Forms
Imports System.Text


Public Class UserBlacklistForm
    Public Enum LoadMode
        Add
        Edit
    End Enum
    Public mode As LoadMode
    ''' <summary>
    ''' The action to preselect in the combo box: set by LoadInfo and read only by the Load handler.
    ''' The saved action comes from the combo box, not from this field.
    ''' </summary>
    Private action As CallHandling
    ''' <summary>
    ''' When True, the Closing handler returns at once without validating or writing. Only the Back
    ''' menu sets it, and LoadInfo resets it to False.
    ''' </summary>
    Private dontsave As Boolean
    ''' <summary>
    ''' The Save menu only closes the form, because the actual validation and writing happen in the
    ''' Closing handler.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub

    'LoadInfo is used to pre-load some pre-existing data into the BlackListForm.
    'Call it in your class before you call Form.Show().
    Public Sub LoadInfo(ByVal incomingmode As LoadMode, ByVal incomingid As String, ByVal edit_phonenumberstart As String, ByVal edit_phonenumberend As String, ByVal edit_rulename As String, ByVal edit_action As Integer)
        mode = incomingmode
        dontsave = False
        If incomingmode = UserBlacklistForm.LoadMode.Edit Then
            RuleNameTextBox.Text = edit_rulename
            ' In VB, a string compared to Nothing is also equal when it is empty, so an empty end
            ' number leaves the range checkbox unchecked.
            If edit_phonenumberend = Nothing Then
                GroupNumberCheckbox.Checked = False
            Else
                GroupNumberCheckbox.Checked = True
            End If
            phonenumberstartTextBox.Text = edit_phonenumberstart
            phonenumberendTextBox.Text = edit_phonenumberend
            action = edit_action
            IDTextBox.Text = incomingid
            'incomingid is used to know what record to replace in an edit
        Else
            'Something is done here to the hidden textboxes to track this record
            RuleNameTextBox.Text = Nothing
            GroupNumberCheckbox.Checked = False
            phonenumberstartTextBox.Text = Nothing
            phonenumberendTextBox.Text = Nothing
            action = CallHandling.AlertOnly
            ' In add mode the id is the current time to the second. It is stored in the hidden box
            ' and becomes the new record's id attribute.
            IDTextBox.Text = Now.ToString("yyyy-MM-dd HH:mm:ss")
        End If
    End Sub
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        dontsave = True
        Me.Close()
    End Sub
    Private Sub UserBlacklistForm_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If dontsave = True Then Exit Sub
        Dim phonenumberstart As Decimal
        Dim phonenumberend As Decimal
        ' Val reads only the leading numeric part, so "555-1234" gives 555, and an empty box gives
        ' 0, which the start check below rejects.
        phonenumberstart = Val(phonenumberstartTextBox.Text)
        phonenumberend = Val(phonenumberendTextBox.Text)

        If RuleNameTextBox.Text = Nothing Then
            MsgBox(rm.GetString("EnterRuleName", ci), MsgBoxStyle.Exclamation, Me.Text)
            e.Cancel = True
            Exit Sub
        End If
        If ActionComboBox.SelectedIndex = -1 Then
            MsgBox(rm.GetString("EnterAction", ci), MsgBoxStyle.Exclamation, Me.Text)
            e.Cancel = True
            Exit Sub
        End If
        If phonenumberstart <= 0 Then
            MsgBox(rm.GetString("InvalidStartPhone", ci), MsgBoxStyle.Exclamation, Me.Text)
            e.Cancel = True
            Exit Sub
        End If
        If GroupNumberCheckbox.Checked = True Then
            If phonenumberend <= 0 Then
                MsgBox(rm.GetString("InvalidEndPhone", ci), MsgBoxStyle.Exclamation, Me.Text)
                e.Cancel = True
                Exit Sub
            End If
            ' Compares the digit counts of the parsed numbers, so 5550000 and 5559999 pass while
            ' 999 and 1000 are refused. Leading zeros are lost in parsing, so "0123" counts as
            ' three digits.
            If phonenumberstart.ToString.Length <> phonenumberend.ToString.Length Then
                MsgBox(rm.GetString("SameLength", ci), MsgBoxStyle.Exclamation, Me.Text)
                e.Cancel = True
                Exit Sub
            End If
            ' The start must be strictly smaller than the end, so a range with equal ends is
            ' refused.
            If phonenumberstart >= phonenumberend Then
                MsgBox(rm.GetString("EndPhoneLarger", ci), MsgBoxStyle.Exclamation, Me.Text)
                e.Cancel = True
                Exit Sub
            End If
        End If
        ' The whole file is loaded, changed in memory and saved. Any exception is logged and
        ' reported, but e.Cancel stays False, so the form still closes.
        Try
            Dim xml1 As New XmlDocument
            Dim node1 As XmlNode
            Dim nodelist1 As XmlNodeList
            xml1.Load(FILENAME_USERBLACKLIST)
            If mode = LoadMode.Edit Then 'xml nodes directly alterable through GUI will have the ID of the node being edited
                'Find an edit node
                nodelist1 = xml1.SelectNodes("/blacklist/record[@id='" & IDTextBox.Text & "']")
                For Each node1 In nodelist1
                    'Find the blacklist record here for the one to work with

                    node1.SelectSingleNode("phonenumberstart").InnerText = phonenumberstartTextBox.Text
                    node1.SelectSingleNode("phonenumberend").InnerText = phonenumberendTextBox.Text
                    node1.SelectSingleNode("rulename").InnerText = RuleNameTextBox.Text
                    node1.SelectSingleNode("action").InnerText = CType(ActionComboBox.SelectedItem, ValueDescriptionPair).Value
                Next
            Else
                'This is the add mode
                'Find root of node tree
                node1 = xml1.SelectSingleNode("/blacklist")

                'Construct a record node for the UserBlacklist
                Dim userbl_rec As XmlNode = xml1.CreateElement("record")
                Dim userbl_rec_phoneno_st As XmlElement = xml1.CreateElement("phonenumberstart")
                userbl_rec_phoneno_st.InnerText = Me.phonenumberstartTextBox.Text
                Dim userbl_rec_phoneno_end As XmlElement = xml1.CreateElement("phonenumberend")
                userbl_rec_phoneno_end.InnerText = Me.phonenumberendTextBox.Text
                Dim userbl_rec_rulename As XmlElement = xml1.CreateElement("rulename")
                userbl_rec_rulename.InnerText = RuleNameTextBox.Text
                Dim userbl_rec_action As XmlElement = xml1.CreateElement("action")
                userbl_rec_action.InnerText = CType(ActionComboBox.SelectedItem, ValueDescriptionPair).Value

                'Create the nodes
                userbl_rec.AppendChild(userbl_rec_phoneno_st)
                userbl_rec.AppendChild(userbl_rec_phoneno_end)
                userbl_rec.AppendChild(userbl_rec_rulename)
                userbl_rec.AppendChild(userbl_rec_action)

                'Create a unique record identifier for this rule (must be unique for mass edits of this form)
                Dim userbl_rec_id As XmlAttribute = xml1.CreateAttribute("id")
                userbl_rec_id.Value = IDTextBox.Text
                userbl_rec.Attributes.Append(userbl_rec_id)
                node1.AppendChild(userbl_rec)
            End If
            xml1.Save(FILENAME_USERBLACKLIST)
            MainScreen.LoadUserBlacklist()
            UserBlacklist.RefreshScreen()
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, FILENAME_USERBLACKLIST & " write error:" & vbNewLine & ex.ToString)
            MsgBox(rm.GetString("CustomBLError", ci), MsgBoxStyle.Critical, rm.GetString("FileAccessError", ci))
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Runs after LoadInfo once the form is shown. The three actions are re-added each time, and
    ''' the item whose Value equals the action field is selected, with Exit Sub ending the loop on
    ''' the match. If nothing matches, the selection stays at -1 and Closing will ask for an action.
    ''' </summary>
    Private Sub UserBlacklistForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Translate the form
        Me.Text = rm.GetString("CustomBlacklist", ci)
        RuleNameLabel.Text = rm.GetString("RuleName", ci)
        ImportFromContactsLink.Text = "(" & rm.GetString("ImportFromContacts", ci) & ")"
        GroupNumberCheckbox.Text = rm.GetString("NumberRange", ci)
        phonenumberstartLabel.Text = rm.GetString("PhoneNumberStart", ci)
        phonenumberendLabel.Text = rm.GetString("PhoneNumberEnd", ci)
        ActionLabel.Text = rm.GetString("Action", ci)
        MenuItem2.Text = rm.GetString("Back", ci)
        MenuItem1.Text = rm.GetString("Save", ci)

        'Populate the combobox for ActionCombobox
        ActionComboBox.Items.Clear()
        ActionComboBox.Items.Add(New ValueDescriptionPair(CallHandling.AlertOnly, ActionToText(CallHandling.AlertOnly)))
        ActionComboBox.Items.Add(New ValueDescriptionPair(CallHandling.Hangup, ActionToText(CallHandling.Hangup)))
        ActionComboBox.Items.Add(New ValueDescriptionPair(CallHandling.HangupPickup, ActionToText(CallHandling.HangupPickup)))
        For Each vdp As ValueDescriptionPair In ActionComboBox.Items
            If vdp.Value = action Then
                ActionComboBox.SelectedItem = vdp
                Exit Sub
            End If
        Next
    End Sub

    Private Sub ImportLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Opens the Contacts picker limited to contacts that have a phone number, and lets the user
    ''' pick a specific number rather than only a contact. The contact's name fills the rule name
    ''' and the filtered number fills the start box, leaving the end number as it was.
    ''' </summary>
    Private Sub ImportFromContactsLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportFromContactsLink.Click
        Dim choosecontact1 As New ChooseContactDialog
        choosecontact1.Owner = Me
        choosecontact1.Title = rm.GetString("ImportFromContacts", ci)
        choosecontact1.HideNew = True
        choosecontact1.ChooseContactOnly = False
        choosecontact1.RequiredProperties = New ContactProperty() {ContactProperty.AllPhone}
        If choosecontact1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            RuleNameTextBox.Text = choosecontact1.SelectedContactName
            phonenumberstartTextBox.Text = FilterPhoneNumber(choosecontact1.SelectedPropertyValue)
        End If
        ' Disposed after ShowDialog returns, whatever the result.
        choosecontact1.Dispose()
    End Sub

    ''' <summary>
    ''' Unchecking clears the end number, so a single-number rule is saved with an empty end element
    ''' and LoadInfo later reads it back as unchecked.
    ''' </summary>
    Private Sub GroupNumber_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupNumberCheckbox.CheckStateChanged
        If GroupNumberCheckbox.Checked = True Then
            phonenumberendLabel.Enabled = True
            phonenumberendTextBox.Enabled = True
        Else
            phonenumberendLabel.Enabled = False
            phonenumberendTextBox.Enabled = False
            phonenumberendTextBox.Text = Nothing
        End If
    End Sub
End Class
