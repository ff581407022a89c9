''' <summary>
''' Declares the program's shared named constants: Win32 window-message and menu-item flag values,
''' plus option sets for compass directions, config file formats, window positions, monitor states
''' and actions, shortcuts, easing, scripts and dialogs.
''' </summary>
Public Enum WindowMessages
    wmSysCommand = 274
End Enum

Public Enum ItemFlags
    ''' <summary>
    ''' Members equal to zero are what a flag word means when no bit is set, so they cannot be
    ''' tested for with And.
    ''' </summary>
    mfUnchecked = &H0
    mfString = &H0
    mfDisabled = &H2
    mfGrayed = &H1
    mfChecked = &H8
    mfPopup = &H10
    mfBarBreak = &H20
    mfBreak = &H40
    mfByPosition = &H400
    mfByCommand = &H0
    mfSeparator = &H800
End Enum

Public Enum Compass
    Unknown
    North
    East
    South
    West
    Northwest
    Northeast
    Southwest
    Southeast
End Enum

Public Enum ConfigFileFormat
    [Default]
    Flat
    Sectioned
    Legacy
End Enum

Public Enum WindowPosition
    ''' <summary>
    ''' Numbering starts at 1, so a zero-initialized value matches no named position.
    ''' </summary>
    Topmost = 1
    Normal
    Behind
End Enum

Public Enum MonitorState
    [Default]
    Blank
    PartialDimmed
    ''' <summary>
    ''' Missing is set to 99 to keep it apart from the sequential states 0 to 2.
    ''' </summary>
    Missing = 99
End Enum

Public Enum MonitorAction
    Blank
    Reveal
    Toggle
    PartialDim
    TogglePartialDim
End Enum

Public Enum ShortcutAction
    None
    BlankAll
    BlankAllButMain
    NewScrap
    Mirror
    Custom
End Enum

Public Enum EasingMode
    Linear
    EaseIn
    EaseOut
    EaseInOut
End Enum

Public Enum ScriptFormat
    BatchFile
    Powershell
    PlainText
End Enum

Public Enum DialogIcon
    None
    Critical
    Exclamation
    Information
    Question
End Enum

Public Enum DialogButtonFlags
    ''' <summary>
    ''' Each value is a distinct bit so buttons combine with Or, e.g. OK Or Cancel = 3.
    ''' </summary>
    OK = 1
    Cancel = 2
    Yes = 4
    No = 8
    Abort = 16
    Retry = 32
    Ignore = 64
    Help = 128
End Enum

Public Enum MSBDialogIcon
    None
    Critical
    Exclamation
    Information
    Question
End Enum
