' Shows the bundled license text in a web browser control and lets the user continue only after
' ticking the accept box. Loading sets the document, applies the theme, then syncs the Continue
' button to the checkbox. A WM_SETTINGCHANGE naming "ImmersiveColorSet" re-runs UpdateTheme, which
' restyles the form, the document body and the buttons. Continue yields OK and Close yields
' Cancel.
Option Explicit On
Imports System.Runtime.InteropServices
Public Class frmEULA

    Private HoveredButton As Button
    Private PressedButton As Button
    Private InitialScaleFactor As New SizeF(0, 0)
    Private FormScaleFactor As New SizeF(1, 1)

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_DPICHANGED = &H2E0 ' 736
        Const WM_SETTINGCHANGE = &H1A         '26
        If (m.Msg = WM_DPICHANGED) Then
        ElseIf m.Msg = WM_SETTINGCHANGE Then
            Try
                ' LParam points to a Unicode string naming the changed setting area; any failure
                ' reading it is ignored.
                If Marshal.PtrToStringUni(CType(m.LParam, System.IntPtr)) = "ImmersiveColorSet" Then UpdateTheme()
            Catch
            End Try
        End If
        ' Every message, handled or not, still reaches the base form's default processing.
        MyBase.WndProc(m)
    End Sub

    Private Sub ZoomWB(Zoom As Integer)
        Try
            ' The ActiveX call is late-bound, so any failure, such as the control not being
            ' created yet, is swallowed and zoom stays unchanged.
            Dim O = wb.ActiveXInstance
            O.ExecWB(63, 2, Zoom, IntPtr.Zero)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub UpdateTheme()
        Dim isDark = GetDarkThemeSetting()
        If isDark Then
            Me.BackColor = Color.Black
            Me.ForeColor = Color.White
            chkAccept.ForeColor = Color.White
        Else
            Me.BackColor = System.Drawing.SystemColors.Window
            Me.ForeColor = System.Drawing.SystemColors.WindowText
            chkAccept.ForeColor = System.Drawing.SystemColors.WindowText
        End If
        SetDocumentTheme()
        SetSkinnedButtonsRecursive(Me)
        Refresh()
    End Sub

    Private Sub SetDocumentTheme()
        Try
            Dim isDark = GetDarkThemeSetting()

            ' Document is Nothing until the browser has loaded the page, so the theme is skipped
            ' then.
            If wb.Document IsNot Nothing Then
                wb.Document.Body.SetAttribute("className", If(isDark, "dark", ""))
            Else
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmdContinue_Click(sender As Object, e As EventArgs) Handles cmdContinue.Click
        ' Setting DialogResult closes the modal dialog; with the box unchecked nothing happens.
        If chkAccept.Checked Then DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmEULA_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    Private Sub frmEULA_Load(sender As Object, e As EventArgs) Handles Me.Load
        wb.DocumentText = My.Resources.eula.ToString
        UpdateTheme()

        ' A direct call makes the button's state and color match the checkbox before any user
        ' click.
        chkAccept_CheckedChanged(chkAccept, New System.EventArgs)
    End Sub

    Private Sub chkAccept_CheckedChanged(sender As Object, e As EventArgs) Handles chkAccept.CheckedChanged
        cmdContinue.Enabled = chkAccept.Checked


        If cmdContinue.Enabled Then
            cmdContinue.BackColor = ResolveColor("#58D")
        Else
            ' The disabled color is blended toward the current background, so it looks muted in
            ' either theme.
            If GetDarkThemeSetting() Then
                cmdContinue.BackColor = ResolveColor("blend(#58D,black,200)")
            Else
                cmdContinue.BackColor = ResolveColor("blend(#58D,white)")
            End If
        End If
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub tmrDark_Tick(sender As Object, e As EventArgs) Handles tmrDark.Tick
        ' Disabling first makes each enabling of the timer apply the document theme only once.
        tmrDark.Enabled = False
        SetDocumentTheme()
    End Sub
End Class
