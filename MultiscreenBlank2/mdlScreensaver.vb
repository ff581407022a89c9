Imports System.Runtime.InteropServices

Module mdlScreensaver

    <Flags()>
    Public Enum EXECUTION_STATE As UInteger
        ES_SYSTEM_REQUIRED = &H1
        ES_DISPLAY_REQUIRED = &H2
        ' Enables away mode. This value must be specified with ES_CONTINUOUS.
        ' Windows Server 2003 and Windows XP/2000:  This value is not supported.
        ES_AWAYMODE_REQUIRED = &H40
        ' Informs the system that the state being set should remain in effect until
        ' the next call that uses ES_CONTINUOUS and one of the other state flags is cleared.
        ES_CONTINUOUS = &H80000000UI
    End Enum


    <DllImportAttribute("kernel32.dll", SetLastError:=True)>
    Public Function SetThreadExecutionState(esFlags As EXECUTION_STATE) As EXECUTION_STATE
    End Function

    ''' <summary>
    ''' Blocks only when blocking is enabled and the option matches the blank screens; an unknown or
    ''' empty option blocks if any screen is blank.
    ''' </summary>
    Public Sub DisableScreensaver(PrimaryBlank As Boolean, NonPrimaryBlank As Boolean, AllBlank As Boolean)
        Dim blockSS As Boolean = Config.GetBoolean("General", "BlockScreensaver", False)
        Dim blockSSOption As String = Config.GetString("General", "BlockScreensaverOption", "").ToLower()
        If Not blockSS Then Exit Sub
        Dim block As Boolean = False
        Select Case blockSSOption
            Case "all"
                block = AllBlank
            Case "primary"
                block = PrimaryBlank
            Case "anyexceptprimary"
                block = NonPrimaryBlank And Not PrimaryBlank
            Case Else
                block = PrimaryBlank Or NonPrimaryBlank Or AllBlank
        End Select

        ' A false result leaves any earlier execution state untouched; EnableScreensaver clears
        ' it.
        If block Then
            SetThreadExecutionState(EXECUTION_STATE.ES_CONTINUOUS Or EXECUTION_STATE.ES_DISPLAY_REQUIRED Or EXECUTION_STATE.ES_SYSTEM_REQUIRED)
            Debug.Print("Set thread execution: block screensaver")
        End If
    End Sub

    ''' <summary>
    ''' The execution state belongs to the calling thread, so call this on the thread that blocked.
    ''' </summary>
    Public Sub EnableScreensaver()
        SetThreadExecutionState(EXECUTION_STATE.ES_CONTINUOUS)
        Debug.Print("Set thread execution: resume screensaver")
    End Sub

End Module
