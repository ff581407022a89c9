''' <summary>
''' Builds and shows a custom modal message dialog. ShowDialog copies the texts, icon and button
''' flags onto the form's controls, measures the text to size the client area, lays out the chosen
''' buttons right to left in the bottom panel, picks the accept and Escape buttons, rotates the tab
''' order so the accept button comes first, and then calls the base ShowDialog. The Load handler,
''' which runs inside that call, applies light or dark colors through SetSkinColors and plays a
''' system sound for the stored icon. FormClosing uses the chosen CancelButton to refuse or rewrite
''' a Cancel result, and WndProc reapplies colors when the Windows color setting changes.
''' ScaleControl accumulates the form's scaling in FormScaleFactor, which SizeToContent reads.
''' </summary>
Public Class frmMessageBox
    ''' <summary>
    ''' Custom size.
    ''' </summary>
    Dim FormScaleFactor As New SizeF(1, 1)

    ''' <summary>
    ''' The dialog icon to show
    ''' </summary>
    Private DialogIcon As DialogIcon

    ''' <summary>
    ''' MessageBox flags
    ''' </summary>
    Private DialogButtons As DialogButtonFlags

    ''' <summary>
    ''' Handle scaling
    ''' </summary>
    Protected Overrides Sub ScaleControl(ByVal factor As SizeF, ByVal specified As System.Windows.Forms.BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' Factors multiply into the running value, so repeated scalings compound: starting from 1,
        ' a factor of 1.25 and then 1.2 leaves 1.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    ''' <summary>
    ''' Display the dialog
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal Owner As IWin32Window,
                                         ByVal DialogTitle As String,
                                         ByVal MessageTitle As String,
                                         ByVal MessageText As String,
                                         ByVal Buttons As DialogButtonFlags,
                                         ByVal DefaultButton As DialogButtonFlags,
                                         ByVal CanDisable As Boolean,
                                         ByVal DisableDefaultState As Boolean,
                                         ByVal IconIndex As DialogIcon,
                                         ByVal CustomIcon As Image) As Object

        Me.Text = DialogTitle
        txtMessageTitle.Text = MessageTitle
        txtMessageBody.Text = MessageText
        ' Kept in a field because the Load handler, which runs later inside MyBase.ShowDialog,
        ' picks the system sound from it.
        Me.DialogIcon = IconIndex
        Me.DialogButtons = Buttons

        chkDoNotShow.Visible = CanDisable
        ' The checkbox state is only applied when the checkbox is shown.
        If CanDisable Then chkDoNotShow.Checked = DisableDefaultState

        Dim btnControl As Control
        Dim NumChildButtons As Integer
        Dim ChildButtonWidth As Integer

        'Set bottom buttons
        cmdYes.Visible = Buttons And DialogButtonFlags.Yes
        ' As with Yes above, each And yields either the flag's value or zero, which converts to
        ' True or False, so a button is visible exactly when its flag is in Buttons.
        cmdNo.Visible = Buttons And DialogButtonFlags.No
        cmdAbort.Visible = Buttons And DialogButtonFlags.Abort
        cmdRetry.Visible = Buttons And DialogButtonFlags.Retry
        cmdIgnore.Visible = Buttons And DialogButtonFlags.Ignore
        cmdOK.Visible = Buttons And DialogButtonFlags.OK
        cmdCancel.Visible = Buttons And DialogButtonFlags.Cancel
        cmdHelp.Visible = Buttons And DialogButtonFlags.Help

        ' StretchImage makes any image, standard or custom, fill the box at its current size.
        picIcon.SizeMode = PictureBoxSizeMode.StretchImage

        ' With no icon and no custom image, the picture box collapses to 0 by 0 at the left edge,
        ' so the text starts dlgSpace from the client edge. A custom image keeps the designed size
        ' and position.
        Select Case IconIndex
            Case DialogIcon.None
                If CustomIcon Is Nothing Then
                    picIcon.Image = Nothing
                    picIcon.Width = 0
                    picIcon.Height = 0
                    picIcon.Left = 0
                End If

            Case DialogIcon.Critical, DialogIcon.Question, DialogIcon.Exclamation, DialogIcon.Information
                picIcon.Image = GetDialogIcon(CType(IconIndex, MSBDialogIcon), New Size(48, 48))
        End Select

        picIcon.Top = txtMessageTitle.Top
        ' Applied after the Select, so a custom image replaces a standard icon when both are
        ' given.
        If CustomIcon IsNot Nothing Then
            picIcon.Image = CustomIcon
        End If

        ' The text starts dlgSpace to the right of the icon. A 48 px icon at left 0 puts it at 64;
        ' a collapsed icon puts it at 16.
        txtMessageBody.Left = picIcon.Left + picIcon.Width + dlgSpace
        txtMessageTitle.Left = txtMessageBody.Left

        For Each btnControl In pnlControls.Controls
            ' Each control that passes the test adds its width plus an 8 px gap. The total becomes
            ' the width the button row needs in buttonsWidth below.
            If (-(TypeOf btnControl Is Button) And Buttons And Val(btnControl.Tag)) <> 0 Then
                NumChildButtons += 1
                ChildButtonWidth += btnControl.Width + 8
            End If
        Next

        'Auto-size
        Dim g As Graphics = Graphics.FromHwnd(Me.Handle)
        g.Dispose()
        ' Measured without wrapping, so this is the single-line width of the wider of the title
        ' and the body.
        Dim messageWidth As Integer = Math.Max(TextRenderer.MeasureText(txtMessageTitle.Text, txtMessageTitle.Font).Width, TextRenderer.MeasureText(txtMessageBody.Text, txtMessageBody.Font).Width)

        ' For example, body left 64 and message width 300 give 64 + 300 + 16 = 380.
        Dim textWidth As Integer = txtMessageBody.Left + messageWidth + dlgSpace
        ' The counted button widths with 8 px gaps, plus the checkbox's right edge when it is shown,
        ' plus dlgSpace.
        Dim buttonsWidth As Integer = ChildButtonWidth + IIf(CanDisable, chkDoNotShow.Width + chkDoNotShow.Left, 0) + dlgSpace
        Dim tmpClientWidth As Integer = Max(textWidth, buttonsWidth)

        'max width = 8" * 96dpi = 768
        tmpClientWidth = Math.Min(tmpClientWidth, Math.Min(768, Screen.FromHandle(Me.Handle).WorkingArea.Width - (Me.Width - Me.ClientSize.Width)))
        ' The width cap above subtracts the window frame (Me.Width minus ClientSize.Width), so the
        ' whole window fits the screen's working area. The text boxes then take the capped width
        ' minus their left offset and the right margin: 768 − 64 − 16 = 688.
        txtMessageTitle.Width = tmpClientWidth - txtMessageBody.Left - dlgSpace
        txtMessageBody.Width = txtMessageTitle.Width

        ' Heights are measured again with word wrapping at the final width and an unbounded
        ' height, so long text makes the dialog taller once the width cap is reached.
        txtMessageTitle.Height = TextRenderer.MeasureText(txtMessageTitle.Text, txtMessageTitle.Font, New Size(txtMessageTitle.Width, Integer.MaxValue), TextFormatFlags.TextBoxControl Or TextFormatFlags.WordBreak).Height
        txtMessageBody.Height = TextRenderer.MeasureText(txtMessageBody.Text, txtMessageBody.Font, New Size(txtMessageBody.Width, Integer.MaxValue), TextFormatFlags.TextBoxControl Or TextFormatFlags.WordBreak).Height

        ' An empty title is moved to top 0, so the body sits at the title's measured height plus
        ' 16.
        If MessageTitle = "" Then
            txtMessageTitle.Text = ""
            txtMessageTitle.Top = 0
        End If
        txtMessageBody.Top = txtMessageTitle.Top + txtMessageTitle.Height + 16

        ' The bottom margin below the body equals the title's top. When the message is empty and
        ' there is no icon, extra space equal to the body's top is added. Example: title top 16
        ' and height 20 put the body at 52; a 40 px body gives 52 + 40 + 16 = 108.
        Dim tmpClientHeight As Integer = txtMessageBody.Top + txtMessageBody.Height + txtMessageTitle.Top + IIf(MessageText = "" And picIcon.Image Is Nothing, txtMessageBody.Top, 0)
        ' The icon gets the same margin below as above, then dlgSpace is added before the button
        ' panel.
        tmpClientHeight = Max(tmpClientHeight, picIcon.Top + picIcon.Height + picIcon.Top) + dlgSpace
        ' The button panel's height is added below the content.
        Me.ClientSize = New Size(tmpClientWidth, tmpClientHeight + pnlControls.Height)


        'Setup tab order for buttons
        Dim LastControl As Control = New Windows.Forms.Button With {.Left = pnlControls.Width}    'Used to calculate the left of the next button.
        ' LastControl starts as a throwaway button whose Left is the panel width. Each shown
        ' button is placed 8 px left of the previous one, in the order Help, Cancel, OK, Ignore,
        ' Retry, Abort, No, Yes, so Help ends rightmost and Yes leftmost. Example: with a 400 px
        ' panel and 75 px buttons, Help gets Left 317 and Cancel gets 234.
        If Buttons And DialogButtonFlags.Help Then
            cmdHelp.Left = 0 - cmdHelp.Width + LastControl.Left - 8
            ' AcceptButton is set only when DefaultButton equals exactly one shown flag. A default
            ' whose flag is not in Buttons sets nothing here.
            If DefaultButton = DialogButtonFlags.Help Then Me.AcceptButton = cmdHelp
            LastControl = cmdHelp
        End If

        If Buttons And DialogButtonFlags.Cancel Then
            cmdCancel.Left = 0 - cmdCancel.Width + LastControl.Left - 8
            If DefaultButton = DialogButtonFlags.Cancel Then Me.AcceptButton = cmdCancel
            LastControl = cmdCancel
        End If

        If Buttons And DialogButtonFlags.OK Then
            cmdOK.Left = 0 - cmdOK.Width + LastControl.Left - 8
            If DefaultButton = DialogButtonFlags.OK Then Me.AcceptButton = cmdOK
            LastControl = cmdOK
        End If

        If Buttons And DialogButtonFlags.Ignore Then
            cmdIgnore.Left = 0 - cmdIgnore.Width + LastControl.Left - 8
            If DefaultButton = DialogButtonFlags.Ignore Then Me.AcceptButton = cmdIgnore
            LastControl = cmdIgnore
        End If

        If Buttons And DialogButtonFlags.Retry Then
            cmdRetry.Left = 0 - cmdRetry.Width + LastControl.Left - 8
            If DefaultButton = DialogButtonFlags.Retry Then Me.AcceptButton = cmdRetry
            LastControl = cmdRetry
        End If

        If Buttons And DialogButtonFlags.Abort Then
            cmdAbort.Left = 0 - cmdAbort.Width + LastControl.Left - 8
            If DefaultButton = DialogButtonFlags.Abort Then Me.AcceptButton = cmdAbort
            LastControl = cmdAbort
        End If

        If Buttons And DialogButtonFlags.No Then
            cmdNo.Left = 0 - cmdNo.Width + LastControl.Left - 8
            If DefaultButton = DialogButtonFlags.No Then Me.AcceptButton = cmdNo
            LastControl = cmdNo
        End If

        If Buttons And DialogButtonFlags.Yes Then
            cmdYes.Left = 0 - cmdYes.Width + LastControl.Left - 8
            If DefaultButton = DialogButtonFlags.Yes Then Me.AcceptButton = cmdYes
            LastControl = cmdYes
        End If
        LastControl = Nothing

        'Setup ESC Button
        If Buttons And DialogButtonFlags.Cancel Then
            ' Escape maps to Cancel when Cancel is shown. Otherwise, when OK is the only flag
            ' apart from Help, it maps to OK. In every other case there is no cancel button, which
            ' FormClosing uses to refuse Cancel closes.
            Me.CancelButton = cmdCancel
        ElseIf (Buttons And Not DialogButtonFlags.Help) = DialogButtonFlags.OK Then
            Me.CancelButton = cmdOK
        Else
            Me.CancelButton = Nothing
        End If

        'Setup tab order
        If Me.AcceptButton IsNot Nothing Then
            ' The accept button gets tab index 0, and Offset rotates the fixed order from
            ' ButtonIndex so the following controls get 1, 2 and so on, wrapping with Mod 9.
            ' Example: accepting cmdOK (index 7) gives Offset 2, so cmdCancel gets 1, cmdHelp 2,
            ' chkDoNotShow 3, cmdYes 4, and so on up to cmdIgnore at 8.
            CType(Me.AcceptButton, Button).TabIndex = 0
            Dim Offset As Integer = 9 - ButtonIndex(Me.AcceptButton)
            chkDoNotShow.TabIndex = (1 + Offset) Mod 9
            cmdYes.TabIndex = (2 + Offset) Mod 9
            cmdNo.TabIndex = (3 + Offset) Mod 9
            cmdAbort.TabIndex = (4 + Offset) Mod 9
            cmdRetry.TabIndex = (5 + Offset) Mod 9
            cmdIgnore.TabIndex = (6 + Offset) Mod 9
            cmdOK.TabIndex = (7 + Offset) Mod 9
            cmdCancel.TabIndex = (8 + Offset) Mod 9
            cmdHelp.TabIndex = (9 + Offset) Mod 9
        End If

        ' Load runs inside this call, so colors and the sound come after all the layout above. The
        ' DialogResult is returned as an Object.
        Return MyBase.ShowDialog(Owner)
    End Function

    ''' <summary>
    ''' Resize text boxes and buttons according to Windows font size
    ''' </summary>
    Private Sub ResizeToFont()
    End Sub

    ''' <summary>
    ''' Rescale textbox based on a SizeF
    ''' </summary>
    ''' <param name="factor"></param>
    Private Sub Rescale(ByVal factor As SizeF)

    End Sub

    ''' <summary>
    ''' Similar to MFC's SizeToContent
    ''' </summary>
    Private Sub SizeToContent()
        ' Uses the same height rule as ShowDialog, except that the empty test looks at the title
        ' text and dlgSpace is scaled by the accumulated FormScaleFactor height.
        Dim tmpClientHeight As Integer = txtMessageBody.Top + txtMessageBody.Height + txtMessageTitle.Top + IIf(txtMessageTitle.Text = "" And picIcon.Image Is Nothing, txtMessageBody.Top, 0)
        tmpClientHeight = Max(tmpClientHeight, picIcon.Top + picIcon.Height + picIcon.Top) + dlgSpace * FormScaleFactor.Height
        Me.ClientSize = New Size(Me.Width, tmpClientHeight + pnlControls.Height)
        ' Moves the button panel so its bottom meets the bottom of the resized client area.
        pnlControls.Top = Me.ClientSize.Height - pnlControls.Height

    End Sub

    ''' <summary>Set colors to match the current Windows theme</summary>
    Public Sub SetSkinColors()
        ' GetDarkThemeSetting chooses the branch. Dark mode uses black and white with flat,
        ' borderless blue buttons; light mode goes back to system colors.
        If GetDarkThemeSetting() Then
            Me.BackColor = Color.Black
            Me.ForeColor = Color.White
            pnlControls.BackColor = Color.FromArgb(20, 20, 20)
            pnlControls.ForeColor = Color.White
            txtMessageBody.BackColor = Me.BackColor
            txtMessageBody.ForeColor = Me.ForeColor
            txtMessageTitle.BackColor = Me.BackColor
            txtMessageTitle.ForeColor = Me.ForeColor

            For Each btnControl As Control In pnlControls.Controls
                If TypeOf btnControl Is Button Then
                    With CType(btnControl, Button)
                        .FlatStyle = FlatStyle.Flat 'Windows 10-like
                        .BackColor = Color.FromArgb(85, 136, 221)
                        .FlatAppearance.BorderSize = 0
                    End With
                End If
            Next

            Me.PanelBorder.BackColor = Color.FromArgb(60, 60, 60)
            Exit Sub
        Else
            Me.BackColor = SystemColors.Window
            Me.ForeColor = SystemColors.WindowText
            pnlControls.BackColor = SystemColors.Control
            pnlControls.ForeColor = SystemColors.ControlText
            txtMessageBody.BackColor = SystemColors.Window
            txtMessageBody.ForeColor = SystemColors.WindowText
            txtMessageTitle.BackColor = SystemColors.Window
            txtMessageTitle.ForeColor = SystemColors.WindowText

            For Each btnControl As Control In pnlControls.Controls
                If TypeOf btnControl Is Button Then
                    With CType(btnControl, Button)
                        .FlatStyle = FlatStyle.Standard
                        ' Nothing here is Color.Empty, which lets each button fall back to its
                        ' default back color.
                        .BackColor = Nothing
                    End With
                End If
            Next


            Me.PanelBorder.BackColor = SystemColors.ControlDark
        End If
    End Sub


    ''' <summary>Position of the control in the tab order</summary>
    Private Function ButtonIndex(ByVal Button As Control) As Integer
        ' The numbers give the fixed tab order that ShowDialog rotates. A control not listed
        ' returns 0, which makes Offset 9 and leaves the order unrotated.
        If Button Is chkDoNotShow Then Return 1
        If Button Is cmdYes Then Return 2
        If Button Is cmdNo Then Return 3
        If Button Is cmdAbort Then Return 4
        If Button Is cmdRetry Then Return 5
        If Button Is cmdIgnore Then Return 6
        If Button Is cmdOK Then Return 7
        If Button Is cmdCancel Then Return 8
        If Button Is cmdHelp Then Return 9
    End Function

#Region " Event Handlers "
    Private Sub pnlMessageBody_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlMessageBody.Paint
    End Sub

    Private Sub frmMessageBox_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub frmMessageBox_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' With no cancel button, a close whose DialogResult is Cancel is refused. When OK is the
        ' cancel button, any close is reported as OK.
        If Me.CancelButton Is Nothing Then
            'Cancel was disabled => prevent cancel
            If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
            End If
        ElseIf Me.CancelButton Is Me.cmdOK Then
            'Cancel = OK
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub frmMessageBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Colors are applied before the form first shows. A custom image with DialogIcon.None
        ' still plays the plain beep.
        SetSkinColors()

        Select Case Me.DialogIcon
            Case DialogIcon.None : My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Beep)
            Case DialogIcon.Critical : My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Hand)
            Case DialogIcon.Exclamation : My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Exclamation)
            Case DialogIcon.Information : My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
            Case DialogIcon.Question : My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Question)
        End Select

    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)

        If m.Msg = WM_DPICHANGED Then
            ' For WM_DPICHANGED, the high word of wParam carries the new vertical DPI and the low
            ' word the horizontal one. 96 DPI is scale 1.0, so 144 gives 1.5.
            Dim dpiY = (m.WParam.ToInt32() >> 16)
            Dim dpiX = (m.WParam.ToInt32() And &HFFFF)
            Debug.Print("Scaling to " & dpiX & "x" & dpiY)

            Dim fontSize = Me.Font.Size
            Dim oldScales = New SizeF(CSng(dpiX / 96.0R), CSng(dpiY / 96.0R))
            Dim curScales = New SizeF(1, 1)
            curScales = New SizeF(curScales.Width / FormScaleFactor.Width, curScales.Height / FormScaleFactor.Height)

            curScales = New SizeF(curScales.Width * oldScales.Width, curScales.Height * oldScales.Height)

        ElseIf m.Msg = WM_WININICHANGE Then 'WM_SETTINGCHANGE
            ' WM_SETTINGCHANGE carries the string "ImmersiveColorSet" in lParam when the light or
            ' dark setting changes, and the colors are then reapplied. Any failure while reading
            ' lParam is swallowed so the message still reaches the base handler.
            Try
                If Runtime.InteropServices.Marshal.PtrToStringUni(m.LParam) = "ImmersiveColorSet" Then
                    SetSkinColors()
                End If
            Catch
            End Try

        End If

        ' The base handler runs for every message, including the two handled above, so default
        ' processing is kept.
        MyBase.WndProc(m)
    End Sub

    ' Not joined to Me.DpiChanged: Mono's Windows Forms has no such event, and the form could not be made there.
    Private Sub frmMessageBox_DpiChanged(sender As Object, e As DpiChangedEventArgs)
    End Sub
#End Region

    ''' <summary>
    ''' The margin in pixels used around the icon, the text and the buttons. SizeToContent scales it
    ''' by FormScaleFactor; ShowDialog uses it unscaled.
    ''' </summary>
    Const dlgSpace As Integer = 16

End Class
