<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmToolbar
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmToolbar))
        Me.tmrMove = New System.Windows.Forms.Timer(Me.components)
        Me.cmsToolbar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDriveList = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDrives = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDockTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsLeftDock = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsRightDock = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsChangeLink = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsLinkFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutMe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQuit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tipName = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrRedraw = New System.Windows.Forms.Timer(Me.components)
        Me.dlgFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmsToolbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrMove
        '
        Me.tmrMove.Enabled = True
        Me.tmrMove.Interval = 10
        '
        'cmsToolbar
        '
        Me.cmsToolbar.BackColor = System.Drawing.Color.Transparent
        Me.cmsToolbar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRefresh, Me.cmsDriveList, Me.mnuSetting, Me.AboutMe, Me.mnuQuit})
        Me.cmsToolbar.Name = "cmsToolbar"
        Me.cmsToolbar.Size = New System.Drawing.Size(153, 136)
        '
        'mnuRefresh
        '
        Me.mnuRefresh.BackColor = System.Drawing.Color.White
        Me.mnuRefresh.Image = My.Resources.Resources.tick_16
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Size = New System.Drawing.Size(152, 22)
        Me.mnuRefresh.Text = "Refresh"
        '
        'cmsDriveList
        '
        Me.cmsDriveList.BackColor = System.Drawing.Color.White
        Me.cmsDriveList.DropDown = Me.cmsDrives
        Me.cmsDriveList.Image = My.Resources.Resources.computer
        Me.cmsDriveList.Name = "cmsDriveList"
        Me.cmsDriveList.Size = New System.Drawing.Size(152, 22)
        Me.cmsDriveList.Text = "Drives List"
        '
        'cmsDrives
        '
        Me.cmsDrives.BackColor = System.Drawing.Color.White
        Me.cmsDrives.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsDrives.Name = "cmsDrives"
        Me.cmsDrives.Size = New System.Drawing.Size(61, 4)
        Me.tipName.SetToolTip(Me.cmsDrives, "Drive and Special Folder List")
        '
        'mnuSetting
        '
        Me.mnuSetting.BackColor = System.Drawing.Color.White
        Me.mnuSetting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDockTo, Me.cmsChangeLink, Me.cmsLinkFolder})
        Me.mnuSetting.Image = My.Resources.Resources.shell32_164
        Me.mnuSetting.Name = "mnuSetting"
        Me.mnuSetting.Size = New System.Drawing.Size(152, 22)
        Me.mnuSetting.Text = "Settings"
        Me.mnuSetting.ToolTipText = "Settings"
        '
        'mnuDockTo
        '
        Me.mnuDockTo.BackColor = System.Drawing.Color.White
        Me.mnuDockTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsLeftDock, Me.cmsRightDock})
        Me.mnuDockTo.Image = My.Resources.Resources.update
        Me.mnuDockTo.Name = "mnuDockTo"
        Me.mnuDockTo.Size = New System.Drawing.Size(217, 22)
        Me.mnuDockTo.Text = "Dock To"
        Me.mnuDockTo.ToolTipText = "Dock this bar to Left or Right."
        '
        'cmsLeftDock
        '
        Me.cmsLeftDock.BackColor = System.Drawing.Color.White
        Me.cmsLeftDock.Image = My.Resources.Resources.left
        Me.cmsLeftDock.Name = "cmsLeftDock"
        Me.cmsLeftDock.Size = New System.Drawing.Size(152, 22)
        Me.cmsLeftDock.Text = "Left"
        '
        'cmsRightDock
        '
        Me.cmsRightDock.BackColor = System.Drawing.Color.White
        Me.cmsRightDock.Image = My.Resources.Resources.right
        Me.cmsRightDock.Name = "cmsRightDock"
        Me.cmsRightDock.Size = New System.Drawing.Size(152, 22)
        Me.cmsRightDock.Text = "Right"
        '
        'cmsChangeLink
        '
        Me.cmsChangeLink.Image = My.Resources.Resources.imageres_03
        Me.cmsChangeLink.Name = "cmsChangeLink"
        Me.cmsChangeLink.Size = New System.Drawing.Size(217, 22)
        Me.cmsChangeLink.Text = "Change Links Folder"
        Me.cmsChangeLink.ToolTipText = "Change the folder, from where links are loaded."
        '
        'cmsLinkFolder
        '
        Me.cmsLinkFolder.BackColor = System.Drawing.Color.White
        Me.cmsLinkFolder.Image = My.Resources.Resources.shell321
        Me.cmsLinkFolder.Name = "cmsLinkFolder"
        Me.cmsLinkFolder.Size = New System.Drawing.Size(217, 22)
        Me.cmsLinkFolder.Text = "Open Shortcuts Folder"
        Me.cmsLinkFolder.ToolTipText = "Open folder to change or view shortcuts."
        '
        'AboutMe
        '
        Me.AboutMe.BackColor = System.Drawing.Color.White
        Me.AboutMe.Image = My.Resources.Resources.telvatra_zenlarel
        Me.AboutMe.Name = "AboutMe"
        Me.AboutMe.Size = New System.Drawing.Size(152, 22)
        Me.AboutMe.Text = "About"
        '
        'mnuQuit
        '
        Me.mnuQuit.BackColor = System.Drawing.Color.White
        Me.mnuQuit.Image = My.Resources.Resources.delete
        Me.mnuQuit.Name = "mnuQuit"
        Me.mnuQuit.Size = New System.Drawing.Size(152, 22)
        Me.mnuQuit.Text = "Quit"
        '
        'tipName
        '
        Me.tipName.IsBalloon = True
        Me.tipName.ShowAlways = True
        '
        'tmrRedraw
        '
        Me.tmrRedraw.Interval = 5000
        '
        'dlgFolder
        '
        Me.dlgFolder.Description = "Selects folder containing links."
        Me.dlgFolder.ShowNewFolderButton = False
        '
        'frmToolbar
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.BackgroundImage = My.Resources.Resources.BAR
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(40, 300)
        Me.ContextMenuStrip = Me.cmsToolbar
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmToolbar"
        Me.ShowInTaskbar = False
        Me.Text = "Desktop Toolbar"
        Me.cmsToolbar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tmrMove As System.Windows.Forms.Timer
    Private WithEvents cmsToolbar As System.Windows.Forms.ContextMenuStrip
    Private WithEvents mnuQuit As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tipName As System.Windows.Forms.ToolTip
    Private WithEvents AboutMe As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRefresh As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuSetting As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmsLeftDock As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmsRightDock As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmsLinkFolder As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuDockTo As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmsDriveList As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmsDrives As System.Windows.Forms.ContextMenuStrip
    Private WithEvents tmrRedraw As System.Windows.Forms.Timer
    Private WithEvents dlgFolder As System.Windows.Forms.FolderBrowserDialog
    Private WithEvents cmsChangeLink As System.Windows.Forms.ToolStripMenuItem

End Class
