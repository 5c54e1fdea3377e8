<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.LangLabel = New System.Windows.Forms.Label()
        Me.Lang = New System.Windows.Forms.ComboBox()
        Me.DefFileSpeedTestLabel = New System.Windows.Forms.LinkLabel()
        Me.XMLValidateLabel = New System.Windows.Forms.LinkLabel()
        Me.BenchmarkLink = New System.Windows.Forms.LinkLabel()
        Me.ShowUniqueIDLabel = New System.Windows.Forms.LinkLabel()
        Me.AdvancedLabel = New System.Windows.Forms.Label()
        Me.SubmitServer = New System.Windows.Forms.TextBox()
        Me.SubmitServerLabel = New System.Windows.Forms.Label()
        Me.DownloadServer = New System.Windows.Forms.TextBox()
        Me.DownloadServerLabel = New System.Windows.Forms.Label()
        Me.ServerSettingLabel = New System.Windows.Forms.Label()
        Me.YAxis = New System.Windows.Forms.TextBox()
        Me.YAxisLabel = New System.Windows.Forms.Label()
        Me.XAxis = New System.Windows.Forms.TextBox()
        Me.XAxisLabel = New System.Windows.Forms.Label()
        Me.AlertScreenLocationLabel = New System.Windows.Forms.Label()
        Me.AlertScreenSettingsLabel = New System.Windows.Forms.Label()
        Me.LowBatteryUpdate = New System.Windows.Forms.CheckBox()
        Me.UseRoamingDataCheckBox = New System.Windows.Forms.CheckBox()
        Me.UseDataPlanCheckBox = New System.Windows.Forms.CheckBox()
        Me.UpdatePeriod = New System.Windows.Forms.ComboBox()
        Me.UpdatePeriodLabel = New System.Windows.Forms.Label()
        Me.AutoUpdateLabel = New System.Windows.Forms.Label()
        Me.PrivacyStatementLabel = New System.Windows.Forms.LinkLabel()
        Me.AutoReport = New System.Windows.Forms.CheckBox()
        Me.ReportSettingsLabel = New System.Windows.Forms.Label()
        Me.DismissMissedCall = New System.Windows.Forms.CheckBox()
        Me.Autostart = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Save"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Back"
        '
        'LangLabel
        '
        Me.LangLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LangLabel.Location = New System.Drawing.Point(0, 0)
        Me.LangLabel.Name = "LangLabel"
        Me.LangLabel.Size = New System.Drawing.Size(227, 20)
        Me.LangLabel.Text = "Language"
        '
        'Lang
        '
        Me.Lang.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lang.Location = New System.Drawing.Point(0, 20)
        Me.Lang.Name = "Lang"
        Me.Lang.Size = New System.Drawing.Size(227, 22)
        Me.Lang.TabIndex = 637
        '
        'DefFileSpeedTestLabel
        '
        Me.DefFileSpeedTestLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DefFileSpeedTestLabel.Location = New System.Drawing.Point(0, 574)
        Me.DefFileSpeedTestLabel.Name = "DefFileSpeedTestLabel"
        Me.DefFileSpeedTestLabel.Size = New System.Drawing.Size(227, 20)
        Me.DefFileSpeedTestLabel.TabIndex = 664
        Me.DefFileSpeedTestLabel.Text = "Definition File loading speed test"
        '
        'XMLValidateLabel
        '
        Me.XMLValidateLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.XMLValidateLabel.Location = New System.Drawing.Point(0, 554)
        Me.XMLValidateLabel.Name = "XMLValidateLabel"
        Me.XMLValidateLabel.Size = New System.Drawing.Size(227, 20)
        Me.XMLValidateLabel.TabIndex = 663
        Me.XMLValidateLabel.Text = "Validate Definition File"
        '
        'BenchmarkLink
        '
        Me.BenchmarkLink.Dock = System.Windows.Forms.DockStyle.Top
        Me.BenchmarkLink.Location = New System.Drawing.Point(0, 534)
        Me.BenchmarkLink.Name = "BenchmarkLink"
        Me.BenchmarkLink.Size = New System.Drawing.Size(227, 20)
        Me.BenchmarkLink.TabIndex = 662
        Me.BenchmarkLink.Text = "Benchmark for incoming call"
        '
        'ShowUniqueIDLabel
        '
        Me.ShowUniqueIDLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ShowUniqueIDLabel.Location = New System.Drawing.Point(0, 514)
        Me.ShowUniqueIDLabel.Name = "ShowUniqueIDLabel"
        Me.ShowUniqueIDLabel.Size = New System.Drawing.Size(227, 20)
        Me.ShowUniqueIDLabel.TabIndex = 661
        Me.ShowUniqueIDLabel.Text = "Show my unique ID"
        '
        'AdvancedLabel
        '
        Me.AdvancedLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.AdvancedLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AdvancedLabel.Location = New System.Drawing.Point(0, 494)
        Me.AdvancedLabel.Name = "AdvancedLabel"
        Me.AdvancedLabel.Size = New System.Drawing.Size(227, 20)
        Me.AdvancedLabel.Text = "Debug Functions"
        '
        'SubmitServer
        '
        Me.SubmitServer.Dock = System.Windows.Forms.DockStyle.Top
        Me.SubmitServer.Enabled = False
        Me.SubmitServer.Location = New System.Drawing.Point(0, 473)
        Me.SubmitServer.Name = "SubmitServer"
        Me.SubmitServer.Size = New System.Drawing.Size(227, 21)
        Me.SubmitServer.TabIndex = 660
        Me.SubmitServer.Visible = False
        '
        'SubmitServerLabel
        '
        Me.SubmitServerLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SubmitServerLabel.Location = New System.Drawing.Point(0, 453)
        Me.SubmitServerLabel.Name = "SubmitServerLabel"
        Me.SubmitServerLabel.Size = New System.Drawing.Size(227, 20)
        Me.SubmitServerLabel.Text = "Submit server"
        Me.SubmitServerLabel.Visible = False
        '
        'DownloadServer
        '
        Me.DownloadServer.Dock = System.Windows.Forms.DockStyle.Top
        Me.DownloadServer.Location = New System.Drawing.Point(0, 432)
        Me.DownloadServer.Name = "DownloadServer"
        Me.DownloadServer.Size = New System.Drawing.Size(227, 21)
        Me.DownloadServer.TabIndex = 659
        Me.DownloadServer.Visible = False
        '
        'DownloadServerLabel
        '
        Me.DownloadServerLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DownloadServerLabel.Location = New System.Drawing.Point(0, 412)
        Me.DownloadServerLabel.Name = "DownloadServerLabel"
        Me.DownloadServerLabel.Size = New System.Drawing.Size(227, 20)
        Me.DownloadServerLabel.Text = "Download server"
        Me.DownloadServerLabel.Visible = False
        '
        'ServerSettingLabel
        '
        Me.ServerSettingLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ServerSettingLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ServerSettingLabel.Location = New System.Drawing.Point(0, 392)
        Me.ServerSettingLabel.Name = "ServerSettingLabel"
        Me.ServerSettingLabel.Size = New System.Drawing.Size(227, 20)
        Me.ServerSettingLabel.Text = "Server Settings"
        Me.ServerSettingLabel.Visible = False
        '
        'YAxis
        '
        Me.YAxis.Dock = System.Windows.Forms.DockStyle.Top
        Me.YAxis.Location = New System.Drawing.Point(0, 371)
        Me.YAxis.Name = "YAxis"
        Me.YAxis.Size = New System.Drawing.Size(227, 21)
        Me.YAxis.TabIndex = 658
        '
        'YAxisLabel
        '
        Me.YAxisLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.YAxisLabel.Location = New System.Drawing.Point(0, 351)
        Me.YAxisLabel.Name = "YAxisLabel"
        Me.YAxisLabel.Size = New System.Drawing.Size(227, 20)
        Me.YAxisLabel.Text = "Y axis"
        '
        'XAxis
        '
        Me.XAxis.Dock = System.Windows.Forms.DockStyle.Top
        Me.XAxis.Location = New System.Drawing.Point(0, 330)
        Me.XAxis.Name = "XAxis"
        Me.XAxis.Size = New System.Drawing.Size(227, 21)
        Me.XAxis.TabIndex = 657
        '
        'XAxisLabel
        '
        Me.XAxisLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.XAxisLabel.Location = New System.Drawing.Point(0, 310)
        Me.XAxisLabel.Name = "XAxisLabel"
        Me.XAxisLabel.Size = New System.Drawing.Size(227, 20)
        Me.XAxisLabel.Text = "X axis"
        '
        'AlertScreenLocationLabel
        '
        Me.AlertScreenLocationLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.AlertScreenLocationLabel.Location = New System.Drawing.Point(0, 290)
        Me.AlertScreenLocationLabel.Name = "AlertScreenLocationLabel"
        Me.AlertScreenLocationLabel.Size = New System.Drawing.Size(227, 20)
        Me.AlertScreenLocationLabel.Text = "Position (Left-top point)"
        '
        'AlertScreenSettingsLabel
        '
        Me.AlertScreenSettingsLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.AlertScreenSettingsLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AlertScreenSettingsLabel.Location = New System.Drawing.Point(0, 270)
        Me.AlertScreenSettingsLabel.Name = "AlertScreenSettingsLabel"
        Me.AlertScreenSettingsLabel.Size = New System.Drawing.Size(227, 20)
        Me.AlertScreenSettingsLabel.Text = "Alert Box Settings"
        '
        'LowBatteryUpdate
        '
        Me.LowBatteryUpdate.Dock = System.Windows.Forms.DockStyle.Top
        Me.LowBatteryUpdate.Location = New System.Drawing.Point(0, 250)
        Me.LowBatteryUpdate.Name = "LowBatteryUpdate"
        Me.LowBatteryUpdate.Size = New System.Drawing.Size(227, 20)
        Me.LowBatteryUpdate.TabIndex = 656
        Me.LowBatteryUpdate.Text = "Check even battery low"
        '
        'UseRoamingDataCheckBox
        '
        Me.UseRoamingDataCheckBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.UseRoamingDataCheckBox.Location = New System.Drawing.Point(0, 230)
        Me.UseRoamingDataCheckBox.Name = "UseRoamingDataCheckBox"
        Me.UseRoamingDataCheckBox.Size = New System.Drawing.Size(227, 20)
        Me.UseRoamingDataCheckBox.TabIndex = 655
        Me.UseRoamingDataCheckBox.Text = "Uses while roaming"
        '
        'UseDataPlanCheckBox
        '
        Me.UseDataPlanCheckBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.UseDataPlanCheckBox.Location = New System.Drawing.Point(0, 208)
        Me.UseDataPlanCheckBox.Name = "UseDataPlanCheckBox"
        Me.UseDataPlanCheckBox.Size = New System.Drawing.Size(227, 22)
        Me.UseDataPlanCheckBox.TabIndex = 654
        Me.UseDataPlanCheckBox.Text = "Uses data plan"
        '
        'UpdatePeriod
        '
        Me.UpdatePeriod.Dock = System.Windows.Forms.DockStyle.Top
        Me.UpdatePeriod.Items.Add("永不")
        Me.UpdatePeriod.Items.Add("每6小時")
        Me.UpdatePeriod.Items.Add("每12小時")
        Me.UpdatePeriod.Items.Add("每天")
        Me.UpdatePeriod.Items.Add("隔天")
        Me.UpdatePeriod.Items.Add("每星期")
        Me.UpdatePeriod.Location = New System.Drawing.Point(0, 186)
        Me.UpdatePeriod.Name = "UpdatePeriod"
        Me.UpdatePeriod.Size = New System.Drawing.Size(227, 22)
        Me.UpdatePeriod.TabIndex = 653
        '
        'UpdatePeriodLabel
        '
        Me.UpdatePeriodLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.UpdatePeriodLabel.Location = New System.Drawing.Point(0, 166)
        Me.UpdatePeriodLabel.Name = "UpdatePeriodLabel"
        Me.UpdatePeriodLabel.Size = New System.Drawing.Size(227, 20)
        Me.UpdatePeriodLabel.Text = "Check every:"
        '
        'AutoUpdateLabel
        '
        Me.AutoUpdateLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.AutoUpdateLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AutoUpdateLabel.Location = New System.Drawing.Point(0, 146)
        Me.AutoUpdateLabel.Name = "AutoUpdateLabel"
        Me.AutoUpdateLabel.Size = New System.Drawing.Size(227, 20)
        Me.AutoUpdateLabel.Text = "Automatic Update"
        '
        'PrivacyStatementLabel
        '
        Me.PrivacyStatementLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.PrivacyStatementLabel.Location = New System.Drawing.Point(0, 126)
        Me.PrivacyStatementLabel.Name = "PrivacyStatementLabel"
        Me.PrivacyStatementLabel.Size = New System.Drawing.Size(227, 20)
        Me.PrivacyStatementLabel.TabIndex = 652
        Me.PrivacyStatementLabel.Text = "Privacy statement"
        '
        'AutoReport
        '
        Me.AutoReport.Dock = System.Windows.Forms.DockStyle.Top
        Me.AutoReport.Location = New System.Drawing.Point(0, 104)
        Me.AutoReport.Name = "AutoReport"
        Me.AutoReport.Size = New System.Drawing.Size(227, 22)
        Me.AutoReport.TabIndex = 651
        Me.AutoReport.Text = "Report all recieved junk calls"
        '
        'ReportSettingsLabel
        '
        Me.ReportSettingsLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ReportSettingsLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ReportSettingsLabel.Location = New System.Drawing.Point(0, 84)
        Me.ReportSettingsLabel.Name = "ReportSettingsLabel"
        Me.ReportSettingsLabel.Size = New System.Drawing.Size(227, 20)
        Me.ReportSettingsLabel.Text = "Report Settings"
        '
        'DismissMissedCall
        '
        Me.DismissMissedCall.Dock = System.Windows.Forms.DockStyle.Top
        Me.DismissMissedCall.Location = New System.Drawing.Point(0, 63)
        Me.DismissMissedCall.Name = "DismissMissedCall"
        Me.DismissMissedCall.Size = New System.Drawing.Size(227, 21)
        Me.DismissMissedCall.TabIndex = 650
        Me.DismissMissedCall.Text = "Auto delete missed calls"
        Me.DismissMissedCall.Visible = False
        '
        'Autostart
        '
        Me.Autostart.Dock = System.Windows.Forms.DockStyle.Top
        Me.Autostart.Location = New System.Drawing.Point(0, 42)
        Me.Autostart.Name = "Autostart"
        Me.Autostart.Size = New System.Drawing.Size(227, 21)
        Me.Autostart.TabIndex = 649
        Me.Autostart.Text = "Auto startup"
        '
        'Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.DefFileSpeedTestLabel)
        Me.Controls.Add(Me.XMLValidateLabel)
        Me.Controls.Add(Me.BenchmarkLink)
        Me.Controls.Add(Me.ShowUniqueIDLabel)
        Me.Controls.Add(Me.AdvancedLabel)
        Me.Controls.Add(Me.SubmitServer)
        Me.Controls.Add(Me.SubmitServerLabel)
        Me.Controls.Add(Me.DownloadServer)
        Me.Controls.Add(Me.DownloadServerLabel)
        Me.Controls.Add(Me.ServerSettingLabel)
        Me.Controls.Add(Me.YAxis)
        Me.Controls.Add(Me.YAxisLabel)
        Me.Controls.Add(Me.XAxis)
        Me.Controls.Add(Me.XAxisLabel)
        Me.Controls.Add(Me.AlertScreenLocationLabel)
        Me.Controls.Add(Me.AlertScreenSettingsLabel)
        Me.Controls.Add(Me.LowBatteryUpdate)
        Me.Controls.Add(Me.UseRoamingDataCheckBox)
        Me.Controls.Add(Me.UseDataPlanCheckBox)
        Me.Controls.Add(Me.UpdatePeriod)
        Me.Controls.Add(Me.UpdatePeriodLabel)
        Me.Controls.Add(Me.AutoUpdateLabel)
        Me.Controls.Add(Me.PrivacyStatementLabel)
        Me.Controls.Add(Me.AutoReport)
        Me.Controls.Add(Me.ReportSettingsLabel)
        Me.Controls.Add(Me.DismissMissedCall)
        Me.Controls.Add(Me.Autostart)
        Me.Controls.Add(Me.Lang)
        Me.Controls.Add(Me.LangLabel)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "Settings"
        Me.Text = "Settings"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents LangLabel As System.Windows.Forms.Label
    Friend WithEvents Lang As System.Windows.Forms.ComboBox
    Friend WithEvents DefFileSpeedTestLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents XMLValidateLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents BenchmarkLink As System.Windows.Forms.LinkLabel
    Friend WithEvents ShowUniqueIDLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents AdvancedLabel As System.Windows.Forms.Label
    Friend WithEvents SubmitServer As System.Windows.Forms.TextBox
    Friend WithEvents SubmitServerLabel As System.Windows.Forms.Label
    Friend WithEvents DownloadServer As System.Windows.Forms.TextBox
    Friend WithEvents DownloadServerLabel As System.Windows.Forms.Label
    Friend WithEvents ServerSettingLabel As System.Windows.Forms.Label
    Friend WithEvents YAxis As System.Windows.Forms.TextBox
    Friend WithEvents YAxisLabel As System.Windows.Forms.Label
    Friend WithEvents XAxis As System.Windows.Forms.TextBox
    Friend WithEvents XAxisLabel As System.Windows.Forms.Label
    Friend WithEvents AlertScreenLocationLabel As System.Windows.Forms.Label
    Friend WithEvents AlertScreenSettingsLabel As System.Windows.Forms.Label
    Friend WithEvents LowBatteryUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents UseRoamingDataCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents UseDataPlanCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents UpdatePeriod As System.Windows.Forms.ComboBox
    Friend WithEvents UpdatePeriodLabel As System.Windows.Forms.Label
    Friend WithEvents AutoUpdateLabel As System.Windows.Forms.Label
    Friend WithEvents PrivacyStatementLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents AutoReport As System.Windows.Forms.CheckBox
    Friend WithEvents ReportSettingsLabel As System.Windows.Forms.Label
    Friend WithEvents DismissMissedCall As System.Windows.Forms.CheckBox
    Friend WithEvents Autostart As System.Windows.Forms.CheckBox
End Class
