' Message and input boxes built on the program's own dialog forms. The full MsgBoxEx can skip a
' dialog the user opted out of, keeping a flag per identifier in the SuppressDialogs section of
' mdlHelpers.Config, and then returns the default button's result. The short MsgBoxEx overload
' translates classic MsgBoxStyle values into the program's button and icon flags and forwards to
' the full one. InputBoxEx returns the typed text, or signals cancellation by exception when blank
' text is allowed.
Imports System.Windows.Forms

Public Module mdlMessageBox
    Public Function MsgBoxEx( _
                           ByVal DialogIdentifier As String, _
                           ByVal MessageTitle As String, _
                           ByVal MessageText As String, _
                           Optional ByVal DialogTitle As String = "", _
                           Optional ByVal Buttons As DialogButtonFlags = DialogButtonFlags.OK, _
                           Optional ByVal DefaultButton As DialogButtonFlags = Nothing, _
                           Optional ByVal IconIndex As DialogIcon = DialogIcon.None, _
                           Optional ByVal CustomIcon As Image = Nothing, _
                           Optional ByVal CanDisable As Boolean = False, _
                           Optional ByVal DisableDefaultState As Boolean = False, _
                           Optional ByVal HelpTopic As String = "", _
                           Optional ByVal DoNotShowText As String = "", _
                           Optional ByVal YesText As String = "", _
                           Optional ByVal NoText As String = "", _
                           Optional ByVal CancelText As String = "", _
                           Optional ByVal OKText As String = "", _
                           Optional ByVal AbortText As String = "", _
                           Optional ByVal RetryText As String = "", _
                           Optional ByVal IgnoreText As String = "", _
                           Optional ByVal HelpText As String = "", _
                           Optional ByVal Owner As IWin32Window = Nothing) As DialogResult
        ' Suppression applies only with a non-empty identifier and CanDisable set. A failing
        ' Config read is swallowed, so the dialog is shown instead.
        If DialogIdentifier <> "" And CanDisable Then
            Try
                Dim Disabled = mdlHelpers.Config.GetBoolean("SuppressDialogs", DialogIdentifier, False)
                ' A DefaultButton of Nothing or of combined flags matches no case in
                ' AppDialogToDialogResult and yields DialogResult.None.
                If Disabled Then Return AppDialogToDialogResult(DefaultButton)
            Catch
            End Try
        End If

        Using msg As New frmMessageBox

            ' Each caption replaces the form's default text only when a non-empty string is given.
            If DoNotShowText <> "" Then msg.chkDoNotShow.Text = DoNotShowText
            If YesText <> "" Then msg.cmdYes.Text = YesText
            If NoText <> "" Then msg.cmdNo.Text = NoText
            If CancelText <> "" Then msg.cmdCancel.Text = CancelText
            If OKText <> "" Then msg.cmdOK.Text = OKText
            If AbortText <> "" Then msg.cmdAbort.Text = AbortText
            If RetryText <> "" Then msg.cmdRetry.Text = RetryText
            If IgnoreText <> "" Then msg.cmdIgnore.Text = IgnoreText
            If HelpText <> "" Then msg.cmdHelp.Text = HelpText

            ' An empty title, or a Nothing title from the short overload (VB treats Nothing as
            ' equal to ""), falls back to the application title.
            If DialogTitle = "" Then DialogTitle = mdlVersionInfo.GetAppTitle("", False, "")

            If Owner IsNot Nothing Then
                If TypeOf Owner Is Form Then
                    Dim frm = CType(Owner, Form)

                    ' Copies TopMost from a topmost owner form so the dialog is not hidden behind
                    ' its owner.
                    If frm.TopMost Then
                        msg.TopMost = True
                    End If
                End If
            End If

            msg.ShowDialog(Owner, DialogTitle, MessageTitle, MessageText, Buttons, DefaultButton, CanDisable, DisableDefaultState, IconIndex, CustomIcon)

            Try
                ' The opt-out is saved whenever the box is ticked and an identifier exists,
                ' without rechecking CanDisable. Write failures are ignored.
                If msg.chkDoNotShow.Checked And DialogIdentifier <> "" Then
                    mdlHelpers.Config.WriteBoolean("SuppressDialogs", DialogIdentifier, True)
                End If
            Catch
            End Try

            Return msg.DialogResult
        End Using
    End Function
    Public Function InputBoxEx(ByVal Prompt As String, _
                        Optional ByVal DialogTitle As String = "", _
                        Optional ByVal DefaultText As String = "", _
                        Optional ByVal AllowExpand As Boolean = False, _
                        Optional ByVal MultiLine As Boolean = False, _
                        Optional ByVal AllowBlankText As Boolean = False, _
                        Optional ByVal AcceptButtonText As String = "", _
                        Optional ByVal CancelButtonText As String = "") As String

        Using inp As New frmInputBox

            inp.ShowDialog(Prompt, DialogTitle, DefaultText, AllowExpand, MultiLine, AllowBlankText, AcceptButtonText, CancelButtonText)

            If inp.DialogResult = DialogResult.OK Then
                Return inp.txtInput.Text
            Else
                ' When blank text is allowed, an empty string can be a real answer, so
                ' cancellation is reported by exception. Otherwise an empty result means
                ' cancelled.
                If AllowBlankText Then
                    Throw New DialogCanceledException()
                Else
                    Return ""
                End If
            End If
        End Using
    End Function
    Public Function MsgBoxEx(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As DialogResult
        Dim appbuttonflags As DialogButtonFlags
        Dim appicon As DialogIcon

        ' OkOnly is zero, so this test always passes and OK is the fallback. Later tests overwrite
        ' earlier ones, and the order matters because style values share bits. YesNoCancel (3)
        ' also passes the OkCancel (1) and AbortRetryIgnore (2) tests but wins by coming later.
        ' RetryCancel (5) passes OkCancel and YesNo (4) before its own test.
        If (Buttons And MsgBoxStyle.OkOnly) = 0 Then appbuttonflags = DialogButtonFlags.OK
        If (Buttons And MsgBoxStyle.OkCancel) = MsgBoxStyle.OkCancel Then appbuttonflags = DialogButtonFlags.OK Or DialogButtonFlags.Cancel
        If (Buttons And MsgBoxStyle.YesNo) = MsgBoxStyle.YesNo Then appbuttonflags = DialogButtonFlags.Yes Or DialogButtonFlags.No
        If (Buttons And MsgBoxStyle.AbortRetryIgnore) = MsgBoxStyle.AbortRetryIgnore Then appbuttonflags = DialogButtonFlags.Abort Or DialogButtonFlags.Retry Or DialogButtonFlags.Ignore
        If (Buttons And MsgBoxStyle.YesNoCancel) = MsgBoxStyle.YesNoCancel Then appbuttonflags = DialogButtonFlags.Yes Or DialogButtonFlags.No Or DialogButtonFlags.Cancel
        If (Buttons And MsgBoxStyle.RetryCancel) = MsgBoxStyle.RetryCancel Then appbuttonflags = DialogButtonFlags.Retry Or DialogButtonFlags.Cancel

        ' The same last-match rule applies to icons: Exclamation (48) contains the Critical (16)
        ' and Question (32) bits, so it is tested last.
        If (Buttons And MsgBoxStyle.Critical) = MsgBoxStyle.Critical Then appicon = DialogIcon.Critical
        If (Buttons And MsgBoxStyle.Information) = MsgBoxStyle.Information Then appicon = DialogIcon.Information
        If (Buttons And MsgBoxStyle.Question) = MsgBoxStyle.Question Then appicon = DialogIcon.Question
        If (Buttons And MsgBoxStyle.Exclamation) = MsgBoxStyle.Exclamation Then appicon = DialogIcon.Exclamation

        ' No identifier is passed, so boxes shown through this overload can never be suppressed.
        Return MsgBoxEx("", "", Prompt.ToString, CStr(Title), appbuttonflags, Nothing, appicon)

    End Function
    ''' <summary>
    ''' Any value other than a single listed flag, including zero or combined flags, falls through
    ''' and returns DialogResult.None, the type's default.
    ''' </summary>
    Public Function AppDialogToDialogResult(ByVal Button As DialogButtonFlags) As DialogResult
        Select Case Button
            Case DialogButtonFlags.Yes
                Return DialogResult.Yes
            Case DialogButtonFlags.No
                Return DialogResult.No
            Case DialogButtonFlags.OK
                Return DialogResult.OK
            Case DialogButtonFlags.Cancel
                Return DialogResult.Cancel
            Case DialogButtonFlags.Abort
                Return DialogResult.Abort
            Case DialogButtonFlags.Retry
                Return DialogResult.Retry
            Case DialogButtonFlags.Ignore
                Return DialogResult.Ignore
        End Select
    End Function
End Module

''' <summary>
''' Thrown by InputBoxEx when the user cancels a box that accepts blank text.
''' </summary>
Public Class DialogCanceledException
    Inherits System.Exception

    Public Sub New()
    End Sub
End Class
