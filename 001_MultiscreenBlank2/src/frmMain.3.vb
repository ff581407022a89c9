Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "UI Objects"
    ''' <summary>
    ''' WithEvents lets handlers bind with Handles clauses. Assigning a new instance to one of these
    ''' fields moves those handlers onto the new object and detaches them from the old one.
    ''' </summary>
    Private WithEvents toolStripMenuItem3 As ToolStripSeparator
    Private WithEvents mnuMonitorContextBlankThis As ToolStripMenuItem
    Private WithEvents mnuMonitorContext As ContextMenuStrip
    Private WithEvents pnlMainContainer As Panel
    Private WithEvents pnlMonitors As Panel
    ''' <summary>
    ''' A NotifyIcon still visible when the process ends can stay in the tray until the pointer
    ''' passes over it, so it needs hiding or disposing on exit.
    ''' </summary>
    Private WithEvents tray As NotifyIcon

#End Region


End Class
