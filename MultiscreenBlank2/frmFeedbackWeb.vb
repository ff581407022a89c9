' Shows a web-based feedback page inside a WebBrowser control, with a spinner until the page is
' ready. On load the theme is applied and a timer starts; its tick runs LoadForm, which checks the
' backend on a BackgroundWorker and then either writes a local error page or navigates to the form
' URL with encoded version and OS details. DocumentCompleted reveals the browser, applies the dark
' class and fills in the hardware details. Navigation to a "multiscreenblank:" URL is parsed into
' a command, and redirect links are opened outside the form. FormScaleFactor tracks the form's
' total scaling so WndProc can rescale and zoom the page when the DPI changes.
Imports System.Runtime.InteropServices
Imports System.Web

Public Class frmFeedbackWeb

    Private HardWidth As Integer = -1

    Private InitialScaleFactor As New SizeF(0, 0)

    Private FormScaleFactor As New SizeF(1, 1)

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)

        ' Multiplies in each factor so FormScaleFactor holds the product of every scaling applied
        ' so far, which WndProc later divides out.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)

        If InitialScaleFactor.Width = 0 Then
            InitialScaleFactor = FormScaleFactor
        End If
    End Sub

    ''' <summary>
    ''' WM_DPICHANGED carries the new Y DPI in the high word of WParam and the X DPI in its low
    ''' word.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_DPICHANGED Then
            Dim Y = m.WParam.ToInt32() >> 16
            Dim X = m.WParam.ToInt32() And &HFFFF

            Dim newSF = New SizeF(X / 96, Y / 96)

            ' Dividing by the current scale and multiplying by the new DPI ratio gives the step
            ' from the present size to the target: at scale 1.0 moving to 144 DPI, correction is 1
            ' / 1 * 1.5 = 1.5.
            Dim correction As New SizeF(1 / FormScaleFactor.Width, 1 / FormScaleFactor.Height)

            correction = New SizeF(correction.Width * (X / 96), correction.Height * (Y / 96))

            ' The scroll position is read before rescaling and zooming and restored afterwards,
            ' because both can move the page's scroll.
            Dim ScrollPos As New Point(0, 0)
            Dim DocRef = wb.Document

            If DocRef IsNot Nothing Then
                ScrollPos = New Point(DocRef.GetElementsByTagName("HTML")(0).ScrollLeft, DocRef.GetElementsByTagName("HTML")(0).ScrollTop)
            End If

            ' Control.Scale runs ScaleControl, so FormScaleFactor becomes the new DPI ratio after
            ' this call.
            Scale(correction)

            If InitialScaleFactor.Width = 0 Then
                InitialScaleFactor = New SizeF(1, 1)
            End If

            ' The page zoom is set as a percentage of 96 DPI, for example 150 at 144 DPI,
            ' independent of the form scaling.
            ZoomWB(newSF.Width * 100.0)

            Dim DocRef2 = wb.Document

            If DocRef2 IsNot Nothing Then
                DocRef2.Window.ScrollTo(ScrollPos.X, ScrollPos.Y)
            End If

        ElseIf m.Msg = WM_WININICHANGE Then
            Try
                ' Windows broadcasts this setting name when the light or dark colour choice
                ' changes; the Try absorbs a pointer that cannot be read as a string.
                If Marshal.PtrToStringUni(m.LParam) = "ImmersiveColorSet" Then
                    UpdateTheme()
                End If
            Catch
            End Try
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub ZoomWB(Zoom As Integer) '100 = 100%, 150 = 150%
        Try
            Dim o = wb.ActiveXInstance

            ' The Double percentage from WndProc arrives converted to Integer; any failure of the
            ' ActiveX call is ignored so a DPI change never stops the form.
            o.ExecWB(63, 2, Zoom, IntPtr.Zero)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub UpdateTheme()
        ' Picks the form colours and the matching spinner image, then pushes the same choice into
        ' the loaded page.
        If GetDarkThemeSetting() Then
            BackColor = Color.Black
            ForeColor = Color.White

            picSpinner.Image = My.Resources.spinner64dark
        Else
            BackColor = SystemColors.Window
            ForeColor = SystemColors.WindowText

            picSpinner.Image = My.Resources.spinner64
        End If

        SetDocumentTheme()
    End Sub

    Private Sub SetDocumentTheme()
        Try
            Dim DoDark As Boolean = GetDarkThemeSetting()

            Dim DocRef = wb.Document

            If DocRef IsNot Nothing Then
                ' The page's stylesheet is expected to switch on the "dark" body class; an empty
                ' class name restores the light look.
                DocRef.Body.SetAttribute("className", If(DoDark, "dark", ""))
            End If
        Catch ex As Exception
        End Try
    End Sub


    Private Sub frmFeedbackWeb_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    Private Sub frmFeedbackWeb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UpdateTheme()

        AddHandler bw.DoWork, AddressOf bwPing_DoWork
        AddHandler bw.RunWorkerCompleted, AddressOf bwPing_RunWorkerCompleted

        bw.WorkerSupportsCancellation = True

        wb.Visible = False
        picSpinner.Visible = True
        ' LoadForm runs from the timer tick rather than here, so the form and spinner are shown
        ' before the backend check begins.
        tmrLoad.Enabled = True
    End Sub

    Private WithEvents bw As New System.ComponentModel.BackgroundWorker
    Private CloseFormASAP As Boolean

    Private PingResult As Boolean

    Private Sub bwPing_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        PingResult = False

        e.Result = PingURL(AppURL("FeedbackFormUI"))
    End Sub

    Private Sub bwPing_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        PingResult = e.Result
    End Sub

    Private Sub LoadForm()
        ' The loop pumps messages so the spinner keeps drawing; the completion event is dispatched
        ' through DoEvents, so PingResult is set by the time IsBusy turns false.
        bw.RunWorkerAsync()

        While bw.IsBusy
            ' Set by FormClosing, so a form closed mid-check stops waiting and does not navigate.
            If CloseFormASAP Then Exit Sub
            Application.DoEvents()
        End While

        If PingResult = False Then ' The backend is not up! We should skip this whole thing
            ShowErrorPage()

            Exit Sub
        End If

        Dim VersionInfo As String = HttpUtility.UrlEncode(GetAppVersionString)

        Dim OS = HttpUtility.UrlEncode(GetWindowsVersion)

        Dim Architecture = ""
        Dim Name As String = ""
        Dim Email As String = ""

        ' Architecture, name and email go out as empty query values.
        wb.Navigate(AppURL("FeedbackFormUI") & String.Format("?version={0}&os={1}&architecture={2}&name={3}&email={4}", VersionInfo, OS, Architecture, Name, Email))
    End Sub

    Private Sub ShowErrorPage()
        If wb.Url Is Nothing Then
            wb.Navigate("about:blank") ' This fixes some weird issue
        End If
        ' Under Mono the WebBrowser has no engine and its Document stays Nothing: the window keeps its spinner.
        If wb.Document Is Nothing Then Exit Sub
        wb.Document.OpenNew(True)
        wb.Document.Write(ReplaceCSSVars(My.Resources.FeedbackError))

        ' Writing into the document does not go through navigation, so the completion handler is
        ' called directly to reveal the page and apply the theme.
        wb_DocumentCompleted(wb, New WebBrowserDocumentCompletedEventArgs(New Uri("about:blank")))
    End Sub

    Private Sub tmrLoad_Tick(sender As Object, e As EventArgs) Handles tmrLoad.Tick
        tmrLoad.Stop()

        LoadForm()
    End Sub

    Private Function GenerateDocument() As String
        Dim header As String = ""
        Dim rows As String = ""

        Dim rCnt = 0

        Return ""
    End Function

    Private Function ReplaceCSSVars(Document As String) As String
        Dim NewCSSVars As New List(Of Tuple(Of String, String))
        Return Document
    End Function

    Private Function GenerateNoDocMessage() As String
        Return "<div class=""noDocs"">
    <div class=""docTitle"">No recoverable documents found</div>
    <div>Looks like there's nothing to see here.</div>
</div>"
    End Function

    Private Sub RemoveRow(InstanceID As String)
        ' Removes the row whose element ID is "row-" plus the instance ID; once the "rowCnt"
        ' container has no text left it shows the no-documents message.
        wb.Document.GetElementById("row-" & InstanceID).OuterHtml = ""

        If String.IsNullOrEmpty(wb.Document.GetElementById("rowCnt").InnerText) Then
            wb.Document.GetElementById("rowCnt").InnerHtml = GenerateNoDocMessage()
        End If


    End Sub

    Private Sub wb_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles wb.DocumentCompleted
        ' An empty document, as left by the refresh command, keeps the spinner showing until the
        ' reload finishes.
        If wb.DocumentText.Length > 0 Then
            wb.Visible = True
            picSpinner.Visible = False
        End If

        wb.Document.Body.SetAttribute("scroll", "auto")

        SetDocumentTheme()

        Try
            ' Fails harmlessly when the page has no "stepstoreproduce" element.
            wb.Document.GetElementById("stepstoreproduce").InnerHtml = frmMain.DumpHardwareConfig()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub wb_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles wb.Navigating
        Dim url = e.Url.ToString

        Dim mscomm As String = ""
        Dim action As String = ""
        Dim params As String = ""

        If url.StartsWith(AppURL("uiredir")) Then
            Try
                ' The text after the redirect prefix is a URL-encoded target; http and https
                ' targets open in the default browser and the in-form navigation is cancelled.
                url = HttpUtility.UrlDecode(url.Substring(AppURL("uiredir").Length))
            Catch
            End Try

            If url.ToLower.StartsWith("http://") Or url.ToLower.StartsWith("https://") Then
                System.Diagnostics.Process.Start(url)
                e.Cancel = True
                Exit Sub
            End If
        End If

        If Not url.StartsWith("multiscreenblank:") Then
            Exit Sub
        End If

        e.Cancel = True

        Try
            ' For "multiscreenblank:refresh?x=a%20b" this gives command "refresh", action "x" and
            ' params "a b"; without a "?" the later splits throw, but the command is already set.
            mscomm = url.Split(":")(1).Split("?")(0)

            action = url.Split(New String() {":"}, 2, StringSplitOptions.None)(1).Split("?")(1).Split("=")(0)

            params = HttpUtility.UrlDecode(url.Split(New String() {":"}, 2, StringSplitOptions.None)(1).Split("?")(1).Split(New String() {"="}, 2, StringSplitOptions.None)(1))
        Catch ex As Exception

        End Try

        Select Case mscomm.ToLower
            Case "legacyform"
                ' Abort tells whoever showed this dialog that the legacy form was asked for
                ' instead.
                DialogResult = DialogResult.Abort

                Me.Close()
            Case "close"
                Me.Close()
            Case "refresh"
                wb.DocumentText = ""
                wb.Visible = False
                picSpinner.Visible = True
                ' Restarting the timer reruns LoadForm, repeating the backend check and
                ' navigation.
                tmrLoad.Enabled = True
            Case Else
                MsgBox("Unknown command in this context: " & mscomm)
        End Select
    End Sub

    Private Sub frmFeedbackWeb_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Ends LoadForm's wait loop and asks the worker to cancel.
        CloseFormASAP = True
        bw.CancelAsync()
    End Sub
End Class
