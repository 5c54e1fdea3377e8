<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FirstRun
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FirstRun))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.DontShowNextTime = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FirstRunDesc = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Go to Setup"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Start Using"
        '
        'DontShowNextTime
        '
        Me.DontShowNextTime.Checked = True
        Me.DontShowNextTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DontShowNextTime.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DontShowNextTime.Location = New System.Drawing.Point(0, 248)
        Me.DontShowNextTime.Name = "DontShowNextTime"
        Me.DontShowNextTime.Size = New System.Drawing.Size(240, 20)
        Me.DontShowNextTime.TabIndex = 4
        Me.DontShowNextTime.Text = "Don't show next time"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.FirstRunDesc)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 248)
        '
        'FirstRunDesc
        '
        Me.FirstRunDesc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FirstRunDesc.Location = New System.Drawing.Point(0, 0)
        Me.FirstRunDesc.Multiline = True
        Me.FirstRunDesc.Name = "FirstRunDesc"
        Me.FirstRunDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.FirstRunDesc.Size = New System.Drawing.Size(240, 248)
        Me.FirstRunDesc.TabIndex = 2
        Me.FirstRunDesc.Text = resources.GetString("FirstRunDesc.Text")
        '
        'FirstRun
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DontShowNextTime)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "FirstRun"
        Me.Text = "Welcome"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents DontShowNextTime As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FirstRunDesc As System.Windows.Forms.TextBox
End Class
