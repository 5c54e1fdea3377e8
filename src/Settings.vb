''' <summary>
''' A settings form that copies the program's global settings into its controls when it loads, and
''' writes them back when it closes. Save and Back both only close the form. The Closing handler
''' does the work: it validates the coordinates, adds or removes the startup shortcut, and writes
''' the values to the settings XML file and to the globals. Back sets dontsave first, so closing
''' skips all of that. The form also has diagnostic actions: a call-response benchmark, a
''' definition-load timer, XML schema validation, and a display of the device-derived unique ID.
''' </summary>
Public Class Settings

    '----------------------------------------
    ' Module global variables
    '----------------------------------------
    'Variable name                                         Module
    'mainmodule.rm                                           mainmodule
    '
    '
    'Arguments / Environments
    '(none)
    '
    '----------------------------------------

    Dim dontsave As Boolean = False
    Dim StartMenuShortcut As String = Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) & "\Call Advisor.lnk"
    ''' <summary>
    ''' The Autostart checkbox is driven only by whether this shortcut file exists, not by anything
    ''' in the settings file.
    ''' </summary>
    Dim StartupShortcut As String = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\Call Advisor.lnk"
    Dim alertscreenprofile_name As String()
    Dim alertscreenprofile_xaxis As Integer()
    Dim alertscreenprofile_yaxis As Integer()

    Public Sub New()
        InitializeComponent()
        ' This label is wired here with AddHandler; the other clickable controls use Handles
        ' clauses instead.
        AddHandler DefFileSpeedTestLabel.Click, AddressOf DefFileSpeedTestLabel_Click
    End Sub

    ''' <summary>
    ''' Both menu items reach this handler through Close. Setting e.Cancel keeps the form open so
    ''' the user can correct the input. Nothing has been written to disk or globals at that point.
    ''' </summary>
    Private Sub Settings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If dontsave = False Then

            ' Val reads leading digits and returns 0 for text that does not start with a number.
            ' So "abc" and "0" are both rejected, while "12abc" passes as 12. The check below
            ' writes the raw text, not the parsed value, to the file.
            If Val(XAxis.Text) = 0 Then
                MsgBox(rm.GetString("InvalidX", ci), MsgBoxStyle.Exclamation, rm.GetString("InputError", ci))
                e.Cancel = True
                Exit Sub
            End If

            If Val(YAxis.Text) = 0 Then
                MsgBox(rm.GetString("InvalidY", ci), MsgBoxStyle.Exclamation, rm.GetString("InputError", ci))
                e.Cancel = True
                Exit Sub
            End If

            If Autostart.Checked = True Then
                If IO.File.Exists(StartupShortcut) = False Then
                    ' The target is the full executable path in quotes, followed by /minimize. The
                    ' shortcut is only created when it is missing, so an existing one is never
                    ' rewritten.
                    SHCreateShortcut(StartupShortcut, """" & System.IO.Path.Combine(global_application_fullpath, global_application_exename) & """" & " /minimize")
                End If
            Else
                If IO.File.Exists(StartupShortcut) = True Then
                    IO.File.Delete(StartupShortcut)
                End If
            End If

            Try
                Dim NodeList As System.Xml.XmlNodeList
                Dim Node As System.Xml.XmlNode = Nothing

                ' The file is loaded and edited node by node, so elements this form does not
                ' handle keep their values. If a section is absent from the file, its loop does
                ' not run and the matching globals are left unchanged. Any exception here,
                ' including a missing child element, skips the save and is logged and reported
                ' below.
                Dim DOMDoc As New System.Xml.XmlDocument
                DOMDoc.Load(FILENAME_SETTINGS)

                NodeList = DOMDoc.SelectNodes("/settings/system")
                For Each Node In NodeList
                    ' With no language file matching the stored language, none is selected and it stays.
                    Node.SelectSingleNode("lang").InnerText = If(Lang.SelectedItem Is Nothing, settings_system_lang, CType(Lang.SelectedItem, ValueDescriptionPair).Value)
                Next

                NodeList = DOMDoc.SelectNodes("/settings/general")
                For Each Node In NodeList
                    ' Each global is assigned alongside its XML node and before Save. The running
                    ' program therefore uses the new values even if the later Save call fails.
                    settings_dismiss_missedcall = DismissMissedCall.Checked
                    Node.SelectSingleNode("dismissmissedcall").InnerText = DismissMissedCall.Checked.ToString
                    settings_autoreport = AutoReport.Checked
                    Node.SelectSingleNode("autoreport").InnerText = AutoReport.Checked.ToString
                    settings_alertscreen_location_x = Val(XAxis.Text)
                    Node.SelectSingleNode("alertscreenlocationx").InnerText = XAxis.Text
                    settings_alertscreen_location_y = Val(YAxis.Text)
                    Node.SelectSingleNode("alertscreenlocationy").InnerText = YAxis.Text
                Next

                NodeList = DOMDoc.SelectNodes("/settings/definition")
                For Each Node In NodeList
                    settings_definition_preferred_downloadserver = DownloadServer.Text
                    Node.SelectSingleNode("preferreddownloadserver").InnerText = DownloadServer.Text
                    settings_definition_preferred_uploadserver = SubmitServer.Text
                    Node.SelectSingleNode("preferreduploadserver").InnerText = SubmitServer.Text
                Next

                NodeList = DOMDoc.SelectNodes("/settings/autoupdate")
                For Each Node In NodeList
                    settings_autoupdate_period = CType(UpdatePeriod.SelectedItem, ValueDescriptionPair).Value
                    Node.SelectSingleNode("period").InnerText = CType(UpdatePeriod.SelectedItem, ValueDescriptionPair).Value
                    settings_autoupdate_usedataplan = UseDataPlanCheckBox.Checked
                    Node.SelectSingleNode("usedataplan").InnerText = UseDataPlanCheckBox.Checked.ToString
                    settings_autoupdate_useroamingdata = UseRoamingDataCheckBox.Checked
                    Node.SelectSingleNode("useroamingdata").InnerText = UseRoamingDataCheckBox.Checked.ToString
                    settings_autoupdate_lowbatteryupdate = LowBatteryUpdate.Checked
                    Node.SelectSingleNode("lowbatteryupdate").InnerText = LowBatteryUpdate.Checked.ToString
                Next

                DOMDoc.Save(FILENAME_SETTINGS)
            Catch ex As Exception
                WriteLogFile(FILENAME_ERRORLOG, FILENAME_SETTINGS & " write error. Details :" & vbNewLine & ex.ToString)
                MsgBox(rm.GetString("SettingsError", ci), MsgBoxStyle.Critical, rm.GetString("FileAccessError", ci))
            End Try

        End If

        ' This runs only when the settings were saved, comparing the selection to the language
        ' loaded at startup.
        If dontsave = False AndAlso Lang.SelectedItem IsNot Nothing AndAlso Not settings_system_lang = CType(Lang.SelectedItem, ValueDescriptionPair).Value Then
            MsgBox(rm.GetString("LangChanged", ci), MsgBoxStyle.Exclamation, Me.Text)
        End If

    End Sub

    ''' <summary>
    ''' dontsave is reset because a Back click on an earlier showing may have left it True.
    ''' </summary>
    Private Sub Settings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        dontsave = False

        Dim fi As IO.FileInfo
        Dim tempstr As String
        Dim vdp As ValueDescriptionPair
        Dim vdp2 As ValueDescriptionPair

        Me.Text = rm.GetString("ProgramSettings", ci)

        LangLabel.Text = rm.GetString("Language", ci)
        Autostart.Text = rm.GetString("AutoStartup", ci)
        ReportSettingsLabel.Text = rm.GetString("ReportSettings", ci)
        AutoReport.Text = rm.GetString("ReportAll", ci)
        PrivacyStatementLabel.Text = rm.GetString("PrivacyStatement", ci)
        AutoUpdateLabel.Text = rm.GetString("AutoUpdateSettings", ci)
        UpdatePeriodLabel.Text = rm.GetString("CheckEvery", ci)
        ' Values are hours between update checks, with 0 meaning never. For example, 168 is 7 ×
        ' 24, one week. The stored period is matched against these values further down.
        UpdatePeriod.Items.Clear()
        UpdatePeriod.Items.Add(New ValueDescriptionPair(0, rm.GetString("Never", ci)))
        UpdatePeriod.Items.Add(New ValueDescriptionPair(6, rm.GetString("_6H", ci)))
        UpdatePeriod.Items.Add(New ValueDescriptionPair(12, rm.GetString("_12H", ci)))
        UpdatePeriod.Items.Add(New ValueDescriptionPair(24, rm.GetString("_24H", ci)))
        UpdatePeriod.Items.Add(New ValueDescriptionPair(48, rm.GetString("_48H", ci)))
        UpdatePeriod.Items.Add(New ValueDescriptionPair(168, rm.GetString("_168H", ci)))
        UseDataPlanCheckBox.Text = rm.GetString("UsesDataPlan", ci)
        UseRoamingDataCheckBox.Text = rm.GetString("UsesRoamData", ci)
        LowBatteryUpdate.Text = rm.GetString("RunBatteryLow", ci)
        AlertScreenSettingsLabel.Text = rm.GetString("AlertBoxSettings", ci)
        AlertScreenLocationLabel.Text = rm.GetString("ABPosition", ci)
        XAxisLabel.Text = rm.GetString("XAxis", ci)
        YAxisLabel.Text = rm.GetString("YAxis", ci)

        MenuItem2.Text = rm.GetString("Back", ci)
        MenuItem1.Text = rm.GetString("Save", ci)

        ' One entry is listed per compiled resource file in the language folder under the
        ' application path.
        Dim di As New IO.DirectoryInfo(global_application_fullpath & "\language")
        Dim aryFi As IO.FileInfo() = di.GetFiles("*.resources")

        Lang.Items.Clear()
        For Each fi In aryFi
            ' The culture name is taken from the file name. For example,
            ' CallAdvisor.fr-FR.resources becomes .fr-FR.resources, then .fr-FR., then fr-FR once
            ' every dot is removed. That name builds the CultureInfo whose own LangName string is
            ' shown, so each language appears under its own name.
            tempstr = fi.Name
            tempstr = tempstr.Replace("CallAdvisor", Nothing)
            tempstr = tempstr.Replace("resources", Nothing)
            tempstr = tempstr.Replace(".", Nothing)
            Lang.Items.Add(New ValueDescriptionPair(tempstr, rm.GetString("LangName", New System.Globalization.CultureInfo(tempstr))))
        Next
        ' The stored language is matched by value. When no file matches it, nothing is selected,
        ' which the Closing handler relies on to keep the stored value.
        For Each vdp In Lang.Items
            If vdp.Value = settings_system_lang Then
                Lang.SelectedItem = vdp
                Exit For
            End If
        Next

        If IO.File.Exists(StartupShortcut) = True Then
            Autostart.Checked = True
        Else
            Autostart.Checked = False
        End If
        DismissMissedCall.Checked = settings_dismiss_missedcall
        AutoReport.Checked = settings_autoreport
        ' The numeric globals are converted implicitly to text for the textboxes.
        XAxis.Text = settings_alertscreen_location_x
        YAxis.Text = settings_alertscreen_location_y
        DownloadServer.Text = settings_definition_preferred_downloadserver
        SubmitServer.Text = settings_definition_preferred_uploadserver
        ' If the stored period is not one of the values added above, no item is selected.
        For Each vdp2 In UpdatePeriod.Items
            If vdp2.Value = settings_autoupdate_period Then
                UpdatePeriod.SelectedItem = vdp2
                Exit For
            End If
        Next
        UseDataPlanCheckBox.Checked = settings_autoupdate_usedataplan
        UseRoamingDataCheckBox.Checked = settings_autoupdate_useroamingdata
        LowBatteryUpdate.Checked = settings_autoupdate_lowbatteryupdate

    End Sub

    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' Marks the close as a cancel so the Closing handler neither saves nor shows the language
        ' notice.
        dontsave = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' MsgBox blocks until dismissed, so current_benchmark_mode is True only while the second
    ''' message box is open. That is the window in which the user is asked to place the test call.
    ''' </summary>
    Private Sub Benchmark()

        Dim tempresult As MsgBoxResult

        tempresult = MsgBox("This function tests the response time on incoming phone call. Press OK to continue.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Benchmark Mode")
        If tempresult = MsgBoxResult.Cancel Then Exit Sub

        current_benchmark_mode = True
        tempresult = MsgBox("Call this mobile now, please wait until line is automatically dropped. Don't touch the phone during the whole process. Press OK to exit.", MsgBoxStyle.Information, "Benchmark Mode")
        current_benchmark_mode = False

    End Sub

    Private Sub DefFileSpeedTestLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' LoadDefinition measures the load and shows the time itself.
        current_test_loaddeffiletime = True
        ' The flag is raised before the call so this load, rather than a routine one, is the timed
        ' one.
        MainScreen.LoadDefinition()
    End Sub

    Private Sub PrivacyStatementLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrivacyStatementLabel.Click
        MsgBox(rm.GetString("PSContent", ci), MsgBoxStyle.Information, rm.GetString("PrivacyStatement", ci))
    End Sub

    Private Sub XMLValidateLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XMLValidateLabel.Click

        Dim tempresult As MsgBoxResult

        tempresult = MsgBox("This will run XML validation against the Schema for your existing Definition File. It is normal the phone freeze for about 1 minute. Press OK to continue.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Validate Definition File")
        If tempresult = MsgBoxResult.Cancel Then Exit Sub

        ' As the two branches show, a True result from XMLFileValidate means validation failed,
        ' and the details go to the error log file passed in.
        If XMLFileValidate(FILENAME_DEFINITION_XML, FILENAME_DEFINITION_XSD, FILENAME_ERRORLOG) = True Then
            MsgBox("Validation failed, refer to errorlog.txt for details.", MsgBoxStyle.Exclamation, "Validate Definition File")
        Else
            MsgBox("Validation OK.", MsgBoxStyle.Information, "Validate Definition File")
        End If

    End Sub

    Private Sub BenchmarkLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BenchmarkLink.Click
        Benchmark()
    End Sub

    Private Sub ShowUniqueIDlabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowUniqueIDLabel.Click
        Dim tempstr As String
        tempstr = ReadDeviceIDtoUserID()

        ' In Visual Basic, comparing a string to Nothing with = is also true for an empty string,
        ' so both an empty and a missing ID show the error.
        If tempstr = Nothing Then
            MsgBox("Cannot read Device ID", MsgBoxStyle.Critical, "Error")
        Else
            MsgBox(tempstr, MsgBoxStyle.OkOnly, "Unique ID")
        End If

    End Sub
End Class
