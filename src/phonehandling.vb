' Screens incoming phone calls against several number lists and then alerts, hangs up, or answers
' and then hangs up; it also starts automatic definition updates. MonitorNotifications subscribes
' to system state changes. Call-related changes reach ChangeOccurred, which checks the lists in a
' fixed order and passes the first match, as a CallInfo, to HandleIncomingCall. HandleIncomingCall
' carries out the action, logs blocked calls and queues reports. A separate notification reaches
' TimeChangeOccurred, which calls AutoUpdate once enough hours have passed and the battery and
' network settings allow it. Module-level flags stop a ringing call from being handled twice and
' stop an update while a transfer or load is running.
Imports Microsoft.WindowsMobile.PocketOutlook
Imports Microsoft.WindowsMobile.Status
Imports Microsoft.Win32
Imports System.Threading
Module phonehandling

    Public Sub MonitorNotifications()
        'Phone call notification
        Dim incomingcall_notify As New SystemState(CType(73, SystemProperty))
        ' Both call-related notifications share ChangeOccurred, so that handler has to read the
        ' current state to work out what changed.
        AddHandler incomingcall_notify.Changed, AddressOf ChangeOccurred
        ' Adding each SystemState to StateNotificationList keeps it referenced after this method
        ' returns; otherwise only the local variable would refer to it.
        StateNotificationList.Add(incomingcall_notify)
        Dim ringtonemode_notify As New SystemState(CType(74, SystemProperty))
        AddHandler ringtonemode_notify.Changed, AddressOf ChangeOccurred
        StateNotificationList.Add(ringtonemode_notify)
        'Auto data sync
        Dim time_changed_notify As New SystemState(CType(37, SystemProperty))
        AddHandler time_changed_notify.Changed, AddressOf TimeChangeOccurred
        StateNotificationList.Add(time_changed_notify)
    End Sub

    ''' <summary>
    ''' Runs on each change of the watched property and decides from the stored settings and the
    ''' current device state whether a scheduled update is due.
    ''' </summary>
    Private Sub TimeChangeOccurred(ByVal sender As Object, ByVal args As ChangeEventArgs)
        Dim period As Integer
        Dim condition_met As Boolean

        ' A period of zero or less turns automatic sync off entirely.
        If settings_autoupdate_period > 0 Then
            ' TotalHours is a Double, and storing it in the Integer rounds to the nearest whole
            ' hour: 30.6 hours since the last update gives 31.
            period = Now.Subtract(settings_definition_lastupdate).TotalHours

            'Determine if the current network is approriate for auto sync
            ' The low-battery setting lifts only the battery condition; the network one still holds.
            If settings_autoupdate_lowbatteryupdate = True OrElse (SystemState.PowerBatteryState <> BatteryState.Low AndAlso SystemState.PowerBatteryState <> BatteryState.Critical) Then
                ' ActiveSync or a Wi-Fi connection is enough on its own. The data plan is
                ' considered only when neither is present, and while roaming it also needs the
                ' roaming setting.
                If SystemState.ActiveSyncStatus = ActiveSyncStatus.Synchronizing OrElse SystemState.WiFiStateConnected = True Then
                    condition_met = True
                ElseIf settings_autoupdate_usedataplan = True Then
                    If SystemState.PhoneRoaming = True Then
                        If settings_autoupdate_useroamingdata = True Then
                            condition_met = True
                        End If
                    Else
                        condition_met = True
                    End If
                End If
            End If

            If condition_met = True Then
                ' The test is strictly greater than: with a 24-hour period, 24.4 hours rounds to
                ' 24 and waits, while 24.6 rounds to 25 and starts an update.
                If period > settings_autoupdate_period Then
                    AutoUpdate("Scheduled")
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Starts a transfer only when none is already running and definitions aren't being loaded, so
    ''' repeated time notifications can't stack transfers. triggerevent only labels the log line.
    ''' </summary>
    Private Sub AutoUpdate(ByVal triggerevent As String)
        If current_definition_transfer_inprogress = False Then
            If current_loading_definition = False Then
                WriteLogFile(FILENAME_TRANSFERLOG, "Auto data sync started: " & triggerevent)
                MainScreen.StartTransferDef(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change of either watched call property and reads the live state rather than
    ''' args. While a call rings, the number is checked in a fixed order: user blacklist, contacts,
    ''' internal blacklist, main whitelist, main database, range database, and finally the
    ''' unknown-caller default. The first match decides the action and ends the handler. In
    ''' benchmark mode the caller is fixed to "0", contacts are skipped, each stage's time is
    ''' recorded and the call is hung up directly.
    ''' </summary>
    Public Sub ChangeOccurred(ByVal sender As Object, ByVal args As ChangeEventArgs)

        If SystemState.PhoneIncomingCall = True Then
            ' A call is handled once, though other notifications, such as a ring tone change,
            ' arrive while it still rings.
            If current_handlecall_incoming = True Then Exit Sub
            ' Set before any check, so later notifications during the same ring return at once. It
            ' is cleared only in the Else branch at the end, once no incoming call is reported.
            current_handlecall_incoming = True
            ' Screening runs when the firewall is enabled or a benchmark is requested. Otherwise
            ' the flag stays set and the call rings normally.
            If global_disable_firewall = False Or current_benchmark_mode = True Then
                Dim caller As String
                Dim current_callinfo As New CallInfo
                Dim startexceutiontime As TimeSpan
                Dim endexceutiontime As TimeSpan
                'Benchmark
                Dim j As Integer
                Dim blacklist_from As Decimal
                Dim blacklist_to As Decimal
                Dim callerid_value As Decimal
                Dim length As Integer
                Dim rangedb_from As Decimal
                Dim rangedb_to As Decimal
                Dim rangedb_callerid As Decimal

                If current_benchmark_mode = True Then
                    startexceutiontime = DateTime.Now.TimeOfDay
                End If

                If current_benchmark_mode = True Then
                    caller = "0"
                Else
                    ' An empty or missing result goes to the no-caller-ID branch at the end.
                    caller = FilterPhoneNumber(SystemState.PhoneIncomingCallerNumber)
                End If


                If caller IsNot Nothing AndAlso caller <> "" Then
                    If current_benchmark_mode = True Then
                        endexceutiontime = DateTime.Now.TimeOfDay
                        ' Each slot holds the milliseconds since the previous mark, and the mark
                        ' is reset right after. The slots therefore time separate stages, not
                        ' running totals.
                        benchmark_timerecord(1) = endexceutiontime.TotalMilliseconds - startexceutiontime.TotalMilliseconds
                        startexceutiontime = DateTime.Now.TimeOfDay
                    End If

                    'User defined blacklist
                    For j = LBound(userblacklist_id) To UBound(userblacklist_id)
                        blacklist_from = CDec(userblacklist_phonenumberstart(j))
                        ' In VB, comparing a String to Nothing with = is also true for an empty
                        ' string, so a rule with no end number matches exactly its start number.
                        If userblacklist_phonenumberend(j) = Nothing Then
                            blacklist_to = CDec(userblacklist_phonenumberstart(j))
                        Else
                            blacklist_to = CDec(userblacklist_phonenumberend(j))
                        End If

                        ' Only the caller's last digits are compared, as many as the rule's start
                        ' number has. For caller 0123456789 and start 456000, the last 6
                        ' characters, 456789, are kept and fall within 456000 to 456999. A caller
                        ' no longer than the start number is compared whole.
                        If caller.Length > userblacklist_phonenumberstart(j).Length Then
                            length = caller.Length - userblacklist_phonenumberstart(j).Length
                            ' CDec needs the kept characters to be numeric; otherwise it raises an
                            ' exception.
                            callerid_value = CDec(caller.Substring(length, caller.Length - length))
                        Else
                            callerid_value = CDec(caller)
                        End If
                        If callerid_value >= blacklist_from Then
                            If callerid_value <= blacklist_to Then
                                current_callinfo.Type = CallType.UserBlacklist
                                current_callinfo.CallerID = callerid_value
                                current_callinfo.CompanyName = userblacklist_rulename(j)
                                current_callinfo.ID = Nothing
                                ' The rule's own action is used here, not a global protection
                                ' setting.
                                current_callinfo.Action = userblacklist_action(j)
                                current_callinfo.DateTime = Now()
                                HandleIncomingCall(current_callinfo)
                                Exit Sub
                            End If
                        End If

                    Next

                    If current_benchmark_mode = True Then
                        endexceutiontime = DateTime.Now.TimeOfDay
                        benchmark_timerecord(2) = endexceutiontime.TotalMilliseconds - startexceutiontime.TotalMilliseconds
                        startexceutiontime = DateTime.Now.TimeOfDay
                    End If

                    'Search for contact
                    If current_benchmark_mode = False Then
                        ' Contacts come after the user blacklist, so a blacklisted number is
                        ' blocked even if it is saved as a contact. They come before every
                        ' definition list, so those lists never block a saved contact.
                        If SystemState.PhoneIncomingCallerContact IsNot Nothing Then
                            current_callinfo.Type = CallType.InContact
                            current_callinfo.CallerID = caller
                            current_callinfo.CompanyName = SystemState.PhoneIncomingCallerName
                            current_callinfo.ID = Nothing
                            current_callinfo.Action = CallHandling.AlertOnly
                            current_callinfo.DateTime = Now()
                            HandleIncomingCall(current_callinfo)
                            Exit Sub
                        End If
                    End If

                    If current_benchmark_mode = True Then
                        endexceutiontime = DateTime.Now.TimeOfDay
                        benchmark_timerecord(3) = endexceutiontime.TotalMilliseconds - startexceutiontime.TotalMilliseconds
                        startexceutiontime = DateTime.Now.TimeOfDay
                    End If

                    'Intern blacklist
                    For j = LBound(internblacklist_phonenumber) To UBound(internblacklist_phonenumber)

                        ' This is a suffix match: the entry must equal the end of the caller
                        ' number, so entry 5551234 matches caller 0015551234.
                        If caller.EndsWith(internblacklist_phonenumber(j)) = True Then
                            current_callinfo.Type = CallType.InternBlacklist
                            If caller.Length > internblacklist_phonenumber(j).Length Then
                                length = caller.Length - internblacklist_phonenumber(j).Length
                                current_callinfo.CallerID = CDec(caller.Substring(length, caller.Length - length))
                            Else
                                current_callinfo.CallerID = CDec(caller)
                            End If
                            current_callinfo.CompanyName = internblacklist_companyname(j)
                            ' Every internal blacklist hit uses the same action, taken from
                            ' settings.
                            current_callinfo.Action = settings_protection_internblacklist
                            current_callinfo.DateTime = Now()
                            HandleIncomingCall(current_callinfo)
                            Exit Sub
                        End If
                    Next

                    If current_benchmark_mode = True Then
                        endexceutiontime = DateTime.Now.TimeOfDay
                        benchmark_timerecord(4) = endexceutiontime.TotalMilliseconds - startexceutiontime.TotalMilliseconds
                        startexceutiontime = DateTime.Now.TimeOfDay
                    End If

                    'main White List
                    For j = LBound(definition_whitemain_id) To UBound(definition_whitemain_id)
                        ' The whitelist is checked before the main and range databases, so a
                        ' whitelisted number only alerts even if those lists also hold it.
                        If caller.EndsWith(definition_whitemain_phonenumber(j)) = True Then
                            current_callinfo.Type = CallType.WhiteMain
                            If caller.Length > definition_whitemain_phonenumber(j).Length Then
                                length = caller.Length - definition_whitemain_phonenumber(j).Length
                                current_callinfo.CallerID = CDec(caller.Substring(length, caller.Length - length))
                            Else
                                current_callinfo.CallerID = CDec(caller)
                            End If
                            current_callinfo.CallerID = caller
                            current_callinfo.CompanyName = definition_whitemain_companyname(j)
                            current_callinfo.ID = definition_whitemain_id(j)
                            current_callinfo.Action = CallHandling.AlertOnly
                            current_callinfo.DateTime = Now()
                            HandleIncomingCall(current_callinfo)
                            Exit Sub
                        End If
                    Next

                    If current_benchmark_mode = True Then
                        endexceutiontime = DateTime.Now.TimeOfDay
                        benchmark_timerecord(5) = endexceutiontime.TotalMilliseconds - startexceutiontime.TotalMilliseconds
                        startexceutiontime = DateTime.Now.TimeOfDay
                    End If

                    'main database
                    For j = LBound(definition_maindb_id) To UBound(definition_maindb_id)
                        ' Same suffix match as the internal blacklist. The action comes from
                        ' settings_protection_maindb, and the entry's ID travels in the CallInfo.
                        If caller.EndsWith(definition_maindb_phonenumber(j)) = True Then
                            current_callinfo.Type = CallType.MainDB
                            If caller.Length > definition_maindb_phonenumber(j).Length Then
                                length = caller.Length - definition_maindb_phonenumber(j).Length
                                current_callinfo.CallerID = CDec(caller.Substring(length, caller.Length - length))
                            Else
                                current_callinfo.CallerID = CDec(caller)
                            End If
                            current_callinfo.CompanyName = definition_maindb_companyname(j)
                            current_callinfo.ID = definition_maindb_id(j)
                            current_callinfo.Action = settings_protection_maindb
                            current_callinfo.DateTime = Now()
                            HandleIncomingCall(current_callinfo)
                            Exit Sub
                        End If
                    Next

                    If current_benchmark_mode = True Then
                        endexceutiontime = DateTime.Now.TimeOfDay
                        benchmark_timerecord(6) = endexceutiontime.TotalMilliseconds - startexceutiontime.TotalMilliseconds
                        startexceutiontime = DateTime.Now.TimeOfDay
                    End If


                    'Global definitions
                    For j = LBound(definition_rangedb_id) To UBound(definition_rangedb_id)
                        ' Range rules always read both bounds. The caller is cut to the length of
                        ' the start number, as in the user blacklist, so bounds of a different
                        ' length compare against a suffix of the start's length.
                        rangedb_from = CDec(definition_rangedb_phonenumberstart(j))
                        rangedb_to = CDec(definition_rangedb_phonenumberend(j))


                        If caller.Length > definition_rangedb_phonenumberstart(j).Length Then
                            length = caller.Length - definition_rangedb_phonenumberstart(j).Length
                            rangedb_callerid = CDec(caller.Substring(length, caller.Length - length))
                        Else
                            rangedb_callerid = CDec(caller)
                        End If
                        If rangedb_callerid >= rangedb_from Then
                            If rangedb_callerid <= rangedb_to Then
                                current_callinfo.Type = CallType.RangeDB
                                current_callinfo.CallerID = rangedb_callerid
                                current_callinfo.CompanyName = definition_rangedb_companyname(j)
                                current_callinfo.ID = definition_rangedb_id(j)
                                current_callinfo.Action = settings_protection_rangedb
                                current_callinfo.DateTime = Now()
                                HandleIncomingCall(current_callinfo)
                                Exit Sub
                            End If
                        End If
                    Next

                    If current_benchmark_mode = True Then
                        endexceutiontime = DateTime.Now.TimeOfDay
                        benchmark_timerecord(7) = endexceutiontime.TotalMilliseconds - startexceutiontime.TotalMilliseconds
                        startexceutiontime = DateTime.Now.TimeOfDay
                    End If

                    'Normal
                    current_callinfo.Type = CallType.Unknown
                    ' No list matched, so the number itself stands in as the name. In benchmark
                    ' mode the action is set to Hangup, but the call is ended by calling Hangup
                    ' directly rather than through HandleIncomingCall.
                    current_callinfo.CallerID = caller
                    current_callinfo.CompanyName = caller
                    current_callinfo.ID = Nothing
                    If current_benchmark_mode = True Then
                        current_callinfo.Action = CallHandling.Hangup
                    Else
                        current_callinfo.Action = CallHandling.AlertOnly
                    End If
                    current_callinfo.DateTime = Now()

                    If current_benchmark_mode = True Then
                        'Hangup from application
                        Hangup()
                        endexceutiontime = DateTime.Now.TimeOfDay
                        benchmark_timerecord(8) = endexceutiontime.TotalMilliseconds - startexceutiontime.TotalMilliseconds
                        ' Benchmark results only appear in this message box; nothing is logged,
                        ' counted or reported for the test call.
                        MsgBox("Test completed" & vbNewLine & vbNewLine & "Items" & vbTab & "Response Time(ms)" & vbNewLine _
                        & "Notify of phone call" & vbTab & benchmark_timerecord(1) & vbNewLine _
                        & "1)Custom Blacklist" & vbTab & benchmark_timerecord(2) & vbNewLine _
                        & "2)Contacts" & vbTab & benchmark_timerecord(3) & vbNewLine _
                        & "3)Intern Blacklist" & vbTab & benchmark_timerecord(4) & vbNewLine _
                        & "4)Main Blacklist" & vbTab & benchmark_timerecord(6) & vbNewLine _
                        & "5)Suspicious Range" & vbTab & benchmark_timerecord(7) & vbNewLine _
                        & "Hangup" & vbTab & benchmark_timerecord(8), MsgBoxStyle.Information, "Benchmark")
                    Else
                        HandleIncomingCall(current_callinfo)
                        Exit Sub
                    End If

                Else
                    ' No caller ID
                    current_callinfo.Type = CallType.NoCallerID
                    ' Reached when the filtered caller is empty or Nothing. The private-number
                    ' setting decides the action, and this type is not among those
                    ' HandleIncomingCall counts as blocked.
                    current_callinfo.CallerID = caller
                    current_callinfo.ID = Nothing
                    current_callinfo.CompanyName = caller
                    current_callinfo.Action = settings_protection_privatenumber
                    current_callinfo.DateTime = Now()
                    HandleIncomingCall(current_callinfo)
                    Exit Sub
                End If

            End If
        Else
            ' Any notification that reports no incoming call re-arms the handler for the next
            ' call.
            current_handlecall_incoming = False
        End If

    End Sub

    ''' <summary>
    ''' Carries out the chosen action. It then counts and logs the call if it came from one of the
    ''' four blocking lists, and queues an automatic report for the three definition-based ones.
    ''' </summary>
    Private Sub HandleIncomingCall(ByVal current_callinfo As CallInfo)

        ' While another call is in progress, every action becomes an alert, so neither hang-up
        ' branch runs.
        If SystemState.PhoneCallTalking = True Then
            current_callinfo.Action = CallHandling.AlertOnly
        End If

        Select Case current_callinfo.Action
            Case CallHandling.AlertOnly
                AlertScreenIncoming.RefreshScreen(current_callinfo)
                ' ShowDialog is modal, so the logging and reporting below run only after the alert
                ' screen is closed.
                AlertScreenIncoming.ShowDialog()
            Case CallHandling.Hangup
                Hangup()
                If settings_dismiss_missedcall = True Then
                    DismissMissedCall()
                End If
            Case CallHandling.HangupPickup
                ' Waits, answers, waits again and hangs up. Both delays are in milliseconds and
                ' block this thread for their total.
                Thread.Sleep(settings_pickuphangupdelay1)
                Pickup()
                Thread.Sleep(settings_pickuphangupdelay2)
                Hangup()
                If settings_dismiss_missedcall = True Then
                    DismissMissedCall()
                End If
        End Select

        ' Matches from these lists are logged and counted even when the action was only an alert.
        ' Contact, whitelist, unknown and no-caller-ID calls never are.
        If current_callinfo.Type = CallType.MainDB Or current_callinfo.Type = CallType.RangeDB _
        Or current_callinfo.Type = CallType.UserBlacklist Or current_callinfo.Type = CallType.InternBlacklist Then
            WriteProtectionLog(current_callinfo)
            current_unread_blocked_calls_count += 1
            current_unread_blocked_calls_datetime = current_callinfo.DateTime
            If settings_autoreport = True Then
                MainScreen.RefreshScreen()
            End If
        End If

        ' User blacklist matches are left out of automatic reports. The two SaveData calls differ
        ' only in one numeric argument, chosen by whether the action ended the call.
        If (current_callinfo.Type = CallType.MainDB Or current_callinfo.Type = CallType.RangeDB Or current_callinfo.Type = CallType.InternBlacklist) And settings_autoreport = True Then
            If current_callinfo.Action = CallHandling.Hangup Or current_callinfo.Action = CallHandling.HangupPickup Then
                ReportCallsForm.SaveData(ReportCallsForm.FormMode.Import, current_callinfo.DateTime, current_callinfo.CallerID, "", 94, 9)
            Else
                ReportCallsForm.SaveData(ReportCallsForm.FormMode.Import, current_callinfo.DateTime, current_callinfo.CallerID, "", 93, 9)
            End If
            filerw.LoadSubmitQueue()
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the number matches any main-database entry by suffix or falls inside any
    ''' range rule. found is only compared with zero. Unlike the incoming check, the range test
    ''' converts the whole number rather than a suffix of the start number's length.
    ''' </summary>
    Private Function HandleOutgoingCall(ByVal callerid As String) As Boolean
        Dim found As Integer = 0
        Dim j As Integer
        Dim i As Integer
        Dim rule_from As Decimal
        Dim rule_to As Decimal
        Dim outgoing_call_id As Decimal

        For j = LBound(definition_maindb_id) To UBound(definition_maindb_id)
            If callerid.EndsWith(definition_maindb_phonenumber(j)) = True Then
                found = found + 1
            End If
        Next

        For i = LBound(definition_rangedb_id) To UBound(definition_rangedb_id)
            ' Val reads leading digits and stops at the first other character, giving 0 when there
            ' are none: Val("0800abc") is 800.
            rule_from = Val(definition_rangedb_phonenumberstart(i))
            rule_to = Val(definition_rangedb_phonenumberend(i))
            outgoing_call_id = Val(callerid)
            If outgoing_call_id >= rule_from Then
                If outgoing_call_id <= rule_to Then
                    found = found + 1
                End If
            End If
        Next

        If found = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Calls keybd_event twice with the same key code, first with flag 0 and then with flag 2,
    ''' which marks a key release, so a press is followed by its release.
    ''' </summary>
    Private Sub Hangup()
        api.keybd_event(115, 0, 0, 0)
        api.keybd_event(115, 0, 2, 0)
    End Sub

    ''' <summary>
    ''' Same press-and-release pattern with a different key code. Only the HangupPickup action uses
    ''' it.
    ''' </summary>
    Private Sub Pickup()
        api.keybd_event(114, 0, 0, 0)
        api.keybd_event(114, 0, 2, 0)
    End Sub

    ''' <summary>
    ''' Lowers the phone's missed-call counter in the registry by one, reading 0 when the value is
    ''' absent. Registry errors are written to the error log instead of being raised, so call
    ''' handling continues.
    ''' </summary>
    Private Sub DismissMissedCall()
        Dim missedcallcount As Integer
        Try
            missedcallcount = Registry.GetValue("HKEY_CURRENT_USER\System\State\Phone", "Missed Call Count", 0)
            Registry.SetValue("HKEY_CURRENT_USER\System\State\Phone", "Missed Call Count", missedcallcount - 1)
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, "Dismiss missed call: register access error, details:" & vbNewLine _
            & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current ring tone script to global_original_ringtone_script before blanking it.
    ''' RestoreRingTone writes back whatever that global holds, so this must run first for the saved
    ''' script to be the real one.
    ''' </summary>
    Private Sub MuteRingTone()
        Try
            global_original_ringtone_script = Registry.GetValue("HKEY_CURRENT_USER\ControlPanel\Sounds\RingTone0", "Script", "")
            Registry.SetValue("HKEY_CURRENT_USER\ControlPanel\Sounds\RingTone0", "Script", "")
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, "Mute ringtone: registry access error, details:" & vbNewLine _
            & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' On failure the error is logged and the blanked script stays in place.
    ''' </summary>
    Private Sub RestoreRingTone()
        Try
            Registry.SetValue("HKEY_CURRENT_USER\ControlPanel\Sounds\RingTone0", "Script", global_original_ringtone_script)
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, "Mute ringtone: registry access error, details:" & vbNewLine _
            & ex.Message)
        End Try
    End Sub

End Module
