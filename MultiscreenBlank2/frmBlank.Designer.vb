<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBlank
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBlank))
        Me.mnuContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RevealThisMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RevealAllMonitorsExceptThisOneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RevealAllMonitorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlankAllMonitorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuInvertColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBlankerColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WhiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextConvertToScrap = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblHelp = New System.Windows.Forms.Label()
        Me.tmrLoad = New System.Windows.Forms.Timer(Me.components)
        Me.mnuContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuContext
        '
        Me.mnuContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RevealThisMonitorToolStripMenuItem, Me.RevealAllMonitorsExceptThisOneToolStripMenuItem, Me.RevealAllMonitorsToolStripMenuItem, Me.BlankAllMonitorsToolStripMenuItem, Me.ToolStripMenuItem1, Me.mnuInvertColor, Me.mnuBlankerColor, Me.mnuContextConvertToScrap, Me.ToolStripMenuItem2})
        Me.mnuContext.Name = "mnuContext"
        Me.mnuContext.Size = New System.Drawing.Size(248, 170)
        '
        'RevealThisMonitorToolStripMenuItem
        '
        Me.RevealThisMonitorToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.RevealThisMonitorToolStripMenuItem.Name = "RevealThisMonitorToolStripMenuItem"
        Me.RevealThisMonitorToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.RevealThisMonitorToolStripMenuItem.Text = "Reveal this screen"
        '
        'RevealAllMonitorsExceptThisOneToolStripMenuItem
        '
        Me.RevealAllMonitorsExceptThisOneToolStripMenuItem.Name = "RevealAllMonitorsExceptThisOneToolStripMenuItem"
        Me.RevealAllMonitorsExceptThisOneToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.RevealAllMonitorsExceptThisOneToolStripMenuItem.Text = "Reveal all screens except this one"
        '
        'RevealAllMonitorsToolStripMenuItem
        '
        Me.RevealAllMonitorsToolStripMenuItem.Name = "RevealAllMonitorsToolStripMenuItem"
        Me.RevealAllMonitorsToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.RevealAllMonitorsToolStripMenuItem.Text = "Reveal all screens"
        '
        'BlankAllMonitorsToolStripMenuItem
        '
        Me.BlankAllMonitorsToolStripMenuItem.Name = "BlankAllMonitorsToolStripMenuItem"
        Me.BlankAllMonitorsToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.BlankAllMonitorsToolStripMenuItem.Text = "Blank all screens"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(244, 6)
        '
        'mnuInvertColor
        '
        Me.mnuInvertColor.Image = CType(resources.GetObject("mnuInvertColor.Image"), System.Drawing.Image)
        Me.mnuInvertColor.Name = "mnuInvertColor"
        Me.mnuInvertColor.Size = New System.Drawing.Size(247, 22)
        Me.mnuInvertColor.Text = "Invert Color"
        '
        'mnuBlankerColor
        '
        Me.mnuBlankerColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BlackToolStripMenuItem, Me.WhiteToolStripMenuItem, Me.CustomToolStripMenuItem})
        Me.mnuBlankerColor.Name = "mnuBlankerColor"
        Me.mnuBlankerColor.Size = New System.Drawing.Size(247, 22)
        Me.mnuBlankerColor.Text = "Color"
        Me.mnuBlankerColor.Visible = False
        '
        'BlackToolStripMenuItem
        '
        Me.BlackToolStripMenuItem.Name = "BlackToolStripMenuItem"
        Me.BlackToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.BlackToolStripMenuItem.Text = "Black"
        '
        'WhiteToolStripMenuItem
        '
        Me.WhiteToolStripMenuItem.Name = "WhiteToolStripMenuItem"
        Me.WhiteToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.WhiteToolStripMenuItem.Text = "White"
        '
        'CustomToolStripMenuItem
        '
        Me.CustomToolStripMenuItem.Name = "CustomToolStripMenuItem"
        Me.CustomToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.CustomToolStripMenuItem.Text = "Custom..."
        '
        'mnuContextConvertToScrap
        '
        Me.mnuContextConvertToScrap.Image = CType(resources.GetObject("mnuContextConvertToScrap.Image"), System.Drawing.Image)
        Me.mnuContextConvertToScrap.Name = "mnuContextConvertToScrap"
        Me.mnuContextConvertToScrap.Size = New System.Drawing.Size(247, 22)
        Me.mnuContextConvertToScrap.Text = "Convert to Scrap"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(244, 6)
        '
        'lblHelp
        '
        Me.lblHelp.ContextMenuStrip = Me.mnuContext
        Me.lblHelp.Font = New System.Drawing.Font("Arial", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.ForeColor = System.Drawing.Color.DarkGray
        Me.lblHelp.Location = New System.Drawing.Point(46, 71)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(103, 67)
        Me.lblHelp.TabIndex = 1
        Me.lblHelp.Text = "To un-blank this screen, double-click anywhere on it or press Esc on your keyboar" &
    "d." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Right-click anywhere on a blanked screen for more opt" &
    "ions." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click or press any key to dismiss this message."
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHelp.Visible = False
        '
        'frmBlank
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(184, 188)
        Me.ContextMenuStrip = Me.mnuContext
        Me.Controls.Add(Me.lblHelp)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 1.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBlank"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Multiscreen Blank"
        Me.TopMost = True
        Me.mnuContext.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuContext As ContextMenuStrip
    Friend WithEvents RevealThisMonitorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RevealAllMonitorsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RevealAllMonitorsExceptThisOneToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents BlankAllMonitorsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuBlankerColor As ToolStripMenuItem
    Friend WithEvents BlackToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WhiteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CustomToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuContextConvertToScrap As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents mnuInvertColor As ToolStripMenuItem
    Friend WithEvents lblHelp As Label
    Friend WithEvents tmrLoad As Timer
End Class
