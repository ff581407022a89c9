''' <summary>
''' A modal text-entry dialog: ShowDialog fills in the prompt, title, default text and button
''' captions, notes the form height outside the caption and text box, applies the expand state, and
''' sizes the caption to its wrapped text before showing. The expand toggle switches the text box
''' between one line and a tall multi-line box. Text changes keep OK and Clear enabled per the
''' blank-text rule, and the accumulated scale factor sizes the toolbar images on load.
''' </summary>
Public Class frmInputBox

    ''' <summary>
    ''' Form height minus caption and text box, taken once in ShowDialog so ResizeDialog can add the
    ''' current heights back.
    ''' </summary>
    Private InitialHeight As Integer

    Private AllowBlankText As Boolean

    ''' <summary>
    ''' Keep track of scale factor so we can adapt to different system settings
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)

    ''' <summary>
    ''' Factors are multiplied so successive scalings accumulate: 1.25 then 1.2 gives 1.5, making
    ''' the 16-pixel toolbar images 24.
    ''' </summary>
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    ''' <summary>
    ''' Shows the dialog and returns the DialogResult chosen by the user
    ''' </summary>
    Overloads Function ShowDialog(ByVal Prompt As String, ByVal DialogTitle As String, _
        ByVal DefaultText As String, ByVal AllowExpand As Boolean, ByVal MultiLine As Boolean, _
        ByVal AllowBlankText As Boolean, ByVal AcceptButtonText As String, ByVal CancelButtonText As String) As Object

        lblCaption.Text = Prompt

        If DialogTitle <> "" Then Text = DialogTitle

        txtInput.Text = DefaultText

        Me.AllowBlankText = AllowBlankText

        If AcceptButtonText <> "" Then
            cmdOK.Text = AcceptButtonText
        End If

        If CancelButtonText <> "" Then
            cmdCancel.Text = CancelButtonText
        End If

        ' Must be taken before the expand step changes the text box height, or the saved frame
        ' height would be off.
        InitialHeight = Me.Height - lblCaption.Height - txtInput.Height

        cmdExpand.Visible = AllowExpand
        cmdExpand.Checked = MultiLine
        ' Calling the handler directly applies the initial single or multi-line mode without a
        ' click.
        cmdExpand_Click(Me, New System.EventArgs)

        ResizeDialog()

        Return MyBase.ShowDialog()

    End Function

    ''' <summary>
    ''' Size the caption to its text and fit the dialog around it
    ''' </summary>
    Private Sub ResizeDialog()
        ' Measuring at the label's width with unlimited height counts every word-wrapped line.
        lblCaption.Height = TextRenderer.MeasureText(lblCaption.Text, lblCaption.Font, New Size(lblCaption.Width, Integer.MaxValue), TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl).Height

        txtInput.Top = lblCaption.Top + lblCaption.Height + 8
        Me.Height = InitialHeight + lblCaption.Height + txtInput.Height
    End Sub

    Private Sub frmInputBox_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        cmdPaste.Enabled = Clipboard.ContainsText
    End Sub

    Private Sub frmInputBox_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    Private Sub frmInputBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        SetSkinColors()

        txtInput.SelectAll()

        cmdPaste.Enabled = Clipboard.ContainsText

        ' Re-checks the buttons now that AllowBlankText is set, because assigning the default text
        ' happened before that field was assigned.
        txtInput_TextChanged(sender, e)

        tsControls.ImageScalingSize = New Size(CInt(16 * FormScaleFactor.Width), CInt(16 * FormScaleFactor.Height))
    End Sub

    Sub SetSkinColors()
        Me.BackColor = SystemColors.Window
        pnlControls.BackColor = SystemColors.Control
    End Sub

    Private Sub pnlDialogBody_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlDialogBody.Paint
    End Sub

    Private Sub cmdExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExpand.Click
        txtInput.Multiline = cmdExpand.Checked
        ' 150 pixels tall when expanded, 20 for a single line.
        txtInput.Height = If(cmdExpand.Checked, 150, 20)

        cmdExpand.Checked = cmdExpand.Checked

        ResizeDialog()

        ' With no accept button in multi-line mode, Enter adds a new line instead of pressing OK.
        If txtInput.Multiline Then
            AcceptButton = Nothing
        Else
            AcceptButton = cmdOK
        End If
    End Sub

    Private Sub cmdPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPaste.Click
        Try
            txtInput.Text = Clipboard.GetText()
            ' The caret goes after the pasted text; if reading the clipboard throws, the text is
            ' left as it was.
            txtInput.SelectionStart = txtInput.Text.Length
        Catch ex As Exception
            'ignore
        End Try
    End Sub

    Private Sub txtInput_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInput.TextChanged
        If AllowBlankText = False Then
            cmdOK.Enabled = txtInput.Text.Length > 0
        Else
            cmdOK.Enabled = True
        End If
        cmdClear.Enabled = txtInput.Text.Length > 0
    End Sub

    Private Sub pnlControls_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlControls.Paint
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        txtInput.Clear()
    End Sub
End Class
