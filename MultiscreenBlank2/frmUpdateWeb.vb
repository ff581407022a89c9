' Shows the updater's web page in a WebBrowser control, with a spinner until a page is ready. On
' load, a timer tick runs a background ping of the update UI address while pumping messages. If
' the ping fails, an embedded error page is written into the browser. Otherwise the browser
' navigates to that address with the version, variant, channel and update state in the query
' string. Links to the "multiscreenblank:" scheme are caught as commands for the updater modules,
' and updater events reload the page or push download progress into it. DPI and theme window
' messages rescale the form, zoom the page and switch its dark class.
Imports System.ComponentModel
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Web
Imports MultiscreenBlank2.UpdateNotifier

Public Class frmUpdateWeb

    ''' <summary>
    ''' Holds the notifier from mdlUpdater, so its events reach the Handles clauses below.
    ''' </summary>
    Private WithEvents UpdateNotifier As UpdateNotifier = mdlUpdater.UpdateNotifier

    Private HardWidth As Integer = -1

    ''' <summary>
    ''' FormScaleFactor is the product of every factor ScaleControl has received. InitialScaleFactor
    ''' keeps the first such product, and a width of zero means it is not yet set.
    ''' </summary>
    Private InitialScaleFactor As New SizeF(0, 0)
    Private FormScaleFactor As New SizeF(1, 1)

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)

        ' For example, factors of 1.25 and then 1.2 leave FormScaleFactor at 1.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)

        If InitialScaleFactor.Width = 0 Then InitialScaleFactor = FormScaleFactor
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' The WM_DPICHANGED wParam carries the new Y DPI in its high word and the X DPI in its low
        ' word.
        If m.Msg = WM_DPICHANGED Then
            Dim dpy As Integer = m.WParam.ToInt32() >> 16
            Dim dpx As Integer = m.WParam.ToInt32() And &HFFFF
            Dim newDpiScale As New SizeF(dpx / 96, dpy / 96)

            'Determine how much we need to scale the UI
            Dim newDpiScaleFactor As New SizeF(1, 1)
            ' Dividing by the current factor and then multiplying by the new DPI ratio gives the
            ' relative step that Me.Scale needs. At 1.25 moving to 144 DPI: 1 / 1.25 * 1.5 = 1.2.
            ' ScaleControl then multiplies 1.25 by 1.2, so FormScaleFactor becomes 1.5.
            newDpiScaleFactor = New SizeF(newDpiScaleFactor.Width / FormScaleFactor.Width, newDpiScaleFactor.Height / FormScaleFactor.Height)
            newDpiScaleFactor = New SizeF(newDpiScaleFactor.Width * (dpx / 96), newDpiScaleFactor.Height * (dpy / 96))

            Dim currentWBPageScroll = New Point(0, 0)
            ' Rescaling and zooming can move the page, so its scroll offsets are read from the
            ' HTML element first and restored once the zoom is applied.
            If wb.Document IsNot Nothing Then currentWBPageScroll = New Point(wb.Document.GetElementsByTagName("HTML")(0).ScrollLeft, wb.Document.GetElementsByTagName("HTML")(0).ScrollTop)

            'Call default ScaleControl to scale the UI
            Me.Scale(newDpiScaleFactor)

            If InitialScaleFactor.Width = 0 Then
                InitialScaleFactor = New SizeF(1, 1)
            End If

            ' The DPI ratio becomes a percentage, for example 120 DPI gives 125.
            ZoomWB(newDpiScale.Width * 100)

            If wb.Document IsNot Nothing Then wb.Document.Window.ScrollTo(currentWBPageScroll.X, currentWBPageScroll.Y)
        ElseIf m.Msg = WM_WININICHANGE Then
            Try
                ' For WM_WININICHANGE, lParam points to a Unicode string naming the changed
                ' setting. Only "ImmersiveColorSet" refreshes the theme, and read errors are
                ' ignored.
                If Marshal.PtrToStringUni(m.LParam) = "ImmersiveColorSet" Then
                    UpdateTheme()
                End If
            Catch ex As Exception

            End Try
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub ZoomWB(Zoom As Integer)
        Try
            With wb.ActiveXInstance
                ' Passes the percentage to the browser's ActiveX ExecWB. Failures are swallowed,
                ' so zooming is best effort.
                .ExecWB(63, 2, Zoom, IntPtr.Zero)
            End With
        Catch ex As Exception

        End Try
    End Sub

    Public Sub UpdateTheme()
        ' The same dark-theme setting picks the form colours and the spinner image, and is then
        ' applied to the loaded page.
        If mdlTheme.GetDarkThemeSetting() Then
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
            Dim isDarkMode As Boolean = mdlTheme.GetDarkThemeSetting()
            If wb.Document IsNot Nothing Then
                ' Assigning "dark" or an empty string replaces the body's whole class list.
                wb.Document.Body.SetAttribute("className", If(isDarkMode, "dark", ""))
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmUpdateWeb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UpdateTheme()

        ' These handlers are attached in Load, which runs once per form instance.
        AddHandler bw.DoWork, AddressOf bwPing_DoWork
        AddHandler bw.RunWorkerCompleted, AddressOf bwPing_RunWorkerCompleted
        bw.WorkerSupportsCancellation = True

        wb.Visible = False
        picSpinner.Visible = True
        ' The timer lets the form paint with its spinner before the blocking load starts. The
        ' refresh command re-enables it to run the load again.
        tmrLoad.Enabled = True
    End Sub

    ' we use a BackgroundWorker to check connectivity
    Private WithEvents bw As New BackgroundWorker
    ''' <summary>
    ''' Set on the UI thread when the worker completes, and read by LoadForm after its wait loop
    ''' ends.
    ''' </summary>
    Private PingResult As Boolean
    Private Sub bwPing_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        'This runs on a background thread; don’t interact with UI in this routine.
        PingResult = False
        ' The ping result travels through e.Result to RunWorkerCompleted, which runs on the UI
        ' thread.
        e.Result = PingURL(AppURL("UpdateFormUI"))
    End Sub
    Private Sub bwPing_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        'This fires when bw_DoWork() is finished.

        'Save the result from the worker
        PingResult = e.Result
    End Sub

    ''' <summary>
    ''' Blocks the tick handler while DoEvents keeps the window responsive, then shows either the
    ''' error page or the UI page.
    ''' </summary>
    Private Sub LoadForm()
        'Start the background check in case the user has a really slow Internet connection
        bw.RunWorkerAsync()

        'loop until the background thread finishes or the form is closed
        Do While bw.IsBusy = True
            ' Once closing has begun, it returns without loading any page.
            If CloseFormASAP Then Exit Sub
            Application.DoEvents()
        Loop

        If Not PingResult Then
            'No internet
            ShowErrorPage()
        Else
            'OK
            LoadUIPage()
        End If
    End Sub

    Private Sub ShowErrorPage()
        ' Navigating to about:blank when nothing has been loaded gives the browser a Document to
        ' write into.
        If wb.Url Is Nothing Then wb.Navigate("about:blank")
        ' Under Mono the WebBrowser has no engine and its Document stays Nothing: the window keeps its spinner.
        If wb.Document Is Nothing Then Exit Sub
        ' OpenNew replaces the current document, and the error HTML is written straight into it.
        ' The completion handler is then called directly, so the spinner is hidden and the theme
        ' applied for this written content.
        wb.Document.OpenNew(True)
        wb.Document.Write(ReplaceCSSVars(My.Resources.UpdateError))
        wb_DocumentCompleted(wb, New WebBrowserDocumentCompletedEventArgs(New Uri("about:blank")))
    End Sub

    Private Sub tmrLoad_Tick(sender As Object, e As EventArgs) Handles tmrLoad.Tick
        ' Stopping first makes each enable produce one load. It also stops further ticks from
        ' re-entering while LoadForm pumps messages.
        tmrLoad.Stop()
        LoadForm()
    End Sub

    Private Function GenerateDocument() As String
        Dim DocumentHead As String = ""
        Dim DocumentBody As String = ""
        Dim PictureCount As Integer = 0

        Return ""
    End Function

    Private Function ReplaceCSSVars(Document As String) As String
        Return Document
    End Function

    Private Sub wb_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles wb.DocumentCompleted
        ' Refresh clears DocumentText, so an empty document keeps the spinner showing.
        If wb.DocumentText.Length > 0 Then
            wb.Visible = True
            picSpinner.Visible = False
        End If

        ' Each new document starts without these attributes, so scrolling and the theme class are
        ' set again on every completion.
        wb.Document.Body.SetAttribute("scroll", "auto")

        SetDocumentTheme()
    End Sub
    Private Sub wb_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles wb.Navigating
        Try
            Dim cmdraw As String = e.Url.ToString()
            Dim cmd As String = ""
            Dim cmd_2_type As String = ""
            Dim cmd_2_data As String = ""

            ' The text after the uiredir prefix is URL-decoded, and a decode error leaves the raw
            ' URL. An http or https target is opened with Process.Start and the browser navigation
            ' is cancelled. Any other decoded text falls through to the scheme check, so a
            ' redirect can wrap a multiscreenblank: command.
            If cmdraw.StartsWith(AppURL("uiredir")) = True Then
                Try
                    cmdraw = HttpUtility.UrlDecode(cmdraw.Substring(AppURL("uiredir").Length))
                Catch ex As Exception

                End Try

                If cmdraw.ToLower().StartsWith("http://") = True Or cmdraw.ToLower().StartsWith("https://") = True Then
                    'External URL

                    Process.Start(cmdraw)

                    e.Cancel = True
                    Exit Sub
                End If
            End If

            ' Internal links are cancelled and parsed. For example,
            ' "multiscreenblank:help?topic=a%20b" gives cmd "help", cmd_2_type "topic" and
            ' cmd_2_data "a b".
            If cmdraw.StartsWith("multiscreenblank:") = True Then
                'Internal URL

                e.Cancel = True

                'Parse protocol
                Try
                    ' Without a query, "multiscreenblank:close" sets cmd to "close". The next line
                    ' then throws, and the catch leaves both parameter fields empty.
                    cmd = cmdraw.Split(":")(1).Split("?")(0)
                    cmd_2_type = cmdraw.Split({":"c}, 2)(1).Split("?")(1).Split("=")(0)
                    cmd_2_data = HttpUtility.UrlDecode(cmdraw.Split({":"c}, 2)(1).Split("?")(1).Split({"="c}, 2)(1))
                Catch ex As Exception

                End Try

                ' Commands are matched in lowercase, and any other command is reported in a
                ' message box.
                Select Case cmd.ToLower()
                    Case "close"
                        Me.Close()
                    Case "refresh"
                        ' Resets to the spinner state and re-enables the timer, so the ping and
                        ' page load run again.
                        wb.DocumentText = ""
                        wb.Visible = False
                        picSpinner.Visible = True
                        tmrLoad.Enabled = True
                    Case "updatedownload"
                        mdlUpdateInstaller.DownloadUpdate()
                    Case "canceldownload"
                        mdlUpdateInstaller.CancelCurrentDownload()
                    Case "updateinstallnow"
                        mdlUpdateInstaller.InstallUpdate(True)
                    Case "updateinstallmanually"
                        mdlUpdateInstaller.InstallUpdateManually()
                        Me.Close()
                    Case "updateskip"
                        mdlUpdater.SkipCurrentUpdateVersion()
                        Me.Close()
                    Case "updatecheck"
                        mdlUpdater.CheckForUpdates(True)
                    Case "updatesettings"
                        ' The settings form opens modally on its updates tab when hidden, or is
                        ' only brought to the front when it is already open.
                        If frmSettings.Visible = False Then
                            frmSettings.FirstTab = frmSettings.tabUpdates
                            frmSettings.ShowDialog()
                        Else
                            frmSettings.BringToFront()
                        End If
                    Case "help"
                        ' A help topic is passed on only when the query parameter is named
                        ' "topic". Otherwise help opens with an empty topic.
                        If cmd_2_type = "topic" Then
                            mdlHelpSystem.ShowHelp(cmd_2_data, HelpNavigator.Topic, Me, False, False)
                        Else
                            mdlHelpSystem.ShowHelp("", HelpNavigator.Topic, Me, False, False)
                        End If
                    Case "feedback"
                        frmFeedbackWeb.Show()
                    Case Else
                        MsgBox("Unknown command in this context: " & cmd)
                End Select
            End If
        Catch ex As UpdateException
            ' An UpdateException from an updater call is shown with its message. Any other
            ' exception goes to ShowError.
            MsgBoxEx("", "The update operation could not be completed.", ex.Message, Me.Text, DialogButtonFlags.OK, 0, DialogIcon.Exclamation, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        Catch ex As Exception
            ShowError("wb_Navigating", ex, "frmUpdateWeb", "", False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Set when closing begins; it lets LoadForm's wait loop stop pumping and return.
    ''' </summary>
    Private CloseFormASAP As Boolean
    Private Sub frmUpdateWeb_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        'Kills the background check in case this form no longer needs it
        CloseFormASAP = True
        ' CancelAsync only sets CancellationPending, which bwPing_DoWork does not read.
        bw.CancelAsync()
    End Sub

    Private Sub UpdateStatusChanged(sender As Object, e As UpdateEventArgs) Handles UpdateNotifier.UpdateStatusChanged
        ' Notifier events may arrive on another thread, so the page reload is marshalled to the UI
        ' thread.
        If InvokeRequired = True Then
            Invoke(Sub() DoStatusChange())
        Else
            DoStatusChange()
        End If
    End Sub

    Private Sub DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles UpdateNotifier.DownloadProgressChanged
        Try
            ' The values go into fields before marshalling, so UpdateDownloadProgress can read
            ' them on the UI thread.
            DownloadProgress = e.ProgressPercentage
            DownloadProgressBytes = e.BytesReceived
            DownloadProgressTotalBytes = e.TotalBytesToReceive
            If InvokeRequired = True Then
                Invoke(Sub() UpdateDownloadProgress())
            Else
                UpdateDownloadProgress()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UpdateDownloadProgress()
        Try
            ' Each progress element is optional and is updated only when the page has it. A
            ' progress of 42 sets the bar style to "width: 42%;".
            Dim e_progress As HtmlElement = wb.Document.GetElementById("progress")
            If e_progress IsNot Nothing Then
                e_progress.Style = "width: " & DownloadProgress & "%;"
            End If
            e_progress = wb.Document.GetElementById("progressPercent")
            If e_progress IsNot Nothing Then
                e_progress.InnerHtml = DownloadProgress & "%"
            End If
            e_progress = wb.Document.GetElementById("progressBytes")
            If e_progress IsNot Nothing Then
                e_progress.InnerText = SmartDiskUnitsProgress(DownloadProgressBytes, DownloadProgressTotalBytes, False, " of ")
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub DoStatusChange()
        ' A hidden form skips the reload, and the next load reads the current status anyway.
        If Me.Visible = True Then
            LoadUIPage()
        End If
    End Sub

    Private DownloadProgress As Integer
    Private DownloadProgressBytes As Integer
    Private DownloadProgressTotalBytes As Integer

    Private Sub LoadUIPage()
        ' Only the version is URL-encoded here. The variant and channel go in as returned, and os
        ' and debug stay empty.
        Dim appversion As String = HttpUtility.UrlEncode(GetAppVersionString())
        Dim [variant] As String = GetInstallVariant()
        Dim channel As String = Config.GetString("Updater", "Channel", GetDefaultUpdateChannel())

        Dim state As String = ""
        Dim extra As String = ""
        Dim os As String = ""
        Dim debug As String = ""

        ' Maps the notifier status to a state token. The three failure states also pass
        ' LastUpdateFailReason as extra, and any status not listed leaves state empty.
        Select Case UpdateNotifier.GetUpdateStatus()
            Case AppUpdateStatus.NoUpdate
                state = "noupdate"
            Case AppUpdateStatus.CheckInProgress
                state = "checking"
            Case AppUpdateStatus.CheckFailed
                state = "checkfailed"
                extra = LastUpdateFailReason
            Case AppUpdateStatus.AvailableToDownload
                state = "available"
            Case AppUpdateStatus.DownloadInProgress
                state = "downloading"
            Case AppUpdateStatus.DownloadFailed
                state = "downloadfailed"
                extra = LastUpdateFailReason
            Case AppUpdateStatus.ReadyToInstall
                state = "ready"
            Case AppUpdateStatus.InstallFailed
                state = "installfailed"
                extra = LastUpdateFailReason
        End Select

        ' For example, for a ready update this builds
        ' "...?version=...&variant=...&channel=...&state=ready&extra=&os=&debug=".
        wb.Navigate(AppURL("UpdateFormUI") & $"?version={appversion}&variant={[variant]}&channel={channel}&state={state}&extra={HttpUtility.UrlEncode(extra)}&os={os}&debug={debug}")
    End Sub

End Class
