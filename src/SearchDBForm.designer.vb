<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchDBForm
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
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MainMenu2 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.CompanyName = New System.Windows.Forms.TextBox()
        Me.CompanyNameLabel = New System.Windows.Forms.Label()
        Me.PhoneNumber = New System.Windows.Forms.TextBox()
        Me.PhoneNumberLabel = New System.Windows.Forms.Label()
        Me.SearchMainDB = New System.Windows.Forms.CheckBox()
        Me.SearchRangeDB = New System.Windows.Forms.CheckBox()
        Me.SearchWhiteMain = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem4)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem5)
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "Search"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "Back"
        '
        'MainMenu2
        '
        Me.MainMenu2.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu2.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Save"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem2.Text = "Menu"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "Cancel"
        '
        'CompanyName
        '
        Me.CompanyName.Dock = System.Windows.Forms.DockStyle.Top
        Me.CompanyName.Location = New System.Drawing.Point(0, 49)
        Me.CompanyName.Name = "CompanyName"
        Me.CompanyName.Size = New System.Drawing.Size(240, 21)
        Me.CompanyName.TabIndex = 20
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
        Me.PhoneNumber.TabIndex = 10
        '
        'PhoneNumberLabel
        '
        Me.PhoneNumberLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.PhoneNumberLabel.Location = New System.Drawing.Point(0, 0)
        Me.PhoneNumberLabel.Name = "PhoneNumberLabel"
        Me.PhoneNumberLabel.Size = New System.Drawing.Size(240, 14)
        Me.PhoneNumberLabel.Text = "Phone Number"
        '
        'SearchMainDB
        '
        Me.SearchMainDB.Checked = True
        Me.SearchMainDB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SearchMainDB.Dock = System.Windows.Forms.DockStyle.Top
        Me.SearchMainDB.Location = New System.Drawing.Point(0, 70)
        Me.SearchMainDB.Name = "SearchMainDB"
        Me.SearchMainDB.Size = New System.Drawing.Size(240, 20)
        Me.SearchMainDB.TabIndex = 30
        Me.SearchMainDB.Text = "Main Blacklist"
        '
        'SearchRangeDB
        '
        Me.SearchRangeDB.Checked = True
        Me.SearchRangeDB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SearchRangeDB.Dock = System.Windows.Forms.DockStyle.Top
        Me.SearchRangeDB.Location = New System.Drawing.Point(0, 90)
        Me.SearchRangeDB.Name = "SearchRangeDB"
        Me.SearchRangeDB.Size = New System.Drawing.Size(240, 20)
        Me.SearchRangeDB.TabIndex = 40
        Me.SearchRangeDB.Text = "Suspicious Range"
        '
        'SearchWhiteMain
        '
        Me.SearchWhiteMain.Checked = True
        Me.SearchWhiteMain.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SearchWhiteMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.SearchWhiteMain.Location = New System.Drawing.Point(0, 110)
        Me.SearchWhiteMain.Name = "SearchWhiteMain"
        Me.SearchWhiteMain.Size = New System.Drawing.Size(240, 20)
        Me.SearchWhiteMain.TabIndex = 43
        Me.SearchWhiteMain.Text = "Whitelist"
        '
        'SearchDBForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.SearchWhiteMain)
        Me.Controls.Add(Me.SearchRangeDB)
        Me.Controls.Add(Me.SearchMainDB)
        Me.Controls.Add(Me.CompanyName)
        Me.Controls.Add(Me.CompanyNameLabel)
        Me.Controls.Add(Me.PhoneNumber)
        Me.Controls.Add(Me.PhoneNumberLabel)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "SearchDBForm"
        Me.Text = "Lookup"
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents MainMenu2 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents CompanyName As System.Windows.Forms.TextBox
    Friend WithEvents CompanyNameLabel As System.Windows.Forms.Label
    Friend WithEvents PhoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents PhoneNumberLabel As System.Windows.Forms.Label
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents SearchMainDB As System.Windows.Forms.CheckBox
    Friend WithEvents SearchRangeDB As System.Windows.Forms.CheckBox
    Friend WithEvents SearchWhiteMain As System.Windows.Forms.CheckBox
End Class
