Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.tabs = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.lblAdmin = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboIcon = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboTheme = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpApplication = New System.Windows.Forms.GroupBox()
        Me.picContextWarning = New System.Windows.Forms.PictureBox()
        Me.chkRestoreAtStartup = New System.Windows.Forms.CheckBox()
        Me.chkMinimizeX = New System.Windows.Forms.CheckBox()
        Me.chkUpdateNotify = New System.Windows.Forms.CheckBox()
        Me.chkDesktopContextMenu = New System.Windows.Forms.CheckBox()
        Me.chkPromptBeforeExiting = New System.Windows.Forms.CheckBox()
        Me.chkStartWithWindows = New System.Windows.Forms.CheckBox()
        Me.tabBlanking = New System.Windows.Forms.TabPage()
        Me.grpBlankingBehavior = New System.Windows.Forms.GroupBox()
        Me.chkAggressiveMonitorCheck = New System.Windows.Forms.CheckBox()
        Me.pnlBlockScreensaverOptions = New System.Windows.Forms.FlowLayoutPanel()
        Me.optBlockScreensaverAny = New System.Windows.Forms.RadioButton()
        Me.optBlockScreensaverAnyExceptPrimary = New System.Windows.Forms.RadioButton()
        Me.optBlockScreensaverPrimary = New System.Windows.Forms.RadioButton()
        Me.optBlockScreensaverAll = New System.Windows.Forms.RadioButton()
        Me.chkBlockScreensaver = New System.Windows.Forms.CheckBox()
        Me.chkAutoReload = New System.Windows.Forms.CheckBox()
        Me.chkBlankingShowMouseCursor = New System.Windows.Forms.CheckBox()
        Me.grpBlankingAnimation = New System.Windows.Forms.GroupBox()
        Me.cboEasingFunction = New System.Windows.Forms.ComboBox()
        Me.lblEasingFunction = New System.Windows.Forms.Label()
        Me.txtBlankingDuration = New System.Windows.Forms.NumericUpDown()
        Me.lblBlankingDuration = New System.Windows.Forms.Label()
        Me.tabVirtualScreens = New System.Windows.Forms.TabPage()
        Me.cmdVirtualSave = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdVirtualClear = New System.Windows.Forms.Button()
        Me.cmdVirtualHSplit = New System.Windows.Forms.Button()
        Me.cmdVirtualVSplit = New System.Windows.Forms.Button()
        Me.cmdVirtualCustomSplit = New System.Windows.Forms.Button()
        Me.cmdVirtualJoin = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlVirtualScreens = New System.Windows.Forms.Panel()
        Me.cboPhysicalDisplay = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabShortcuts = New System.Windows.Forms.TabPage()
        Me.lblWin11Warning = New System.Windows.Forms.PictureBox()
        Me.txtMiddleClickAction = New System.Windows.Forms.TextBox()
        Me.txtLeftClickAction = New System.Windows.Forms.TextBox()
        Me.lblMiddleClickAction = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.grdShortcuts = New System.Windows.Forms.DataGridView()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCommand = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tabRules = New System.Windows.Forms.TabPage()
        Me.chkRuleNeverPrimary = New System.Windows.Forms.CheckBox()
        Me.optMatchAll = New System.Windows.Forms.RadioButton()
        Me.optMatchFirst = New System.Windows.Forms.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboRuleRelative = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmdDeleteDimension = New System.Windows.Forms.Button()
        Me.cmdAddDimension = New System.Windows.Forms.Button()
        Me.lblRuleDesc = New System.Windows.Forms.Label()
        Me.txtRuleDimensionHeight = New System.Windows.Forms.TextBox()
        Me.txtRuleDimensionWidth = New System.Windows.Forms.TextBox()
        Me.txtRuleDimensionY = New System.Windows.Forms.TextBox()
        Me.txtRuleDimensionX = New System.Windows.Forms.TextBox()
        Me.lblRuleDimensions = New System.Windows.Forms.Label()
        Me.lstRuleDimensions = New System.Windows.Forms.ListBox()
        Me.cmdRuleDelete = New System.Windows.Forms.Button()
        Me.cmdRuleRename = New System.Windows.Forms.Button()
        Me.cmdRuleCopy = New System.Windows.Forms.Button()
        Me.cmdRuleNew = New System.Windows.Forms.Button()
        Me.lstRules = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.tabWeb = New System.Windows.Forms.TabPage()
        Me.cmdWebStartStop = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtWebPort = New System.Windows.Forms.NumericUpDown()
        Me.txtWebHostname = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkWebEnable = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tabUpdates = New System.Windows.Forms.TabPage()
        Me.cmdCheckForUpdates = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optUpdateFullyAuto = New System.Windows.Forms.RadioButton()
        Me.optUpdateDownloadOnly = New System.Windows.Forms.RadioButton()
        Me.optUpdateCheckOnly = New System.Windows.Forms.RadioButton()
        Me.optUpdateDisable = New System.Windows.Forms.RadioButton()
        Me.lblNoAutoUpdate = New System.Windows.Forms.Label()
        Me.cboUpdateChannel = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.cboUpdateSchedule = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.chkSkipValidation = New System.Windows.Forms.CheckBox()
        Me.cmdClearCurrentUpdate = New System.Windows.Forms.Button()
        Me.cmdResetSkipped = New System.Windows.Forms.Button()
        Me.tabAbout = New System.Windows.Forms.TabPage()
        Me.cmdAboutEULA = New System.Windows.Forms.Button()
        Me.lblAboutVariant = New System.Windows.Forms.Label()
        Me.lblUninstall = New System.Windows.Forms.Label()
        Me.cmdUninstall = New System.Windows.Forms.Button()
        Me.cmdFeedback = New System.Windows.Forms.Button()
        Me.lblAboutLink = New System.Windows.Forms.LinkLabel()
        Me.lblAboutCopyright = New System.Windows.Forms.Label()
        Me.lblAboutVersion = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabs.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpApplication.SuspendLayout()
        CType(Me.picContextWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBlanking.SuspendLayout()
        Me.grpBlankingBehavior.SuspendLayout()
        Me.pnlBlockScreensaverOptions.SuspendLayout()
        Me.grpBlankingAnimation.SuspendLayout()
        CType(Me.txtBlankingDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabVirtualScreens.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.tabShortcuts.SuspendLayout()
        CType(Me.lblWin11Warning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdShortcuts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRules.SuspendLayout()
        Me.tabWeb.SuspendLayout()
        CType(Me.txtWebPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabUpdates.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tabAbout.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabs
        '
        Me.tabs.Controls.Add(Me.tabGeneral)
        Me.tabs.Controls.Add(Me.tabBlanking)
        Me.tabs.Controls.Add(Me.tabVirtualScreens)
        Me.tabs.Controls.Add(Me.tabShortcuts)
        Me.tabs.Controls.Add(Me.tabRules)
        Me.tabs.Controls.Add(Me.tabWeb)
        Me.tabs.Controls.Add(Me.tabUpdates)
        Me.tabs.Controls.Add(Me.tabAbout)
        Me.tabs.Location = New System.Drawing.Point(9, 9)
        Me.tabs.Name = "tabs"
        Me.tabs.SelectedIndex = 0
        Me.tabs.Size = New System.Drawing.Size(504, 434)
        Me.tabs.TabIndex = 0
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.lblAdmin)
        Me.tabGeneral.Controls.Add(Me.GroupBox1)
        Me.tabGeneral.Controls.Add(Me.grpApplication)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 24)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(496, 406)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'lblAdmin
        '
        Me.lblAdmin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblAdmin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdmin.Location = New System.Drawing.Point(16, 344)
        Me.lblAdmin.Name = "lblAdmin"
        Me.lblAdmin.Padding = New System.Windows.Forms.Padding(4)
        Me.lblAdmin.Size = New System.Drawing.Size(464, 48)
        Me.lblAdmin.TabIndex = 2
        Me.lblAdmin.Text = "Some settings cannot be changed here because they were set during installation or" &
    " are restricted by the administrator's policy."
        Me.lblAdmin.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboIcon)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.cboTheme)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 224)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(476, 112)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Appearance"
        '
        'cboIcon
        '
        Me.cboIcon.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIcon.FormattingEnabled = True
        Me.cboIcon.Items.AddRange(New Object() {"Automatic", "Light", "Dark", "Colorful"})
        Me.cboIcon.Location = New System.Drawing.Point(168, 64)
        Me.cboIcon.Name = "cboIcon"
        Me.cboIcon.Size = New System.Drawing.Size(279, 23)
        Me.cboIcon.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(19, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 15)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Taskbar icon:"
        '
        'cboTheme
        '
        Me.cboTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTheme.FormattingEnabled = True
        Me.cboTheme.Items.AddRange(New Object() {"Automatic", "Light", "Dark"})
        Me.cboTheme.Location = New System.Drawing.Point(168, 28)
        Me.cboTheme.Name = "cboTheme"
        Me.cboTheme.Size = New System.Drawing.Size(279, 23)
        Me.cboTheme.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 15)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Theme:"
        '
        'grpApplication
        '
        Me.grpApplication.Controls.Add(Me.picContextWarning)
        Me.grpApplication.Controls.Add(Me.chkRestoreAtStartup)
        Me.grpApplication.Controls.Add(Me.chkMinimizeX)
        Me.grpApplication.Controls.Add(Me.chkUpdateNotify)
        Me.grpApplication.Controls.Add(Me.chkDesktopContextMenu)
        Me.grpApplication.Controls.Add(Me.chkPromptBeforeExiting)
        Me.grpApplication.Controls.Add(Me.chkStartWithWindows)
        Me.grpApplication.Location = New System.Drawing.Point(9, 18)
        Me.grpApplication.Name = "grpApplication"
        Me.grpApplication.Size = New System.Drawing.Size(476, 198)
        Me.grpApplication.TabIndex = 0
        Me.grpApplication.TabStop = False
        Me.grpApplication.Text = "Application"
        '
        'picContextWarning
        '
        Me.picContextWarning.Image = CType(resources.GetObject("picContextWarning.Image"), System.Drawing.Image)
        Me.picContextWarning.Location = New System.Drawing.Point(304, 84)
        Me.picContextWarning.Name = "picContextWarning"
        Me.picContextWarning.Size = New System.Drawing.Size(16, 16)
        Me.picContextWarning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picContextWarning.TabIndex = 10
        Me.picContextWarning.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picContextWarning, "Windows 11 requires an additional package to be installed to support desktop cont" &
        "ext menus. Click for more information.")
        Me.picContextWarning.Visible = False
        '
        'chkRestoreAtStartup
        '
        Me.chkRestoreAtStartup.AutoSize = True
        Me.chkRestoreAtStartup.Location = New System.Drawing.Point(19, 168)
        Me.chkRestoreAtStartup.Name = "chkRestoreAtStartup"
        Me.chkRestoreAtStartup.Size = New System.Drawing.Size(321, 19)
        Me.chkRestoreAtStartup.TabIndex = 5
        Me.chkRestoreAtStartup.Text = "Restore previous blanking, scraps, and mirrors at startup"
        Me.chkRestoreAtStartup.UseVisualStyleBackColor = True
        '
        'chkMinimizeX
        '
        Me.chkMinimizeX.AutoSize = True
        Me.chkMinimizeX.Location = New System.Drawing.Point(19, 140)
        Me.chkMinimizeX.Name = "chkMinimizeX"
        Me.chkMinimizeX.Size = New System.Drawing.Size(122, 19)
        Me.chkMinimizeX.TabIndex = 4
        Me.chkMinimizeX.Text = "Minimize on close"
        Me.chkMinimizeX.UseVisualStyleBackColor = True
        '
        'chkUpdateNotify
        '
        Me.chkUpdateNotify.AutoSize = True
        Me.chkUpdateNotify.Location = New System.Drawing.Point(19, 112)
        Me.chkUpdateNotify.Name = "chkUpdateNotify"
        Me.chkUpdateNotify.Size = New System.Drawing.Size(219, 19)
        Me.chkUpdateNotify.TabIndex = 3
        Me.chkUpdateNotify.Text = "Notify me of updates when available"
        Me.chkUpdateNotify.UseVisualStyleBackColor = True
        '
        'chkDesktopContextMenu
        '
        Me.chkDesktopContextMenu.AutoSize = True
        Me.chkDesktopContextMenu.Location = New System.Drawing.Point(19, 83)
        Me.chkDesktopContextMenu.Name = "chkDesktopContextMenu"
        Me.chkDesktopContextMenu.Size = New System.Drawing.Size(284, 19)
        Me.chkDesktopContextMenu.TabIndex = 2
        Me.chkDesktopContextMenu.Text = "Add ""Blank this screen"" to desktop context menu"
        Me.chkDesktopContextMenu.UseVisualStyleBackColor = True
        '
        'chkPromptBeforeExiting
        '
        Me.chkPromptBeforeExiting.AutoSize = True
        Me.chkPromptBeforeExiting.Location = New System.Drawing.Point(19, 55)
        Me.chkPromptBeforeExiting.Name = "chkPromptBeforeExiting"
        Me.chkPromptBeforeExiting.Size = New System.Drawing.Size(228, 19)
        Me.chkPromptBeforeExiting.TabIndex = 1
        Me.chkPromptBeforeExiting.Text = "Warn before exiting if a screen is blank"
        Me.chkPromptBeforeExiting.UseVisualStyleBackColor = True
        '
        'chkStartWithWindows
        '
        Me.chkStartWithWindows.AutoSize = True
        Me.chkStartWithWindows.Location = New System.Drawing.Point(19, 28)
        Me.chkStartWithWindows.Name = "chkStartWithWindows"
        Me.chkStartWithWindows.Size = New System.Drawing.Size(128, 19)
        Me.chkStartWithWindows.TabIndex = 0
        Me.chkStartWithWindows.Text = "Start with Windows"
        Me.chkStartWithWindows.UseVisualStyleBackColor = True
        '
        'tabBlanking
        '
        Me.tabBlanking.Controls.Add(Me.grpBlankingBehavior)
        Me.tabBlanking.Controls.Add(Me.grpBlankingAnimation)
        Me.tabBlanking.Location = New System.Drawing.Point(4, 24)
        Me.tabBlanking.Name = "tabBlanking"
        Me.tabBlanking.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBlanking.Size = New System.Drawing.Size(496, 406)
        Me.tabBlanking.TabIndex = 4
        Me.tabBlanking.Text = "Blanking"
        Me.tabBlanking.UseVisualStyleBackColor = True
        '
        'grpBlankingBehavior
        '
        Me.grpBlankingBehavior.Controls.Add(Me.chkAggressiveMonitorCheck)
        Me.grpBlankingBehavior.Controls.Add(Me.pnlBlockScreensaverOptions)
        Me.grpBlankingBehavior.Controls.Add(Me.chkBlockScreensaver)
        Me.grpBlankingBehavior.Controls.Add(Me.chkAutoReload)
        Me.grpBlankingBehavior.Controls.Add(Me.chkBlankingShowMouseCursor)
        Me.grpBlankingBehavior.Location = New System.Drawing.Point(8, 136)
        Me.grpBlankingBehavior.Name = "grpBlankingBehavior"
        Me.grpBlankingBehavior.Size = New System.Drawing.Size(476, 184)
        Me.grpBlankingBehavior.TabIndex = 4
        Me.grpBlankingBehavior.TabStop = False
        Me.grpBlankingBehavior.Text = "Behavior"
        '
        'chkAggressiveMonitorCheck
        '
        Me.chkAggressiveMonitorCheck.AutoSize = True
        Me.chkAggressiveMonitorCheck.Location = New System.Drawing.Point(19, 86)
        Me.chkAggressiveMonitorCheck.Name = "chkAggressiveMonitorCheck"
        Me.chkAggressiveMonitorCheck.Size = New System.Drawing.Size(355, 19)
        Me.chkAggressiveMonitorCheck.TabIndex = 10
        Me.chkAggressiveMonitorCheck.Text = "Aggressively check for monitor changes (uses more resources)"
        Me.chkAggressiveMonitorCheck.UseVisualStyleBackColor = True
        '
        'pnlBlockScreensaverOptions
        '
        Me.pnlBlockScreensaverOptions.Controls.Add(Me.optBlockScreensaverAny)
        Me.pnlBlockScreensaverOptions.Controls.Add(Me.optBlockScreensaverAnyExceptPrimary)
        Me.pnlBlockScreensaverOptions.Controls.Add(Me.optBlockScreensaverPrimary)
        Me.pnlBlockScreensaverOptions.Controls.Add(Me.optBlockScreensaverAll)
        Me.pnlBlockScreensaverOptions.Location = New System.Drawing.Point(40, 139)
        Me.pnlBlockScreensaverOptions.Name = "pnlBlockScreensaverOptions"
        Me.pnlBlockScreensaverOptions.Size = New System.Drawing.Size(432, 32)
        Me.pnlBlockScreensaverOptions.TabIndex = 9
        '
        'optBlockScreensaverAny
        '
        Me.optBlockScreensaverAny.AutoSize = True
        Me.optBlockScreensaverAny.Checked = True
        Me.optBlockScreensaverAny.Location = New System.Drawing.Point(3, 3)
        Me.optBlockScreensaverAny.Name = "optBlockScreensaverAny"
        Me.optBlockScreensaverAny.Size = New System.Drawing.Size(46, 19)
        Me.optBlockScreensaverAny.TabIndex = 9
        Me.optBlockScreensaverAny.TabStop = True
        Me.optBlockScreensaverAny.Text = "Any"
        Me.optBlockScreensaverAny.UseVisualStyleBackColor = True
        '
        'optBlockScreensaverAnyExceptPrimary
        '
        Me.optBlockScreensaverAnyExceptPrimary.AutoSize = True
        Me.optBlockScreensaverAnyExceptPrimary.Location = New System.Drawing.Point(55, 3)
        Me.optBlockScreensaverAnyExceptPrimary.Name = "optBlockScreensaverAnyExceptPrimary"
        Me.optBlockScreensaverAnyExceptPrimary.Size = New System.Drawing.Size(127, 19)
        Me.optBlockScreensaverAnyExceptPrimary.TabIndex = 11
        Me.optBlockScreensaverAnyExceptPrimary.Text = "Any except Primary"
        Me.optBlockScreensaverAnyExceptPrimary.UseVisualStyleBackColor = True
        '
        'optBlockScreensaverPrimary
        '
        Me.optBlockScreensaverPrimary.AutoSize = True
        Me.optBlockScreensaverPrimary.Location = New System.Drawing.Point(188, 3)
        Me.optBlockScreensaverPrimary.Name = "optBlockScreensaverPrimary"
        Me.optBlockScreensaverPrimary.Size = New System.Drawing.Size(92, 19)
        Me.optBlockScreensaverPrimary.TabIndex = 10
        Me.optBlockScreensaverPrimary.Text = "Primary only"
        Me.optBlockScreensaverPrimary.UseVisualStyleBackColor = True
        '
        'optBlockScreensaverAll
        '
        Me.optBlockScreensaverAll.AutoSize = True
        Me.optBlockScreensaverAll.Location = New System.Drawing.Point(286, 3)
        Me.optBlockScreensaverAll.Name = "optBlockScreensaverAll"
        Me.optBlockScreensaverAll.Size = New System.Drawing.Size(39, 19)
        Me.optBlockScreensaverAll.TabIndex = 8
        Me.optBlockScreensaverAll.Text = "All"
        Me.optBlockScreensaverAll.UseVisualStyleBackColor = True
        '
        'chkBlockScreensaver
        '
        Me.chkBlockScreensaver.AutoSize = True
        Me.chkBlockScreensaver.Location = New System.Drawing.Point(19, 113)
        Me.chkBlockScreensaver.Name = "chkBlockScreensaver"
        Me.chkBlockScreensaver.Size = New System.Drawing.Size(377, 19)
        Me.chkBlockScreensaver.TabIndex = 7
        Me.chkBlockScreensaver.Text = "Block system screensaver and sleep timer when a screen is blanked"
        Me.chkBlockScreensaver.UseVisualStyleBackColor = True
        '
        'chkAutoReload
        '
        Me.chkAutoReload.AutoSize = True
        Me.chkAutoReload.Location = New System.Drawing.Point(19, 59)
        Me.chkAutoReload.Name = "chkAutoReload"
        Me.chkAutoReload.Size = New System.Drawing.Size(449, 19)
        Me.chkAutoReload.TabIndex = 6
        Me.chkAutoReload.Text = "Automatically reload screen layout when physical display configuration changes"
        Me.chkAutoReload.UseVisualStyleBackColor = True
        '
        'chkBlankingShowMouseCursor
        '
        Me.chkBlankingShowMouseCursor.AutoSize = True
        Me.chkBlankingShowMouseCursor.Location = New System.Drawing.Point(19, 32)
        Me.chkBlankingShowMouseCursor.Name = "chkBlankingShowMouseCursor"
        Me.chkBlankingShowMouseCursor.Size = New System.Drawing.Size(221, 19)
        Me.chkBlankingShowMouseCursor.TabIndex = 5
        Me.chkBlankingShowMouseCursor.Text = "Show mouse cursor on blank screens"
        Me.chkBlankingShowMouseCursor.UseVisualStyleBackColor = True
        '
        'grpBlankingAnimation
        '
        Me.grpBlankingAnimation.Controls.Add(Me.cboEasingFunction)
        Me.grpBlankingAnimation.Controls.Add(Me.lblEasingFunction)
        Me.grpBlankingAnimation.Controls.Add(Me.txtBlankingDuration)
        Me.grpBlankingAnimation.Controls.Add(Me.lblBlankingDuration)
        Me.grpBlankingAnimation.Location = New System.Drawing.Point(8, 24)
        Me.grpBlankingAnimation.Name = "grpBlankingAnimation"
        Me.grpBlankingAnimation.Size = New System.Drawing.Size(476, 104)
        Me.grpBlankingAnimation.TabIndex = 3
        Me.grpBlankingAnimation.TabStop = False
        Me.grpBlankingAnimation.Text = "Animation"
        '
        'cboEasingFunction
        '
        Me.cboEasingFunction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEasingFunction.FormattingEnabled = True
        Me.cboEasingFunction.Items.AddRange(New Object() {"Linear", "Ease In", "Ease Out", "Ease In Out"})
        Me.cboEasingFunction.Location = New System.Drawing.Point(168, 65)
        Me.cboEasingFunction.Name = "cboEasingFunction"
        Me.cboEasingFunction.Size = New System.Drawing.Size(279, 23)
        Me.cboEasingFunction.TabIndex = 4
        '
        'lblEasingFunction
        '
        Me.lblEasingFunction.AutoSize = True
        Me.lblEasingFunction.Location = New System.Drawing.Point(19, 65)
        Me.lblEasingFunction.Name = "lblEasingFunction"
        Me.lblEasingFunction.Size = New System.Drawing.Size(92, 15)
        Me.lblEasingFunction.TabIndex = 2
        Me.lblEasingFunction.Text = "Easing function:"
        '
        'txtBlankingDuration
        '
        Me.txtBlankingDuration.Location = New System.Drawing.Point(168, 28)
        Me.txtBlankingDuration.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.txtBlankingDuration.Name = "txtBlankingDuration"
        Me.txtBlankingDuration.Size = New System.Drawing.Size(131, 23)
        Me.txtBlankingDuration.TabIndex = 1
        '
        'lblBlankingDuration
        '
        Me.lblBlankingDuration.AutoSize = True
        Me.lblBlankingDuration.Location = New System.Drawing.Point(19, 28)
        Me.lblBlankingDuration.Name = "lblBlankingDuration"
        Me.lblBlankingDuration.Size = New System.Drawing.Size(131, 15)
        Me.lblBlankingDuration.TabIndex = 0
        Me.lblBlankingDuration.Text = "Blanking duration (ms):"
        '
        'tabVirtualScreens
        '
        Me.tabVirtualScreens.Controls.Add(Me.cmdVirtualSave)
        Me.tabVirtualScreens.Controls.Add(Me.FlowLayoutPanel1)
        Me.tabVirtualScreens.Controls.Add(Me.Label3)
        Me.tabVirtualScreens.Controls.Add(Me.pnlVirtualScreens)
        Me.tabVirtualScreens.Controls.Add(Me.cboPhysicalDisplay)
        Me.tabVirtualScreens.Controls.Add(Me.Label2)
        Me.tabVirtualScreens.Controls.Add(Me.Label1)
        Me.tabVirtualScreens.Location = New System.Drawing.Point(4, 24)
        Me.tabVirtualScreens.Name = "tabVirtualScreens"
        Me.tabVirtualScreens.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVirtualScreens.Size = New System.Drawing.Size(496, 406)
        Me.tabVirtualScreens.TabIndex = 1
        Me.tabVirtualScreens.Text = "Virtual Screens"
        Me.tabVirtualScreens.UseVisualStyleBackColor = True
        '
        'cmdVirtualSave
        '
        Me.cmdVirtualSave.Enabled = False
        Me.cmdVirtualSave.Location = New System.Drawing.Point(392, 351)
        Me.cmdVirtualSave.Name = "cmdVirtualSave"
        Me.cmdVirtualSave.Size = New System.Drawing.Size(84, 27)
        Me.cmdVirtualSave.TabIndex = 11
        Me.cmdVirtualSave.Text = "Save"
        Me.cmdVirtualSave.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdVirtualClear)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdVirtualHSplit)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdVirtualVSplit)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdVirtualCustomSplit)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdVirtualJoin)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(19, 111)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(457, 37)
        Me.FlowLayoutPanel1.TabIndex = 3
        '
        'cmdVirtualClear
        '
        Me.cmdVirtualClear.AutoSize = True
        Me.cmdVirtualClear.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdVirtualClear.Enabled = False
        Me.cmdVirtualClear.Location = New System.Drawing.Point(3, 3)
        Me.cmdVirtualClear.Name = "cmdVirtualClear"
        Me.cmdVirtualClear.Size = New System.Drawing.Size(44, 25)
        Me.cmdVirtualClear.TabIndex = 4
        Me.cmdVirtualClear.Text = "Clear"
        Me.cmdVirtualClear.UseVisualStyleBackColor = True
        Me.cmdVirtualClear.Visible = False
        '
        'cmdVirtualHSplit
        '
        Me.cmdVirtualHSplit.AutoSize = True
        Me.cmdVirtualHSplit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdVirtualHSplit.Enabled = False
        Me.cmdVirtualHSplit.Location = New System.Drawing.Point(53, 3)
        Me.cmdVirtualHSplit.Name = "cmdVirtualHSplit"
        Me.cmdVirtualHSplit.Size = New System.Drawing.Size(71, 25)
        Me.cmdVirtualHSplit.TabIndex = 5
        Me.cmdVirtualHSplit.Text = "Horiz Split"
        Me.cmdVirtualHSplit.UseVisualStyleBackColor = True
        '
        'cmdVirtualVSplit
        '
        Me.cmdVirtualVSplit.AutoSize = True
        Me.cmdVirtualVSplit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdVirtualVSplit.Enabled = False
        Me.cmdVirtualVSplit.Location = New System.Drawing.Point(130, 3)
        Me.cmdVirtualVSplit.Name = "cmdVirtualVSplit"
        Me.cmdVirtualVSplit.Size = New System.Drawing.Size(63, 25)
        Me.cmdVirtualVSplit.TabIndex = 6
        Me.cmdVirtualVSplit.Text = "Vert Split"
        Me.cmdVirtualVSplit.UseVisualStyleBackColor = True
        '
        'cmdVirtualCustomSplit
        '
        Me.cmdVirtualCustomSplit.AutoSize = True
        Me.cmdVirtualCustomSplit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdVirtualCustomSplit.Enabled = False
        Me.cmdVirtualCustomSplit.Location = New System.Drawing.Point(199, 3)
        Me.cmdVirtualCustomSplit.Name = "cmdVirtualCustomSplit"
        Me.cmdVirtualCustomSplit.Size = New System.Drawing.Size(85, 25)
        Me.cmdVirtualCustomSplit.TabIndex = 7
        Me.cmdVirtualCustomSplit.Text = "Custom Split"
        Me.cmdVirtualCustomSplit.UseVisualStyleBackColor = True
        '
        'cmdVirtualJoin
        '
        Me.cmdVirtualJoin.AutoSize = True
        Me.cmdVirtualJoin.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdVirtualJoin.Enabled = False
        Me.cmdVirtualJoin.Location = New System.Drawing.Point(290, 3)
        Me.cmdVirtualJoin.Name = "cmdVirtualJoin"
        Me.cmdVirtualJoin.Size = New System.Drawing.Size(66, 25)
        Me.cmdVirtualJoin.TabIndex = 8
        Me.cmdVirtualJoin.Text = "Combine"
        Me.cmdVirtualJoin.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 351)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(222, 15)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Click and drag to select multiple screens."
        '
        'pnlVirtualScreens
        '
        Me.pnlVirtualScreens.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlVirtualScreens.Location = New System.Drawing.Point(19, 148)
        Me.pnlVirtualScreens.Name = "pnlVirtualScreens"
        Me.pnlVirtualScreens.Size = New System.Drawing.Size(457, 194)
        Me.pnlVirtualScreens.TabIndex = 9
        '
        'cboPhysicalDisplay
        '
        Me.cboPhysicalDisplay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPhysicalDisplay.FormattingEnabled = True
        Me.cboPhysicalDisplay.Location = New System.Drawing.Point(121, 74)
        Me.cboPhysicalDisplay.Name = "cboPhysicalDisplay"
        Me.cboPhysicalDisplay.Size = New System.Drawing.Size(354, 23)
        Me.cboPhysicalDisplay.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Physical display:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(476, 55)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'tabShortcuts
        '
        Me.tabShortcuts.Controls.Add(Me.lblWin11Warning)
        Me.tabShortcuts.Controls.Add(Me.txtMiddleClickAction)
        Me.tabShortcuts.Controls.Add(Me.txtLeftClickAction)
        Me.tabShortcuts.Controls.Add(Me.lblMiddleClickAction)
        Me.tabShortcuts.Controls.Add(Me.Label5)
        Me.tabShortcuts.Controls.Add(Me.grdShortcuts)
        Me.tabShortcuts.Controls.Add(Me.Label7)
        Me.tabShortcuts.Location = New System.Drawing.Point(4, 24)
        Me.tabShortcuts.Name = "tabShortcuts"
        Me.tabShortcuts.Size = New System.Drawing.Size(496, 406)
        Me.tabShortcuts.TabIndex = 3
        Me.tabShortcuts.Text = "Shortcuts"
        Me.tabShortcuts.UseVisualStyleBackColor = True
        '
        'lblWin11Warning
        '
        Me.lblWin11Warning.Image = CType(resources.GetObject("lblWin11Warning.Image"), System.Drawing.Image)
        Me.lblWin11Warning.Location = New System.Drawing.Point(160, 108)
        Me.lblWin11Warning.Name = "lblWin11Warning"
        Me.lblWin11Warning.Size = New System.Drawing.Size(16, 16)
        Me.lblWin11Warning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.lblWin11Warning.TabIndex = 9
        Me.lblWin11Warning.TabStop = False
        Me.ToolTip1.SetToolTip(Me.lblWin11Warning, "Windows 11 does not support middle click on system tray icons")
        Me.lblWin11Warning.Visible = False
        '
        'txtMiddleClickAction
        '
        Me.txtMiddleClickAction.Location = New System.Drawing.Point(184, 104)
        Me.txtMiddleClickAction.Name = "txtMiddleClickAction"
        Me.txtMiddleClickAction.Size = New System.Drawing.Size(288, 23)
        Me.txtMiddleClickAction.TabIndex = 7
        '
        'txtLeftClickAction
        '
        Me.txtLeftClickAction.Location = New System.Drawing.Point(184, 64)
        Me.txtLeftClickAction.Name = "txtLeftClickAction"
        Me.txtLeftClickAction.Size = New System.Drawing.Size(288, 23)
        Me.txtLeftClickAction.TabIndex = 6
        '
        'lblMiddleClickAction
        '
        Me.lblMiddleClickAction.AutoSize = True
        Me.lblMiddleClickAction.Location = New System.Drawing.Point(24, 104)
        Me.lblMiddleClickAction.Name = "lblMiddleClickAction"
        Me.lblMiddleClickAction.Size = New System.Drawing.Size(110, 15)
        Me.lblMiddleClickAction.TabIndex = 2
        Me.lblMiddleClickAction.Text = "Middle click action:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(24, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(93, 15)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Left click action:"
        '
        'grdShortcuts
        '
        Me.grdShortcuts.BackgroundColor = System.Drawing.SystemColors.Control
        Me.grdShortcuts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdShortcuts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.colCommand})
        Me.grdShortcuts.Location = New System.Drawing.Point(24, 144)
        Me.grdShortcuts.Name = "grdShortcuts"
        Me.grdShortcuts.Size = New System.Drawing.Size(448, 240)
        Me.grdShortcuts.TabIndex = 0
        '
        'colName
        '
        Me.colName.HeaderText = "Shortcut Name"
        Me.colName.Name = "colName"
        Me.colName.Width = 150
        '
        'colCommand
        '
        Me.colCommand.HeaderText = "Command Line"
        Me.colCommand.Name = "colCommand"
        Me.colCommand.Width = 250
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(24, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(448, 40)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Specify command lines to run from the tray icon and app menu" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Example: /blank a" &
    "llexcept current"
        '
        'tabRules
        '
        Me.tabRules.Controls.Add(Me.chkRuleNeverPrimary)
        Me.tabRules.Controls.Add(Me.optMatchAll)
        Me.tabRules.Controls.Add(Me.optMatchFirst)
        Me.tabRules.Controls.Add(Me.Label15)
        Me.tabRules.Controls.Add(Me.cboRuleRelative)
        Me.tabRules.Controls.Add(Me.Label14)
        Me.tabRules.Controls.Add(Me.cmdDeleteDimension)
        Me.tabRules.Controls.Add(Me.cmdAddDimension)
        Me.tabRules.Controls.Add(Me.lblRuleDesc)
        Me.tabRules.Controls.Add(Me.txtRuleDimensionHeight)
        Me.tabRules.Controls.Add(Me.txtRuleDimensionWidth)
        Me.tabRules.Controls.Add(Me.txtRuleDimensionY)
        Me.tabRules.Controls.Add(Me.txtRuleDimensionX)
        Me.tabRules.Controls.Add(Me.lblRuleDimensions)
        Me.tabRules.Controls.Add(Me.lstRuleDimensions)
        Me.tabRules.Controls.Add(Me.cmdRuleDelete)
        Me.tabRules.Controls.Add(Me.cmdRuleRename)
        Me.tabRules.Controls.Add(Me.cmdRuleCopy)
        Me.tabRules.Controls.Add(Me.cmdRuleNew)
        Me.tabRules.Controls.Add(Me.lstRules)
        Me.tabRules.Controls.Add(Me.Label13)
        Me.tabRules.Location = New System.Drawing.Point(4, 24)
        Me.tabRules.Name = "tabRules"
        Me.tabRules.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRules.Size = New System.Drawing.Size(496, 406)
        Me.tabRules.TabIndex = 7
        Me.tabRules.Text = "Rules"
        Me.tabRules.UseVisualStyleBackColor = True
        '
        'chkRuleNeverPrimary
        '
        Me.chkRuleNeverPrimary.AutoSize = True
        Me.chkRuleNeverPrimary.Location = New System.Drawing.Point(272, 368)
        Me.chkRuleNeverPrimary.Name = "chkRuleNeverPrimary"
        Me.chkRuleNeverPrimary.Size = New System.Drawing.Size(138, 19)
        Me.chkRuleNeverPrimary.TabIndex = 39
        Me.chkRuleNeverPrimary.Text = "Never match primary"
        Me.chkRuleNeverPrimary.UseVisualStyleBackColor = True
        '
        'optMatchAll
        '
        Me.optMatchAll.AutoSize = True
        Me.optMatchAll.Location = New System.Drawing.Point(208, 368)
        Me.optMatchAll.Name = "optMatchAll"
        Me.optMatchAll.Size = New System.Drawing.Size(39, 19)
        Me.optMatchAll.TabIndex = 38
        Me.optMatchAll.TabStop = True
        Me.optMatchAll.Text = "All"
        Me.optMatchAll.UseVisualStyleBackColor = True
        '
        'optMatchFirst
        '
        Me.optMatchFirst.AutoSize = True
        Me.optMatchFirst.Location = New System.Drawing.Point(144, 368)
        Me.optMatchFirst.Name = "optMatchFirst"
        Me.optMatchFirst.Size = New System.Drawing.Size(47, 19)
        Me.optMatchFirst.TabIndex = 37
        Me.optMatchFirst.TabStop = True
        Me.optMatchFirst.Text = "First"
        Me.optMatchFirst.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(16, 368)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(44, 15)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "Match:"
        '
        'cboRuleRelative
        '
        Me.cboRuleRelative.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRuleRelative.FormattingEnabled = True
        Me.cboRuleRelative.Items.AddRange(New Object() {"(None)", "Above", "Below", "Left", "Right"})
        Me.cboRuleRelative.Location = New System.Drawing.Point(144, 336)
        Me.cboRuleRelative.Name = "cboRuleRelative"
        Me.cboRuleRelative.Size = New System.Drawing.Size(336, 23)
        Me.cboRuleRelative.TabIndex = 35
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(16, 336)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(109, 15)
        Me.Label14.TabIndex = 34
        Me.Label14.Text = "Relative to primary:"
        '
        'cmdDeleteDimension
        '
        Me.cmdDeleteDimension.Location = New System.Drawing.Point(432, 272)
        Me.cmdDeleteDimension.Name = "cmdDeleteDimension"
        Me.cmdDeleteDimension.Size = New System.Drawing.Size(48, 24)
        Me.cmdDeleteDimension.TabIndex = 33
        Me.cmdDeleteDimension.Text = "Del"
        Me.cmdDeleteDimension.UseVisualStyleBackColor = True
        '
        'cmdAddDimension
        '
        Me.cmdAddDimension.Location = New System.Drawing.Point(376, 272)
        Me.cmdAddDimension.Name = "cmdAddDimension"
        Me.cmdAddDimension.Size = New System.Drawing.Size(48, 24)
        Me.cmdAddDimension.TabIndex = 32
        Me.cmdAddDimension.Text = "Add"
        Me.cmdAddDimension.UseVisualStyleBackColor = True
        '
        'lblRuleDesc
        '
        Me.lblRuleDesc.AutoSize = True
        Me.lblRuleDesc.Location = New System.Drawing.Point(16, 304)
        Me.lblRuleDesc.Name = "lblRuleDesc"
        Me.lblRuleDesc.Size = New System.Drawing.Size(427, 15)
        Me.lblRuleDesc.TabIndex = 31
        Me.lblRuleDesc.Text = "Enter X to match any value in that dimension. Try to be as restrictive as possibl" &
    "e."
        '
        'txtRuleDimensionHeight
        '
        Me.txtRuleDimensionHeight.Location = New System.Drawing.Point(304, 272)
        Me.txtRuleDimensionHeight.Name = "txtRuleDimensionHeight"
        Me.txtRuleDimensionHeight.Size = New System.Drawing.Size(64, 23)
        Me.txtRuleDimensionHeight.TabIndex = 30
        '
        'txtRuleDimensionWidth
        '
        Me.txtRuleDimensionWidth.Location = New System.Drawing.Point(232, 272)
        Me.txtRuleDimensionWidth.Name = "txtRuleDimensionWidth"
        Me.txtRuleDimensionWidth.Size = New System.Drawing.Size(64, 23)
        Me.txtRuleDimensionWidth.TabIndex = 29
        '
        'txtRuleDimensionY
        '
        Me.txtRuleDimensionY.Location = New System.Drawing.Point(160, 272)
        Me.txtRuleDimensionY.Name = "txtRuleDimensionY"
        Me.txtRuleDimensionY.Size = New System.Drawing.Size(64, 23)
        Me.txtRuleDimensionY.TabIndex = 28
        '
        'txtRuleDimensionX
        '
        Me.txtRuleDimensionX.Location = New System.Drawing.Point(88, 272)
        Me.txtRuleDimensionX.Name = "txtRuleDimensionX"
        Me.txtRuleDimensionX.Size = New System.Drawing.Size(64, 23)
        Me.txtRuleDimensionX.TabIndex = 27
        '
        'lblRuleDimensions
        '
        Me.lblRuleDimensions.AutoSize = True
        Me.lblRuleDimensions.Location = New System.Drawing.Point(16, 272)
        Me.lblRuleDimensions.Name = "lblRuleDimensions"
        Me.lblRuleDimensions.Size = New System.Drawing.Size(72, 15)
        Me.lblRuleDimensions.TabIndex = 26
        Me.lblRuleDimensions.Text = "Dimensions:"
        '
        'lstRuleDimensions
        '
        Me.lstRuleDimensions.FormattingEnabled = True
        Me.lstRuleDimensions.ItemHeight = 15
        Me.lstRuleDimensions.Location = New System.Drawing.Point(16, 184)
        Me.lstRuleDimensions.Name = "lstRuleDimensions"
        Me.lstRuleDimensions.Size = New System.Drawing.Size(464, 79)
        Me.lstRuleDimensions.TabIndex = 25
        '
        'cmdRuleDelete
        '
        Me.cmdRuleDelete.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRuleDelete.Location = New System.Drawing.Point(304, 144)
        Me.cmdRuleDelete.Name = "cmdRuleDelete"
        Me.cmdRuleDelete.Size = New System.Drawing.Size(88, 27)
        Me.cmdRuleDelete.TabIndex = 24
        Me.cmdRuleDelete.Text = "Delete"
        Me.cmdRuleDelete.UseVisualStyleBackColor = True
        '
        'cmdRuleRename
        '
        Me.cmdRuleRename.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRuleRename.Location = New System.Drawing.Point(208, 144)
        Me.cmdRuleRename.Name = "cmdRuleRename"
        Me.cmdRuleRename.Size = New System.Drawing.Size(88, 27)
        Me.cmdRuleRename.TabIndex = 23
        Me.cmdRuleRename.Text = "Rename"
        Me.cmdRuleRename.UseVisualStyleBackColor = True
        '
        'cmdRuleCopy
        '
        Me.cmdRuleCopy.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRuleCopy.Location = New System.Drawing.Point(112, 144)
        Me.cmdRuleCopy.Name = "cmdRuleCopy"
        Me.cmdRuleCopy.Size = New System.Drawing.Size(88, 27)
        Me.cmdRuleCopy.TabIndex = 22
        Me.cmdRuleCopy.Text = "Copy"
        Me.cmdRuleCopy.UseVisualStyleBackColor = True
        '
        'cmdRuleNew
        '
        Me.cmdRuleNew.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRuleNew.Location = New System.Drawing.Point(16, 144)
        Me.cmdRuleNew.Name = "cmdRuleNew"
        Me.cmdRuleNew.Size = New System.Drawing.Size(88, 27)
        Me.cmdRuleNew.TabIndex = 21
        Me.cmdRuleNew.Text = "New"
        Me.cmdRuleNew.UseVisualStyleBackColor = True
        '
        'lstRules
        '
        Me.lstRules.FormattingEnabled = True
        Me.lstRules.ItemHeight = 15
        Me.lstRules.Location = New System.Drawing.Point(16, 56)
        Me.lstRules.Name = "lstRules"
        Me.lstRules.Size = New System.Drawing.Size(464, 79)
        Me.lstRules.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(24, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(448, 40)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Specify rule-based identifiers to match a screen. Use this in command lines, for " &
    "example: /blank rule example"
        '
        'tabWeb
        '
        Me.tabWeb.Controls.Add(Me.cmdWebStartStop)
        Me.tabWeb.Controls.Add(Me.Label12)
        Me.tabWeb.Controls.Add(Me.Label11)
        Me.tabWeb.Controls.Add(Me.txtWebPort)
        Me.tabWeb.Controls.Add(Me.txtWebHostname)
        Me.tabWeb.Controls.Add(Me.Label10)
        Me.tabWeb.Controls.Add(Me.chkWebEnable)
        Me.tabWeb.Controls.Add(Me.Label9)
        Me.tabWeb.Location = New System.Drawing.Point(4, 24)
        Me.tabWeb.Name = "tabWeb"
        Me.tabWeb.Size = New System.Drawing.Size(496, 406)
        Me.tabWeb.TabIndex = 6
        Me.tabWeb.Text = "Web"
        Me.tabWeb.UseVisualStyleBackColor = True
        '
        'cmdWebStartStop
        '
        Me.cmdWebStartStop.Location = New System.Drawing.Point(400, 40)
        Me.cmdWebStartStop.Name = "cmdWebStartStop"
        Me.cmdWebStartStop.Size = New System.Drawing.Size(80, 24)
        Me.cmdWebStartStop.TabIndex = 7
        Me.cmdWebStartStop.Text = "Start"
        Me.cmdWebStartStop.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(13, 125)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(466, 150)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = resources.GetString("Label12.Text")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 93)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 15)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "http://"
        '
        'txtWebPort
        '
        Me.txtWebPort.Location = New System.Drawing.Point(316, 94)
        Me.txtWebPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.txtWebPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtWebPort.Name = "txtWebPort"
        Me.txtWebPort.Size = New System.Drawing.Size(102, 23)
        Me.txtWebPort.TabIndex = 4
        Me.txtWebPort.Value = New Decimal(New Integer() {31337, 0, 0, 0})
        '
        'txtWebHostname
        '
        Me.txtWebHostname.Location = New System.Drawing.Point(54, 93)
        Me.txtWebHostname.Name = "txtWebHostname"
        Me.txtWebHostname.Size = New System.Drawing.Size(256, 23)
        Me.txtWebHostname.TabIndex = 3
        Me.txtWebHostname.Text = "localhost"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(113, 15)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Hostname and Port:"
        '
        'chkWebEnable
        '
        Me.chkWebEnable.AutoSize = True
        Me.chkWebEnable.Location = New System.Drawing.Point(12, 41)
        Me.chkWebEnable.Name = "chkWebEnable"
        Me.chkWebEnable.Size = New System.Drawing.Size(120, 19)
        Me.chkWebEnable.TabIndex = 1
        Me.chkWebEnable.Text = "Enable web server"
        Me.chkWebEnable.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(9, 14)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(471, 24)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "You can control MultiscreenBlank over the network by enabling the web server."
        '
        'tabUpdates
        '
        Me.tabUpdates.Controls.Add(Me.cmdCheckForUpdates)
        Me.tabUpdates.Controls.Add(Me.GroupBox2)
        Me.tabUpdates.Controls.Add(Me.lblNoAutoUpdate)
        Me.tabUpdates.Controls.Add(Me.cboUpdateChannel)
        Me.tabUpdates.Controls.Add(Me.Label42)
        Me.tabUpdates.Controls.Add(Me.cboUpdateSchedule)
        Me.tabUpdates.Controls.Add(Me.Label41)
        Me.tabUpdates.Controls.Add(Me.chkSkipValidation)
        Me.tabUpdates.Controls.Add(Me.cmdClearCurrentUpdate)
        Me.tabUpdates.Controls.Add(Me.cmdResetSkipped)
        Me.tabUpdates.Location = New System.Drawing.Point(4, 24)
        Me.tabUpdates.Name = "tabUpdates"
        Me.tabUpdates.Padding = New System.Windows.Forms.Padding(3)
        Me.tabUpdates.Size = New System.Drawing.Size(496, 406)
        Me.tabUpdates.TabIndex = 5
        Me.tabUpdates.Text = "Updates"
        Me.tabUpdates.UseVisualStyleBackColor = True
        '
        'cmdCheckForUpdates
        '
        Me.cmdCheckForUpdates.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCheckForUpdates.Location = New System.Drawing.Point(304, 304)
        Me.cmdCheckForUpdates.Name = "cmdCheckForUpdates"
        Me.cmdCheckForUpdates.Size = New System.Drawing.Size(128, 27)
        Me.cmdCheckForUpdates.TabIndex = 24
        Me.cmdCheckForUpdates.Text = "Check for Updates"
        Me.cmdCheckForUpdates.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optUpdateFullyAuto)
        Me.GroupBox2.Controls.Add(Me.optUpdateDownloadOnly)
        Me.GroupBox2.Controls.Add(Me.optUpdateCheckOnly)
        Me.GroupBox2.Controls.Add(Me.optUpdateDisable)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 18)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(472, 142)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Automatic Update Preferences"
        '
        'optUpdateFullyAuto
        '
        Me.optUpdateFullyAuto.AutoSize = True
        Me.optUpdateFullyAuto.Location = New System.Drawing.Point(19, 112)
        Me.optUpdateFullyAuto.Name = "optUpdateFullyAuto"
        Me.optUpdateFullyAuto.Size = New System.Drawing.Size(212, 19)
        Me.optUpdateFullyAuto.TabIndex = 8
        Me.optUpdateFullyAuto.TabStop = True
        Me.optUpdateFullyAuto.Text = "Automatically download and install"
        Me.optUpdateFullyAuto.UseVisualStyleBackColor = True
        '
        'optUpdateDownloadOnly
        '
        Me.optUpdateDownloadOnly.AutoSize = True
        Me.optUpdateDownloadOnly.Location = New System.Drawing.Point(19, 83)
        Me.optUpdateDownloadOnly.Name = "optUpdateDownloadOnly"
        Me.optUpdateDownloadOnly.Size = New System.Drawing.Size(288, 19)
        Me.optUpdateDownloadOnly.TabIndex = 7
        Me.optUpdateDownloadOnly.TabStop = True
        Me.optUpdateDownloadOnly.Text = "Download automatically, prompt before installing"
        Me.optUpdateDownloadOnly.UseVisualStyleBackColor = True
        '
        'optUpdateCheckOnly
        '
        Me.optUpdateCheckOnly.AutoSize = True
        Me.optUpdateCheckOnly.Location = New System.Drawing.Point(19, 55)
        Me.optUpdateCheckOnly.Name = "optUpdateCheckOnly"
        Me.optUpdateCheckOnly.Size = New System.Drawing.Size(259, 19)
        Me.optUpdateCheckOnly.TabIndex = 6
        Me.optUpdateCheckOnly.TabStop = True
        Me.optUpdateCheckOnly.Text = "Check for updates and notify when available"
        Me.optUpdateCheckOnly.UseVisualStyleBackColor = True
        '
        'optUpdateDisable
        '
        Me.optUpdateDisable.AutoSize = True
        Me.optUpdateDisable.Location = New System.Drawing.Point(19, 28)
        Me.optUpdateDisable.Name = "optUpdateDisable"
        Me.optUpdateDisable.Size = New System.Drawing.Size(158, 19)
        Me.optUpdateDisable.TabIndex = 5
        Me.optUpdateDisable.TabStop = True
        Me.optUpdateDisable.Text = "Do not check for updates"
        Me.optUpdateDisable.UseVisualStyleBackColor = True
        '
        'lblNoAutoUpdate
        '
        Me.lblNoAutoUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblNoAutoUpdate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNoAutoUpdate.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoAutoUpdate.Location = New System.Drawing.Point(8, 360)
        Me.lblNoAutoUpdate.Name = "lblNoAutoUpdate"
        Me.lblNoAutoUpdate.Padding = New System.Windows.Forms.Padding(4)
        Me.lblNoAutoUpdate.Size = New System.Drawing.Size(480, 28)
        Me.lblNoAutoUpdate.TabIndex = 15
        Me.lblNoAutoUpdate.Text = "The current installation type does not support automatically installing updates"
        Me.lblNoAutoUpdate.Visible = False
        '
        'cboUpdateChannel
        '
        Me.cboUpdateChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUpdateChannel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUpdateChannel.FormattingEnabled = True
        Me.cboUpdateChannel.Items.AddRange(New Object() {"release", "beta", "nightly"})
        Me.cboUpdateChannel.Location = New System.Drawing.Point(16, 240)
        Me.cboUpdateChannel.Name = "cboUpdateChannel"
        Me.cboUpdateChannel.Size = New System.Drawing.Size(384, 23)
        Me.cboUpdateChannel.TabIndex = 19
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(16, 222)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(93, 15)
        Me.Label42.TabIndex = 18
        Me.Label42.Text = "Update channel:"
        '
        'cboUpdateSchedule
        '
        Me.cboUpdateSchedule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUpdateSchedule.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUpdateSchedule.FormattingEnabled = True
        Me.cboUpdateSchedule.Items.AddRange(New Object() {"Every time the program starts", "Once a day", "Once a week", "Once a month"})
        Me.cboUpdateSchedule.Location = New System.Drawing.Point(16, 192)
        Me.cboUpdateSchedule.Name = "cboUpdateSchedule"
        Me.cboUpdateSchedule.Size = New System.Drawing.Size(384, 23)
        Me.cboUpdateSchedule.TabIndex = 17
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(16, 174)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(152, 15)
        Me.Label41.TabIndex = 16
        Me.Label41.Text = "When to check for updates:"
        '
        'chkSkipValidation
        '
        Me.chkSkipValidation.AutoSize = True
        Me.chkSkipValidation.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSkipValidation.Location = New System.Drawing.Point(16, 280)
        Me.chkSkipValidation.Name = "chkSkipValidation"
        Me.chkSkipValidation.Size = New System.Drawing.Size(321, 19)
        Me.chkSkipValidation.TabIndex = 22
        Me.chkSkipValidation.Text = "Allow installation of unverified files (not recommended)"
        Me.chkSkipValidation.UseVisualStyleBackColor = True
        '
        'cmdClearCurrentUpdate
        '
        Me.cmdClearCurrentUpdate.Enabled = False
        Me.cmdClearCurrentUpdate.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearCurrentUpdate.Location = New System.Drawing.Point(168, 304)
        Me.cmdClearCurrentUpdate.Name = "cmdClearCurrentUpdate"
        Me.cmdClearCurrentUpdate.Size = New System.Drawing.Size(128, 27)
        Me.cmdClearCurrentUpdate.TabIndex = 21
        Me.cmdClearCurrentUpdate.Text = "Clear update data"
        Me.cmdClearCurrentUpdate.UseVisualStyleBackColor = True
        '
        'cmdResetSkipped
        '
        Me.cmdResetSkipped.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResetSkipped.Location = New System.Drawing.Point(16, 304)
        Me.cmdResetSkipped.Name = "cmdResetSkipped"
        Me.cmdResetSkipped.Size = New System.Drawing.Size(144, 27)
        Me.cmdResetSkipped.TabIndex = 20
        Me.cmdResetSkipped.Text = "Reset skipped updates"
        Me.cmdResetSkipped.UseVisualStyleBackColor = True
        '
        'tabAbout
        '
        Me.tabAbout.Controls.Add(Me.cmdAboutEULA)
        Me.tabAbout.Controls.Add(Me.lblAboutVariant)
        Me.tabAbout.Controls.Add(Me.lblUninstall)
        Me.tabAbout.Controls.Add(Me.cmdUninstall)
        Me.tabAbout.Controls.Add(Me.cmdFeedback)
        Me.tabAbout.Controls.Add(Me.lblAboutLink)
        Me.tabAbout.Controls.Add(Me.lblAboutCopyright)
        Me.tabAbout.Controls.Add(Me.lblAboutVersion)
        Me.tabAbout.Location = New System.Drawing.Point(4, 24)
        Me.tabAbout.Name = "tabAbout"
        Me.tabAbout.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAbout.Size = New System.Drawing.Size(496, 406)
        Me.tabAbout.TabIndex = 2
        Me.tabAbout.Text = "About"
        Me.tabAbout.UseVisualStyleBackColor = True
        '
        'cmdAboutEULA
        '
        Me.cmdAboutEULA.Location = New System.Drawing.Point(216, 184)
        Me.cmdAboutEULA.Name = "cmdAboutEULA"
        Me.cmdAboutEULA.Size = New System.Drawing.Size(192, 27)
        Me.cmdAboutEULA.TabIndex = 8
        Me.cmdAboutEULA.Text = "End User License Agreement"
        Me.cmdAboutEULA.UseVisualStyleBackColor = True
        '
        'lblAboutVariant
        '
        Me.lblAboutVariant.AutoSize = True
        Me.lblAboutVariant.Location = New System.Drawing.Point(19, 88)
        Me.lblAboutVariant.Name = "lblAboutVariant"
        Me.lblAboutVariant.Size = New System.Drawing.Size(79, 21)
        Me.lblAboutVariant.TabIndex = 7
        Me.lblAboutVariant.Text = "Install Variant"
        Me.lblAboutVariant.UseCompatibleTextRendering = True
        '
        'lblUninstall
        '
        Me.lblUninstall.AutoSize = True
        Me.lblUninstall.Location = New System.Drawing.Point(16, 224)
        Me.lblUninstall.Name = "lblUninstall"
        Me.lblUninstall.Size = New System.Drawing.Size(411, 21)
        Me.lblUninstall.TabIndex = 6
        Me.lblUninstall.Text = "To remove registry information stored by Multiscreen Blank, click Uninstall."
        Me.lblUninstall.UseCompatibleTextRendering = True
        Me.lblUninstall.Visible = False
        '
        'cmdUninstall
        '
        Me.cmdUninstall.Location = New System.Drawing.Point(16, 248)
        Me.cmdUninstall.Name = "cmdUninstall"
        Me.cmdUninstall.Size = New System.Drawing.Size(192, 27)
        Me.cmdUninstall.TabIndex = 5
        Me.cmdUninstall.Text = "Uninstall"
        Me.cmdUninstall.UseVisualStyleBackColor = True
        Me.cmdUninstall.Visible = False
        '
        'cmdFeedback
        '
        Me.cmdFeedback.Location = New System.Drawing.Point(16, 184)
        Me.cmdFeedback.Name = "cmdFeedback"
        Me.cmdFeedback.Size = New System.Drawing.Size(192, 27)
        Me.cmdFeedback.TabIndex = 3
        Me.cmdFeedback.Text = "Send Feedback"
        Me.cmdFeedback.UseVisualStyleBackColor = True
        '
        'lblAboutLink
        '
        Me.lblAboutLink.LinkArea = New System.Windows.Forms.LinkArea(39, 22)
        Me.lblAboutLink.Location = New System.Drawing.Point(19, 124)
        Me.lblAboutLink.Name = "lblAboutLink"
        Me.lblAboutLink.Size = New System.Drawing.Size(457, 68)
        Me.lblAboutLink.TabIndex = 2
        Me.lblAboutLink.TabStop = True
        Me.lblAboutLink.Text = "For more information, please visit the Multiscreen Blank site." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please feel free to submit bug reports, f" &
    "eature suggestions, or general feedback."
        Me.lblAboutLink.UseCompatibleTextRendering = True
        '
        'lblAboutCopyright
        '
        Me.lblAboutCopyright.AutoSize = True
        Me.lblAboutCopyright.Location = New System.Drawing.Point(19, 55)
        Me.lblAboutCopyright.Name = "lblAboutCopyright"
        Me.lblAboutCopyright.Size = New System.Drawing.Size(58, 21)
        Me.lblAboutCopyright.TabIndex = 1
        Me.lblAboutCopyright.Text = "Copyright"
        Me.lblAboutCopyright.UseCompatibleTextRendering = True
        '
        'lblAboutVersion
        '
        Me.lblAboutVersion.AutoSize = True
        Me.lblAboutVersion.Location = New System.Drawing.Point(19, 18)
        Me.lblAboutVersion.Name = "lblAboutVersion"
        Me.lblAboutVersion.Size = New System.Drawing.Size(161, 21)
        Me.lblAboutVersion.TabIndex = 0
        Me.lblAboutVersion.Text = "Multiscreen Blank version {0}"
        Me.lblAboutVersion.UseCompatibleTextRendering = True
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(236, 452)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(87, 27)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(329, 452)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(87, 27)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdApply
        '
        Me.cmdApply.Enabled = False
        Me.cmdApply.Location = New System.Drawing.Point(422, 452)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(87, 27)
        Me.cmdApply.TabIndex = 3
        Me.cmdApply.Text = "&Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(521, 493)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.tabs)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        Me.tabs.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpApplication.ResumeLayout(False)
        Me.grpApplication.PerformLayout()
        CType(Me.picContextWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBlanking.ResumeLayout(False)
        Me.grpBlankingBehavior.ResumeLayout(False)
        Me.grpBlankingBehavior.PerformLayout()
        Me.pnlBlockScreensaverOptions.ResumeLayout(False)
        Me.pnlBlockScreensaverOptions.PerformLayout()
        Me.grpBlankingAnimation.ResumeLayout(False)
        Me.grpBlankingAnimation.PerformLayout()
        CType(Me.txtBlankingDuration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabVirtualScreens.ResumeLayout(False)
        Me.tabVirtualScreens.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.tabShortcuts.ResumeLayout(False)
        Me.tabShortcuts.PerformLayout()
        CType(Me.lblWin11Warning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdShortcuts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRules.ResumeLayout(False)
        Me.tabRules.PerformLayout()
        Me.tabWeb.ResumeLayout(False)
        Me.tabWeb.PerformLayout()
        CType(Me.txtWebPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabUpdates.ResumeLayout(False)
        Me.tabUpdates.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tabAbout.ResumeLayout(False)
        Me.tabAbout.PerformLayout()
        Me.ResumeLayout(False)

    End Sub



    Friend WithEvents tabs As System.Windows.Forms.TabControl
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabVirtualScreens As System.Windows.Forms.TabPage
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpApplication As System.Windows.Forms.GroupBox
    Friend WithEvents chkStartWithWindows As System.Windows.Forms.CheckBox
    Friend WithEvents cboPhysicalDisplay As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdVirtualCustomSplit As System.Windows.Forms.Button
    Friend WithEvents cmdVirtualVSplit As System.Windows.Forms.Button
    Friend WithEvents cmdVirtualHSplit As System.Windows.Forms.Button
    Friend WithEvents cmdVirtualClear As System.Windows.Forms.Button
    Friend WithEvents pnlVirtualScreens As System.Windows.Forms.Panel
    Friend WithEvents cmdVirtualJoin As System.Windows.Forms.Button
    Friend WithEvents tabAbout As System.Windows.Forms.TabPage
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdVirtualSave As System.Windows.Forms.Button
    Friend WithEvents lblAboutCopyright As System.Windows.Forms.Label
    Friend WithEvents lblAboutVersion As System.Windows.Forms.Label
    Friend WithEvents lblAboutLink As System.Windows.Forms.LinkLabel
    Friend WithEvents chkPromptBeforeExiting As System.Windows.Forms.CheckBox
    Friend WithEvents chkDesktopContextMenu As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboTheme As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkUpdateNotify As System.Windows.Forms.CheckBox
    Friend WithEvents tabShortcuts As System.Windows.Forms.TabPage
    Friend WithEvents chkMinimizeX As System.Windows.Forms.CheckBox
    Friend WithEvents grdShortcuts As System.Windows.Forms.DataGridView
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCommand As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblMiddleClickAction As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMiddleClickAction As System.Windows.Forms.TextBox
    Friend WithEvents txtLeftClickAction As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tabBlanking As System.Windows.Forms.TabPage
    Friend WithEvents grpBlankingAnimation As System.Windows.Forms.GroupBox
    Friend WithEvents chkBlankingShowMouseCursor As System.Windows.Forms.CheckBox
    Friend WithEvents cboEasingFunction As System.Windows.Forms.ComboBox
    Friend WithEvents lblEasingFunction As System.Windows.Forms.Label
    Friend WithEvents txtBlankingDuration As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBlankingDuration As System.Windows.Forms.Label
    Friend WithEvents grpBlankingBehavior As System.Windows.Forms.GroupBox
    Friend WithEvents cboIcon As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkAutoReload As System.Windows.Forms.CheckBox
    Friend WithEvents cmdFeedback As Button
    Friend WithEvents lblAdmin As Label
    Friend WithEvents lblUninstall As Label
    Friend WithEvents cmdUninstall As Button
    Friend WithEvents lblAboutVariant As Label


	Friend WithEvents cmdApply As System.Windows.Forms.Button
	Friend WithEvents tabUpdates As System.Windows.Forms.TabPage
	Friend WithEvents lblNoAutoUpdate As System.Windows.Forms.Label
	Friend WithEvents cboUpdateChannel As System.Windows.Forms.ComboBox
	Friend WithEvents Label42 As System.Windows.Forms.Label
	Friend WithEvents cboUpdateSchedule As System.Windows.Forms.ComboBox
	Friend WithEvents Label41 As System.Windows.Forms.Label
	Friend WithEvents chkSkipValidation As System.Windows.Forms.CheckBox
	Friend WithEvents cmdClearCurrentUpdate As System.Windows.Forms.Button
	Friend WithEvents cmdResetSkipped As System.Windows.Forms.Button
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents optUpdateFullyAuto As System.Windows.Forms.RadioButton
	Friend WithEvents optUpdateDownloadOnly As System.Windows.Forms.RadioButton
	Friend WithEvents optUpdateCheckOnly As System.Windows.Forms.RadioButton
	Friend WithEvents optUpdateDisable As System.Windows.Forms.RadioButton
	Friend WithEvents cmdCheckForUpdates As System.Windows.Forms.Button
	Friend WithEvents cmdAboutEULA As System.Windows.Forms.Button
	Friend WithEvents tabWeb As System.Windows.Forms.TabPage
	Friend WithEvents chkWebEnable As System.Windows.Forms.CheckBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents txtWebPort As System.Windows.Forms.NumericUpDown
	Friend WithEvents txtWebHostname As System.Windows.Forms.TextBox
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents cmdWebStartStop As System.Windows.Forms.Button
	Friend WithEvents chkRestoreAtStartup As System.Windows.Forms.CheckBox
	Friend WithEvents tabRules As System.Windows.Forms.TabPage
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents lstRules As System.Windows.Forms.ListBox
	Friend WithEvents cmdRuleNew As System.Windows.Forms.Button
	Friend WithEvents cmdRuleDelete As System.Windows.Forms.Button
	Friend WithEvents cmdRuleRename As System.Windows.Forms.Button
	Friend WithEvents cmdRuleCopy As System.Windows.Forms.Button
	Friend WithEvents lstRuleDimensions As System.Windows.Forms.ListBox
	Friend WithEvents txtRuleDimensionHeight As System.Windows.Forms.TextBox
	Friend WithEvents txtRuleDimensionWidth As System.Windows.Forms.TextBox
	Friend WithEvents txtRuleDimensionY As System.Windows.Forms.TextBox
	Friend WithEvents txtRuleDimensionX As System.Windows.Forms.TextBox
	Friend WithEvents lblRuleDimensions As System.Windows.Forms.Label
	Friend WithEvents lblRuleDesc As System.Windows.Forms.Label
	Friend WithEvents cmdDeleteDimension As System.Windows.Forms.Button
	Friend WithEvents cmdAddDimension As System.Windows.Forms.Button
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents cboRuleRelative As System.Windows.Forms.ComboBox
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents optMatchFirst As System.Windows.Forms.RadioButton
	Friend WithEvents chkRuleNeverPrimary As System.Windows.Forms.CheckBox
	Friend WithEvents optMatchAll As System.Windows.Forms.RadioButton
	Friend WithEvents chkBlockScreensaver As System.Windows.Forms.CheckBox
	Friend WithEvents pnlBlockScreensaverOptions As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents optBlockScreensaverAny As System.Windows.Forms.RadioButton
	Friend WithEvents optBlockScreensaverAnyExceptPrimary As System.Windows.Forms.RadioButton
	Friend WithEvents optBlockScreensaverPrimary As System.Windows.Forms.RadioButton
	Friend WithEvents optBlockScreensaverAll As System.Windows.Forms.RadioButton
	Friend WithEvents lblWin11Warning As System.Windows.Forms.PictureBox
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents chkAggressiveMonitorCheck As System.Windows.Forms.CheckBox
	Friend WithEvents picContextWarning As System.Windows.Forms.PictureBox
End Class
