<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScrap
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScrap))
        Me.mnuContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BringToFrontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextClone = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextNewScrap = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextNewFreeze = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextCopyCommandLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageScreenshot = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextImageScaling = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextImageScalingNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextImageScalingCenter = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextImageScalingTile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextImageScalingAspect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextImageScalingStretch = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextResetSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImageKeyColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearKeyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImageInvert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageGrayscale = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImagePixelize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextDwmBackground = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextDwmBackgroundNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextDwmBackgroundMica = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextDwmBackgroundAcrylic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextDwmBackgroundTabbed = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpacityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextAlwaysOnTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextPosition = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPositionTopmost = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPositionNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPositionBehind = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextFillWidth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextFillHeight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextShrink = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextExact = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextCloseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblDragSE = New System.Windows.Forms.Label()
        Me.lblDragNE = New System.Windows.Forms.Label()
        Me.lblDragNW = New System.Windows.Forms.Label()
        Me.lblDragSW = New System.Windows.Forms.Label()
        Me.lblDragE = New System.Windows.Forms.Label()
        Me.lblDragW = New System.Windows.Forms.Label()
        Me.lblDragN = New System.Windows.Forms.Label()
        Me.lblDragS = New System.Windows.Forms.Label()
        Me.mnuContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuContext
        '
        Me.mnuContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BringToFrontToolStripMenuItem, Me.mnuContextClone, Me.mnuContextNewScrap, Me.mnuContextNewFreeze, Me.mnuContextCopyCommandLine, Me.ToolStripMenuItem3, Me.ColorToolStripMenuItem, Me.mnuContextImage, Me.mnuContextDwmBackground, Me.OpacityToolStripMenuItem, Me.ToolStripMenuItem2, Me.mnuContextAlwaysOnTop, Me.mnuContextPosition, Me.ToolStripMenuItem10, Me.mnuContextFillWidth, Me.mnuContextFillHeight, Me.mnuContextShrink, Me.mnuContextExact, Me.ToolStripMenuItem1, Me.mnuContextClose, Me.mnuContextCloseAll})
        Me.mnuContext.Name = "ContextMenuStrip1"
        Me.mnuContext.Size = New System.Drawing.Size(205, 402)
        '
        'BringToFrontToolStripMenuItem
        '
        Me.BringToFrontToolStripMenuItem.Name = "BringToFrontToolStripMenuItem"
        Me.BringToFrontToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.BringToFrontToolStripMenuItem.Text = "Bring to front"
        Me.BringToFrontToolStripMenuItem.Visible = False
        '
        'mnuContextClone
        '
        Me.mnuContextClone.Image = CType(resources.GetObject("mnuContextClone.Image"), System.Drawing.Image)
        Me.mnuContextClone.Name = "mnuContextClone"
        Me.mnuContextClone.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextClone.Text = "Clone"
        '
        'mnuContextNewScrap
        '
        Me.mnuContextNewScrap.Image = CType(resources.GetObject("mnuContextNewScrap.Image"), System.Drawing.Image)
        Me.mnuContextNewScrap.Name = "mnuContextNewScrap"
        Me.mnuContextNewScrap.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextNewScrap.Text = "Add new"
        '
        'mnuContextNewFreeze
        '
        Me.mnuContextNewFreeze.Name = "mnuContextNewFreeze"
        Me.mnuContextNewFreeze.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextNewFreeze.Text = "Freeze part of screen..."
        '
        'mnuContextCopyCommandLine
        '
        Me.mnuContextCopyCommandLine.Image = CType(resources.GetObject("mnuContextCopyCommandLine.Image"), System.Drawing.Image)
        Me.mnuContextCopyCommandLine.Name = "mnuContextCopyCommandLine"
        Me.mnuContextCopyCommandLine.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextCopyCommandLine.Text = "Copy command line"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(201, 6)
        '
        'ColorToolStripMenuItem
        '
        Me.ColorToolStripMenuItem.Name = "ColorToolStripMenuItem"
        Me.ColorToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.ColorToolStripMenuItem.Text = "Color..."
        '
        'mnuContextImage
        '
        Me.mnuContextImage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImageScreenshot, Me.mnuImageOpen, Me.mnuImageSaveAs, Me.mnuImageCopy, Me.mnuImageClear, Me.ToolStripMenuItem13, Me.mnuContextImageScaling, Me.ToolStripMenuItem11, Me.mnuImageKeyColor, Me.ClearKeyToolStripMenuItem, Me.ToolStripMenuItem12, Me.mnuImageInvert, Me.mnuImageGrayscale, Me.mnuImagePixelize})
        Me.mnuContextImage.Name = "mnuContextImage"
        Me.mnuContextImage.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextImage.Text = "Image"
        '
        'mnuImageScreenshot
        '
        Me.mnuImageScreenshot.Image = CType(resources.GetObject("mnuImageScreenshot.Image"), System.Drawing.Image)
        Me.mnuImageScreenshot.Name = "mnuImageScreenshot"
        Me.mnuImageScreenshot.Size = New System.Drawing.Size(205, 22)
        Me.mnuImageScreenshot.Text = "Take screenshot"
        '
        'mnuImageOpen
        '
        Me.mnuImageOpen.Image = CType(resources.GetObject("mnuImageOpen.Image"), System.Drawing.Image)
        Me.mnuImageOpen.Name = "mnuImageOpen"
        Me.mnuImageOpen.Size = New System.Drawing.Size(205, 22)
        Me.mnuImageOpen.Text = "Open file..."
        '
        'mnuImageSaveAs
        '
        Me.mnuImageSaveAs.Enabled = False
        Me.mnuImageSaveAs.Image = CType(resources.GetObject("mnuImageSaveAs.Image"), System.Drawing.Image)
        Me.mnuImageSaveAs.Name = "mnuImageSaveAs"
        Me.mnuImageSaveAs.Size = New System.Drawing.Size(205, 22)
        Me.mnuImageSaveAs.Text = "Save current image as..."
        '
        'mnuImageCopy
        '
        Me.mnuImageCopy.Enabled = False
        Me.mnuImageCopy.Image = My.Resources.Resources.CopyHS
        Me.mnuImageCopy.Name = "mnuImageCopy"
        Me.mnuImageCopy.Size = New System.Drawing.Size(205, 22)
        Me.mnuImageCopy.Text = "Copy image to clipboard"
        '
        'mnuImageClear
        '
        Me.mnuImageClear.Enabled = False
        Me.mnuImageClear.Name = "mnuImageClear"
        Me.mnuImageClear.Size = New System.Drawing.Size(205, 22)
        Me.mnuImageClear.Text = "Clear image"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(202, 6)
        '
        'mnuContextImageScaling
        '
        Me.mnuContextImageScaling.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextImageScalingNone, Me.mnuContextImageScalingCenter, Me.mnuContextImageScalingTile, Me.mnuContextImageScalingAspect, Me.mnuContextImageScalingStretch, Me.ToolStripMenuItem14, Me.mnuContextResetSize})
        Me.mnuContextImageScaling.Name = "mnuContextImageScaling"
        Me.mnuContextImageScaling.Size = New System.Drawing.Size(205, 22)
        Me.mnuContextImageScaling.Text = "Scaling/Layout"
        '
        'mnuContextImageScalingNone
        '
        Me.mnuContextImageScalingNone.Checked = True
        Me.mnuContextImageScalingNone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuContextImageScalingNone.Name = "mnuContextImageScalingNone"
        Me.mnuContextImageScalingNone.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextImageScalingNone.Text = "None"
        '
        'mnuContextImageScalingCenter
        '
        Me.mnuContextImageScalingCenter.Name = "mnuContextImageScalingCenter"
        Me.mnuContextImageScalingCenter.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextImageScalingCenter.Text = "Center"
        '
        'mnuContextImageScalingTile
        '
        Me.mnuContextImageScalingTile.Name = "mnuContextImageScalingTile"
        Me.mnuContextImageScalingTile.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextImageScalingTile.Text = "Tile"
        '
        'mnuContextImageScalingAspect
        '
        Me.mnuContextImageScalingAspect.Name = "mnuContextImageScalingAspect"
        Me.mnuContextImageScalingAspect.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextImageScalingAspect.Text = "Stretch (maintain aspect ratio)"
        '
        'mnuContextImageScalingStretch
        '
        Me.mnuContextImageScalingStretch.Name = "mnuContextImageScalingStretch"
        Me.mnuContextImageScalingStretch.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextImageScalingStretch.Text = "Stretch"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(230, 6)
        '
        'mnuContextResetSize
        '
        Me.mnuContextResetSize.Name = "mnuContextResetSize"
        Me.mnuContextResetSize.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextResetSize.Text = "Reset to image size"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(202, 6)
        '
        'mnuImageKeyColor
        '
        Me.mnuImageKeyColor.Name = "mnuImageKeyColor"
        Me.mnuImageKeyColor.Size = New System.Drawing.Size(205, 22)
        Me.mnuImageKeyColor.Text = "Key color..."
        '
        'ClearKeyToolStripMenuItem
        '
        Me.ClearKeyToolStripMenuItem.Enabled = False
        Me.ClearKeyToolStripMenuItem.Name = "ClearKeyToolStripMenuItem"
        Me.ClearKeyToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.ClearKeyToolStripMenuItem.Text = "Clear key"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(202, 6)
        '
        'mnuImageInvert
        '
        Me.mnuImageInvert.Name = "mnuImageInvert"
        Me.mnuImageInvert.Size = New System.Drawing.Size(205, 22)
        Me.mnuImageInvert.Text = "Invert"
        '
        'mnuImageGrayscale
        '
        Me.mnuImageGrayscale.Name = "mnuImageGrayscale"
        Me.mnuImageGrayscale.Size = New System.Drawing.Size(205, 22)
        Me.mnuImageGrayscale.Text = "Grayscale"
        '
        'mnuImagePixelize
        '
        Me.mnuImagePixelize.Name = "mnuImagePixelize"
        Me.mnuImagePixelize.Size = New System.Drawing.Size(205, 22)
        Me.mnuImagePixelize.Text = "Pixelize"
        '
        'mnuContextDwmBackground
        '
        Me.mnuContextDwmBackground.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextDwmBackgroundNone, Me.mnuContextDwmBackgroundMica, Me.mnuContextDwmBackgroundAcrylic, Me.mnuContextDwmBackgroundTabbed})
        Me.mnuContextDwmBackground.Name = "mnuContextDwmBackground"
        Me.mnuContextDwmBackground.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextDwmBackground.Text = "DWM background"
        '
        'mnuContextDwmBackgroundNone
        '
        Me.mnuContextDwmBackgroundNone.Checked = True
        Me.mnuContextDwmBackgroundNone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuContextDwmBackgroundNone.Name = "mnuContextDwmBackgroundNone"
        Me.mnuContextDwmBackgroundNone.Size = New System.Drawing.Size(113, 22)
        Me.mnuContextDwmBackgroundNone.Text = "None"
        '
        'mnuContextDwmBackgroundMica
        '
        Me.mnuContextDwmBackgroundMica.Name = "mnuContextDwmBackgroundMica"
        Me.mnuContextDwmBackgroundMica.Size = New System.Drawing.Size(113, 22)
        Me.mnuContextDwmBackgroundMica.Text = "Mica"
        '
        'mnuContextDwmBackgroundAcrylic
        '
        Me.mnuContextDwmBackgroundAcrylic.Name = "mnuContextDwmBackgroundAcrylic"
        Me.mnuContextDwmBackgroundAcrylic.Size = New System.Drawing.Size(113, 22)
        Me.mnuContextDwmBackgroundAcrylic.Text = "Acrylic"
        '
        'mnuContextDwmBackgroundTabbed
        '
        Me.mnuContextDwmBackgroundTabbed.Name = "mnuContextDwmBackgroundTabbed"
        Me.mnuContextDwmBackgroundTabbed.Size = New System.Drawing.Size(113, 22)
        Me.mnuContextDwmBackgroundTabbed.Text = "Tabbed"
        '
        'OpacityToolStripMenuItem
        '
        Me.OpacityToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9})
        Me.OpacityToolStripMenuItem.Enabled = False
        Me.OpacityToolStripMenuItem.Name = "OpacityToolStripMenuItem"
        Me.OpacityToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.OpacityToolStripMenuItem.Text = "(Scroll to adjust Opacity)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Checked = True
        Me.ToolStripMenuItem4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripMenuItem4.Text = "100%"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripMenuItem5.Text = "90%"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripMenuItem6.Text = "75%"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripMenuItem7.Text = "50%"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripMenuItem8.Text = "25%"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripMenuItem9.Text = "10%"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(201, 6)
        '
        'mnuContextAlwaysOnTop
        '
        Me.mnuContextAlwaysOnTop.Checked = True
        Me.mnuContextAlwaysOnTop.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuContextAlwaysOnTop.Name = "mnuContextAlwaysOnTop"
        Me.mnuContextAlwaysOnTop.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextAlwaysOnTop.Text = "Always on top"
        Me.mnuContextAlwaysOnTop.Visible = False
        '
        'mnuContextPosition
        '
        Me.mnuContextPosition.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPositionTopmost, Me.mnuPositionNormal, Me.mnuPositionBehind})
        Me.mnuContextPosition.Name = "mnuContextPosition"
        Me.mnuContextPosition.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextPosition.Text = "Position"
        '
        'mnuPositionTopmost
        '
        Me.mnuPositionTopmost.Checked = True
        Me.mnuPositionTopmost.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuPositionTopmost.Name = "mnuPositionTopmost"
        Me.mnuPositionTopmost.Size = New System.Drawing.Size(121, 22)
        Me.mnuPositionTopmost.Text = "Topmost"
        '
        'mnuPositionNormal
        '
        Me.mnuPositionNormal.Name = "mnuPositionNormal"
        Me.mnuPositionNormal.Size = New System.Drawing.Size(121, 22)
        Me.mnuPositionNormal.Text = "Normal"
        '
        'mnuPositionBehind
        '
        Me.mnuPositionBehind.Name = "mnuPositionBehind"
        Me.mnuPositionBehind.Size = New System.Drawing.Size(121, 22)
        Me.mnuPositionBehind.Text = "Behind"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(201, 6)
        '
        'mnuContextFillWidth
        '
        Me.mnuContextFillWidth.Name = "mnuContextFillWidth"
        Me.mnuContextFillWidth.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextFillWidth.Text = "Fill width"
        '
        'mnuContextFillHeight
        '
        Me.mnuContextFillHeight.Name = "mnuContextFillHeight"
        Me.mnuContextFillHeight.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextFillHeight.Text = "Fill height"
        '
        'mnuContextShrink
        '
        Me.mnuContextShrink.Name = "mnuContextShrink"
        Me.mnuContextShrink.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextShrink.Text = "Shrink"
        '
        'mnuContextExact
        '
        Me.mnuContextExact.Name = "mnuContextExact"
        Me.mnuContextExact.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextExact.Text = "Set exact bounds..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(201, 6)
        '
        'mnuContextClose
        '
        Me.mnuContextClose.Name = "mnuContextClose"
        Me.mnuContextClose.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextClose.Text = "&Close"
        '
        'mnuContextCloseAll
        '
        Me.mnuContextCloseAll.Name = "mnuContextCloseAll"
        Me.mnuContextCloseAll.Size = New System.Drawing.Size(204, 22)
        Me.mnuContextCloseAll.Text = "Close all scraps"
        '
        'lblDragSE
        '
        Me.lblDragSE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDragSE.BackColor = System.Drawing.Color.Transparent
        Me.lblDragSE.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.lblDragSE.Location = New System.Drawing.Point(56, 56)
        Me.lblDragSE.Name = "lblDragSE"
        Me.lblDragSE.Size = New System.Drawing.Size(8, 8)
        Me.lblDragSE.TabIndex = 1
        '
        'lblDragNE
        '
        Me.lblDragNE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDragNE.BackColor = System.Drawing.Color.Transparent
        Me.lblDragNE.Cursor = System.Windows.Forms.Cursors.SizeNESW
        Me.lblDragNE.Location = New System.Drawing.Point(56, 0)
        Me.lblDragNE.Name = "lblDragNE"
        Me.lblDragNE.Size = New System.Drawing.Size(8, 8)
        Me.lblDragNE.TabIndex = 2
        '
        'lblDragNW
        '
        Me.lblDragNW.BackColor = System.Drawing.Color.Transparent
        Me.lblDragNW.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.lblDragNW.Location = New System.Drawing.Point(0, 0)
        Me.lblDragNW.Name = "lblDragNW"
        Me.lblDragNW.Size = New System.Drawing.Size(8, 8)
        Me.lblDragNW.TabIndex = 3
        '
        'lblDragSW
        '
        Me.lblDragSW.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDragSW.BackColor = System.Drawing.Color.Transparent
        Me.lblDragSW.Cursor = System.Windows.Forms.Cursors.SizeNESW
        Me.lblDragSW.Location = New System.Drawing.Point(0, 56)
        Me.lblDragSW.Name = "lblDragSW"
        Me.lblDragSW.Size = New System.Drawing.Size(8, 8)
        Me.lblDragSW.TabIndex = 4
        '
        'lblDragE
        '
        Me.lblDragE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDragE.BackColor = System.Drawing.Color.Transparent
        Me.lblDragE.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.lblDragE.Location = New System.Drawing.Point(55, 8)
        Me.lblDragE.Name = "lblDragE"
        Me.lblDragE.Size = New System.Drawing.Size(8, 48)
        Me.lblDragE.TabIndex = 5
        '
        'lblDragW
        '
        Me.lblDragW.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDragW.BackColor = System.Drawing.Color.Transparent
        Me.lblDragW.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.lblDragW.Location = New System.Drawing.Point(0, 9)
        Me.lblDragW.Name = "lblDragW"
        Me.lblDragW.Size = New System.Drawing.Size(8, 48)
        Me.lblDragW.TabIndex = 6
        '
        'lblDragN
        '
        Me.lblDragN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDragN.BackColor = System.Drawing.Color.Transparent
        Me.lblDragN.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.lblDragN.Location = New System.Drawing.Point(8, 0)
        Me.lblDragN.Name = "lblDragN"
        Me.lblDragN.Size = New System.Drawing.Size(48, 8)
        Me.lblDragN.TabIndex = 7
        '
        'lblDragS
        '
        Me.lblDragS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDragS.BackColor = System.Drawing.Color.Transparent
        Me.lblDragS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.lblDragS.Location = New System.Drawing.Point(8, 56)
        Me.lblDragS.Name = "lblDragS"
        Me.lblDragS.Size = New System.Drawing.Size(48, 8)
        Me.lblDragS.TabIndex = 8
        '
        'frmScrap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(64, 64)
        Me.ContextMenuStrip = Me.mnuContext
        Me.Controls.Add(Me.lblDragS)
        Me.Controls.Add(Me.lblDragN)
        Me.Controls.Add(Me.lblDragW)
        Me.Controls.Add(Me.lblDragE)
        Me.Controls.Add(Me.lblDragSW)
        Me.Controls.Add(Me.lblDragNW)
        Me.Controls.Add(Me.lblDragNE)
        Me.Controls.Add(Me.lblDragSE)
        Me.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScrap"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Multiscreen Blank"
        Me.TopMost = True
        Me.mnuContext.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents mnuContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BringToFrontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuContextClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblDragSE As System.Windows.Forms.Label
    Friend WithEvents mnuContextNewScrap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDragNE As System.Windows.Forms.Label
    Friend WithEvents lblDragNW As System.Windows.Forms.Label
    Friend WithEvents lblDragSW As System.Windows.Forms.Label
    Friend WithEvents lblDragE As System.Windows.Forms.Label
    Friend WithEvents lblDragW As System.Windows.Forms.Label
    Friend WithEvents lblDragN As System.Windows.Forms.Label
    Friend WithEvents lblDragS As System.Windows.Forms.Label
    Friend WithEvents OpacityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuContextClone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextFillWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextFillHeight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextShrink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextExact As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextPosition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPositionTopmost As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPositionNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPositionBehind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuContextAlwaysOnTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageScreenshot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageKeyColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageInvert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClearKeyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuImagePixelize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageGrayscale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextCopyCommandLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuContextImageScaling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextImageScalingNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextImageScalingAspect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextImageScalingStretch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextImageScalingCenter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextImageScalingTile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextDwmBackground As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextDwmBackgroundNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextDwmBackgroundMica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextDwmBackgroundAcrylic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextDwmBackgroundTabbed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextCloseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextNewFreeze As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuContextResetSize As System.Windows.Forms.ToolStripMenuItem

End Class
