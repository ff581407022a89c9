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
    Friend WithEvents bgw As System.ComponentModel.BackgroundWorker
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
End Class
