<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ReportCallsForm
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
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.PhoneNumberLabel = New System.Windows.Forms.Label
        Me.CallCat = New System.Windows.Forms.ComboBox
        Me.CatLabel = New System.Windows.Forms.Label
        Me.CompanyCat = New System.Windows.Forms.ComboBox
        Me.CompanyTypeLabel = New System.Windows.Forms.Label
        Me.CompanyName = New System.Windows.Forms.TextBox
        Me.CompanyNameLabel = New System.Windows.Forms.Label
        Me.PhoneNumber = New System.Windows.Forms.TextBox
        Me.CallDateLabel = New System.Windows.Forms.Label
        Me.CallTimeLabel = New System.Windows.Forms.Label
        Me.CallTime = New System.Windows.Forms.DateTimePicker
        Me.CallDate = New System.Windows.Forms.DateTimePicker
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
        Me.MenuItem2.Text = "Cancel"
        '
        'PhoneNumberLabel
        '
        Me.PhoneNumberLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.PhoneNumberLabel.Location = New System.Drawing.Point(0, 0)
        Me.PhoneNumberLabel.Name = "PhoneNumberLabel"
        Me.PhoneNumberLabel.Size = New System.Drawing.Size(240, 14)
        Me.PhoneNumberLabel.Text = "Phone Number"
        '
        'CallCat
        '
        Me.CallCat.Dock = System.Windows.Forms.DockStyle.Top
        Me.CallCat.Location = New System.Drawing.Point(0, 122)
        Me.CallCat.Name = "CallCat"
        Me.CallCat.Size = New System.Drawing.Size(240, 22)
        Me.CallCat.TabIndex = 50
        '
        'CatLabel
        '
        Me.CatLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.CatLabel.Location = New System.Drawing.Point(0, 108)
        Me.CatLabel.Name = "CatLabel"
        Me.CatLabel.Size = New System.Drawing.Size(240, 14)
        Me.CatLabel.Text = "Call Category"
        '
        'CompanyCat
        '
        Me.CompanyCat.Dock = System.Windows.Forms.DockStyle.Top
        Me.CompanyCat.Location = New System.Drawing.Point(0, 86)
        Me.CompanyCat.Name = "CompanyCat"
        Me.CompanyCat.Size = New System.Drawing.Size(240, 22)
        Me.CompanyCat.TabIndex = 40
        '
        'CompanyTypeLabel
        '
        Me.CompanyTypeLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.CompanyTypeLabel.Location = New System.Drawing.Point(0, 70)
        Me.CompanyTypeLabel.Name = "CompanyTypeLabel"
        Me.CompanyTypeLabel.Size = New System.Drawing.Size(240, 16)
        Me.CompanyTypeLabel.Text = "Business Nature"
        '
        'CompanyName
        '
        Me.CompanyName.Dock = System.Windows.Forms.DockStyle.Top
        Me.CompanyName.Location = New System.Drawing.Point(0, 49)
        Me.CompanyName.Name = "CompanyName"
        Me.CompanyName.Size = New System.Drawing.Size(240, 21)
        Me.CompanyName.TabIndex = 30
        '
        'CompanyNameLabel
        '
        Me.CompanyNameLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.CompanyNameLabel.Location = New System.Drawing.Point(0, 35)
        Me.CompanyNameLabel.Name = "CompanyNameLabel"
        Me.CompanyNameLabel.Size = New System.Drawing.Size(240, 14)
        Me.CompanyNameLabel.Text = "Claimed Identity"
        '
        'PhoneNumber
        '
        Me.PhoneNumber.Dock = System.Windows.Forms.DockStyle.Top
        Me.PhoneNumber.Location = New System.Drawing.Point(0, 14)
        Me.PhoneNumber.Name = "PhoneNumber"
        Me.PhoneNumber.Size = New System.Drawing.Size(240, 21)
        Me.PhoneNumber.TabIndex = 20
        '
        'CallDateLabel
        '
        Me.CallDateLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.CallDateLabel.Enabled = False
        Me.CallDateLabel.Location = New System.Drawing.Point(0, 144)
        Me.CallDateLabel.Name = "CallDateLabel"
        Me.CallDateLabel.Size = New System.Drawing.Size(240, 14)
        Me.CallDateLabel.Text = "Call Date"
        Me.CallDateLabel.Visible = False
        '
        'CallTimeLabel
        '
        Me.CallTimeLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.CallTimeLabel.Enabled = False
        Me.CallTimeLabel.Location = New System.Drawing.Point(0, 180)
        Me.CallTimeLabel.Name = "CallTimeLabel"
        Me.CallTimeLabel.Size = New System.Drawing.Size(240, 14)
        Me.CallTimeLabel.Text = "Call Time"
        Me.CallTimeLabel.Visible = False
        '
        'CallTime
        '
        Me.CallTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.CallTime.Enabled = False
        Me.CallTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.CallTime.Location = New System.Drawing.Point(0, 194)
        Me.CallTime.Name = "CallTime"
        Me.CallTime.Size = New System.Drawing.Size(240, 22)
        Me.CallTime.TabIndex = 70
        Me.CallTime.Visible = False
        '
        'CallDate
        '
        Me.CallDate.Dock = System.Windows.Forms.DockStyle.Top
        Me.CallDate.Enabled = False
        Me.CallDate.Location = New System.Drawing.Point(0, 158)
        Me.CallDate.Name = "CallDate"
        Me.CallDate.Size = New System.Drawing.Size(240, 22)
        Me.CallDate.TabIndex = 60
        Me.CallDate.Visible = False
        '
        'ReportCallsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.CallTime)
        Me.Controls.Add(Me.CallTimeLabel)
        Me.Controls.Add(Me.CallDate)
        Me.Controls.Add(Me.CallDateLabel)
        Me.Controls.Add(Me.CallCat)
        Me.Controls.Add(Me.CatLabel)
        Me.Controls.Add(Me.CompanyCat)
        Me.Controls.Add(Me.CompanyTypeLabel)
        Me.Controls.Add(Me.CompanyName)
        Me.Controls.Add(Me.CompanyNameLabel)
        Me.Controls.Add(Me.PhoneNumber)
        Me.Controls.Add(Me.PhoneNumberLabel)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "ReportCallsForm"
        Me.Text = "Report junk calls"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PhoneNumberLabel As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents CallCat As System.Windows.Forms.ComboBox
    Friend WithEvents CatLabel As System.Windows.Forms.Label
    Friend WithEvents CompanyCat As System.Windows.Forms.ComboBox
    Friend WithEvents CompanyTypeLabel As System.Windows.Forms.Label
    Friend WithEvents CompanyName As System.Windows.Forms.TextBox
    Friend WithEvents CompanyNameLabel As System.Windows.Forms.Label
    Friend WithEvents PhoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents CallDateLabel As System.Windows.Forms.Label
    Friend WithEvents CallTimeLabel As System.Windows.Forms.Label
    Friend WithEvents CallTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents CallDate As System.Windows.Forms.DateTimePicker
End Class
