' Holds the application's shared state and starts it up. The state is kept as public fields:
' settings, parallel arrays filled from definition data and from the user's lists, and file paths
' under the executable's folder. main builds the resource manager, loads settings through
' MainScreen, picks the display culture and reads the startup switches, then shows MainScreen
' modally. The helpers turn category codes and actions into display text, scale images and strip
' phone numbers down to digits. CheckAllList checks a number against the intern blacklist, the
' user blacklist, the contacts, the main list and the range list in that order, returning True at
' the first match.
Imports System.Reflection
Imports System.Collections.Generic
Imports System.IO
Imports System.Globalization
Imports Microsoft.WindowsMobile.Status

Module mainmodule
    Public StateNotificationList As New ArrayList
    ''' <summary>
    ''' Display culture and localized strings, both set in main; ActionToText reads them, so it only
    ''' works after main has run.
    ''' </summary>
    Public ci As CultureInfo
    Public rm As Resources.ResourceManager

#Region "Declaration - Global Constants and Variables"
    'Global Variables
    Public settings_system_firstrun As Boolean
    Public settings_system_lang As String
    Public settings_definition_currentregion As String
    Public settings_definition_lastupdate As Date
    Public settings_definition_deffilemodified As Date
    Public settings_definition_lastdownload_sucess As Boolean
    Public settings_definition_preferred_uploadserver As String
    Public settings_definition_preferred_downloadserver As String
    Public settings_dismiss_missedcall As Boolean
    Public settings_autoreport As Boolean
    Public settings_alertscreen_location_x As Integer
    Public settings_alertscreen_location_y As Integer
    Public settings_protection_privatenumber As CallHandling
    Public settings_protection_internblacklist As CallHandling
    Public settings_protection_maindb As CallHandling
    Public settings_protection_rangedb As CallHandling
    Public settings_pickuphangupdelay1 As Integer
    Public settings_pickuphangupdelay2 As Integer
    Public settings_autoupdate_period As Integer
    Public settings_autoupdate_usedataplan As Boolean
    Public settings_autoupdate_useroamingdata As Boolean
    Public settings_autoupdate_lowbatteryupdate As Boolean

    Public definition_servers() As String

    Public definition_update As String
    Public definition_time As String
    Public definition_version As String
    Public definition_langid As String
    Public definition_langname As String
    Public definition_regionid As String
    Public definition_regionname As String
    Public definition_countrycode As String
    Public definition_areacode As String

    ''' <summary>
    ''' Parallel arrays: entry i of each belongs to the same record, and CheckAllList walks the id
    ''' array's bounds while indexing the phone-number array.
    ''' </summary>
    Public definition_maindb_id() As String
    Public definition_maindb_phonenumber() As String
    Public definition_maindb_companyname() As String

    Public definition_whitemain_id() As String
    Public definition_whitemain_phonenumber() As String
    Public definition_whitemain_companyname() As String

    ''' <summary>
    ''' Start and end are parsed as Decimal in CheckAllList, so each entry must be a digit-only
    ''' string.
    ''' </summary>
    Public definition_rangedb_id() As String
    Public definition_rangedb_phonenumberstart() As String
    Public definition_rangedb_phonenumberend() As String
    Public definition_rangedb_companyname() As String

    ''' <summary>
    ''' Parallel code and name arrays read by CallCatToText and CompanyCatToText; they must be
    ''' loaded before either is called.
    ''' </summary>
    Public definition_master_callcat_id() As Integer
    Public definition_master_callcat_name() As String
    Public definition_master_callcat_desc() As String
    Public definition_master_companycat_id() As Integer
    Public definition_master_companycat_name() As String
    Public definition_master_companycat_desc() As String

    Private definition_level_id() As String
    Private definition_level_name() As String
    Private definition_level_desc() As String

    ''' <summary>
    ''' Parallel arrays indexed by the id array's bounds; CheckAllList writes a missing end value
    ''' back into userblacklist_phonenumberend.
    ''' </summary>
    Public userblacklist_id() As String
    Public userblacklist_rulename() As String
    Public userblacklist_phonenumberstart() As String
    Public userblacklist_phonenumberend() As String
    Public userblacklist_action() As CallHandling
    ''' <summary>
    ''' Entries are matched as suffixes of the caller's number.
    ''' </summary>
    Public internblacklist_companyname() As String
    Public internblacklist_phonenumber() As String

    Public userwhitelist_id() As String
    Public userwhitelist_rulename() As String
    Public userwhitelist_phonenumberstart() As String
    Public userwhitelist_phonenumberend() As String

    Public submit_caller_datetime() As Date
    Public submit_caller_phonenumber() As String
    Public submit_caller_companyname() As String
    Public submit_caller_companycat() As Integer
    Public submit_caller_callcat() As Integer
    ''' <summary>
    ''' Set True in main only when a non-empty user ID is read from the device.
    ''' </summary>
    Public global_allow_report_caller As Boolean
    ''' <summary>
    ''' Set by a "/minimize" command-line argument in main.
    ''' </summary>
    Public startup_minimize As Boolean

    ''' <summary>
    ''' CodeBase is a URI, so it is parsed with Uri and LocalPath turns it into a file path before
    ''' the folder is taken.
    ''' </summary>
    Public global_application_fullpath As String = Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath)
    Public global_application_exename As String = Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
    Public global_disable_firewall As Boolean
    Public global_original_ringtone_script As String

    Public current_handlecall_incoming As Boolean
    Public current_handlecall_outgoing As Boolean
    Public current_definition_transfer_inprogress As Boolean
    Public current_loading_definition As Boolean
    ''' <summary>
    ''' While True, CheckAllList skips the contact lookup, so it can run without a real incoming
    ''' call.
    ''' </summary>
    Public current_benchmark_mode As Boolean
    Public current_test_loaddeffiletime As Boolean
    Public current_unread_blocked_calls_count As Integer
    Public current_unread_blocked_calls_datetime As Date
    Public current_ignorenextoutgoingcall As Boolean

    Public FILENAME_DEFINITION_ROOTFOLDER As String
    Public FILENAME_DEFINITION_TEMPFOLDER As String
    Public FILENAME_DEFINITION_XML As String
    Public FILENAME_DEFINITION_OLD As String
    Public FILENAME_DEFINITION_XSD As String
    ''' <summary>
    ''' These initializers read global_application_fullpath, which must be declared above them
    ''' because module fields are initialized in declaration order.
    ''' </summary>
    Public FILENAME_TRANSFERLOG As String = Path.Combine(global_application_fullpath, "translog.txt")
    Public FILENAME_ERRORLOG As String = Path.Combine(global_application_fullpath, "errorlog.txt")
    Public FILENAME_USERBLACKLIST As String = Path.Combine(global_application_fullpath, "userblacklist.xml")
    Public FILENAME_INTERNBLACKLIST As String = Path.Combine(global_application_fullpath, "internblacklist.xml")
    Public FILENAME_PROTECTIONLOG As String = Path.Combine(global_application_fullpath, "protectionlog.xml")
    Public FILENAME_SUBMITQUEUE As String = Path.Combine(global_application_fullpath, "submitqueue.xml")
    Public FILENAME_SETTINGS As String = Path.Combine(global_application_fullpath, "settings.xml")
    ''' <summary>
    ''' Fixed formats for dates written to and read from the application's own files.
    ''' </summary>
    Public Const INT_DATE_FORMAT As String = "yyyy-MM-dd"
    Public Const INT_DATETIME_FORMAT As String = "yyyy-MM-dd HH:mm:ss"

    ''' <summary>
    ''' Declared with upper bound 10, so it has 11 slots (0 to 10).
    ''' </summary>
    Public benchmark_timerecord(10) As Integer


    Public Structure CallInfo
        Dim Type As CallType
        Dim CallerID As String
        Dim DateTime As Date
        Dim ID As String
        Dim CompanyName As String
        Dim PhoneNumberStart As String
        Dim PhoneNumberEnd As String
        Dim CallCat As String
        Dim CompanyCat As Integer
        Dim Update As Date
        Dim Level As Integer
        Dim Desc As String
        Dim Picture As Image
        Dim Action As CallHandling
    End Structure


    ' Lists all possible actions
    Public Enum CallHandling
        ''' <summary>
        ''' Numbering starts at 1, so a variable left at its default of 0 matches no member.
        ''' </summary>
        AlertOnly = 1
        Hangup = 2
        HangupPickup = 3
        AlertMute = 4
    End Enum

    ' Lists all possible reason for incoming calls
    Public Enum CallType
        ''' <summary>
        ''' Members are numbered implicitly from 0 (NoCallerID) to 7 (InternBlacklist).
        ''' </summary>
        NoCallerID
        Unknown
        UserBlacklist
        InContact
        WhiteMain
        MainDB
        RangeDB
        InternBlacklist
    End Enum

#End Region


    Public Function main(ByVal CmdArgs() As String) As Integer
        ' Localized strings come from resource files in the "language" subfolder of the program
        ' folder.
        rm = Resources.ResourceManager.CreateFileBasedResourceManager("CallAdvisor", global_application_fullpath & "\language", Nothing)
        ' Settings must be loaded first because the culture below comes from settings_system_lang.
        MainScreen.LoadSettings()
        Try
            ' A missing or unknown culture name throws, and the program then falls back to
            ' English.
            ci = New CultureInfo(settings_system_lang)
        Catch ex As Exception
            ci = New CultureInfo("en")
        End Try
        System.Threading.Thread.CurrentThread.Priority = Threading.ThreadPriority.AboveNormal
        ' An empty user ID leaves global_allow_report_caller at False.
        If userid.ReadDeviceIDtoUserID = "" Then
        Else
            global_allow_report_caller = True
        End If
        For i As Integer = 0 To UBound(CmdArgs)
            ' InStr returns a position, and any nonzero position counts as True, so any argument
            ' containing "/minimize" matches. An empty argument array has UBound -1, so the loop
            ' does not run.
            If InStr(CmdArgs(i), "/minimize") Then
                startup_minimize = True
            End If
        Next
        ' ShowDialog blocks until the main screen closes; the program then returns 0.
        MainScreen.ShowDialog()
        Return 0
    End Function


    'Covert between codes and texts
    Public Function CompanyCatToText(ByVal companycat As Integer) As String
        Dim result As String = Nothing
        ' Linear scan over all codes. With duplicate codes the last match wins, and an unknown
        ' code returns Nothing.
        For i As Integer = LBound(definition_master_companycat_id) To UBound(definition_master_companycat_id)
            If companycat = definition_master_companycat_id(i) Then
                result = definition_master_companycat_name(i)
            End If
        Next
        Return result
    End Function
    Public Function CallCatToText(ByVal callcat As Integer) As String
        Dim result As String = Nothing
        For i As Integer = LBound(definition_master_callcat_id) To UBound(definition_master_callcat_id)
            If callcat = definition_master_callcat_id(i) Then
                result = definition_master_callcat_name(i)
            End If
        Next
        Return result
    End Function
    Public Function ActionToText(ByVal action As CallHandling) As String
        Dim msgtext As String = Nothing
        ' AlertMute and any value outside the enum give Nothing.
        Select Case action
            Case CallHandling.AlertOnly
                msgtext = rm.GetString("AlertOnly", ci)
            Case CallHandling.Hangup
                msgtext = rm.GetString("HangUp", ci)
            Case CallHandling.HangupPickup
                msgtext = rm.GetString("PickUpHangUp", ci)
        End Select
        Return msgtext
    End Function


    'Class to show ComboBox values in other language
    Public Class ValueDescriptionPair
        Public Value As Object
        Public Description As String

        Public Sub New(ByVal NewValue As Object, ByVal NewDescription As String)
            Value = NewValue
            Description = NewDescription
        End Sub

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class


    'Resize image
    Public Function ResizeImageInScale(source_image As Image, width As Int32, height As Int32) As Image
        Dim source_bm As New Bitmap(source_image)
        ' Keeps the aspect ratio. When the requested width is greater than the height, the height
        ' is kept and the width is derived; otherwise the width is kept. Example: a 200x100 source
        ' at 80x40 gives width 200*40/100 = 80, so 80x40; at 40x80 it gives height 100*40/200 =
        ' 20, so 40x20.
        If width > height Then
            width = CType((source_image.Width * height) / source_image.Height, Integer)
        Else
            height = CType((source_image.Height * width) / source_image.Width, Integer)
        End If
        Dim g As Graphics
        Dim dest_bm As New Bitmap(width, height)
        g = Graphics.FromImage(dest_bm)
        g.DrawImage(source_bm, New Rectangle(0, 0, width, height), New Rectangle(0, 0, source_bm.Width, source_bm.Height), GraphicsUnit.Pixel)
        ' Both the drawing surface and the copied source are released here; the returned bitmap
        ' belongs to the caller.
        g.Dispose()
        source_bm.Dispose()
        Return dest_bm
    End Function

    'Conditioning phone numbers for database lookup
    Public Function FilterPhoneNumber(phonenumber As String) As String
        Dim cc() As Char
        Dim inputtext As String
        Dim result As String

        ' Only the first 20 characters are filtered, so the result has at most 20 digits.
        If phonenumber.Length > 20 Then
            inputtext = phonenumber.Substring(0, 20)
        Else
            inputtext = phonenumber
        End If
        cc = inputtext.ToCharArray
        result = Nothing
        ' Keeps only the ASCII digits 0 to 9. Example: "+1 (555) 010-0123" becomes "15550100123".
        ' Empty input, or input with no digits, returns Nothing.
        For i As Integer = 0 To UBound(cc)
            If cc(i) = "0" Then
            ElseIf cc(i) = "1" Then
            ElseIf cc(i) = "2" Then
            ElseIf cc(i) = "3" Then
            ElseIf cc(i) = "4" Then
            ElseIf cc(i) = "5" Then
            ElseIf cc(i) = "6" Then
            ElseIf cc(i) = "7" Then
            ElseIf cc(i) = "8" Then
            ElseIf cc(i) = "9" Then
            Else
                ' Jumps past the append, so the character is dropped.
                GoTo SkipLoop
            End If
            result = result & cc(i)
SkipLoop:
        Next
        Return result
    End Function

    'Check incoming call
    Public Function CheckAllList(check_phonenumber As String, Optional ByVal check_internblacklist As Boolean = True) As Boolean

        'Check Intern Blacklist, unless the number's place on the other lists is asked
        If check_internblacklist Then
            For i As Integer = LBound(internblacklist_phonenumber) To UBound(internblacklist_phonenumber)
                ' Suffix match: entry "5550123" matches caller "15550123".
                If check_phonenumber.EndsWith(internblacklist_phonenumber(i)) Then
                    Return True
                End If
            Next
        End If

        'Check User's Private Blacklist
        For z As Integer = LBound(userblacklist_id) To UBound(userblacklist_id)
            ' A rule without an end value becomes a single-number rule. The end is stored back
            ' into the shared array, so the rule keeps the end value on later calls.
            If userblacklist_phonenumberend(z) = Nothing Then userblacklist_phonenumberend(z) = userblacklist_phonenumberstart(z)
            ' The rule's start must be a digit-only string, or the conversion throws.
            Dim blacklist_from As Decimal = CType(userblacklist_phonenumberstart(z), Decimal)
            Dim blacklist_to As Decimal
            If userblacklist_phonenumberend(z) = Nothing Then
                blacklist_to = blacklist_from
            Else
                blacklist_to = CType(userblacklist_phonenumberend(z), Decimal)
            End If
            ' Compares the caller's trailing digits, as many as the rule's start has. Example:
            ' start 5550100 and end 5550199 match 15550123, whose last seven digits are 5550123.
            If check_phonenumber.Length >= userblacklist_phonenumberstart(z).Length Then
                Dim callerid_value As Decimal = CType(check_phonenumber.Substring(check_phonenumber.Length - userblacklist_phonenumberstart(z).Length), Decimal)
                If callerid_value >= blacklist_from AndAlso callerid_value <= blacklist_to Then
                    Return True
                End If
            End If
        Next

        'Check Contact List
        If current_benchmark_mode = False Then
            ' Checks whether the current incoming caller is in the device contacts, not
            ' check_phonenumber itself.
            If SystemState.PhoneIncomingCallerContact IsNot Nothing Then
                Return True
            End If
        End If

        'Check Main List
        For i As Integer = LBound(definition_maindb_id) To UBound(definition_maindb_id)
            ' Suffix match, as with the intern blacklist.
            If check_phonenumber.EndsWith(definition_maindb_phonenumber(i)) Then
                Return True
            End If
        Next

        'Check Range List
        Dim length As Integer
        Dim rangedb_callerid As Decimal
        Dim rangedb_from As Decimal
        Dim rangedb_to As Decimal
        For i As Integer = LBound(definition_rangedb_id) To UBound(definition_rangedb_id)
            rangedb_from = CType(definition_rangedb_phonenumberstart(i), Decimal)
            rangedb_to = CType(definition_rangedb_phonenumberend(i), Decimal)
            ' Only when the caller's number is longer than the range start are its trailing digits
            ' taken, as many as the start has; otherwise the whole number is compared. Example:
            ' range 5550100 to 5550199 and caller 15550150 give 5550150, a match. Caller 50150 is
            ' compared whole and falls below the range.
            If check_phonenumber.Length > definition_rangedb_phonenumberstart(i).Length Then
                length = check_phonenumber.Length - definition_rangedb_phonenumberstart(i).Length
                ' The substring starts at the difference in length and runs to the end, leaving
                ' exactly the start's number of digits.
                rangedb_callerid = CType(check_phonenumber.Substring(length, check_phonenumber.Length - length), Decimal)
            Else
                rangedb_callerid = CType(check_phonenumber, Decimal)
            End If
            If rangedb_callerid >= rangedb_from AndAlso rangedb_callerid <= rangedb_to Then
                Return True
            End If
        Next

        ' Reached only when no list matched.
        Return False
    End Function

End Module
