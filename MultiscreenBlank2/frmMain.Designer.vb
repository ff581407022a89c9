<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Private PhysicalScreens As List(Of System.Drawing.Rectangle)
    Public ScreenBounds As List(Of System.Drawing.Rectangle)
    Private VirtualDesktopBounds As System.Drawing.Rectangle
    Private Groups As List(Of MonitorGroup)
    Private MonitorDown As Boolean
    Private MonitorDragStart As System.Drawing.Point
    Private MainWindowBounds As System.Drawing.Rectangle
    Private ActuallyQuit As Boolean
    Private SilentQuit As Boolean
    Private PreserveOldSettings As Boolean
    Private SystemMenu As SystemMenu
    Private Const SYS_MENU_EXIT As Integer = &H100
    Public ReloadPending As Boolean
    Private HoveredGroup As System.Windows.Forms.Button
    Friend WithEvents bgw As New System.ComponentModel.BackgroundWorker
    Friend WithEvents listener As System.Net.HttpListener
    Private DoRunServer As Boolean

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents pnlGroups As FlowLayoutPanel
    Friend WithEvents mnuMonitorContextGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppContext As ContextMenuStrip
    Friend WithEvents mnuAppContextBlankAll As ToolStripMenuItem
    Friend WithEvents mnuAppContextRestore As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents mnuAppContextBlankAllButMain As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAppContextExit As ToolStripMenuItem
    Friend WithEvents mnuMonitorContextSelectThis As ToolStripMenuItem
    Friend WithEvents mnuGroupContext As ContextMenuStrip
    Friend WithEvents mnuGroupContextSelectGroup As ToolStripMenuItem
    Friend WithEvents mnuGroupContextSelectAllButGroup As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripSeparator
    Friend WithEvents mnuMonitorContextInvertSelection As ToolStripMenuItem
    Friend WithEvents mnuMonitorContextBlankSelected As ToolStripMenuItem
    Friend WithEvents mnuMonitorContextRevealSelected As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents mnuGroupContextBlankGroup As ToolStripMenuItem
    Friend WithEvents mnuGroupContextRevealGroup As ToolStripMenuItem
    Friend WithEvents mnuAllContext As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem5 As ToolStripSeparator
    Friend WithEvents mnuGroupContextRenameGroup As ToolStripMenuItem
    Friend WithEvents mnuAllContextBlankAll As ToolStripMenuItem
    Friend WithEvents mnuAllContextRevealAll As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripSeparator
    Friend WithEvents mnuAllContextBlankAllButPrimary As ToolStripMenuItem
    Friend WithEvents mnuAllContextRevealAllButPrimary As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As ToolStripSeparator
    Friend WithEvents mnuAllContextSelectAll As ToolStripMenuItem
    Friend WithEvents mnuAllContextSelectAllButPrimary As ToolStripMenuItem
    Friend WithEvents mnuGroupContextDeleteGroup As ToolStripMenuItem
    Friend WithEvents mnuGroupContextNewGroup As ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuGroupContainerContext As ContextMenuStrip
    Friend WithEvents mnuGroupContainerContextNewGroup As ToolStripMenuItem
    Friend WithEvents mnuAppContextToggleScreen As ToolStripMenuItem
    Friend WithEvents mnuAppContextSeparatorGroups As ToolStripSeparator
    Friend WithEvents mnuAppContextBlankGroup As ToolStripMenuItem
    Friend WithEvents mnuAppContextRevealGroup As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As ToolStripSeparator
    Friend WithEvents mnuAppContextRevealAll As ToolStripMenuItem
    Friend WithEvents mnuAppContextSettings As ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlMonitorContainer As System.Windows.Forms.Panel
    Friend WithEvents tmrPostLoad As System.Windows.Forms.Timer
    Friend WithEvents mnuMonitorContextInformation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMonitorContextDim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAllContextNewGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMonitorContextCopyCommandLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents lnkUpdate As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMonitorContextMirror As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMonitorContextRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppContextMirrorScreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGroupContextCopyCommandLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrUpdate As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuAppContextShortcutBegin As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAppContextNewTearoff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppContextCloseAllTearoff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppContextInstallUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdNewScrap As System.Windows.Forms.PictureBox
    Friend WithEvents cmdMirrorRegion As System.Windows.Forms.PictureBox
    Friend WithEvents mnuAppContextShortcutEnd As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblChecking As System.Windows.Forms.LinkLabel
    Friend WithEvents mnuAppContextReload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblReloadConfig As System.Windows.Forms.LinkLabel
    Friend WithEvents mnuAppContextDebug As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppContextDebugUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppContextDebugReload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppContextDebugSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAppContextDebugMsgbox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppContextFreezePart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdFreezePart As System.Windows.Forms.PictureBox
    Friend WithEvents mnuMonitorContextBringBackMirrors As ToolStripMenuItem
    Friend WithEvents mnuMonitorContextCloseAllMirrors As ToolStripMenuItem
    Friend WithEvents mnuMonitorContextFreeze As ToolStripMenuItem
    Friend WithEvents DumpHardwareConfigToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmdWeb As PictureBox
    Friend WithEvents mnuWeb As ToolStripMenuItem
    Friend WithEvents cmdSettings As PictureBox
    Friend WithEvents flow As FlowLayoutPanel
    Friend WithEvents mnuAppContextDimScreen As ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem7 As ToolStripMenuItem
    Friend WithEvents mnuAppContextFeedback As ToolStripMenuItem
    Friend WithEvents cmdExport As PictureBox
    Friend WithEvents mnuAppContextDimGroup As ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem8 As ToolStripMenuItem
    Friend WithEvents tmrMonitorCheck As System.Windows.Forms.Timer
    Friend WithEvents mnuAppContextForceReload As System.Windows.Forms.ToolStripMenuItem


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.toolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMonitorContextBlankThis = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuMonitorContextSelectThis = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMonitorContextBlankSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorContextDim = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorContextRevealSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorContextInvertSelection = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMonitorContextMirror = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorContextFreeze = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorContextBringBackMirrors = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorContextCloseAllMirrors = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorContextGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmptyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorContextCopyCommandLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmptyToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorContextInformation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorContextRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlMainContainer = New System.Windows.Forms.Panel()
        Me.lblReloadConfig = New System.Windows.Forms.LinkLabel()
        Me.pnlMonitorContainer = New System.Windows.Forms.Panel()
        Me.pnlMonitors = New System.Windows.Forms.Panel()
        Me.tray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnuAppContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAppContextRestore = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextInstallUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextReload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextDebug = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextDebugUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextDebugReload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextDebugMsgbox = New System.Windows.Forms.ToolStripMenuItem()
        Me.DumpHardwareConfigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextDebugSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAppContextToggleScreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmptyToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextDimScreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmptyToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextMirrorScreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmptyToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextSeparatorGroups = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAppContextBlankGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmptyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextDimGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmptyToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextRevealGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmptyToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAppContextBlankAllButMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextBlankAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextRevealAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextShortcutBegin = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAppContextShortcutEnd = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAppContextNewTearoff = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextFreezePart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextCloseAllTearoff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextFeedback = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppContextExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlGroups = New System.Windows.Forms.FlowLayoutPanel()
        Me.mnuGroupContainerContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuGroupContainerContextNewGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuGroupContextBlankGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupContextRevealGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGroupContextSelectGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupContextSelectAllButGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGroupContextNewGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupContextDeleteGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupContextRenameGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGroupContextCopyCommandLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmptyToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAllContextBlankAllButPrimary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllContextRevealAllButPrimary = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAllContextBlankAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllContextRevealAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAllContextSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllContextSelectAllButPrimary = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAllContextNewGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrPostLoad = New System.Windows.Forms.Timer(Me.components)
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.flow = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdSettings = New System.Windows.Forms.PictureBox()
        Me.cmdNewScrap = New System.Windows.Forms.PictureBox()
        Me.cmdFreezePart = New System.Windows.Forms.PictureBox()
        Me.cmdMirrorRegion = New System.Windows.Forms.PictureBox()
        Me.cmdWeb = New System.Windows.Forms.PictureBox()
        Me.cmdExport = New System.Windows.Forms.PictureBox()
        Me.lnkUpdate = New System.Windows.Forms.LinkLabel()
        Me.lblChecking = New System.Windows.Forms.LinkLabel()
        Me.tmrUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrMonitorCheck = New System.Windows.Forms.Timer(Me.components)
        Me.mnuAppContextForceReload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonitorContext.SuspendLayout()
        Me.pnlMainContainer.SuspendLayout()
        Me.pnlMonitorContainer.SuspendLayout()
        Me.mnuAppContext.SuspendLayout()
        Me.mnuGroupContainerContext.SuspendLayout()
        Me.mnuGroupContext.SuspendLayout()
        Me.mnuAllContext.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        Me.flow.SuspendLayout()
        CType(Me.cmdSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdNewScrap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdFreezePart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdMirrorRegion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'toolStripMenuItem3
        '
        Me.toolStripMenuItem3.Name = "toolStripMenuItem3"
        Me.toolStripMenuItem3.Size = New System.Drawing.Size(247, 6)
        '
        'mnuMonitorContextBlankThis
        '
        Me.mnuMonitorContextBlankThis.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuMonitorContextBlankThis.Name = "mnuMonitorContextBlankThis"
        Me.mnuMonitorContextBlankThis.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextBlankThis.Text = "{blank} this screen"
        '
        'mnuMonitorContext
        '
        Me.mnuMonitorContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMonitorContextBlankThis, Me.mnuMonitorContextSelectThis, Me.ToolStripMenuItem6, Me.mnuMonitorContextBlankSelected, Me.mnuMonitorContextDim, Me.mnuMonitorContextRevealSelected, Me.mnuMonitorContextInvertSelection, Me.ToolStripMenuItem9, Me.mnuMonitorContextMirror, Me.mnuMonitorContextFreeze, Me.mnuMonitorContextBringBackMirrors, Me.mnuMonitorContextCloseAllMirrors, Me.toolStripMenuItem3, Me.mnuMonitorContextGroup, Me.mnuMonitorContextCopyCommandLine, Me.mnuMonitorContextInformation, Me.mnuMonitorContextRename})
        Me.mnuMonitorContext.Name = "mnuContext"
        Me.mnuMonitorContext.Size = New System.Drawing.Size(251, 330)
        '
        'mnuMonitorContextSelectThis
        '
        Me.mnuMonitorContextSelectThis.Name = "mnuMonitorContextSelectThis"
        Me.mnuMonitorContextSelectThis.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextSelectThis.Text = "{select} this screen"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(247, 6)
        '
        'mnuMonitorContextBlankSelected
        '
        Me.mnuMonitorContextBlankSelected.Name = "mnuMonitorContextBlankSelected"
        Me.mnuMonitorContextBlankSelected.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextBlankSelected.Text = "Blank selected"
        '
        'mnuMonitorContextDim
        '
        Me.mnuMonitorContextDim.Name = "mnuMonitorContextDim"
        Me.mnuMonitorContextDim.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextDim.Text = "Dim selected"
        '
        'mnuMonitorContextRevealSelected
        '
        Me.mnuMonitorContextRevealSelected.Name = "mnuMonitorContextRevealSelected"
        Me.mnuMonitorContextRevealSelected.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextRevealSelected.Text = "Reveal selected"
        '
        'mnuMonitorContextInvertSelection
        '
        Me.mnuMonitorContextInvertSelection.Name = "mnuMonitorContextInvertSelection"
        Me.mnuMonitorContextInvertSelection.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextInvertSelection.Text = "Invert selection"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(247, 6)
        '
        'mnuMonitorContextMirror
        '
        Me.mnuMonitorContextMirror.Image = My.Resources.Resources.MsTsc
        Me.mnuMonitorContextMirror.Name = "mnuMonitorContextMirror"
        Me.mnuMonitorContextMirror.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextMirror.Text = "Mirror this screen"
        '
        'mnuMonitorContextFreeze
        '
        Me.mnuMonitorContextFreeze.Name = "mnuMonitorContextFreeze"
        Me.mnuMonitorContextFreeze.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextFreeze.Text = "Freeze this screen"
        '
        'mnuMonitorContextBringBackMirrors
        '
        Me.mnuMonitorContextBringBackMirrors.Name = "mnuMonitorContextBringBackMirrors"
        Me.mnuMonitorContextBringBackMirrors.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextBringBackMirrors.Text = "Bring all mirrors to current screen"
        '
        'mnuMonitorContextCloseAllMirrors
        '
        Me.mnuMonitorContextCloseAllMirrors.Name = "mnuMonitorContextCloseAllMirrors"
        Me.mnuMonitorContextCloseAllMirrors.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextCloseAllMirrors.Text = "Close all mirrors for this screen"
        '
        'mnuMonitorContextGroup
        '
        Me.mnuMonitorContextGroup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyToolStripMenuItem})
        Me.mnuMonitorContextGroup.Name = "mnuMonitorContextGroup"
        Me.mnuMonitorContextGroup.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextGroup.Text = "Group"
        '
        'EmptyToolStripMenuItem
        '
        Me.EmptyToolStripMenuItem.Enabled = False
        Me.EmptyToolStripMenuItem.Name = "EmptyToolStripMenuItem"
        Me.EmptyToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.EmptyToolStripMenuItem.Text = "(Empty)"
        '
        'mnuMonitorContextCopyCommandLine
        '
        Me.mnuMonitorContextCopyCommandLine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyToolStripMenuItem4})
        Me.mnuMonitorContextCopyCommandLine.Image = My.Resources.Resources.CopyHS
        Me.mnuMonitorContextCopyCommandLine.Name = "mnuMonitorContextCopyCommandLine"
        Me.mnuMonitorContextCopyCommandLine.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextCopyCommandLine.Text = "Copy command line"
        '
        'EmptyToolStripMenuItem4
        '
        Me.EmptyToolStripMenuItem4.Enabled = False
        Me.EmptyToolStripMenuItem4.Name = "EmptyToolStripMenuItem4"
        Me.EmptyToolStripMenuItem4.Size = New System.Drawing.Size(116, 22)
        Me.EmptyToolStripMenuItem4.Text = "(Empty)"
        '
        'mnuMonitorContextInformation
        '
        Me.mnuMonitorContextInformation.Name = "mnuMonitorContextInformation"
        Me.mnuMonitorContextInformation.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextInformation.Text = "Information..."
        '
        'mnuMonitorContextRename
        '
        Me.mnuMonitorContextRename.Name = "mnuMonitorContextRename"
        Me.mnuMonitorContextRename.Size = New System.Drawing.Size(250, 22)
        Me.mnuMonitorContextRename.Text = "Rename this screen..."
        '
        'pnlMainContainer
        '
        Me.pnlMainContainer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlMainContainer.Controls.Add(Me.lblReloadConfig)
        Me.pnlMainContainer.Controls.Add(Me.pnlMonitorContainer)
        Me.pnlMainContainer.Location = New System.Drawing.Point(0, 55)
        Me.pnlMainContainer.Name = "pnlMainContainer"
        Me.pnlMainContainer.Size = New System.Drawing.Size(560, 277)
        Me.pnlMainContainer.TabIndex = 4
        '
        'lblReloadConfig
        '
        Me.lblReloadConfig.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblReloadConfig.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblReloadConfig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblReloadConfig.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblReloadConfig.Location = New System.Drawing.Point(16, 9)
        Me.lblReloadConfig.Name = "lblReloadConfig"
        Me.lblReloadConfig.Padding = New System.Windows.Forms.Padding(2, 2, 2, 0)
        Me.lblReloadConfig.Size = New System.Drawing.Size(528, 26)
        Me.lblReloadConfig.TabIndex = 8
        Me.lblReloadConfig.TabStop = True
        Me.lblReloadConfig.Text = "config_changed_label"
        Me.lblReloadConfig.Visible = False
        '
        'pnlMonitorContainer
        '
        Me.pnlMonitorContainer.Controls.Add(Me.pnlMonitors)
        Me.pnlMonitorContainer.Location = New System.Drawing.Point(19, 9)
        Me.pnlMonitorContainer.Name = "pnlMonitorContainer"
        Me.pnlMonitorContainer.Size = New System.Drawing.Size(523, 226)
        Me.pnlMonitorContainer.TabIndex = 2
        '
        'pnlMonitors
        '
        Me.pnlMonitors.Location = New System.Drawing.Point(0, 0)
        Me.pnlMonitors.Name = "pnlMonitors"
        Me.pnlMonitors.Size = New System.Drawing.Size(523, 231)
        Me.pnlMonitors.TabIndex = 0
        '
        'tray
        '
        Me.tray.ContextMenuStrip = Me.mnuAppContext
        Me.tray.Icon = CType(resources.GetObject("tray.Icon"), System.Drawing.Icon)
        Me.tray.Text = "Multiscreen Blank"
        '
        'mnuAppContext
        '
        Me.mnuAppContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppContextRestore, Me.mnuAppContextInstallUpdate, Me.mnuAppContextReload, Me.mnuAppContextDebug, Me.ToolStripMenuItem2, Me.mnuAppContextToggleScreen, Me.mnuAppContextDimScreen, Me.mnuAppContextMirrorScreen, Me.mnuAppContextSeparatorGroups, Me.mnuAppContextBlankGroup, Me.mnuAppContextDimGroup, Me.mnuAppContextRevealGroup, Me.ToolStripMenuItem10, Me.mnuAppContextBlankAllButMain, Me.mnuAppContextBlankAll, Me.mnuAppContextRevealAll, Me.mnuAppContextShortcutBegin, Me.mnuAppContextShortcutEnd, Me.mnuAppContextNewTearoff, Me.mnuAppContextFreezePart, Me.mnuAppContextCloseAllTearoff, Me.ToolStripMenuItem4, Me.mnuWeb, Me.mnuAppContextForceReload, Me.mnuAppContextFeedback, Me.mnuAppContextSettings, Me.mnuAppContextExit})
        Me.mnuAppContext.Name = "mnuAppContext"
        Me.mnuAppContext.Size = New System.Drawing.Size(197, 524)
        '
        'mnuAppContextRestore
        '
        Me.mnuAppContextRestore.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAppContextRestore.Name = "mnuAppContextRestore"
        Me.mnuAppContextRestore.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextRestore.Text = "Restore"
        '
        'mnuAppContextInstallUpdate
        '
        Me.mnuAppContextInstallUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuAppContextInstallUpdate.ForeColor = System.Drawing.Color.Green
        Me.mnuAppContextInstallUpdate.Name = "mnuAppContextInstallUpdate"
        Me.mnuAppContextInstallUpdate.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextInstallUpdate.Text = "Update available!"
        Me.mnuAppContextInstallUpdate.Visible = False
        '
        'mnuAppContextReload
        '
        Me.mnuAppContextReload.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuAppContextReload.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mnuAppContextReload.Name = "mnuAppContextReload"
        Me.mnuAppContextReload.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextReload.Text = "Reload"
        Me.mnuAppContextReload.Visible = False
        '
        'mnuAppContextDebug
        '
        Me.mnuAppContextDebug.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppContextDebugUpdate, Me.mnuAppContextDebugReload, Me.mnuAppContextDebugMsgbox, Me.DumpHardwareConfigToolStripMenuItem, Me.mnuAppContextDebugSeparator})
        Me.mnuAppContextDebug.Name = "mnuAppContextDebug"
        Me.mnuAppContextDebug.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextDebug.Text = "Debug"
        Me.mnuAppContextDebug.Visible = False
        '
        'mnuAppContextDebugUpdate
        '
        Me.mnuAppContextDebugUpdate.Name = "mnuAppContextDebugUpdate"
        Me.mnuAppContextDebugUpdate.Size = New System.Drawing.Size(210, 22)
        Me.mnuAppContextDebugUpdate.Text = "Force Update Notification"
        '
        'mnuAppContextDebugReload
        '
        Me.mnuAppContextDebugReload.Name = "mnuAppContextDebugReload"
        Me.mnuAppContextDebugReload.Size = New System.Drawing.Size(210, 22)
        Me.mnuAppContextDebugReload.Text = "Force Reload Notification"
        '
        'mnuAppContextDebugMsgbox
        '
        Me.mnuAppContextDebugMsgbox.Name = "mnuAppContextDebugMsgbox"
        Me.mnuAppContextDebugMsgbox.Size = New System.Drawing.Size(210, 22)
        Me.mnuAppContextDebugMsgbox.Text = "MsgBoxEx test"
        '
        'DumpHardwareConfigToolStripMenuItem
        '
        Me.DumpHardwareConfigToolStripMenuItem.Name = "DumpHardwareConfigToolStripMenuItem"
        Me.DumpHardwareConfigToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.DumpHardwareConfigToolStripMenuItem.Text = "Dump hardware + config"
        '
        'mnuAppContextDebugSeparator
        '
        Me.mnuAppContextDebugSeparator.Name = "mnuAppContextDebugSeparator"
        Me.mnuAppContextDebugSeparator.Size = New System.Drawing.Size(207, 6)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(193, 6)
        '
        'mnuAppContextToggleScreen
        '
        Me.mnuAppContextToggleScreen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyToolStripMenuItem3})
        Me.mnuAppContextToggleScreen.Name = "mnuAppContextToggleScreen"
        Me.mnuAppContextToggleScreen.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextToggleScreen.Text = "Toggle screen"
        '
        'EmptyToolStripMenuItem3
        '
        Me.EmptyToolStripMenuItem3.Enabled = False
        Me.EmptyToolStripMenuItem3.Name = "EmptyToolStripMenuItem3"
        Me.EmptyToolStripMenuItem3.Size = New System.Drawing.Size(116, 22)
        Me.EmptyToolStripMenuItem3.Text = "(Empty)"
        '
        'mnuAppContextDimScreen
        '
        Me.mnuAppContextDimScreen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyToolStripMenuItem7})
        Me.mnuAppContextDimScreen.Name = "mnuAppContextDimScreen"
        Me.mnuAppContextDimScreen.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextDimScreen.Text = "Dim screen"
        '
        'EmptyToolStripMenuItem7
        '
        Me.EmptyToolStripMenuItem7.Enabled = False
        Me.EmptyToolStripMenuItem7.Name = "EmptyToolStripMenuItem7"
        Me.EmptyToolStripMenuItem7.Size = New System.Drawing.Size(116, 22)
        Me.EmptyToolStripMenuItem7.Text = "(Empty)"
        '
        'mnuAppContextMirrorScreen
        '
        Me.mnuAppContextMirrorScreen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyToolStripMenuItem5})
        Me.mnuAppContextMirrorScreen.Image = My.Resources.Resources.MsTsc
        Me.mnuAppContextMirrorScreen.Name = "mnuAppContextMirrorScreen"
        Me.mnuAppContextMirrorScreen.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextMirrorScreen.Text = "Mirror screen"
        '
        'EmptyToolStripMenuItem5
        '
        Me.EmptyToolStripMenuItem5.Enabled = False
        Me.EmptyToolStripMenuItem5.Name = "EmptyToolStripMenuItem5"
        Me.EmptyToolStripMenuItem5.Size = New System.Drawing.Size(116, 22)
        Me.EmptyToolStripMenuItem5.Text = "(Empty)"
        '
        'mnuAppContextSeparatorGroups
        '
        Me.mnuAppContextSeparatorGroups.Name = "mnuAppContextSeparatorGroups"
        Me.mnuAppContextSeparatorGroups.Size = New System.Drawing.Size(193, 6)
        '
        'mnuAppContextBlankGroup
        '
        Me.mnuAppContextBlankGroup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyToolStripMenuItem1})
        Me.mnuAppContextBlankGroup.Name = "mnuAppContextBlankGroup"
        Me.mnuAppContextBlankGroup.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextBlankGroup.Text = "Blank group"
        '
        'EmptyToolStripMenuItem1
        '
        Me.EmptyToolStripMenuItem1.Enabled = False
        Me.EmptyToolStripMenuItem1.Name = "EmptyToolStripMenuItem1"
        Me.EmptyToolStripMenuItem1.Size = New System.Drawing.Size(116, 22)
        Me.EmptyToolStripMenuItem1.Text = "(Empty)"
        '
        'mnuAppContextDimGroup
        '
        Me.mnuAppContextDimGroup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyToolStripMenuItem8})
        Me.mnuAppContextDimGroup.Name = "mnuAppContextDimGroup"
        Me.mnuAppContextDimGroup.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextDimGroup.Text = "Dim group"
        Me.mnuAppContextDimGroup.Visible = False
        '
        'EmptyToolStripMenuItem8
        '
        Me.EmptyToolStripMenuItem8.Enabled = False
        Me.EmptyToolStripMenuItem8.Name = "EmptyToolStripMenuItem8"
        Me.EmptyToolStripMenuItem8.Size = New System.Drawing.Size(116, 22)
        Me.EmptyToolStripMenuItem8.Text = "(Empty)"
        '
        'mnuAppContextRevealGroup
        '
        Me.mnuAppContextRevealGroup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyToolStripMenuItem2})
        Me.mnuAppContextRevealGroup.Name = "mnuAppContextRevealGroup"
        Me.mnuAppContextRevealGroup.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextRevealGroup.Text = "Reveal group"
        '
        'EmptyToolStripMenuItem2
        '
        Me.EmptyToolStripMenuItem2.Enabled = False
        Me.EmptyToolStripMenuItem2.Name = "EmptyToolStripMenuItem2"
        Me.EmptyToolStripMenuItem2.Size = New System.Drawing.Size(116, 22)
        Me.EmptyToolStripMenuItem2.Text = "(Empty)"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(193, 6)
        '
        'mnuAppContextBlankAllButMain
        '
        Me.mnuAppContextBlankAllButMain.Name = "mnuAppContextBlankAllButMain"
        Me.mnuAppContextBlankAllButMain.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextBlankAllButMain.Text = "Blank all except Main"
        '
        'mnuAppContextBlankAll
        '
        Me.mnuAppContextBlankAll.Name = "mnuAppContextBlankAll"
        Me.mnuAppContextBlankAll.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextBlankAll.Text = "Blank all"
        '
        'mnuAppContextRevealAll
        '
        Me.mnuAppContextRevealAll.Name = "mnuAppContextRevealAll"
        Me.mnuAppContextRevealAll.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextRevealAll.Text = "Reveal all"
        '
        'mnuAppContextShortcutBegin
        '
        Me.mnuAppContextShortcutBegin.Name = "mnuAppContextShortcutBegin"
        Me.mnuAppContextShortcutBegin.Size = New System.Drawing.Size(193, 6)
        '
        'mnuAppContextShortcutEnd
        '
        Me.mnuAppContextShortcutEnd.Name = "mnuAppContextShortcutEnd"
        Me.mnuAppContextShortcutEnd.Size = New System.Drawing.Size(193, 6)
        Me.mnuAppContextShortcutEnd.Visible = False
        '
        'mnuAppContextNewTearoff
        '
        Me.mnuAppContextNewTearoff.Image = CType(resources.GetObject("mnuAppContextNewTearoff.Image"), System.Drawing.Image)
        Me.mnuAppContextNewTearoff.Name = "mnuAppContextNewTearoff"
        Me.mnuAppContextNewTearoff.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextNewTearoff.Text = "New scrap..."
        '
        'mnuAppContextFreezePart
        '
        Me.mnuAppContextFreezePart.Image = My.Resources.Resources.ArrangeWindowsHS
        Me.mnuAppContextFreezePart.Name = "mnuAppContextFreezePart"
        Me.mnuAppContextFreezePart.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextFreezePart.Text = "Freeze part of screen..."
        '
        'mnuAppContextCloseAllTearoff
        '
        Me.mnuAppContextCloseAllTearoff.Name = "mnuAppContextCloseAllTearoff"
        Me.mnuAppContextCloseAllTearoff.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextCloseAllTearoff.Text = "Close all scraps"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(193, 6)
        '
        'mnuWeb
        '
        Me.mnuWeb.Image = CType(resources.GetObject("mnuWeb.Image"), System.Drawing.Image)
        Me.mnuWeb.Name = "mnuWeb"
        Me.mnuWeb.Size = New System.Drawing.Size(196, 22)
        Me.mnuWeb.Text = "Launch Web Remote"
        Me.mnuWeb.Visible = False
        '
        'mnuAppContextFeedback
        '
        Me.mnuAppContextFeedback.Name = "mnuAppContextFeedback"
        Me.mnuAppContextFeedback.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextFeedback.Text = "Send feedback"
        '
        'mnuAppContextSettings
        '
        Me.mnuAppContextSettings.Name = "mnuAppContextSettings"
        Me.mnuAppContextSettings.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextSettings.Text = "Settings"
        '
        'mnuAppContextExit
        '
        Me.mnuAppContextExit.Name = "mnuAppContextExit"
        Me.mnuAppContextExit.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextExit.Text = "Exit"
        '
        'pnlGroups
        '
        Me.pnlGroups.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlGroups.AutoSize = True
        Me.pnlGroups.ContextMenuStrip = Me.mnuGroupContainerContext
        Me.pnlGroups.Location = New System.Drawing.Point(0, 0)
        Me.pnlGroups.Name = "pnlGroups"
        Me.pnlGroups.Padding = New System.Windows.Forms.Padding(19, 18, 19, 0)
        Me.pnlGroups.Size = New System.Drawing.Size(560, 55)
        Me.pnlGroups.TabIndex = 7
        '
        'mnuGroupContainerContext
        '
        Me.mnuGroupContainerContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGroupContainerContextNewGroup})
        Me.mnuGroupContainerContext.Name = "mnuGroupContainerContext"
        Me.mnuGroupContainerContext.Size = New System.Drawing.Size(143, 26)
        '
        'mnuGroupContainerContextNewGroup
        '
        Me.mnuGroupContainerContextNewGroup.Name = "mnuGroupContainerContextNewGroup"
        Me.mnuGroupContainerContextNewGroup.Size = New System.Drawing.Size(142, 22)
        Me.mnuGroupContainerContextNewGroup.Text = "New group..."
        '
        'mnuGroupContext
        '
        Me.mnuGroupContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGroupContextBlankGroup, Me.mnuGroupContextRevealGroup, Me.ToolStripMenuItem1, Me.mnuGroupContextSelectGroup, Me.mnuGroupContextSelectAllButGroup, Me.ToolStripMenuItem5, Me.mnuGroupContextNewGroup, Me.mnuGroupContextDeleteGroup, Me.mnuGroupContextRenameGroup, Me.ToolStripMenuItem12, Me.mnuGroupContextCopyCommandLine})
        Me.mnuGroupContext.Name = "mnuGroupContext"
        Me.mnuGroupContext.Size = New System.Drawing.Size(199, 198)
        '
        'mnuGroupContextBlankGroup
        '
        Me.mnuGroupContextBlankGroup.Name = "mnuGroupContextBlankGroup"
        Me.mnuGroupContextBlankGroup.Size = New System.Drawing.Size(198, 22)
        Me.mnuGroupContextBlankGroup.Text = "Blank group"
        '
        'mnuGroupContextRevealGroup
        '
        Me.mnuGroupContextRevealGroup.Name = "mnuGroupContextRevealGroup"
        Me.mnuGroupContextRevealGroup.Size = New System.Drawing.Size(198, 22)
        Me.mnuGroupContextRevealGroup.Text = "Reveal group"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(195, 6)
        '
        'mnuGroupContextSelectGroup
        '
        Me.mnuGroupContextSelectGroup.Name = "mnuGroupContextSelectGroup"
        Me.mnuGroupContextSelectGroup.Size = New System.Drawing.Size(198, 22)
        Me.mnuGroupContextSelectGroup.Text = "Select group"
        '
        'mnuGroupContextSelectAllButGroup
        '
        Me.mnuGroupContextSelectAllButGroup.Name = "mnuGroupContextSelectAllButGroup"
        Me.mnuGroupContextSelectAllButGroup.Size = New System.Drawing.Size(198, 22)
        Me.mnuGroupContextSelectAllButGroup.Text = "Select all but this group"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(195, 6)
        '
        'mnuGroupContextNewGroup
        '
        Me.mnuGroupContextNewGroup.Name = "mnuGroupContextNewGroup"
        Me.mnuGroupContextNewGroup.Size = New System.Drawing.Size(198, 22)
        Me.mnuGroupContextNewGroup.Text = "New group..."
        '
        'mnuGroupContextDeleteGroup
        '
        Me.mnuGroupContextDeleteGroup.Name = "mnuGroupContextDeleteGroup"
        Me.mnuGroupContextDeleteGroup.Size = New System.Drawing.Size(198, 22)
        Me.mnuGroupContextDeleteGroup.Text = "Delete group"
        '
        'mnuGroupContextRenameGroup
        '
        Me.mnuGroupContextRenameGroup.Name = "mnuGroupContextRenameGroup"
        Me.mnuGroupContextRenameGroup.Size = New System.Drawing.Size(198, 22)
        Me.mnuGroupContextRenameGroup.Text = "Rename group..."
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(195, 6)
        '
        'mnuGroupContextCopyCommandLine
        '
        Me.mnuGroupContextCopyCommandLine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyToolStripMenuItem6})
        Me.mnuGroupContextCopyCommandLine.Image = My.Resources.Resources.CopyHS
        Me.mnuGroupContextCopyCommandLine.Name = "mnuGroupContextCopyCommandLine"
        Me.mnuGroupContextCopyCommandLine.Size = New System.Drawing.Size(198, 22)
        Me.mnuGroupContextCopyCommandLine.Text = "Copy command line"
        '
        'EmptyToolStripMenuItem6
        '
        Me.EmptyToolStripMenuItem6.Enabled = False
        Me.EmptyToolStripMenuItem6.Name = "EmptyToolStripMenuItem6"
        Me.EmptyToolStripMenuItem6.Size = New System.Drawing.Size(116, 22)
        Me.EmptyToolStripMenuItem6.Text = "(Empty)"
        '
        'mnuAllContext
        '
        Me.mnuAllContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAllContextBlankAllButPrimary, Me.mnuAllContextRevealAllButPrimary, Me.ToolStripMenuItem7, Me.mnuAllContextBlankAll, Me.mnuAllContextRevealAll, Me.ToolStripMenuItem8, Me.mnuAllContextSelectAll, Me.mnuAllContextSelectAllButPrimary, Me.ToolStripMenuItem11, Me.mnuAllContextNewGroup})
        Me.mnuAllContext.Name = "mnuAllContext"
        Me.mnuAllContext.Size = New System.Drawing.Size(189, 176)
        '
        'mnuAllContextBlankAllButPrimary
        '
        Me.mnuAllContextBlankAllButPrimary.Name = "mnuAllContextBlankAllButPrimary"
        Me.mnuAllContextBlankAllButPrimary.Size = New System.Drawing.Size(188, 22)
        Me.mnuAllContextBlankAllButPrimary.Text = "Blank all but primary"
        '
        'mnuAllContextRevealAllButPrimary
        '
        Me.mnuAllContextRevealAllButPrimary.Name = "mnuAllContextRevealAllButPrimary"
        Me.mnuAllContextRevealAllButPrimary.Size = New System.Drawing.Size(188, 22)
        Me.mnuAllContextRevealAllButPrimary.Text = "Reveal all but primary"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(185, 6)
        '
        'mnuAllContextBlankAll
        '
        Me.mnuAllContextBlankAll.Name = "mnuAllContextBlankAll"
        Me.mnuAllContextBlankAll.Size = New System.Drawing.Size(188, 22)
        Me.mnuAllContextBlankAll.Text = "Blank all"
        '
        'mnuAllContextRevealAll
        '
        Me.mnuAllContextRevealAll.Name = "mnuAllContextRevealAll"
        Me.mnuAllContextRevealAll.Size = New System.Drawing.Size(188, 22)
        Me.mnuAllContextRevealAll.Text = "Reveal all"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(185, 6)
        '
        'mnuAllContextSelectAll
        '
        Me.mnuAllContextSelectAll.Name = "mnuAllContextSelectAll"
        Me.mnuAllContextSelectAll.Size = New System.Drawing.Size(188, 22)
        Me.mnuAllContextSelectAll.Text = "Select all"
        '
        'mnuAllContextSelectAllButPrimary
        '
        Me.mnuAllContextSelectAllButPrimary.Name = "mnuAllContextSelectAllButPrimary"
        Me.mnuAllContextSelectAllButPrimary.Size = New System.Drawing.Size(188, 22)
        Me.mnuAllContextSelectAllButPrimary.Text = "Select all but primary"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(185, 6)
        '
        'mnuAllContextNewGroup
        '
        Me.mnuAllContextNewGroup.Name = "mnuAllContextNewGroup"
        Me.mnuAllContextNewGroup.Size = New System.Drawing.Size(188, 22)
        Me.mnuAllContextNewGroup.Text = "New group..."
        '
        'tmrPostLoad
        '
        Me.tmrPostLoad.Interval = 1
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.Controls.Add(Me.flow)
        Me.pnlControls.Controls.Add(Me.lnkUpdate)
        Me.pnlControls.Controls.Add(Me.lblChecking)
        Me.pnlControls.Location = New System.Drawing.Point(0, 332)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(560, 37)
        Me.pnlControls.TabIndex = 8
        '
        'flow
        '
        Me.flow.Controls.Add(Me.cmdSettings)
        Me.flow.Controls.Add(Me.cmdNewScrap)
        Me.flow.Controls.Add(Me.cmdFreezePart)
        Me.flow.Controls.Add(Me.cmdMirrorRegion)
        Me.flow.Controls.Add(Me.cmdWeb)
        Me.flow.Controls.Add(Me.cmdExport)
        Me.flow.Location = New System.Drawing.Point(2, 0)
        Me.flow.Name = "flow"
        Me.flow.Size = New System.Drawing.Size(360, 32)
        Me.flow.TabIndex = 9
        '
        'cmdSettings
        '
        Me.cmdSettings.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSettings.Image = CType(resources.GetObject("cmdSettings.Image"), System.Drawing.Image)
        Me.cmdSettings.Location = New System.Drawing.Point(6, 4)
        Me.cmdSettings.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.cmdSettings.Name = "cmdSettings"
        Me.cmdSettings.Size = New System.Drawing.Size(24, 24)
        Me.cmdSettings.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdSettings.TabIndex = 8
        Me.cmdSettings.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdSettings, "Settings")
        '
        'cmdNewScrap
        '
        Me.cmdNewScrap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdNewScrap.Image = CType(resources.GetObject("cmdNewScrap.Image"), System.Drawing.Image)
        Me.cmdNewScrap.Location = New System.Drawing.Point(42, 4)
        Me.cmdNewScrap.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.cmdNewScrap.Name = "cmdNewScrap"
        Me.cmdNewScrap.Size = New System.Drawing.Size(24, 24)
        Me.cmdNewScrap.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdNewScrap.TabIndex = 3
        Me.cmdNewScrap.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdNewScrap, "New scrap")
        '
        'cmdFreezePart
        '
        Me.cmdFreezePart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdFreezePart.Image = CType(resources.GetObject("cmdFreezePart.Image"), System.Drawing.Image)
        Me.cmdFreezePart.Location = New System.Drawing.Point(78, 4)
        Me.cmdFreezePart.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.cmdFreezePart.Name = "cmdFreezePart"
        Me.cmdFreezePart.Size = New System.Drawing.Size(24, 24)
        Me.cmdFreezePart.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdFreezePart.TabIndex = 6
        Me.cmdFreezePart.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdFreezePart, "Freeze part of screen...")
        '
        'cmdMirrorRegion
        '
        Me.cmdMirrorRegion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdMirrorRegion.Image = CType(resources.GetObject("cmdMirrorRegion.Image"), System.Drawing.Image)
        Me.cmdMirrorRegion.Location = New System.Drawing.Point(114, 4)
        Me.cmdMirrorRegion.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.cmdMirrorRegion.Name = "cmdMirrorRegion"
        Me.cmdMirrorRegion.Size = New System.Drawing.Size(24, 24)
        Me.cmdMirrorRegion.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdMirrorRegion.TabIndex = 4
        Me.cmdMirrorRegion.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdMirrorRegion, "Mirror region...")
        '
        'cmdWeb
        '
        Me.cmdWeb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdWeb.Image = CType(resources.GetObject("cmdWeb.Image"), System.Drawing.Image)
        Me.cmdWeb.Location = New System.Drawing.Point(150, 4)
        Me.cmdWeb.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.cmdWeb.Name = "cmdWeb"
        Me.cmdWeb.Size = New System.Drawing.Size(24, 24)
        Me.cmdWeb.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdWeb.TabIndex = 7
        Me.cmdWeb.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdWeb, "Web server")
        Me.cmdWeb.Visible = False
        '
        'cmdExport
        '
        Me.cmdExport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdExport.Image = CType(resources.GetObject("cmdExport.Image"), System.Drawing.Image)
        Me.cmdExport.Location = New System.Drawing.Point(186, 4)
        Me.cmdExport.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(24, 24)
        Me.cmdExport.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdExport.TabIndex = 9
        Me.cmdExport.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdExport, "Export current state as script")
        '
        'lnkUpdate
        '
        Me.lnkUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkUpdate.LinkColor = System.Drawing.Color.Green
        Me.lnkUpdate.Location = New System.Drawing.Point(432, 8)
        Me.lnkUpdate.Name = "lnkUpdate"
        Me.lnkUpdate.Size = New System.Drawing.Size(112, 24)
        Me.lnkUpdate.TabIndex = 2
        Me.lnkUpdate.TabStop = True
        Me.lnkUpdate.Text = "Update available!"
        Me.lnkUpdate.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lnkUpdate.Visible = False
        '
        'lblChecking
        '
        Me.lblChecking.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblChecking.LinkColor = System.Drawing.Color.Silver
        Me.lblChecking.Location = New System.Drawing.Point(368, 8)
        Me.lblChecking.Name = "lblChecking"
        Me.lblChecking.Size = New System.Drawing.Size(176, 24)
        Me.lblChecking.TabIndex = 5
        Me.lblChecking.TabStop = True
        Me.lblChecking.Text = "Checking for updates..."
        Me.lblChecking.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblChecking.Visible = False
        '
        'tmrMonitorCheck
        '
        Me.tmrMonitorCheck.Interval = 30000
        '
        'mnuAppContextForceReload
        '
        Me.mnuAppContextForceReload.Name = "mnuAppContextForceReload"
        Me.mnuAppContextForceReload.Size = New System.Drawing.Size(196, 22)
        Me.mnuAppContextForceReload.Text = "Force reload all screens"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(560, 369)
        Me.Controls.Add(Me.pnlControls)
        Me.Controls.Add(Me.pnlGroups)
        Me.Controls.Add(Me.pnlMainContainer)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(347, 225)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Multiscreen Blank"
        Me.mnuMonitorContext.ResumeLayout(False)
        Me.pnlMainContainer.ResumeLayout(False)
        Me.pnlMonitorContainer.ResumeLayout(False)
        Me.mnuAppContext.ResumeLayout(False)
        Me.mnuGroupContainerContext.ResumeLayout(False)
        Me.mnuGroupContext.ResumeLayout(False)
        Me.mnuAllContext.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        Me.flow.ResumeLayout(False)
        CType(Me.cmdSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdNewScrap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdFreezePart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdMirrorRegion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdWeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub



End Class
