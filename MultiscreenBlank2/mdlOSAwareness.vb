Imports System.Diagnostics.FileVersionInfo
Imports System.IO

Module mdlOSAwareness
    Public Enum OSSupportStatus
        Unknown
        Supported
        Unsupported
    End Enum

    Public Function GetWindowsVersionNumber() As String
        Try
            Dim fv As FileVersionInfo = GetVersionInfo(Path.Combine(Environment.SystemDirectory, "kernel32.dll"))
            ' Combines the product major and minor parts with the file build part. For example,
            ' product 10.0 with file build 19045 gives "10.0.19045".
            Return fv.ProductMajorPart & "." & fv.ProductMinorPart & "." & fv.FileBuildPart
        Catch ex As Exception
            ' An empty string marks a failed read; GetOSSupportStatus turns it into Unknown.
            Return ""
        End Try
    End Function

    Public Function GetWindowsVersion() As String
        Dim fv As FileVersionInfo = GetVersionInfo(Path.Combine(Environment.SystemDirectory, "kernel32.dll"))
        Dim major = fv.ProductMajorPart
        Dim minor = fv.ProductMinorPart
        Dim build = fv.ProductBuildPart
        ' Only major.minor is matched, and as text, so "4.10" and "4.1" are different cases.
        Dim Ver = major & "." & minor
        If My.Computer.Info.OSPlatform = "Win32S" Then
            Return "Win32s"
        ElseIf My.Computer.Info.OSPlatform = "Win32Windows" Then
            Select Case Ver
                Case "0.0"
                    Return "Unknown"
                Case "4.0"
                    Return "Windows 95"
                Case "4.10"
                    Return "Windows 98"
                Case "4.9", "4.90"
                    Return "Windows ME"
                Case Else
                    Return "Unknown (9x)"
            End Select
        ElseIf My.Computer.Info.OSPlatform = "Win32NT" Then
            Dim productName As String
            Try
                ' A missing ProductName value comes back as the empty default, which sends control
                ' to the version table below.
                productName = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Windows NT\CurrentVersion", "ProductName", "")
                If IsWin11OrNewer() Then
                    If productName.StartsWith("Windows 10") Then
                        ' On build 22000 or higher, a name beginning "Windows 10" is relabelled,
                        ' so "Windows 10 Pro" becomes "Windows 11 Pro".
                        productName = productName.Replace("Windows 10", "Windows 11")
                    End If
                End If
            Catch ex As Exception
                productName = ""
            End Try
            If productName <> "" Then
                Return productName
            Else
                ' Reached only when the registry gave no name or the read threw.
                Select Case Ver
                    Case "0.0"
                        Return ""
                    Case "4.0"
                        Return "Windows NT"
                    Case "5.0"
                        Return "Windows 2000"
                    Case "5.1"
                        Return "Windows XP"
                    Case "5.2"
                        Return "Windows Server 2003"
                    Case "6.0"
                        Return "Windows Vista"
                    Case "6.1"
                        Return "Windows 7"
                    Case "6.2"
                        Return "Windows 8"
                    Case "6.3"
                        Return "Windows 8.1"
                    Case "6.4", "10.0"
                        Return "Windows 10 or above"
                    Case Else
                        Return "Unknown (NT " & major & "." & minor & ")"
                End Select
            End If
        Else
            Return "Unknown"
        End If

    End Function

    Public Function GetWindowsPlatform() As String
        Select Case My.Computer.Info.OSPlatform
            Case "Win32S"
                Return "Win32s"
            Case "Win32Windows"
                Return "Windows 9x"
            Case "Win32NT"
                Return "Windows NT"
            Case "WinCE"
                Return "Windows CE"
            Case "Unix"
                Return "UNIX/Linux"
            Case "MacOSX"
                Return "Mac OS X"
            Case "Xbox"
                Return "Xbox"
            Case Else
                Return "Unknown"
        End Select
    End Function

    Public Function Is64Bit() As Boolean
        ' Pointer size 8 gives True and 4 gives False; any other size falls through to the
        ' function's default of False.
        If IntPtr.Size = 8 Then
            Return True
        ElseIf IntPtr.Size = 4 Then
            Return False
        End If
    End Function

    Public Function IsMono() As Boolean
        ' Type.GetType returns Nothing when the Mono.Runtime type cannot be resolved, and a TypeOf
        ' test on Nothing is False.
        Dim t As Type = Type.GetType("Mono.Runtime")
        If TypeOf t Is Type Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True only for 10.0 with product build 22000 or higher. A failed read counts as False, so
    ''' callers fall back to pre-11 behavior.
    ''' </summary>
    Public Function IsWin11OrNewer() As Boolean
        Try
            Dim fv As FileVersionInfo = GetVersionInfo(Path.Combine(Environment.SystemDirectory, "kernel32.dll"))
            Dim major = fv.ProductMajorPart
            Dim minor = fv.ProductMinorPart
            Dim build = fv.ProductBuildPart
            ' For example, 10.0.22621 gives True and 10.0.19045 gives False; any other major or
            ' minor is False whatever the build.
            If major = 10 AndAlso minor = 0 AndAlso build >= 22000 Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    Public Function GetOSSupportStatus() As OSSupportStatus
        Dim CurrentVersion = GetWindowsVersionNumber()
        If CurrentVersion = "" Then
            Return OSSupportStatus.Unknown
        End If
        ' Older means the current version precedes 6.1.0. For example, "6.0.6002" has minor 0,
        ' which is below 1, so it is Unsupported, while "10.0.19045" is Supported.
        If CompareVersion("6.1.0", CurrentVersion) = AgeDifference.Older Then
            Return OSSupportStatus.Unsupported
        End If
        Return OSSupportStatus.Supported
    End Function

End Module
