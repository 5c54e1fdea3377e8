' Shows a window where the user picks a call-handling action for four kinds of call: private
' numbers, the internal blacklist, the main blacklist and suspicious ranges. It then writes those
' choices back to the settings XML file. Load fills each combo box with the same three
' CallHandling actions, and RefreshScreen then selects the entries matching the shared
' settings_protection_* values. Closing the window runs SaveSettings, which updates both those
' shared values and the file, unless Back set dontsave first. The Save item only closes the window
' and relies on that closing path.
Imports System.Xml

Public Class ProtectionSettings
    ''' <summary>
    ''' Set by Back and cleared at each Load, so only the closing after Back skips saving.
    ''' </summary>
    Private dontsave As Boolean

    ''' <summary>
    ''' Both menu items end by closing the window, so this flag alone decides whether SaveSettings
    ''' runs.
    ''' </summary>
    Private Sub ProtectionSettings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'If not called by menuitem 2 (which is quitting without saving), then automatically saves when the window is closing.
        If dontsave Then
            Exit Sub
        End If
        SaveSettings()
    End Sub

    Private Sub ProtectionSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dontsave = False
        Me.Text = rm.GetString("ProtectionSettings", ci)
        ProtectionDescLink.Text = rm.GetString("Desc", ci)
        ProtectionDesc.Text = rm.GetString("ProtectionSettingsDesc", ci)
        PrivateNumberLabel.Text = rm.GetString("NoNumber", ci)
        InternBlacklistLabel.Text = rm.GetString("InternBlacklist", ci)
        MaindbLabel.Text = rm.GetString("MainBlacklist", ci)
        rangedbLabel.Text = rm.GetString("SuspiciousRange", ci)
        MenuItem2.Text = rm.GetString("Back", ci)
        MenuItem1.Text = rm.GetString("Save", ci)

        ' Clearing first keeps repeated loads from duplicating entries. All four boxes get the
        ' actions in the same order: AlertOnly, Hangup, HangupPickup.
        PrivateNumber.Items.Clear()
        PrivateNumber.Items.Add(New ValueDescriptionPair(CallHandling.AlertOnly, ActionToText(CallHandling.AlertOnly)))
        PrivateNumber.Items.Add(New ValueDescriptionPair(CallHandling.Hangup, ActionToText(CallHandling.Hangup)))
        PrivateNumber.Items.Add(New ValueDescriptionPair(CallHandling.HangupPickup, ActionToText(CallHandling.HangupPickup)))

        InternBlacklistComboBox.Items.Clear()
        InternBlacklistComboBox.Items.Add(New ValueDescriptionPair(CallHandling.AlertOnly, ActionToText(CallHandling.AlertOnly)))
        InternBlacklistComboBox.Items.Add(New ValueDescriptionPair(CallHandling.Hangup, ActionToText(CallHandling.Hangup)))
        InternBlacklistComboBox.Items.Add(New ValueDescriptionPair(CallHandling.HangupPickup, ActionToText(CallHandling.HangupPickup)))

        maindb.Items.Clear()
        maindb.Items.Add(New ValueDescriptionPair(CallHandling.AlertOnly, ActionToText(CallHandling.AlertOnly)))
        maindb.Items.Add(New ValueDescriptionPair(CallHandling.Hangup, ActionToText(CallHandling.Hangup)))
        maindb.Items.Add(New ValueDescriptionPair(CallHandling.HangupPickup, ActionToText(CallHandling.HangupPickup)))

        rangedb.Items.Clear()
        rangedb.Items.Add(New ValueDescriptionPair(CallHandling.AlertOnly, ActionToText(CallHandling.AlertOnly)))
        rangedb.Items.Add(New ValueDescriptionPair(CallHandling.Hangup, ActionToText(CallHandling.Hangup)))
        rangedb.Items.Add(New ValueDescriptionPair(CallHandling.HangupPickup, ActionToText(CallHandling.HangupPickup)))

        ' This must follow the filling of the lists, since RefreshScreen can only select items
        ' already present.
        RefreshScreen()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' Saving happens in the Closing handler, because dontsave stays False on this path.
        Me.Close()
    End Sub

    Private Sub SaveSettings()
        ' Any failure lands in the catch, such as a missing file, a missing child node, or a box
        ' with no selection whose SelectedItem cast gives Nothing. Shared values assigned before
        ' the failure stay changed while the file is left unsaved.
        Try
            Dim settings As New XmlDocument
            settings.Load(FILENAME_SETTINGS)
            Dim xnl As XmlNodeList = settings.SelectNodes("/settings/protection")
            ' Each /settings/protection node gets the same four values. If no such node exists,
            ' the loop body never runs, the shared values keep their old contents and the file is
            ' saved unchanged.
            For Each xn As XmlNode In xnl
                ' Each shared value is set alongside its XML node, so the running program sees the
                ' choice without rereading the file.
                settings_protection_privatenumber = CType(PrivateNumber.SelectedItem, ValueDescriptionPair).Value
                xn.SelectSingleNode("privatenumber").InnerText = CType(PrivateNumber.SelectedItem, ValueDescriptionPair).Value
                settings_protection_internblacklist = CType(InternBlacklistComboBox.SelectedItem, ValueDescriptionPair).Value
                xn.SelectSingleNode("internblacklist").InnerText = CType(InternBlacklistComboBox.SelectedItem, ValueDescriptionPair).Value
                settings_protection_maindb = CType(maindb.SelectedItem, ValueDescriptionPair).Value
                xn.SelectSingleNode("maindb").InnerText = CType(maindb.SelectedItem, ValueDescriptionPair).Value
                settings_protection_rangedb = CType(rangedb.SelectedItem, ValueDescriptionPair).Value
                xn.SelectSingleNode("rangedb").InnerText = CType(rangedb.SelectedItem, ValueDescriptionPair).Value
            Next
            ' Writing happens only once every matching node has been updated, so a failure inside
            ' the loop leaves the file on disk untouched.
            settings.Save(FILENAME_SETTINGS)
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, FILENAME_PROTECTIONLOG & " write error:" & vbNewLine & ex.ToString)
            MsgBox("防護記錄寫入錯誤, 詳情請參閱 errorlog.txt", MsgBoxStyle.Critical, "檔案存取錯誤")
        End Try
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub RefreshScreen()
        ' Each loop selects the first item whose Value equals the stored setting. If none matches,
        ' for example a stored value outside the three actions, the box keeps its previous
        ' selection, which is none right after Load cleared it.
        For Each o As ValueDescriptionPair In PrivateNumber.Items
            If o.Value = settings_protection_privatenumber Then
                PrivateNumber.SelectedItem = o
                Exit For
            End If
        Next

        For Each o As ValueDescriptionPair In InternBlacklistComboBox.Items
            If o.Value = settings_protection_internblacklist Then
                InternBlacklistComboBox.SelectedItem = o
                Exit For
            End If
        Next

        For Each o As ValueDescriptionPair In maindb.Items
            If o.Value = settings_protection_maindb Then
                maindb.SelectedItem = o
                Exit For
            End If
        Next

        For Each o As ValueDescriptionPair In rangedb.Items
            If o.Value = settings_protection_rangedb Then
                rangedb.SelectedItem = o
                Exit For
            End If
        Next
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        dontsave = True
        Close()
    End Sub

    Private Sub ProtectionDescLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProtectionDescLink.Click
        ' Each click flips the description text between shown and hidden.
        If ProtectionDesc.Visible = False Then
            ProtectionDesc.Visible = True
        Else
            ProtectionDesc.Visible = False
        End If
    End Sub
End Class
