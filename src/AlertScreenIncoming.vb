''' <summary>
''' Shown for an incoming call whose action is an alert: the number, the claimed identity, the list
''' that matched and the action, at the alert box position from the settings.
''' </summary>
Public Class AlertScreenIncoming

    ''' <summary>
    ''' This only fills the form from one CallInfo and does not show it. The manual start position
    ''' is what makes the alert box Location from the settings apply.
    ''' </summary>
    Friend Sub RefreshScreen(ByVal current_callinfo As CallInfo)
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(settings_alertscreen_location_x, settings_alertscreen_location_y)
        ' Titles and captions are set again on each refresh, so a change of culture in ci shows on
        ' the next call.
        Me.Text = rm.GetString("IncomingCall", ci)
        MenuItem1.Text = rm.GetString("Back", ci)

        ' In Visual Basic an empty string also equals Nothing here, so an empty caller ID shows
        ' the no-number text too.
        If current_callinfo.CallerID = Nothing Then
            PhoneNumberLabel.Text = "[" & rm.GetString("NoNumber", ci) & "]"
        Else
            PhoneNumberLabel.Text = rm.GetString("PhoneNumber", ci) & ": " & current_callinfo.CallerID
        End If
        CompanyNameLabel.Text = rm.GetString("ClaimedIdentity", ci) & ": " & current_callinfo.CompanyName

        ' Each list type gets its own label text; for example, WhiteMain gives Whitelist. Any
        ' other type shows the unknown number text.
        Select Case current_callinfo.Type
            Case CallType.NoCallerID
                ListLabel.Text = rm.GetString("NoNumber", ci)
            Case CallType.UserBlacklist
                ListLabel.Text = rm.GetString("CustomBlacklist", ci)
            Case CallType.InContact
                ListLabel.Text = rm.GetString("InContact", ci)
            Case CallType.WhiteMain
                ListLabel.Text = rm.GetString("Whitelist", ci)
            Case CallType.MainDB
                ListLabel.Text = rm.GetString("MainBlacklist", ci)
            Case CallType.RangeDB
                ListLabel.Text = rm.GetString("SuspiciousRange", ci)
            Case CallType.InternBlacklist
                ListLabel.Text = rm.GetString("InternBlacklist", ci)
            Case Else
                ListLabel.Text = rm.GetString("UnknownNumber", ci)
        End Select
        ActionLabel.Text = rm.GetString("Action", ci) & ": " & ActionToText(current_callinfo.Action)
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub
End Class
