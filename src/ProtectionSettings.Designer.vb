<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProtectionSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProtectionSettings))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.ProtectionDescLink = New System.Windows.Forms.LinkLabel()
        Me.PrivateNumber = New System.Windows.Forms.ComboBox()
        Me.PrivateNumberLabel = New System.Windows.Forms.Label()
        Me.ProtectionDesc = New System.Windows.Forms.TextBox()
        Me.InternBlacklistComboBox = New System.Windows.Forms.ComboBox()
        Me.InternBlacklistLabel = New System.Windows.Forms.Label()
        Me.rangedb = New System.Windows.Forms.ComboBox()
        Me.rangedbLabel = New System.Windows.Forms.Label()
        Me.maindb = New System.Windows.Forms.ComboBox()
        Me.MaindbLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        resources.ApplyResources(Me.MenuItem1, "MenuItem1")
        '
        'MenuItem2
        '
        resources.ApplyResources(Me.MenuItem2, "MenuItem2")
        '
        'ProtectionDescLink
        '
        resources.ApplyResources(Me.ProtectionDescLink, "ProtectionDescLink")
        Me.ProtectionDescLink.Name = "ProtectionDescLink"
        '
        'PrivateNumber
        '
        resources.ApplyResources(Me.PrivateNumber, "PrivateNumber")
        Me.PrivateNumber.DisplayMember = "Allow"
        Me.PrivateNumber.Name = "PrivateNumber"
        '
        'PrivateNumberLabel
        '
        resources.ApplyResources(Me.PrivateNumberLabel, "PrivateNumberLabel")
        Me.PrivateNumberLabel.Name = "PrivateNumberLabel"
        '
        'ProtectionDesc
        '
        resources.ApplyResources(Me.ProtectionDesc, "ProtectionDesc")
        Me.ProtectionDesc.Name = "ProtectionDesc"
        Me.ProtectionDesc.ReadOnly = True
        '
        'InternBlacklistComboBox
        '
        resources.ApplyResources(Me.InternBlacklistComboBox, "InternBlacklistComboBox")
        Me.InternBlacklistComboBox.Name = "InternBlacklistComboBox"
        '
        'InternBlacklistLabel
        '
        resources.ApplyResources(Me.InternBlacklistLabel, "InternBlacklistLabel")
        Me.InternBlacklistLabel.Name = "InternBlacklistLabel"
        '
        'rangedb
        '
        resources.ApplyResources(Me.rangedb, "rangedb")
        Me.rangedb.Name = "rangedb"
        '
        'rangedbLabel
        '
        resources.ApplyResources(Me.rangedbLabel, "rangedbLabel")
        Me.rangedbLabel.Name = "rangedbLabel"
        '
        'maindb
        '
        resources.ApplyResources(Me.maindb, "maindb")
        Me.maindb.Name = "maindb"
        '
        'MaindbLabel
        '
        resources.ApplyResources(Me.MaindbLabel, "MaindbLabel")
        Me.MaindbLabel.Name = "MaindbLabel"
        '
        'ProtectionSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.rangedb)
        Me.Controls.Add(Me.rangedbLabel)
        Me.Controls.Add(Me.maindb)
        Me.Controls.Add(Me.MaindbLabel)
        Me.Controls.Add(Me.InternBlacklistComboBox)
        Me.Controls.Add(Me.InternBlacklistLabel)
        Me.Controls.Add(Me.PrivateNumber)
        Me.Controls.Add(Me.PrivateNumberLabel)
        Me.Controls.Add(Me.ProtectionDesc)
        Me.Controls.Add(Me.ProtectionDescLink)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "ProtectionSettings"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents ProtectionDescLink As System.Windows.Forms.LinkLabel
    Friend WithEvents PrivateNumber As System.Windows.Forms.ComboBox
    Friend WithEvents PrivateNumberLabel As System.Windows.Forms.Label
    Friend WithEvents ProtectionDesc As System.Windows.Forms.TextBox
    Friend WithEvents InternBlacklistComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents InternBlacklistLabel As System.Windows.Forms.Label
    Friend WithEvents rangedb As System.Windows.Forms.ComboBox
    Friend WithEvents rangedbLabel As System.Windows.Forms.Label
    Friend WithEvents maindb As System.Windows.Forms.ComboBox
    Friend WithEvents MaindbLabel As System.Windows.Forms.Label
End Class
