''' <summary>
''' Turns byte counts into readable sizes. AsDiskUnits divides by powers of 1024 and rounds.
''' SmartDiskUnits calls it repeatedly to pick the largest unit whose value passes a threshold, and
''' hands the chosen unit back through its ByRef argument. DiskUnitsAsText names a unit in full or
''' abbreviated form. SmartDiskUnitsS and SmartDiskUnitsProgress join the number and the name into
''' display text such as "500 KB of 2 GB".
''' </summary>
Module mdlFilesystem
    Enum DiskUnits
        Bytes = 0
        Kilobytes = 1
        Megabytes = 2
        Gigabytes = 3
        Terabytes = 4
    End Enum

    Enum UnitLengthConstants
        paShort = 0 'normal
        paLong = 1 'single
    End Enum

    ''' <summary>
    ''' Divides Bytes by 1024 once per step above Bytes and rounds to RoundTo decimals (one by
    ''' default), so 1536 bytes in Kilobytes gives 1.5. No return type is declared, so the Double
    ''' comes back as an Object. A unit outside the enum leaves the size at 0.
    ''' </summary>
    Function AsDiskUnits(Bytes As Long, Units As DiskUnits, Optional RoundTo As Integer = 1)
        On Error Resume Next
        Dim CalculatedDiskSize As Double
        Select Case Units
            Case DiskUnits.Bytes
                CalculatedDiskSize = Bytes
            Case DiskUnits.Kilobytes
                CalculatedDiskSize = (Bytes / 1024)
            Case DiskUnits.Megabytes
                CalculatedDiskSize = (Bytes / 1024 / 1024)
            Case DiskUnits.Gigabytes
                CalculatedDiskSize = (Bytes / 1024 / 1024 / 1024)
            Case DiskUnits.Terabytes
                CalculatedDiskSize = (Bytes / 1024 / 1024 / 1024 / 1024)
        End Select
        Return Math.Round(CalculatedDiskSize, RoundTo)
    End Function

    Function SmartDiskUnits(Bytes As Long, ByRef RetUnits As DiskUnits) As String
        'возвращает размер в минимально возможных единицах
        On Error Resume Next
        ' The tests run from the smallest unit to the largest, and each passing test overwrites
        ' Ret, so the last one to pass wins. Below 10 a value keeps two decimals, and from 10 it
        ' keeps one. It drops to none above 100, or above 1024 for GB and TB. For example,
        ' 5,000,000 bytes is 4882.8 KB, which passes every KB test and gives 4883. It is then
        ' 4.768 MB, which passes only the 0.9 test and gives 4.77 MB. Anything under 922 bytes
        ' stays in bytes.
        Dim Ret As String = Bytes
        RetUnits = DiskUnits.Bytes
        If AsDiskUnits(Bytes, DiskUnits.Kilobytes) > 0.9 Then Ret = AsDiskUnits(Bytes, DiskUnits.Kilobytes, 2) : RetUnits = DiskUnits.Kilobytes
        If AsDiskUnits(Bytes, DiskUnits.Kilobytes) > 10 Then Ret = AsDiskUnits(Bytes, DiskUnits.Kilobytes) : RetUnits = DiskUnits.Kilobytes
        If AsDiskUnits(Bytes, DiskUnits.Kilobytes) > 100 Then Ret = AsDiskUnits(Bytes, DiskUnits.Kilobytes, 0) : RetUnits = DiskUnits.Kilobytes
        If AsDiskUnits(Bytes, DiskUnits.Megabytes) > 0.9 Then Ret = AsDiskUnits(Bytes, DiskUnits.Megabytes, 2) : RetUnits = DiskUnits.Megabytes
        If AsDiskUnits(Bytes, DiskUnits.Megabytes) > 10 Then Ret = AsDiskUnits(Bytes, DiskUnits.Megabytes) : RetUnits = DiskUnits.Megabytes
        If AsDiskUnits(Bytes, DiskUnits.Megabytes) > 100 Then Ret = AsDiskUnits(Bytes, DiskUnits.Megabytes, 0) : RetUnits = DiskUnits.Megabytes
        If AsDiskUnits(Bytes, DiskUnits.Gigabytes) > 0.9 Then Ret = AsDiskUnits(Bytes, DiskUnits.Gigabytes, 2) : RetUnits = DiskUnits.Gigabytes
        If AsDiskUnits(Bytes, DiskUnits.Gigabytes) > 10 Then Ret = AsDiskUnits(Bytes, DiskUnits.Gigabytes) : RetUnits = DiskUnits.Gigabytes
        If AsDiskUnits(Bytes, DiskUnits.Gigabytes) > 1024 Then Ret = AsDiskUnits(Bytes, DiskUnits.Gigabytes, 0) : RetUnits = DiskUnits.Gigabytes
        If AsDiskUnits(Bytes, DiskUnits.Terabytes) > 0.9 Then Ret = AsDiskUnits(Bytes, DiskUnits.Terabytes, 2) : RetUnits = DiskUnits.Terabytes
        If AsDiskUnits(Bytes, DiskUnits.Terabytes) > 10 Then Ret = AsDiskUnits(Bytes, DiskUnits.Terabytes) : RetUnits = DiskUnits.Terabytes
        If AsDiskUnits(Bytes, DiskUnits.Terabytes) > 1024 Then Ret = AsDiskUnits(Bytes, DiskUnits.Terabytes, 0) : RetUnits = DiskUnits.Terabytes

        Return Ret
    End Function


    Function SmartDiskUnitsS(Bytes As Long) As String
        Dim uni As DiskUnits
        ' VB evaluates the concatenation left to right, so SmartDiskUnits sets uni before
        ' DiskUnitsAsText reads it. CDbl converts the text back into a number, which drops any
        ' trailing zeros.
        Return CDbl(SmartDiskUnits(Bytes, uni)) & " " & DiskUnitsAsText(uni, UnitLengthConstants.paShort)
    End Function
    Function SmartDiskUnitsProgress(Bytes As Long, TotalBytes As Long, AlwaysUseMaxUnit As Boolean, Optional Separator As String = " of ") As String
        Dim retunit As DiskUnits
        ' Here the unit chosen for TotalBytes is reused for Bytes, so both sides share one unit.
        ' For example, 768 MB of 2 GB shows as "0.75 GB of 2 GB".
        If AlwaysUseMaxUnit = True Then
            Dim tms As String = SmartDiskUnits(TotalBytes, retunit)
            tms = tms & " " & DiskUnitsAsText(retunit, UnitLengthConstants.paShort)
            Dim tms2 As String = AsDiskUnits(Bytes, retunit, 2) & " " & DiskUnitsAsText(retunit, UnitLengthConstants.paShort)
            Return tms2 & Separator & tms
        End If
        ' Otherwise each side picks its own unit. For example, 512,000 bytes of 2 GB shows as "500
        ' KB of 2 GB".
        Return SmartDiskUnitsS(Bytes) & Separator & SmartDiskUnitsS(TotalBytes)
    End Function
    ''' <summary>
    ''' The full name is chosen first, and paShort then maps it to an abbreviation, with "bytes" in
    ''' lowercase. A unit outside the enum yields an empty string in either mode.
    ''' </summary>
    Function DiskUnitsAsText(Units As DiskUnits, mode As UnitLengthConstants) As String
        Dim Retstr As String = ""
        Select Case Units
            Case DiskUnits.Bytes
                Retstr = "Bytes"
            Case DiskUnits.Kilobytes
                Retstr = "Kilobytes"
            Case DiskUnits.Megabytes
                Retstr = "Megabytes"
            Case DiskUnits.Gigabytes
                Retstr = "Gigabytes"
            Case DiskUnits.Terabytes
                Retstr = "Terabytes"
        End Select

        If mode = UnitLengthConstants.paShort Then
            Select Case Retstr
                Case "Bytes" : Retstr = "bytes"
                Case "Kilobytes" : Retstr = "KB"
                Case "Megabytes" : Retstr = "MB"
                Case "Gigabytes" : Retstr = "GB"
                Case "Terabytes" : Retstr = "TB"
            End Select
        End If
        Return Retstr
    End Function


End Module
