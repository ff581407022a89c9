<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEULA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEULA))
        Me.wb = New System.Windows.Forms.WebBrowser()
        Me.cmdContinue = New System.Windows.Forms.Button()
        Me.chkAccept = New System.Windows.Forms.CheckBox()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.tmrDark = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'wb
        '
        Me.wb.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wb.Location = New System.Drawing.Point(0, 0)
        Me.wb.Margin = New System.Windows.Forms.Padding(4)
        Me.wb.MinimumSize = New System.Drawing.Size(30, 32)
        Me.wb.Name = "wb"
        Me.wb.Size = New System.Drawing.Size(622, 463)
        Me.wb.TabIndex = 0
        '
        'cmdContinue
        '
        Me.cmdContinue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdContinue.BackColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.cmdContinue.Enabled = False
        Me.cmdContinue.FlatAppearance.BorderSize = 0
        Me.cmdContinue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdContinue.ForeColor = System.Drawing.Color.White
        Me.cmdContinue.Location = New System.Drawing.Point(465, 484)
        Me.cmdContinue.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(144, 63)
        Me.cmdContinue.TabIndex = 3
        Me.cmdContinue.Text = "&Continue"
        Me.cmdContinue.UseVisualStyleBackColor = False
        '
        'chkAccept
        '
        Me.chkAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAccept.AutoSize = True
        Me.chkAccept.Location = New System.Drawing.Point(12, 479)
        Me.chkAccept.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAccept.Name = "chkAccept"
        Me.chkAccept.Size = New System.Drawing.Size(439, 25)
        Me.chkAccept.TabIndex = 1
        Me.chkAccept.Text = "I have read the above agreement and accept all of its terms."
        Me.chkAccept.UseVisualStyleBackColor = True
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 463)
        Me.PanelBottomBorder.Margin = New System.Windows.Forms.Padding(4)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(627, 1)
        Me.PanelBottomBorder.TabIndex = 9
        Me.PanelBottomBorder.TabStop = False
        Me.PanelBottomBorder.Visible = False
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.FlatAppearance.BorderSize = 0
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.ForeColor = System.Drawing.Color.White
        Me.cmdClose.Location = New System.Drawing.Point(12, 509)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(132, 38)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "E&xit"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'tmrDark
        '
        Me.tmrDark.Enabled = True
        '
        'frmEULA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(624, 561)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.PanelBottomBorder)
        Me.Controls.Add(Me.chkAccept)
        Me.Controls.Add(Me.cmdContinue)
        Me.Controls.Add(Me.wb)
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(640, 600)
        Me.Name = "frmEULA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Multiscreen Blank - End User License Agreement"
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents wb As System.Windows.Forms.WebBrowser
    Friend WithEvents cmdContinue As System.Windows.Forms.Button
    Friend WithEvents chkAccept As System.Windows.Forms.CheckBox
    Friend WithEvents PanelBottomBorder As System.Windows.Forms.PictureBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents tmrDark As System.Windows.Forms.Timer
End Class
