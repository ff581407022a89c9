<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInputBox))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.tsControls = New System.Windows.Forms.ToolStrip()
        Me.cmdPaste = New System.Windows.Forms.ToolStripButton()
        Me.cmdClear = New System.Windows.Forms.ToolStripButton()
        Me.cmdExpand = New System.Windows.Forms.ToolStripButton()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.PanelBorder = New System.Windows.Forms.PictureBox()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.pnlDialogBody = New System.Windows.Forms.Panel()
        Me.pnlControls.SuspendLayout()
        Me.tsControls.SuspendLayout()
        CType(Me.PanelBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDialogBody.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(383, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.Controls.Add(Me.tsControls)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Location = New System.Drawing.Point(0, 85)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(471, 40)
        Me.pnlControls.TabIndex = 24
        '
        'tsControls
        '
        Me.tsControls.Dock = System.Windows.Forms.DockStyle.None
        Me.tsControls.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsControls.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdPaste, Me.cmdClear, Me.cmdExpand})
        Me.tsControls.Location = New System.Drawing.Point(16, 8)
        Me.tsControls.Name = "tsControls"
        Me.tsControls.Size = New System.Drawing.Size(72, 25)
        Me.tsControls.TabIndex = 3
        Me.tsControls.TabStop = True
        Me.tsControls.Text = "ToolStrip1"
        '
        'cmdPaste
        '
        Me.cmdPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdPaste.Image = CType(resources.GetObject("cmdPaste.Image"), System.Drawing.Image)
        Me.cmdPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(23, 22)
        Me.cmdPaste.Text = "Paste"
        '
        'cmdClear
        '
        Me.cmdClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdClear.Image = CType(resources.GetObject("cmdClear.Image"), System.Drawing.Image)
        Me.cmdClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(23, 22)
        Me.cmdClear.Text = "ToolStripButton1"
        Me.cmdClear.ToolTipText = "Clear"
        '
        'cmdExpand
        '
        Me.cmdExpand.CheckOnClick = True
        Me.cmdExpand.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdExpand.Image = CType(resources.GetObject("cmdExpand.Image"), System.Drawing.Image)
        Me.cmdExpand.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdExpand.Name = "cmdExpand"
        Me.cmdExpand.Size = New System.Drawing.Size(23, 22)
        Me.cmdExpand.Text = "Multi Line"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(295, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'PanelBorder
        '
        Me.PanelBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBorder.Location = New System.Drawing.Point(0, 84)
        Me.PanelBorder.Name = "PanelBorder"
        Me.PanelBorder.Size = New System.Drawing.Size(471, 1)
        Me.PanelBorder.TabIndex = 19
        Me.PanelBorder.TabStop = False
        '
        'lblCaption
        '
        Me.lblCaption.Location = New System.Drawing.Point(16, 16)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(440, 16)
        Me.lblCaption.TabIndex = 8
        Me.lblCaption.Text = "Palette name:"
        '
        'txtInput
        '
        Me.txtInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInput.Location = New System.Drawing.Point(16, 40)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInput.Size = New System.Drawing.Size(440, 20)
        Me.txtInput.TabIndex = 0
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.PanelBorder)
        Me.pnlDialogBody.Controls.Add(Me.txtInput)
        Me.pnlDialogBody.Controls.Add(Me.lblCaption)
        Me.pnlDialogBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(471, 85)
        Me.pnlDialogBody.TabIndex = 23
        '
        'frmInputBox
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(472, 124)
        Me.Controls.Add(Me.pnlControls)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInputBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Input"
        Me.pnlControls.ResumeLayout(False)
        Me.pnlControls.PerformLayout()
        Me.tsControls.ResumeLayout(False)
        Me.tsControls.PerformLayout()
        CType(Me.PanelBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents PanelBorder As System.Windows.Forms.PictureBox
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents pnlDialogBody As System.Windows.Forms.Panel
    Friend WithEvents tsControls As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdExpand As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdClear As System.Windows.Forms.ToolStripButton
End Class
