Option Explicit On
Option Strict On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainScreen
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainScreen))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.DefinitionUpdatePanel = New System.Windows.Forms.Panel
        Me.LastUpdateLabel = New System.Windows.Forms.Label
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.UpdatePictureBox = New System.Windows.Forms.PictureBox
        Me.MessagePanel = New System.Windows.Forms.Panel
        Me.MessageLabel = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.MessagePictureBox = New System.Windows.Forms.PictureBox
        Me.UpdateAniTimer = New System.Windows.Forms.Timer
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.LoadDefinitionLabel = New System.Windows.Forms.Label
        Me.LastUpdateValue = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.NotSendCount = New System.Windows.Forms.Label
        Me.LastSendIcon = New System.Windows.Forms.PictureBox
        Me.LastSendLabel = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LastReceiveIcon = New System.Windows.Forms.PictureBox
        Me.LastRecieveLabel = New System.Windows.Forms.Label
        Me.DefinitionUpdatePanel.SuspendLayout()
        Me.MessagePanel.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Protection Log"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem10)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem20)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem16)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem19)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem9)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem11)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem7)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem17)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem15)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem8)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem6)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem12)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem2.Text = "Menu"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "Database Lookup"
        '
        'MenuItem10
        '
        Me.MenuItem10.Text = "Report Junk Calls"
        '
        'MenuItem20
        '
        Me.MenuItem20.Text = "-"
        '
        'MenuItem16
        '
        Me.MenuItem16.Text = "Send / Recieve"
        '
        'MenuItem19
        '
        Me.MenuItem19.Text = "-"
        '
        'MenuItem9
        '
        Me.MenuItem9.Text = "User Blacklist"
        '
        'MenuItem11
        '
        Me.MenuItem11.Text = "Intern Blacklist"
        '
        'MenuItem7
        '
        Me.MenuItem7.Text = "Protection Settings"
        '
        'MenuItem17
        '
        Me.MenuItem17.Text = "Temporary Disable"
        '
        'MenuItem15
        '
        Me.MenuItem15.Text = "-"
        '
        'MenuItem8
        '
        Me.MenuItem8.Text = "Settings"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "-"
        '
        'MenuItem12
        '
        Me.MenuItem12.Text = "About..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "Run in Background"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "Quit"
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 2)
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(10, 266)
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(230, 2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(10, 266)
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(10, 263)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(220, 5)
        '
        'DefinitionUpdatePanel
        '
        Me.DefinitionUpdatePanel.Controls.Add(Me.Panel6)
        Me.DefinitionUpdatePanel.Controls.Add(Me.LastUpdateValue)
        Me.DefinitionUpdatePanel.Controls.Add(Me.LastUpdateLabel)
        Me.DefinitionUpdatePanel.Controls.Add(Me.Panel7)
        Me.DefinitionUpdatePanel.Controls.Add(Me.UpdatePictureBox)
        Me.DefinitionUpdatePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DefinitionUpdatePanel.Location = New System.Drawing.Point(10, 42)
        Me.DefinitionUpdatePanel.Name = "DefinitionUpdatePanel"
        Me.DefinitionUpdatePanel.Size = New System.Drawing.Size(220, 50)
        '
        'LastUpdateLabel
        '
        Me.LastUpdateLabel.BackColor = System.Drawing.Color.Transparent
        Me.LastUpdateLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LastUpdateLabel.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LastUpdateLabel.Location = New System.Drawing.Point(65, 0)
        Me.LastUpdateLabel.Name = "LastUpdateLabel"
        Me.LastUpdateLabel.Size = New System.Drawing.Size(155, 16)
        Me.LastUpdateLabel.Text = "LastUpdateLabel" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel7.Location = New System.Drawing.Point(60, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(5, 50)
        '
        'UpdatePictureBox
        '
        Me.UpdatePictureBox.Dock = System.Windows.Forms.DockStyle.Left
        Me.UpdatePictureBox.Image = CType(resources.GetObject("UpdatePictureBox.Image"), System.Drawing.Image)
        Me.UpdatePictureBox.Location = New System.Drawing.Point(0, 0)
        Me.UpdatePictureBox.Name = "UpdatePictureBox"
        Me.UpdatePictureBox.Size = New System.Drawing.Size(60, 50)
        Me.UpdatePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'MessagePanel
        '
        Me.MessagePanel.Controls.Add(Me.MessageLabel)
        Me.MessagePanel.Controls.Add(Me.Label3)
        Me.MessagePanel.Controls.Add(Me.Panel8)
        Me.MessagePanel.Controls.Add(Me.MessagePictureBox)
        Me.MessagePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.MessagePanel.Location = New System.Drawing.Point(10, 2)
        Me.MessagePanel.Name = "MessagePanel"
        Me.MessagePanel.Size = New System.Drawing.Size(220, 40)
        Me.MessagePanel.Visible = False
        '
        'MessageLabel
        '
        Me.MessageLabel.BackColor = System.Drawing.Color.Transparent
        Me.MessageLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.MessageLabel.Location = New System.Drawing.Point(65, 5)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(155, 30)
        Me.MessageLabel.Text = "MessageLabel1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2"
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(65, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 5)
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(60, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(5, 40)
        '
        'MessagePictureBox
        '
        Me.MessagePictureBox.BackColor = System.Drawing.Color.Transparent
        Me.MessagePictureBox.Dock = System.Windows.Forms.DockStyle.Left
        Me.MessagePictureBox.Image = CType(resources.GetObject("MessagePictureBox.Image"), System.Drawing.Image)
        Me.MessagePictureBox.Location = New System.Drawing.Point(0, 0)
        Me.MessagePictureBox.Name = "MessagePictureBox"
        Me.MessagePictureBox.Size = New System.Drawing.Size(60, 40)
        Me.MessagePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'UpdateAniTimer
        '
        Me.UpdateAniTimer.Interval = 1000
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(10, 258)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(220, 5)
        Me.ProgressBar1.Visible = False
        '
        'LoadDefinitionLabel
        '
        Me.LoadDefinitionLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LoadDefinitionLabel.Location = New System.Drawing.Point(10, 241)
        Me.LoadDefinitionLabel.Name = "LoadDefinitionLabel"
        Me.LoadDefinitionLabel.Size = New System.Drawing.Size(220, 17)
        Me.LoadDefinitionLabel.Text = "Initializing... "
        '
        'LastUpdateValue
        '
        Me.LastUpdateValue.BackColor = System.Drawing.Color.Transparent
        Me.LastUpdateValue.Dock = System.Windows.Forms.DockStyle.Top
        Me.LastUpdateValue.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.LastUpdateValue.Location = New System.Drawing.Point(65, 16)
        Me.LastUpdateValue.Name = "LastUpdateValue"
        Me.LastUpdateValue.Size = New System.Drawing.Size(155, 16)
        Me.LastUpdateValue.Text = "LastUpdateValue"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.NotSendCount)
        Me.Panel6.Controls.Add(Me.LastSendIcon)
        Me.Panel6.Controls.Add(Me.LastSendLabel)
        Me.Panel6.Controls.Add(Me.Label2)
        Me.Panel6.Controls.Add(Me.LastReceiveIcon)
        Me.Panel6.Controls.Add(Me.LastRecieveLabel)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(65, 32)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(155, 16)
        '
        'NotSendCount
        '
        Me.NotSendCount.BackColor = System.Drawing.Color.Transparent
        Me.NotSendCount.Dock = System.Windows.Forms.DockStyle.Left
        Me.NotSendCount.Location = New System.Drawing.Point(125, 0)
        Me.NotSendCount.Name = "NotSendCount"
        Me.NotSendCount.Size = New System.Drawing.Size(35, 16)
        Me.NotSendCount.Text = "(0)"
        '
        'LastSendIcon
        '
        Me.LastSendIcon.Dock = System.Windows.Forms.DockStyle.Left
        Me.LastSendIcon.Location = New System.Drawing.Point(110, 0)
        Me.LastSendIcon.Name = "LastSendIcon"
        Me.LastSendIcon.Size = New System.Drawing.Size(15, 16)
        Me.LastSendIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'LastSendLabel
        '
        Me.LastSendLabel.BackColor = System.Drawing.Color.Transparent
        Me.LastSendLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.LastSendLabel.Location = New System.Drawing.Point(75, 0)
        Me.LastSendLabel.Name = "LastSendLabel"
        Me.LastSendLabel.Size = New System.Drawing.Size(35, 16)
        Me.LastSendLabel.Text = "Send"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Location = New System.Drawing.Point(50, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 16)
        '
        'LastReceiveIcon
        '
        Me.LastReceiveIcon.Dock = System.Windows.Forms.DockStyle.Left
        Me.LastReceiveIcon.Location = New System.Drawing.Point(35, 0)
        Me.LastReceiveIcon.Name = "LastReceiveIcon"
        Me.LastReceiveIcon.Size = New System.Drawing.Size(15, 16)
        Me.LastReceiveIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'LastRecieveLabel
        '
        Me.LastRecieveLabel.BackColor = System.Drawing.Color.Transparent
        Me.LastRecieveLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.LastRecieveLabel.Location = New System.Drawing.Point(0, 0)
        Me.LastRecieveLabel.Name = "LastRecieveLabel"
        Me.LastRecieveLabel.Size = New System.Drawing.Size(35, 16)
        Me.LastRecieveLabel.Text = "Rec'v"
        '
        'MainScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.LoadDefinitionLabel)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.DefinitionUpdatePanel)
        Me.Controls.Add(Me.MessagePanel)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.mainMenu1
        Me.Name = "MainScreen"
        Me.Text = "Call Advisor"
        Me.DefinitionUpdatePanel.ResumeLayout(False)
        Me.MessagePanel.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents DefinitionUpdatePanel As System.Windows.Forms.Panel
    Friend WithEvents UpdatePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents MessagePanel As System.Windows.Forms.Panel
    Friend WithEvents MessagePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents UpdateAniTimer As System.Windows.Forms.Timer
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents LastUpdateLabel As System.Windows.Forms.Label
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Public WithEvents LoadDefinitionLabel As System.Windows.Forms.Label
    Friend WithEvents LastUpdateValue As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Public WithEvents NotSendCount As System.Windows.Forms.Label
    Friend WithEvents LastSendIcon As System.Windows.Forms.PictureBox
    Public WithEvents LastSendLabel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LastReceiveIcon As System.Windows.Forms.PictureBox
    Public WithEvents LastRecieveLabel As System.Windows.Forms.Label

End Class
