Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class frmMain
    Inherits Form

#Region "Startup"
    ''' <summary>
    ''' Returns False for /reset, /quit, /uninstall and a /script without a path. It also returns
    ''' False when a /script, /norestore or /restoresaved prefix uses up the last argument.
    ''' Otherwise it returns True, including after an invalid action.
    ''' </summary>
    Public Function ProcessCommandLine(ByVal CommandLine As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
        If CommandLine.Count = 0 Then
            Restore()
            Return True
        End If

        'Reset command
        If CommandLine.Item(0) = "/reset" Then Return False

        'Check if the app is starting hidden
        Dim InitialValue As Integer = 0
        ' /minimized shifts every later read by one; with nothing after it there is nothing left
        ' to do.
        If CommandLine.Item(0) = "/minimized" Then InitialValue = 1
        If CommandLine.Count <= InitialValue Then Return True
        If CommandLine.Count = 1 And InitialValue = 1 Then Return True

        'Automatic restore command
        If CommandLine.Item(0) = "/restore" Then
            ' Restore runs first, and the rest of the line is then read from the second argument.
            Restore()
            InitialValue += 1
            If CommandLine.Count = 1 Then Return True
        End If

        'Check if there was an update, install it
        If CommandLine.Item(InitialValue).ToLower = "/updatefailed" Then
            LastUpdateFailedInstall = True
            LastUpdateFailReason = "The installer returned an error"
            Return True
        ElseIf CommandLine.Item(InitialValue).ToLower = "/updatereset" Then
            ' Only /updatereset removes the update files; /updatefailed just records the failure.
            CleanUpUpdateFiles()
            LastUpdateFailedInstall = True
            LastUpdateFailReason = "The update was forcibly reset. Try re-downloading it again."
            Return True
        End If

        'Clear the tutorial from memory
        If CommandLine.Item(0) = "/cleartutorial" Then
            Config.WriteBoolean("General", "TutorialFinished", True)
            Return True
        End If

        'Re-enable the tutorial
        If CommandLine.Item(0) = "/enabletutorial" Then
            Config.WriteBoolean("General", "TutorialFinished", False)
            Return True
        End If

        'Quit command
        If CommandLine.Item(0) = "/quit" Then
            ' SilentQuit is set before Close, so it is already True while the form closes.
            SilentQuit = True
            Me.Close()
            Return False
        End If

        'Uninstall command
        If CommandLine.Item(0) = "/uninstall" Then
            frmSettings.Uninstall()
            SilentQuit = True
            Me.Close()
            Return False
        End If

        'Debug command
        If CommandLine.Item(0) = "/debug" Then
            mnuAppContextDebug.Visible = True
            Return True
        End If

        'Run the specified script
        If CommandLine.Item(InitialValue) = "/script" Then
            InitialValue += 1

            'Check if user didn't define anything for the script param
            If InitialValue >= CommandLine.Count Then
                MsgBox("/script command requires a file path to be specified", vbCritical, Me.Text)
                Return False
            End If

            'Run the script
            Dim FilePath As String = CommandLine.Item(InitialValue)
            RunScript(FilePath)
            InitialValue += 1
            ' With no action after the script, return False, as /norestore and /restoresaved do
            ' below.
            If InitialValue >= CommandLine.Count Then Return False
        End If

        'Don't do automatic restore
        If CommandLine.Item(InitialValue) = "/norestore" Then
            InitialValue += 1
            If InitialValue >= CommandLine.Count Then Return False
        End If

        'Restore from last close
        If CommandLine.Item(InitialValue) = "/restoresaved" Then
            Dim AutostartFile As String = GetAutostartPath()


            ' A missing autostart file is skipped without a message, but the switch is still
            ' consumed.
            If System.IO.File.Exists(AutostartFile) Then RunScript(GetAutostartPath())
            InitialValue += 1
            If InitialValue >= CommandLine.Count Then Return False
        End If

        'Initialize blank list
        Dim BlankMonitorsList As New List(Of MonitorIcon)
        ' By here the optional prefixes have been consumed in a fixed order: /minimized or
        ' /restore, then /script with its path, /norestore and /restoresaved. This argument is the
        ' action, matched case-insensitively.
        Dim ActionString As String = CommandLine.Item(InitialValue).ToLower
        Dim InvertedSelection As Boolean

        'Blank/reveal monitor commands
        If ActionString = "/blank" Or ActionString = "/reveal" Or ActionString = "/toggle" _
        Or ActionString = "/toggleany" Or ActionString = "/toggleall" Or ActionString Like "/dim##" Or ActionString Like "/toggledim##" Then
            'Selection type (ID, Bounds, Name, etc)
            Dim CommandType As String
            'Value (Resolution, Name, etc)
            Dim CommandValue As String

            'Check for allexcept tag
            If CommandLine.Count >= 2 Then
                ' allexcept must come straight after the action. It makes the action apply to
                ' every monitor not listed.
                If CommandLine.Item(InitialValue + 1).ToLower = "allexcept" Then
                    InitialValue += 1
                    InvertedSelection = True
                End If
            End If

            'Parse command line parameters
            Do While InitialValue < CommandLine.Count - 1
                ' Each selector takes one token, plus one value for id, bounds, group and name. An
                ' unknown token shows an error, and parsing continues with the next token.
                InitialValue += 1
                CommandType = CommandLine.Item(InitialValue).ToLower
                If CommandType = "id" Or CommandType = "bounds" Or CommandType = "group" Or CommandType = "name" Then
                    'Get the ID or resolution
                    InitialValue += 1
                    CommandValue = CommandLine.Item(InitialValue).ToLower
                    BlankMonitorsList.AddRange(GetMonitorBoundsFromString(CommandType, CommandValue))
                ElseIf CommandType = "all" Then
                    'Add every monitor
                    BlankMonitorsList.AddRange(GetAllMonitorsExcept(New MonitorIcon() {}))
                ElseIf CommandType = "current" Then
                    'Get current monitor
                    BlankMonitorsList.Add(GetCurrentMouseMonitor)
                ElseIf CommandType = "primary" Then
                    'Get primary monitor
                    BlankMonitorsList.Add(GetPrimaryMonitor)
                Else
                    'Invalid
                    MessageBox.Show("Invalid command-line arguments specified: " & ActionString & " " & CommandType, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Loop

            ' The state is read from the monitors as listed, before any allexcept inversion at the
            ' end.
            If ActionString = "/toggleany" Or ActionString = "/toggleall" Then
                'Check if any or all monitors are currently blank
                Dim NoBlankMonitors As Boolean = False
                Dim AllBlankMonitors As Boolean = True
                For Each ThisIcon In BlankMonitorsList
                    If ThisIcon.State = MonitorState.Blank Then
                        NoBlankMonitors = True
                    Else
                        AllBlankMonitors = False
                    End If
                Next
                'Update the action
                If ActionString = "/toggleany" Then
                    ' NoBlankMonitors is True when at least one listed monitor is blank.
                    ' /toggleany therefore reveals if any is blank and blanks only when none are;
                    ' an empty list blanks.
                    If NoBlankMonitors Then
                        ActionString = "/reveal"
                    Else
                        ActionString = "/blank"
                    End If
                ElseIf ActionString = "/toggleall" Then
                    ' /toggleall reveals only when every listed monitor is blank. An empty list
                    ' leaves AllBlankMonitors True and so reveals.
                    If AllBlankMonitors Then
                        ActionString = "/reveal"
                    Else
                        ActionString = "/blank"
                    End If
                End If
            End If
        ElseIf ActionString = "/mirror" Or ActionString = "/unmirror" Then
            'Defaults
            Dim CommandType As String
            Dim CommandValue As String
            Dim MirrorTag As String = ""
            Dim MirrorFlip As String = ""
            Dim MirrorTilt As String = ""
            Dim MirrorEffects As String = ""
            Dim MirrorBorderless As Boolean = False
            Dim MirrorShowFPS As Boolean = False
            Dim MirrorHideCursor As Boolean = False
            Dim MirrorColor As Color = Color.Black

            'In case the user wants to mirror the entire desktop
            If InitialValue = CommandLine.Count - 1 Then
                RegionMirror()
            Else
                'Parse the source sent by the command line
                Dim MirrorSource As MonitorIcon = Nothing
                Dim MirrorRegion As Rectangle
                Dim MirrorAllMonitors As Boolean = False
                InitialValue += 1
                CommandType = CommandLine.Item(InitialValue).ToLower
                If InitialValue < CommandLine.Count - 1 Then
                    InitialValue += 1
                    CommandValue = CommandLine.Item(InitialValue).ToLower
                Else
                    CommandValue = ""
                End If
                If CommandType = "id" Or CommandType = "bounds" Or CommandType = "group" Or CommandType = "name" Then
                    ' Only the first monitor the lookup returns is used as the source.
                    MirrorSource = GetMonitorBoundsFromString(CommandType, CommandValue)(0)
                ElseIf CommandType = "current" Then
                    MirrorSource = GetCurrentMouseMonitor()
                ElseIf CommandType = "primary" Then
                    MirrorSource = GetPrimaryMonitor()
                ElseIf CommandType = "region" Then
                    MirrorRegion = StrToRect(CommandValue)
                ElseIf CommandType = "all" Then
                    MirrorAllMonitors = True
                ElseIf CommandType = "tag" And ActionString = "/unmirror" Then
                    MirrorTag = CommandValue
                Else
                    'Invalid
                    MessageBox.Show("Invalid mirror source: " & CommandType & " " & CommandValue, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

                'Check for the "to" parameter and increment
                If InitialValue + 1 < CommandLine.Count - 1 Then
                    ' For a source with a value, such as "id 2 to primary", the value is at
                    ' InitialValue and "to" comes next, so step onto it. A "to" that is the last
                    ' token is ignored.
                    If CommandLine.Item(InitialValue + 1).ToLower = "to" Then InitialValue += 1
                End If

                'Parse the mirror destination
                Dim MirrorLocation As MonitorIcon = Nothing
                Dim MirrorLocationRegion As Rectangle
                ' InitialValue now sits on "to" whether or not the source took a value. A
                ' valueless source (current, primary, all) swallows "to" as its value, and a
                ' source with a value has just been stepped onto it.
                If InitialValue < CommandLine.Count - 1 AndAlso CommandLine.Item(InitialValue).ToLower = "to" Then
                    InitialValue += 1
                    CommandType = CommandLine.Item(InitialValue).ToLower
                    If InitialValue < CommandLine.Count - 1 Then
                        InitialValue += 1
                        CommandValue = CommandLine.Item(InitialValue).ToLower
                        'Check for lack of value (user went into other options)
                        If CommandValue = "tag" Then
                            InitialValue -= 1
                            CommandValue = ""
                        End If
                    Else
                        CommandValue = ""
                    End If
                    'Checking the type
                    If CommandType = "id" Or CommandType = "bounds" Or CommandType = "group" Or CommandType = "name" Then
                        ' Only the first monitor the lookup returns is used as the destination.
                        MirrorLocation = GetMonitorBoundsFromString(CommandType, CommandValue)(0)
                    ElseIf CommandType = "current" Then
                        MirrorLocation = GetCurrentMouseMonitor()
                    ElseIf CommandType = "primary" Then
                        MirrorLocation = GetPrimaryMonitor()
                    ElseIf CommandType = "region" Then
                        MirrorLocationRegion = StrToRect(CommandValue)
                    Else
                        'Invalid
                        MessageBox.Show("Invalid mirror destination: " & CommandType & " " & CommandValue, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    ' With no destination, step back one so the option loop, which increments
                    ' before reading, reads again the token a valueless source took as its value.
                    ' For example, "current tag x" reads "tag" again.
                    InitialValue -= 1
                End If

                'Parse the other mirror options
                Do While InitialValue < CommandLine.Count - 1
                    InitialValue += 1
                    CommandType = CommandLine.Item(InitialValue).ToLower
                    If InitialValue < CommandLine.Count - 1 Then
                        InitialValue += 1
                        CommandValue = CommandLine.Item(InitialValue).ToLower
                    Else
                        CommandValue = ""
                    End If
                    Select Case CommandType
                        Case "tag"
                            'Set the mirror tag
                            MirrorTag = CommandValue
                        Case "flip"
                            'Set the mirror flip
                            MirrorFlip = CommandValue
                        Case "rotate"
                            'Set the mirror tilt
                            MirrorTilt = CommandValue
                        Case "borderless"
                            'Set whether the mirror should be borderless
                            MirrorBorderless = True
                            InitialValue += 1
                        Case "fps"
                            'Set whether the mirror should display the FPS
                            MirrorShowFPS = True
                            InitialValue += 1
                        Case "nocursor"
                            'Set whether the mirror should hide the cursor
                            MirrorHideCursor = True
                            InitialValue += 1
                        Case "background"
                            'Set the mirror background
                            MirrorColor = ResolveColor(CommandValue)
                            ' ResolveColor returning the default Color is treated as failure;
                            ' comparing with Nothing tests for that value.
                            If MirrorColor = Nothing Then
                                MessageBox.Show("Invalid color specified: " & CommandValue, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                MirrorColor = Color.Black
                            End If
                        Case "effect"
                            'Set the mirror effects
                            MirrorEffects = CommandValue
                        Case Else
                            'Do nothing for unknown commands
                    End Select
                Loop

                If ActionString = "/unmirror" Then
                    'Find the specified mirrors and get rid of them
                    Dim MirrorsToClose As New List(Of frmMirror)
                    For Each ThisForm As Form In My.Application.OpenForms
                        If TypeOf ThisForm Is frmMirror Then
                            If MirrorAllMonitors Then
                                'Unmirror any screen
                                MirrorsToClose.Add(ThisForm)
                            Else
                                ' An unset region is 0 by 0 and is skipped. A set region must
                                ' equal the mirror window's size and location exactly.
                                If Not MirrorRegion.Width = 0 AndAlso Not MirrorRegion.Height = 0 Then
                                    If MirrorRegion.Size = ThisForm.Size AndAlso MirrorRegion.Location = ThisForm.Location Then
                                        MirrorsToClose.Add(ThisForm)
                                        Continue For
                                    End If
                                End If
                                If Not MirrorSource Is Nothing Then
                                    If DirectCast(ThisForm, frmMirror).PhysicalBounds = MirrorSource.PhysicalBounds Then
                                        MirrorsToClose.Add(ThisForm)
                                        Continue For
                                    End If
                                End If
                                ' An empty tag matches nothing, so a mirror is closed only when
                                ' "all", the region, the source bounds or the tag matched.
                                If MirrorTag <> "" Then
                                    If MirrorTag = DirectCast(ThisForm, frmMirror).ID Then
                                        MirrorsToClose.Add(ThisForm)
                                    End If
                                Else
                                    Continue For
                                End If
                            End If
                        Else
                            Continue For
                        End If
                    Next
                    For Each ThisForm In MirrorsToClose
                        ThisForm.Close()
                    Next
                Else
                    'Start mirroring
                    Dim MirrorForm As frmMirror = Nothing
                    ' A monitor source takes precedence over a region. "all", a tag or an invalid
                    ' source leaves both unset and raises an exception to the caller.
                    If Not MirrorSource Is Nothing Then
                        MirrorForm = New frmMirror(MirrorSource)
                    ElseIf Not MirrorRegion = Rectangle.Empty Then
                        MirrorForm = New frmMirror(MirrorRegion)
                    End If
                    If MirrorForm Is Nothing Then
                        Throw New Exception("No source provided for mirroring")
                    End If
                    If Not MirrorLocation Is Nothing Then
                        'Set the mirror location
                        MirrorForm.OverrideSize = True
                        ' A Manual start position is needed for the Location set here to be used
                        ' when the form is shown.
                        MirrorForm.StartPosition = FormStartPosition.Manual
                        MirrorForm.Location = MirrorLocation.PhysicalBounds.Location
                        MirrorForm.ToggleFullScreen()
                    ElseIf Not MirrorLocationRegion = Rectangle.Empty Then
                        MirrorForm.OverrideSize = True
                        MirrorForm.StartPosition = FormStartPosition.Manual
                        MirrorForm.Location = MirrorLocationRegion.Location
                        MirrorForm.Size = MirrorLocationRegion.Size
                    End If
                    MirrorForm.ID = MirrorTag
                    MirrorForm.BackColor = MirrorColor
                    'Setting flipping
                    Select Case MirrorFlip
                        Case "horizontal"
                            MirrorForm.SetFlip(True, False)
                        Case "vertical"
                            MirrorForm.SetFlip(False, True)
                        Case "both"
                            MirrorForm.SetFlip(True, True)
                        Case "none", ""
                            'Do nothing, no flip
                        Case Else
                            MessageBox.Show("Invalid flip specified: " & MirrorFlip, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Select Case MirrorTilt
                        Case "", "0"
                            'Do nothing
                        Case "90", "180", "270"
                            ' Only "90", "180" or "270" reach this conversion.
                            MirrorForm.SetRotation(CType(MirrorTilt, Integer))
                        Case Else
                            MessageBox.Show("Invalid rotation angle specified: " & MirrorTilt, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    'Setting effects
                    If Not MirrorEffects = "" Then
                        ' Empty entries from doubled or trailing commas, as in
                        ' "invert,,grayscale", fall to Case "" and are skipped. The effects are
                        ' applied by ticking the mirror's context menu items.
                        For Each ThisEffect In MirrorEffects.Split(",")
                            Select Case ThisEffect.ToLower
                                Case "invert"
                                    MirrorForm.mnuContextEffectInvert.Checked = True
                                Case "grayscale"
                                    MirrorForm.mnuContextEffectGrayscale.Checked = True
                                Case "pixelize"
                                    MirrorForm.mnuContextEffectPixelize.Checked = True
                                Case ""
                                    'Do nothing
                                Case Else
                                    MessageBox.Show("Invalid image effect specified: " & ThisEffect, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                        Next
                    End If
                    If MirrorBorderless Then MirrorForm.SetBorderless(True)
                    If MirrorShowFPS Then MirrorForm.mnuContextShowFPS.Checked = True
                    If MirrorHideCursor Then MirrorForm.mnuContextShowCursor.Checked = False
                    'Finishing
                    If Not MirrorForm Is Nothing Then
                        MirrorForm.Show()
                    Else
                        MessageBox.Show("Invalid command-line arguments specified.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
        ElseIf ActionString = "/cover" Or ActionString = "/uncover" Or ActionString = "/freeze" Or ActionString = "/unfreeze" Then
            ' -1 means no opacity was given, and the window keeps its own.
            Dim OpacityValue As Double = -1
            Dim ScrapID As String = ""
            Dim BackgroundColor As Color = Color.Black
            Dim KeyColor As New Color
            Dim Position As WindowPosition = WindowPosition.Topmost
            Dim Effect As String = ""
            Dim Freeze As Boolean = False
            Dim ImageSource As Bitmap = Nothing
            Dim BoundRect As Rectangle
            ' Stays ImageLayout.None, the enum's zero value, unless "layout" is given. An unknown
            ' layout name becomes Stretch without a message.
            Dim Layout As ImageLayout
            Dim MatchAll As Boolean
            If ActionString = "/freeze" Then Freeze = True
            'Parse command line parameters
            Do While InitialValue < CommandLine.Count - 1
                InitialValue += 1
                Dim CommandType = CommandLine.Item(InitialValue).ToLower
                Dim CommandValue As String
                If InitialValue < CommandLine.Count - 1 Then
                    InitialValue += 1
                    CommandValue = CommandLine.Item(InitialValue).ToLower
                Else
                    CommandValue = ""
                End If
                Select Case CommandType
                    'Types
                    Case "region"
                        BoundRect = StrToRect(CommandValue)
                    Case "id", "current", "all"
                        ' "current" takes no value, so any token read as its value is handed back
                        ' to be parsed as the next type. When "current" is last, nothing was read
                        ' and nothing is handed back.
                        If CommandType = "current" AndAlso CommandValue <> "" Then InitialValue -= 1 : CommandValue = ""
                        BoundRect = StrToDesktopBounds(CommandType, CommandValue)
                    Case "opacity"
                        Try
                            ' Whole percent: "opacity 75" gives 0.75. A non-integer such as "75.5"
                            ' shows the error and keeps the earlier value.
                            OpacityValue = Integer.Parse(CommandValue) / 100
                        Catch ex As Exception
                            MessageBox.Show("Invalid opacity specified: " & CommandValue, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Case "color"
                        'Set the background color
                        BackgroundColor = ResolveColor(CommandValue)
                        If BackgroundColor = Nothing Then
                            MessageBox.Show("Invalid color specified: " & CommandValue, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            BackgroundColor = Color.Black
                        End If
                    Case "image"
                        'Set the background image or screenshot
                        If CommandValue.ToLower = "screenshot" Then
                            ' Freeze marks this window StartedWithScreenshot below, so a later
                            ' /unfreeze can close it as well as windows opened by /freeze.
                            Freeze = True
                        Else
                            Try
                                ImageSource = Bitmap.FromFile(CommandValue)
                            Catch ex As Exception
                                MessageBox.Show("Invalid image specified: " & CommandValue & ". Please enter a valid file path or the word ""screenshot"" to take a screenshot upon opening.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        End If
                    Case "keycolor"
                        'Set the key color
                        If CommandValue = "none" Then
                            ' "none" sets Color.Empty. An unknown colour also ends up empty after
                            ' the error message.
                            KeyColor = Color.Empty
                        Else
                            KeyColor = ResolveColor(CommandValue)
                            If KeyColor = Nothing Then
                                MessageBox.Show("Invalid color specified: " & CommandValue, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                KeyColor = Nothing
                            End If
                        End If
                    Case "layout"
                        'Set the layout
                        Select Case CommandValue.ToLower
                            Case "center"
                                Layout = ImageLayout.Center
                            Case "tile"
                                Layout = ImageLayout.Tile
                            Case "stretch"
                                Layout = ImageLayout.Stretch
                            Case "stretchaspect", "zoom"
                                Layout = ImageLayout.Zoom
                            Case Else
                                Layout = ImageLayout.Stretch
                        End Select
                    Case "effect"
                        ' This is checked while parsing, so "effect" must come after "image" or
                        ' "image screenshot" on the command line. /freeze sets Freeze beforehand,
                        ' so with /freeze an effect may appear anywhere.
                        If Not Freeze And ImageSource Is Nothing Then
                            MessageBox.Show("Effect can only be applied to an image", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            'Save the effect
                            Effect = CommandValue
                        End If
                    Case "position"
                        Select Case CommandValue.ToLower
                            Case "topmost"
                                Position = WindowPosition.Topmost
                            Case "normal"
                                Position = WindowPosition.Normal
                            Case "behind"
                                Position = WindowPosition.Behind
                            Case Else
                                MessageBox.Show("Invalid position specified: " & CommandValue & ". Position must be one of: topmost, normal, behind", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                    Case "tag"
                        ScrapID = CommandValue
                    Case Else
                        'Error
                        MessageBox.Show("Invalid mode specified: " & CommandType, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            Loop

            If ActionString = "/uncover" Or ActionString = "/unfreeze" Then
                'Find the scraps with a matching tag and get rid of them
                Dim ScrapList As New List(Of frmScrap)
                For Each ThisForm As Form In My.Application.OpenForms
                    If TypeOf ThisForm Is frmScrap Then
                        'Don't match non-screenshot scraps when unfreezing
                        If ActionString = "/unfreeze" And Not DirectCast(ThisForm, frmScrap).StartedWithScreenshot Then Continue For

                        'Bounds-based matching
                        If MatchAll Then ScrapList.Add(ThisForm)
                        ' An unset region is 0 by 0 and never matches. Otherwise the scrap's size
                        ' and location must be equal to it exactly.
                        If Not BoundRect.Width = 0 AndAlso Not BoundRect.Height = 0 Then
                            If BoundRect.Size = ThisForm.Size AndAlso BoundRect.Location = ThisForm.Location Then
                                ScrapList.Add(ThisForm)
                                Continue For
                            End If
                        End If

                        'Tag-based matching
                        If ScrapID <> "" Then
                            If ScrapID = DirectCast(ThisForm, frmScrap).ID Then
                                ScrapList.Add(ThisForm)
                            End If
                        Else
                            Continue For
                        End If
                    Else
                        Continue For
                    End If
                Next

                'Closing
                For Each ThisForm In ScrapList
                    ThisForm.Close()
                Next
            Else
                'Create the new window
                Dim NewWindow As New frmScrap
                'Setting position
                If Not BoundRect.Width = 0 AndAlso Not BoundRect.Height = 0 Then
                    NewWindow.StartSize = BoundRect.Size
                    ' A Manual start position is needed for the Location below to be used by Show.
                    NewWindow.StartPosition = FormStartPosition.Manual
                    NewWindow.Location = BoundRect.Location
                End If
                NewWindow.ID = ScrapID
                'Setting opacity
                If Not OpacityValue = -1 Then
                    NewWindow.Opacity = OpacityValue
                End If
                'Setting the background/foreground color
                NewWindow.BackColor = BackgroundColor
                'Setting the layout
                NewWindow.SetLayout(Layout)
                'Setting the window position
                NewWindow.SetPosition(Position)
                'Setting the key color
                NewWindow.SetKeyColor(KeyColor)
                'Setting the background image
                If Not ImageSource Is Nothing Then
                    NewWindow.BackgroundImage = CType(ImageSource, Image)
                End If
                NewWindow.Show()
                'Taking screenshot if necessary
                If Freeze Or ActionString = "/freeze" Then
                    NewWindow.TakeScreenshot()
                    NewWindow.StartedWithScreenshot = True
                End If
                'Applying an effect if necessary
                If Not Effect = "" Then
                    ' Effects run after any screenshot so they act on the captured or loaded
                    ' image. Here an empty entry from a stray comma reaches Case Else and shows
                    ' the invalid-effect message.
                    For Each ThisEffect In Effect.Split(",")
                        Select Case ThisEffect.ToLower
                            Case "invert"
                                NewWindow.ImageInvert()
                            Case "grayscale"
                                NewWindow.ImageGrayscale()
                            Case "pixelize"
                                NewWindow.ImagePixelize()
                            Case Else
                                MessageBox.Show("Invalid image effect specified: " & ThisEffect, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                    Next
                End If
            End If
        Else
            'Invalid
            MsgBox("Invalid action specified: " & ActionString, vbCritical)
        End If

        'Defaults
        Dim BlankValue As Double = 1
        Dim Action As MonitorAction
        'Determine what to do with the monitors
        Select Case ActionString.ToLower
            Case "/blank"
                Action = MonitorAction.Blank
            Case "/reveal"
                Action = MonitorAction.Reveal
            Case "/toggle"
                Action = MonitorAction.Toggle
            Case Else
                'Get the percentage for partial dimming
                If ActionString Like "/dim##" Then
                    Action = MonitorAction.PartialDim
                    ' Skips the 4-character "/dim" prefix, so "/dim40" gives 40 / 100 = 0.4.
                    BlankValue = Integer.Parse(ActionString.Substring(4, 2)) / 100
                ElseIf ActionString Like "/toggledim##" Then
                    Action = MonitorAction.TogglePartialDim
                    ' Skips the 10-character "/toggledim" prefix, so "/toggledim75" gives 0.75.
                    BlankValue = Integer.Parse(ActionString.Substring(10, 2)) / 100
                Else
                    'No need to do an error here, nothing would be in BlankMonitorsList now
                End If
        End Select

        'Make the change
        If InvertedSelection Then
            'Do the opposite selection of the specified monitors
            SetMonitorState(GetAllMonitorsExcept(BlankMonitorsList.ToArray), Action, BlankValue, False)
        Else
            'Select the specified monitors
            SetMonitorState(BlankMonitorsList.ToArray, Action, BlankValue, False)
        End If

        Return True
    End Function

#End Region

End Class
