<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserBlacklistForm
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
        Me.RuleNameLabel = New System.Windows.Forms.Label()
        Me.ImportFromContactsLink = New System.Windows.Forms.LinkLabel()
        Me.ActionComboBox = New System.Windows.Forms.ComboBox()
        Me.ActionLabel = New System.Windows.Forms.Label()
        Me.phonenumberendTextBox = New System.Windows.Forms.TextBox()
        Me.phonenumberendLabel = New System.Windows.Forms.Label()
        Me.phonenumberstartTextBox = New System.Windows.Forms.TextBox()
        Me.phonenumberstartLabel = New System.Windows.Forms.Label()
        Me.GroupNumberCheckbox = New System.Windows.Forms.CheckBox()
        Me.RuleNameTextBox = New System.Windows.Forms.TextBox()
        Me.IDLabel = New System.Windows.Forms.Label()
        Me.IDTextBox = New System.Windows.Forms.TextBox()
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
        'RuleNameLabel
        '
        Me.RuleNameLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.RuleNameLabel.Location = New System.Drawing.Point(0, 0)
        Me.RuleNameLabel.Name = "RuleNameLabel"
        Me.RuleNameLabel.Size = New System.Drawing.Size(240, 17)
        Me.RuleNameLabel.Text = "Rule Name"
        '
        'ImportFromContactsLink
        '
        Me.ImportFromContactsLink.Dock = System.Windows.Forms.DockStyle.Top
        Me.ImportFromContactsLink.Location = New System.Drawing.Point(0, 17)
        Me.ImportFromContactsLink.Name = "ImportFromContactsLink"
        Me.ImportFromContactsLink.Size = New System.Drawing.Size(240, 17)
        Me.ImportFromContactsLink.TabIndex = 10
        Me.ImportFromContactsLink.Text = "(Import from Contacts)"
        '
        'ActionComboBox
        '
        Me.ActionComboBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.ActionComboBox.Location = New System.Drawing.Point(0, 168)
        Me.ActionComboBox.Name = "ActionComboBox"
        Me.ActionComboBox.Size = New System.Drawing.Size(240, 22)
        Me.ActionComboBox.TabIndex = 70
        '
        'ActionLabel
        '
        Me.ActionLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ActionLabel.Location = New System.Drawing.Point(0, 151)
        Me.ActionLabel.Name = "ActionLabel"
        Me.ActionLabel.Size = New System.Drawing.Size(240, 17)
        Me.ActionLabel.Text = "Action"
        '
        'phonenumberendTextBox
        '
        Me.phonenumberendTextBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.phonenumberendTextBox.Enabled = False
        Me.phonenumberendTextBox.Location = New System.Drawing.Point(0, 130)
        Me.phonenumberendTextBox.MaxLength = 20
        Me.phonenumberendTextBox.Name = "phonenumberendTextBox"
        Me.phonenumberendTextBox.Size = New System.Drawing.Size(240, 21)
        Me.phonenumberendTextBox.TabIndex = 60
        '
        'phonenumberendLabel
        '
        Me.phonenumberendLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.phonenumberendLabel.Enabled = False
        Me.phonenumberendLabel.Location = New System.Drawing.Point(0, 113)
        Me.phonenumberendLabel.Name = "phonenumberendLabel"
        Me.phonenumberendLabel.Size = New System.Drawing.Size(240, 17)
        Me.phonenumberendLabel.Text = "Phone Number (End)"
        '
        'phonenumberstartTextBox
        '
        Me.phonenumberstartTextBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.phonenumberstartTextBox.Location = New System.Drawing.Point(0, 92)
        Me.phonenumberstartTextBox.MaxLength = 20
        Me.phonenumberstartTextBox.Name = "phonenumberstartTextBox"
        Me.phonenumberstartTextBox.Size = New System.Drawing.Size(240, 21)
        Me.phonenumberstartTextBox.TabIndex = 50
        '
        'phonenumberstartLabel
        '
        Me.phonenumberstartLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.phonenumberstartLabel.Location = New System.Drawing.Point(0, 75)
        Me.phonenumberstartLabel.Name = "phonenumberstartLabel"
        Me.phonenumberstartLabel.Size = New System.Drawing.Size(240, 17)
        Me.phonenumberstartLabel.Text = "Phone Number (start)"
        '
        'GroupNumberCheckbox
        '
        Me.GroupNumberCheckbox.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupNumberCheckbox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GroupNumberCheckbox.Location = New System.Drawing.Point(0, 55)
        Me.GroupNumberCheckbox.Name = "GroupNumberCheckbox"
        Me.GroupNumberCheckbox.Size = New System.Drawing.Size(240, 20)
        Me.GroupNumberCheckbox.TabIndex = 30
        Me.GroupNumberCheckbox.Text = "Number range"
        '
        'RuleNameTextBox
        '
        Me.RuleNameTextBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.RuleNameTextBox.Location = New System.Drawing.Point(0, 34)
        Me.RuleNameTextBox.MaxLength = 255
        Me.RuleNameTextBox.Name = "RuleNameTextBox"
        Me.RuleNameTextBox.Size = New System.Drawing.Size(240, 21)
        Me.RuleNameTextBox.TabIndex = 20
        '
        'IDLabel
        '
        Me.IDLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.IDLabel.Location = New System.Drawing.Point(0, 190)
        Me.IDLabel.Name = "IDLabel"
        Me.IDLabel.Size = New System.Drawing.Size(240, 20)
        Me.IDLabel.Text = "ID"
        Me.IDLabel.Visible = False
        '
        'IDTextBox
        '
        Me.IDTextBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.IDTextBox.Location = New System.Drawing.Point(0, 210)
        Me.IDTextBox.Name = "IDTextBox"
        Me.IDTextBox.Size = New System.Drawing.Size(240, 21)
        Me.IDTextBox.TabIndex = 0
        Me.IDTextBox.Visible = False
        '
        'UserBlacklistForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.IDTextBox)
        Me.Controls.Add(Me.IDLabel)
        Me.Controls.Add(Me.ActionComboBox)
        Me.Controls.Add(Me.ActionLabel)
        Me.Controls.Add(Me.phonenumberendTextBox)
        Me.Controls.Add(Me.phonenumberendLabel)
        Me.Controls.Add(Me.phonenumberstartTextBox)
        Me.Controls.Add(Me.phonenumberstartLabel)
        Me.Controls.Add(Me.GroupNumberCheckbox)
        Me.Controls.Add(Me.RuleNameTextBox)
        Me.Controls.Add(Me.ImportFromContactsLink)
        Me.Controls.Add(Me.RuleNameLabel)
        Me.Menu = Me.mainMenu1
        Me.Name = "UserBlacklistForm"
        Me.Text = "Custom Blacklist"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RuleNameLabel As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents ImportFromContactsLink As System.Windows.Forms.LinkLabel
    Friend WithEvents ActionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ActionLabel As System.Windows.Forms.Label
    Friend WithEvents phonenumberendTextBox As System.Windows.Forms.TextBox
    Friend WithEvents phonenumberendLabel As System.Windows.Forms.Label
    Friend WithEvents phonenumberstartTextBox As System.Windows.Forms.TextBox
    Friend WithEvents phonenumberstartLabel As System.Windows.Forms.Label
    Friend WithEvents GroupNumberCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents RuleNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents IDLabel As System.Windows.Forms.Label
    Friend WithEvents IDTextBox As System.Windows.Forms.TextBox
End Class
