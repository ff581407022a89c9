<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMirror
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMirror))
        Me.tmrScreen = New System.Windows.Forms.Timer(Me.components)
        Me.mnuContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuContextFullscreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextBorderless = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextFitToAspectRatio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextResizeToAspect = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextFlip = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextFlipNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextFlipHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextFlipVertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextFlipBoth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextRotate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextRotateNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextRotate90 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextRotate180 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextRotate270 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextEffect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextEffectInvert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextEffectGrayscale = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextEffectPixelize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextBackColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextFreeze = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextSpeed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextSpeedFast = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextSpeedNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextSpeedSlow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextShowFPS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextShowCursor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextCopyCommandLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextToggle = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblDragN = New System.Windows.Forms.Label()
        Me.lblDragW = New System.Windows.Forms.Label()
        Me.lblDragNW = New System.Windows.Forms.Label()
        Me.lblDragS = New System.Windows.Forms.Label()
        Me.lblDragE = New System.Windows.Forms.Label()
        Me.lblDragSE = New System.Windows.Forms.Label()
        Me.lblDragNE = New System.Windows.Forms.Label()
        Me.lblDragSW = New System.Windows.Forms.Label()
        Me.mnuContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrScreen
        '
        Me.tmrScreen.Enabled = True
        '
        'mnuContext
        '
        Me.mnuContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextFullscreen, Me.mnuContextBorderless, Me.ToolStripMenuItem1, Me.mnuContextFitToAspectRatio, Me.mnuContextResizeToAspect, Me.ToolStripMenuItem4, Me.mnuContextFlip, Me.mnuContextRotate, Me.mnuContextEffect, Me.mnuContextBackColor, Me.ToolStripMenuItem3, Me.mnuContextFreeze, Me.mnuContextSpeed, Me.mnuContextShowFPS, Me.mnuContextShowCursor, Me.ToolStripMenuItem2, Me.mnuContextCopyCommandLine, Me.mnuContextToggle, Me.CloseToolStripMenuItem})
        Me.mnuContext.Name = "mnuContext"
        Me.mnuContext.Size = New System.Drawing.Size(185, 380)
        '
        'mnuContextFullscreen
        '
        Me.mnuContextFullscreen.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.mnuContextFullscreen.Name = "mnuContextFullscreen"
        Me.mnuContextFullscreen.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextFullscreen.Text = "Full Screen"
        '
        'mnuContextBorderless
        '
        Me.mnuContextBorderless.CheckOnClick = True
        Me.mnuContextBorderless.Name = "mnuContextBorderless"
        Me.mnuContextBorderless.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextBorderless.Text = "Borderless"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(181, 6)
        '
        'mnuContextFitToAspectRatio
        '
        Me.mnuContextFitToAspectRatio.Checked = True
        Me.mnuContextFitToAspectRatio.CheckOnClick = True
        Me.mnuContextFitToAspectRatio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuContextFitToAspectRatio.Name = "mnuContextFitToAspectRatio"
        Me.mnuContextFitToAspectRatio.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextFitToAspectRatio.Text = "Fit to aspect ratio"
        '
        'mnuContextResizeToAspect
        '
        Me.mnuContextResizeToAspect.Name = "mnuContextResizeToAspect"
        Me.mnuContextResizeToAspect.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextResizeToAspect.Text = "Resize to aspect ratio"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(181, 6)
        '
        'mnuContextFlip
        '
        Me.mnuContextFlip.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextFlipNone, Me.mnuContextFlipHorizontal, Me.mnuContextFlipVertical, Me.mnuContextFlipBoth})
        Me.mnuContextFlip.Name = "mnuContextFlip"
        Me.mnuContextFlip.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextFlip.Text = "Flip"
        '
        'mnuContextFlipNone
        '
        Me.mnuContextFlipNone.Checked = True
        Me.mnuContextFlipNone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuContextFlipNone.Name = "mnuContextFlipNone"
        Me.mnuContextFlipNone.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextFlipNone.Text = "None"
        '
        'mnuContextFlipHorizontal
        '
        Me.mnuContextFlipHorizontal.Name = "mnuContextFlipHorizontal"
        Me.mnuContextFlipHorizontal.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextFlipHorizontal.Text = "Horizontal"
        '
        'mnuContextFlipVertical
        '
        Me.mnuContextFlipVertical.Name = "mnuContextFlipVertical"
        Me.mnuContextFlipVertical.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextFlipVertical.Text = "Vertical"
        '
        'mnuContextFlipBoth
        '
        Me.mnuContextFlipBoth.Name = "mnuContextFlipBoth"
        Me.mnuContextFlipBoth.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextFlipBoth.Text = "Both"
        '
        'mnuContextRotate
        '
        Me.mnuContextRotate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextRotateNone, Me.mnuContextRotate90, Me.mnuContextRotate180, Me.mnuContextRotate270})
        Me.mnuContextRotate.Name = "mnuContextRotate"
        Me.mnuContextRotate.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextRotate.Text = "Rotate"
        '
        'mnuContextRotateNone
        '
        Me.mnuContextRotateNone.Checked = True
        Me.mnuContextRotateNone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuContextRotateNone.Name = "mnuContextRotateNone"
        Me.mnuContextRotateNone.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextRotateNone.Text = "None"
        '
        'mnuContextRotate90
        '
        Me.mnuContextRotate90.Name = "mnuContextRotate90"
        Me.mnuContextRotate90.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextRotate90.Text = "90"
        '
        'mnuContextRotate180
        '
        Me.mnuContextRotate180.Name = "mnuContextRotate180"
        Me.mnuContextRotate180.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextRotate180.Text = "180"
        '
        'mnuContextRotate270
        '
        Me.mnuContextRotate270.Name = "mnuContextRotate270"
        Me.mnuContextRotate270.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextRotate270.Text = "270"
        '
        'mnuContextEffect
        '
        Me.mnuContextEffect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextEffectInvert, Me.mnuContextEffectGrayscale, Me.mnuContextEffectPixelize})
        Me.mnuContextEffect.Name = "mnuContextEffect"
        Me.mnuContextEffect.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextEffect.Text = "Effect"
        '
        'mnuContextEffectInvert
        '
        Me.mnuContextEffectInvert.CheckOnClick = True
        Me.mnuContextEffectInvert.Name = "mnuContextEffectInvert"
        Me.mnuContextEffectInvert.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextEffectInvert.Text = "Invert"
        '
        'mnuContextEffectGrayscale
        '
        Me.mnuContextEffectGrayscale.CheckOnClick = True
        Me.mnuContextEffectGrayscale.Name = "mnuContextEffectGrayscale"
        Me.mnuContextEffectGrayscale.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextEffectGrayscale.Text = "Grayscale"
        '
        'mnuContextEffectPixelize
        '
        Me.mnuContextEffectPixelize.CheckOnClick = True
        Me.mnuContextEffectPixelize.Name = "mnuContextEffectPixelize"
        Me.mnuContextEffectPixelize.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextEffectPixelize.Text = "Pixelize"
        '
        'mnuContextBackColor
        '
        Me.mnuContextBackColor.Name = "mnuContextBackColor"
        Me.mnuContextBackColor.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextBackColor.Text = "Background..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(181, 6)
        '
        'mnuContextFreeze
        '
        Me.mnuContextFreeze.Name = "mnuContextFreeze"
        Me.mnuContextFreeze.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextFreeze.Text = "Freeze"
        '
        'mnuContextSpeed
        '
        Me.mnuContextSpeed.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextSpeedFast, Me.mnuContextSpeedNormal, Me.mnuContextSpeedSlow})
        Me.mnuContextSpeed.Name = "mnuContextSpeed"
        Me.mnuContextSpeed.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextSpeed.Text = "Speed"
        '
        'mnuContextSpeedFast
        '
        Me.mnuContextSpeedFast.Name = "mnuContextSpeedFast"
        Me.mnuContextSpeedFast.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextSpeedFast.Text = "Fast"
        '
        'mnuContextSpeedNormal
        '
        Me.mnuContextSpeedNormal.Checked = True
        Me.mnuContextSpeedNormal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuContextSpeedNormal.Name = "mnuContextSpeedNormal"
        Me.mnuContextSpeedNormal.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextSpeedNormal.Text = "Normal"
        '
        'mnuContextSpeedSlow
        '
        Me.mnuContextSpeedSlow.Name = "mnuContextSpeedSlow"
        Me.mnuContextSpeedSlow.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextSpeedSlow.Text = "Slow"
        '
        'mnuContextShowFPS
        '
        Me.mnuContextShowFPS.CheckOnClick = True
        Me.mnuContextShowFPS.Name = "mnuContextShowFPS"
        Me.mnuContextShowFPS.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextShowFPS.Text = "Show FPS counter"
        '
        'mnuContextShowCursor
        '
        Me.mnuContextShowCursor.Checked = True
        Me.mnuContextShowCursor.CheckOnClick = True
        Me.mnuContextShowCursor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuContextShowCursor.Name = "mnuContextShowCursor"
        Me.mnuContextShowCursor.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextShowCursor.Text = "Show Cursor"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(181, 6)
        '
        'mnuContextCopyCommandLine
        '
        Me.mnuContextCopyCommandLine.Image = CType(resources.GetObject("mnuContextCopyCommandLine.Image"), System.Drawing.Image)
        Me.mnuContextCopyCommandLine.Name = "mnuContextCopyCommandLine"
        Me.mnuContextCopyCommandLine.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextCopyCommandLine.Text = "Copy command line"
        '
        'mnuContextToggle
        '
        Me.mnuContextToggle.Name = "mnuContextToggle"
        Me.mnuContextToggle.Size = New System.Drawing.Size(184, 22)
        Me.mnuContextToggle.Text = "Blank"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.ShortcutKeyDisplayString = "Alt+F4"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'lblDragN
        '
        Me.lblDragN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDragN.BackColor = System.Drawing.Color.Transparent
        Me.lblDragN.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.lblDragN.Location = New System.Drawing.Point(8, 0)
        Me.lblDragN.Name = "lblDragN"
        Me.lblDragN.Size = New System.Drawing.Size(649, 8)
        Me.lblDragN.TabIndex = 10
        Me.lblDragN.Visible = False
        '
        'lblDragW
        '
        Me.lblDragW.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDragW.BackColor = System.Drawing.Color.Transparent
        Me.lblDragW.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.lblDragW.Location = New System.Drawing.Point(0, 8)
        Me.lblDragW.Name = "lblDragW"
        Me.lblDragW.Size = New System.Drawing.Size(8, 415)
        Me.lblDragW.TabIndex = 9
        Me.lblDragW.Visible = False
        '
        'lblDragNW
        '
        Me.lblDragNW.BackColor = System.Drawing.Color.Transparent
        Me.lblDragNW.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.lblDragNW.Location = New System.Drawing.Point(0, 0)
        Me.lblDragNW.Name = "lblDragNW"
        Me.lblDragNW.Size = New System.Drawing.Size(8, 8)
        Me.lblDragNW.TabIndex = 8
        Me.lblDragNW.Visible = False
        '
        'lblDragS
        '
        Me.lblDragS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDragS.BackColor = System.Drawing.Color.Transparent
        Me.lblDragS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.lblDragS.Location = New System.Drawing.Point(8, 423)
        Me.lblDragS.Name = "lblDragS"
        Me.lblDragS.Size = New System.Drawing.Size(649, 8)
        Me.lblDragS.TabIndex = 13
        Me.lblDragS.Visible = False
        '
        'lblDragE
        '
        Me.lblDragE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDragE.BackColor = System.Drawing.Color.Transparent
        Me.lblDragE.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.lblDragE.Location = New System.Drawing.Point(657, 8)
        Me.lblDragE.Name = "lblDragE"
        Me.lblDragE.Size = New System.Drawing.Size(8, 415)
        Me.lblDragE.TabIndex = 12
        Me.lblDragE.Visible = False
        '
        'lblDragSE
        '
        Me.lblDragSE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDragSE.BackColor = System.Drawing.Color.Transparent
        Me.lblDragSE.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.lblDragSE.Location = New System.Drawing.Point(657, 423)
        Me.lblDragSE.Name = "lblDragSE"
        Me.lblDragSE.Size = New System.Drawing.Size(8, 8)
        Me.lblDragSE.TabIndex = 11
        Me.lblDragSE.Visible = False
        '
        'lblDragNE
        '
        Me.lblDragNE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDragNE.BackColor = System.Drawing.Color.Transparent
        Me.lblDragNE.Cursor = System.Windows.Forms.Cursors.SizeNESW
        Me.lblDragNE.Location = New System.Drawing.Point(658, 1)
        Me.lblDragNE.Name = "lblDragNE"
        Me.lblDragNE.Size = New System.Drawing.Size(8, 8)
        Me.lblDragNE.TabIndex = 14
        Me.lblDragNE.Visible = False
        '
        'lblDragSW
        '
        Me.lblDragSW.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDragSW.BackColor = System.Drawing.Color.Transparent
        Me.lblDragSW.Cursor = System.Windows.Forms.Cursors.SizeNESW
        Me.lblDragSW.Location = New System.Drawing.Point(0, 423)
        Me.lblDragSW.Name = "lblDragSW"
        Me.lblDragSW.Size = New System.Drawing.Size(8, 8)
        Me.lblDragSW.TabIndex = 15
        Me.lblDragSW.Visible = False
        '
        'frmMirror
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(665, 431)
        Me.ContextMenuStrip = Me.mnuContext
        Me.Controls.Add(Me.lblDragSW)
        Me.Controls.Add(Me.lblDragNE)
        Me.Controls.Add(Me.lblDragS)
        Me.Controls.Add(Me.lblDragE)
        Me.Controls.Add(Me.lblDragSE)
        Me.Controls.Add(Me.lblDragN)
        Me.Controls.Add(Me.lblDragW)
        Me.Controls.Add(Me.lblDragNW)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMirror"
        Me.Text = "Screen Mirror"
        Me.mnuContext.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tmrScreen As System.Windows.Forms.Timer
    Friend WithEvents mnuContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuContextFullscreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuContextToggle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextResizeToAspect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextFitToAspectRatio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuContextSpeed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextSpeedFast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextSpeedNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextSpeedSlow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextBorderless As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuContextFlip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextFlipNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextFlipHorizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextFlipVertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextFlipBoth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextRotate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextRotateNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextRotate90 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextRotate180 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextRotate270 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextEffect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextEffectGrayscale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextEffectInvert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextEffectPixelize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextFreeze As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDragN As System.Windows.Forms.Label
    Friend WithEvents lblDragW As System.Windows.Forms.Label
    Friend WithEvents lblDragNW As System.Windows.Forms.Label
    Friend WithEvents lblDragS As System.Windows.Forms.Label
    Friend WithEvents lblDragE As System.Windows.Forms.Label
    Friend WithEvents lblDragSE As System.Windows.Forms.Label
    Friend WithEvents lblDragNE As System.Windows.Forms.Label
    Friend WithEvents lblDragSW As System.Windows.Forms.Label
    Friend WithEvents mnuContextShowFPS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextBackColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextShowCursor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextCopyCommandLine As System.Windows.Forms.ToolStripMenuItem
End Class
