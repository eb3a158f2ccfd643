<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDiv1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuChannels = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBroadcast = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRequest = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSupergroup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCoalition = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTeam = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFriends = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLocal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEmotes = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNPCDialog = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrivate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDisplays = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChatHPEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChatInfX2L = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChatX2LDebt = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDiv3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHPEndNumbers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDing = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGlobalSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDiv2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.splashKiller = New System.Windows.Forms.Timer(Me.components)
        Me.eventLooper = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "CoHLCD by Jordan Sample"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout, Me.mnuDiv1, Me.mnuChannels, Me.mnuDisplays, Me.mnuGlobalSettings, Me.mnuDiv2, Me.mnuExit})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(183, 126)
        '
        'mnuAbout
        '
        Me.mnuAbout.Image = CType(resources.GetObject("mnuAbout.Image"), System.Drawing.Image)
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(182, 22)
        Me.mnuAbout.Text = "About CoHLCD"
        '
        'mnuDiv1
        '
        Me.mnuDiv1.Name = "mnuDiv1"
        Me.mnuDiv1.Size = New System.Drawing.Size(179, 6)
        '
        'mnuChannels
        '
        Me.mnuChannels.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBroadcast, Me.mnuRequest, Me.mnuSupergroup, Me.mnuCoalition, Me.mnuTeam, Me.mnuFriends, Me.mnuLocal, Me.mnuEmotes, Me.mnuNPCDialog, Me.mnuPrivate})
        Me.mnuChannels.Name = "mnuChannels"
        Me.mnuChannels.Size = New System.Drawing.Size(182, 22)
        Me.mnuChannels.Text = "&Channels"
        '
        'mnuBroadcast
        '
        Me.mnuBroadcast.Image = CType(resources.GetObject("mnuBroadcast.Image"), System.Drawing.Image)
        Me.mnuBroadcast.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuBroadcast.Name = "mnuBroadcast"
        Me.mnuBroadcast.Size = New System.Drawing.Size(169, 22)
        Me.mnuBroadcast.Text = "&Broadcast"
        '
        'mnuRequest
        '
        Me.mnuRequest.Image = CType(resources.GetObject("mnuRequest.Image"), System.Drawing.Image)
        Me.mnuRequest.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuRequest.Name = "mnuRequest"
        Me.mnuRequest.Size = New System.Drawing.Size(169, 22)
        Me.mnuRequest.Text = "&Request"
        '
        'mnuSupergroup
        '
        Me.mnuSupergroup.Image = CType(resources.GetObject("mnuSupergroup.Image"), System.Drawing.Image)
        Me.mnuSupergroup.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuSupergroup.Name = "mnuSupergroup"
        Me.mnuSupergroup.Size = New System.Drawing.Size(169, 22)
        Me.mnuSupergroup.Text = "&Supergroup"
        '
        'mnuCoalition
        '
        Me.mnuCoalition.Image = CType(resources.GetObject("mnuCoalition.Image"), System.Drawing.Image)
        Me.mnuCoalition.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuCoalition.Name = "mnuCoalition"
        Me.mnuCoalition.Size = New System.Drawing.Size(169, 22)
        Me.mnuCoalition.Text = "&Coalition"
        '
        'mnuTeam
        '
        Me.mnuTeam.Image = CType(resources.GetObject("mnuTeam.Image"), System.Drawing.Image)
        Me.mnuTeam.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuTeam.Name = "mnuTeam"
        Me.mnuTeam.Size = New System.Drawing.Size(169, 22)
        Me.mnuTeam.Text = "&Team"
        '
        'mnuFriends
        '
        Me.mnuFriends.Image = CType(resources.GetObject("mnuFriends.Image"), System.Drawing.Image)
        Me.mnuFriends.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuFriends.Name = "mnuFriends"
        Me.mnuFriends.Size = New System.Drawing.Size(169, 22)
        Me.mnuFriends.Text = "&Friends"
        '
        'mnuLocal
        '
        Me.mnuLocal.Image = CType(resources.GetObject("mnuLocal.Image"), System.Drawing.Image)
        Me.mnuLocal.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuLocal.Name = "mnuLocal"
        Me.mnuLocal.Size = New System.Drawing.Size(169, 22)
        Me.mnuLocal.Text = "&Local"
        '
        'mnuEmotes
        '
        Me.mnuEmotes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic)
        Me.mnuEmotes.Image = CType(resources.GetObject("mnuEmotes.Image"), System.Drawing.Image)
        Me.mnuEmotes.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuEmotes.Name = "mnuEmotes"
        Me.mnuEmotes.Size = New System.Drawing.Size(169, 22)
        Me.mnuEmotes.Text = "&Emotes"
        '
        'mnuNPCDialog
        '
        Me.mnuNPCDialog.Image = CType(resources.GetObject("mnuNPCDialog.Image"), System.Drawing.Image)
        Me.mnuNPCDialog.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuNPCDialog.Name = "mnuNPCDialog"
        Me.mnuNPCDialog.Size = New System.Drawing.Size(169, 22)
        Me.mnuNPCDialog.Text = "&NPC Dialog"
        '
        'mnuPrivate
        '
        Me.mnuPrivate.Image = CType(resources.GetObject("mnuPrivate.Image"), System.Drawing.Image)
        Me.mnuPrivate.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuPrivate.Name = "mnuPrivate"
        Me.mnuPrivate.Size = New System.Drawing.Size(169, 22)
        Me.mnuPrivate.Text = "&Private Messages"
        '
        'mnuDisplays
        '
        Me.mnuDisplays.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuChatHPEnd, Me.mnuChatInfX2L, Me.mnuChatX2LDebt, Me.mnuDiv3, Me.mnuHPEndNumbers, Me.mnuDing})
        Me.mnuDisplays.Name = "mnuDisplays"
        Me.mnuDisplays.Size = New System.Drawing.Size(182, 22)
        Me.mnuDisplays.Text = "Display Settings"
        '
        'mnuChatHPEnd
        '
        Me.mnuChatHPEnd.Name = "mnuChatHPEnd"
        Me.mnuChatHPEnd.Size = New System.Drawing.Size(216, 22)
        Me.mnuChatHPEnd.Text = "Enable Chat && &HP/End"
        '
        'mnuChatInfX2L
        '
        Me.mnuChatInfX2L.Name = "mnuChatInfX2L"
        Me.mnuChatInfX2L.Size = New System.Drawing.Size(216, 22)
        Me.mnuChatInfX2L.Text = "Enable Chat && &Inf/X2L"
        '
        'mnuChatX2LDebt
        '
        Me.mnuChatX2LDebt.Name = "mnuChatX2LDebt"
        Me.mnuChatX2LDebt.Size = New System.Drawing.Size(216, 22)
        Me.mnuChatX2LDebt.Text = "Enable Chat && &X2L/Debt"
        '
        'mnuDiv3
        '
        Me.mnuDiv3.Name = "mnuDiv3"
        Me.mnuDiv3.Size = New System.Drawing.Size(213, 6)
        '
        'mnuHPEndNumbers
        '
        Me.mnuHPEndNumbers.Name = "mnuHPEndNumbers"
        Me.mnuHPEndNumbers.Size = New System.Drawing.Size(216, 22)
        Me.mnuHPEndNumbers.Text = "Display HP/End as &Numbers"
        '
        'mnuDing
        '
        Me.mnuDing.Name = "mnuDing"
        Me.mnuDing.Size = New System.Drawing.Size(216, 22)
        Me.mnuDing.Text = "Enable &Ding Display"
        '
        'mnuGlobalSettings
        '
        Me.mnuGlobalSettings.Name = "mnuGlobalSettings"
        Me.mnuGlobalSettings.Size = New System.Drawing.Size(182, 22)
        Me.mnuGlobalSettings.Text = "&Global Chat Settings"
        '
        'mnuDiv2
        '
        Me.mnuDiv2.Name = "mnuDiv2"
        Me.mnuDiv2.Size = New System.Drawing.Size(179, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(182, 22)
        Me.mnuExit.Text = "E&xit"
        '
        'splashKiller
        '
        Me.splashKiller.Interval = 1000
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(350, 116)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(350, 116)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CoHLCD v1.8"
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDiv1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuChannels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBroadcast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRequest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSupergroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTeam As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFriends As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLocal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEmotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNPCDialog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrivate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDiv2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splashKiller As System.Windows.Forms.Timer
    Friend WithEvents eventLooper As System.Windows.Forms.Timer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents mnuCoalition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGlobalSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDisplays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChatHPEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChatInfX2L As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChatX2LDebt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDiv3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHPEndNumbers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDing As System.Windows.Forms.ToolStripMenuItem

End Class
