<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMessageBox
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMessageBox))
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdIgnore = New System.Windows.Forms.Button()
        Me.cmdRetry = New System.Windows.Forms.Button()
        Me.cmdAbort = New System.Windows.Forms.Button()
        Me.cmdNo = New System.Windows.Forms.Button()
        Me.cmdYes = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.chkDoNotShow = New System.Windows.Forms.CheckBox()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.imlIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlMessageBody = New System.Windows.Forms.Panel()
        Me.txtMessageTitle = New System.Windows.Forms.TextBox()
        Me.txtMessageBody = New System.Windows.Forms.TextBox()
        Me.PanelBorder = New System.Windows.Forms.PictureBox()
        Me.pnlControls.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMessageBody.SuspendLayout()
        CType(Me.PanelBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.Controls.Add(Me.cmdHelp)
        Me.pnlControls.Controls.Add(Me.cmdIgnore)
        Me.pnlControls.Controls.Add(Me.cmdRetry)
        Me.pnlControls.Controls.Add(Me.cmdAbort)
        Me.pnlControls.Controls.Add(Me.cmdNo)
        Me.pnlControls.Controls.Add(Me.cmdYes)
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Controls.Add(Me.chkDoNotShow)
        Me.pnlControls.Location = New System.Drawing.Point(0, 135)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(448, 40)
        Me.pnlControls.TabIndex = 0
        '
        'cmdHelp
        '
        Me.cmdHelp.AutoSize = True
        Me.cmdHelp.Location = New System.Drawing.Point(624, 8)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(80, 25)
        Me.cmdHelp.TabIndex = 7
        Me.cmdHelp.Tag = "128"
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdIgnore
        '
        Me.cmdIgnore.AutoSize = True
        Me.cmdIgnore.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.cmdIgnore.Location = New System.Drawing.Point(360, 8)
        Me.cmdIgnore.Name = "cmdIgnore"
        Me.cmdIgnore.Size = New System.Drawing.Size(80, 25)
        Me.cmdIgnore.TabIndex = 4
        Me.cmdIgnore.Tag = "64"
        Me.cmdIgnore.Text = "&Ignore"
        Me.cmdIgnore.UseVisualStyleBackColor = True
        '
        'cmdRetry
        '
        Me.cmdRetry.AutoSize = True
        Me.cmdRetry.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.cmdRetry.Location = New System.Drawing.Point(272, 8)
        Me.cmdRetry.Name = "cmdRetry"
        Me.cmdRetry.Size = New System.Drawing.Size(80, 25)
        Me.cmdRetry.TabIndex = 3
        Me.cmdRetry.Tag = "32"
        Me.cmdRetry.Text = "&Retry"
        Me.cmdRetry.UseVisualStyleBackColor = True
        '
        'cmdAbort
        '
        Me.cmdAbort.AutoSize = True
        Me.cmdAbort.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.cmdAbort.Location = New System.Drawing.Point(184, 8)
        Me.cmdAbort.Name = "cmdAbort"
        Me.cmdAbort.Size = New System.Drawing.Size(80, 25)
        Me.cmdAbort.TabIndex = 2
        Me.cmdAbort.Tag = "16"
        Me.cmdAbort.Text = "&Abort"
        Me.cmdAbort.UseVisualStyleBackColor = True
        '
        'cmdNo
        '
        Me.cmdNo.AutoSize = True
        Me.cmdNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.cmdNo.Location = New System.Drawing.Point(96, 8)
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.Size = New System.Drawing.Size(80, 25)
        Me.cmdNo.TabIndex = 1
        Me.cmdNo.Tag = "8"
        Me.cmdNo.Text = "&No"
        Me.cmdNo.UseVisualStyleBackColor = True
        '
        'cmdYes
        '
        Me.cmdYes.AutoSize = True
        Me.cmdYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.cmdYes.Location = New System.Drawing.Point(8, 8)
        Me.cmdYes.Name = "cmdYes"
        Me.cmdYes.Size = New System.Drawing.Size(80, 25)
        Me.cmdYes.TabIndex = 0
        Me.cmdYes.Tag = "4"
        Me.cmdYes.Text = "&Yes"
        Me.cmdYes.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.AutoSize = True
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(536, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 25)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Tag = "2"
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.AutoSize = True
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(448, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 25)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Tag = "1"
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'chkDoNotShow
        '
        Me.chkDoNotShow.AutoSize = True
        Me.chkDoNotShow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDoNotShow.Location = New System.Drawing.Point(8, 12)
        Me.chkDoNotShow.Name = "chkDoNotShow"
        Me.chkDoNotShow.Size = New System.Drawing.Size(202, 20)
        Me.chkDoNotShow.TabIndex = 8
        Me.chkDoNotShow.Text = "&Do not show this message again"
        Me.chkDoNotShow.UseVisualStyleBackColor = True
        '
        'picIcon
        '
        Me.picIcon.BackColor = System.Drawing.Color.Transparent
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
        Me.picIcon.Location = New System.Drawing.Point(16, 24)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picIcon.TabIndex = 1
        Me.picIcon.TabStop = False
        '
        'imlIcons
        '
        Me.imlIcons.ImageStream = CType(resources.GetObject("imlIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imlIcons.Images.SetKeyName(0, "error.ico")
        Me.imlIcons.Images.SetKeyName(1, "warning.ico")
        Me.imlIcons.Images.SetKeyName(2, "INFO.ICO")
        Me.imlIcons.Images.SetKeyName(3, "question.ico")
        '
        'pnlMessageBody
        '
        Me.pnlMessageBody.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlMessageBody.Controls.Add(Me.txtMessageTitle)
        Me.pnlMessageBody.Controls.Add(Me.txtMessageBody)
        Me.pnlMessageBody.Controls.Add(Me.PanelBorder)
        Me.pnlMessageBody.Controls.Add(Me.picIcon)
        Me.pnlMessageBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlMessageBody.Name = "pnlMessageBody"
        Me.pnlMessageBody.Size = New System.Drawing.Size(448, 135)
        Me.pnlMessageBody.TabIndex = 2
        '
        'txtMessageTitle
        '
        Me.txtMessageTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMessageTitle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMessageTitle.Location = New System.Drawing.Point(56, 16)
        Me.txtMessageTitle.Multiline = True
        Me.txtMessageTitle.Name = "txtMessageTitle"
        Me.txtMessageTitle.ReadOnly = True
        Me.txtMessageTitle.Size = New System.Drawing.Size(376, 24)
        Me.txtMessageTitle.TabIndex = 6
        Me.txtMessageTitle.Text = "Message Title Goes Here"
        '
        'txtMessageBody
        '
        Me.txtMessageBody.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMessageBody.Location = New System.Drawing.Point(56, 48)
        Me.txtMessageBody.Multiline = True
        Me.txtMessageBody.Name = "txtMessageBody"
        Me.txtMessageBody.ReadOnly = True
        Me.txtMessageBody.Size = New System.Drawing.Size(376, 64)
        Me.txtMessageBody.TabIndex = 5
        Me.txtMessageBody.Text = "Message Text Goes Here"
        '
        'PanelBorder
        '
        Me.PanelBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBorder.Location = New System.Drawing.Point(0, 134)
        Me.PanelBorder.Name = "PanelBorder"
        Me.PanelBorder.Size = New System.Drawing.Size(448, 1)
        Me.PanelBorder.TabIndex = 4
        Me.PanelBorder.TabStop = False
        '
        'frmMessageBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(447, 173)
        Me.Controls.Add(Me.pnlMessageBody)
        Me.Controls.Add(Me.pnlControls)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMessageBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Message Box"
        Me.pnlControls.ResumeLayout(False)
        Me.pnlControls.PerformLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMessageBody.ResumeLayout(False)
        Me.pnlMessageBody.PerformLayout()
        CType(Me.PanelBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents cmdNo As System.Windows.Forms.Button
    Friend WithEvents cmdYes As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdIgnore As System.Windows.Forms.Button
    Friend WithEvents cmdRetry As System.Windows.Forms.Button
    Friend WithEvents cmdAbort As System.Windows.Forms.Button
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents imlIcons As System.Windows.Forms.ImageList
    Friend WithEvents chkDoNotShow As System.Windows.Forms.CheckBox
    Friend WithEvents pnlMessageBody As System.Windows.Forms.Panel
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents PanelBorder As PictureBox
    Friend WithEvents txtMessageBody As TextBox
    Friend WithEvents txtMessageTitle As TextBox
End Class
