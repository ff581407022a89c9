''' <summary>
''' Provides helpers for "Major.Minor.Revision" version strings and the product's fixed metadata.
''' GetAppVersionString formats the assembly version in this shape and skips Build.
''' ParseVersionString maps the three parts onto Version's Major, Minor and Revision. CompareVersion
''' uses this parsing to say whether the second version is newer or older than the first.
''' </summary>
Module mdlVersionInfo

    Public Const ProductName = "MultiscreenBlank"

    Public Enum AgeDifference
        Older = -1
        Same = 0
        Newer = 1
    End Enum

    Public Enum UpdateChannel As Integer
        Release
        Beta
        Nightly
    End Enum

    Public Const ProductChannel As UpdateChannel = UpdateChannel.Release
    Public Const EULAVersion As Integer = 1

    Public Function GetAppVersionString() As String
        Return My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
    End Function

    Public Function GetAppVersionNum() As Integer
        ' Weights the parts 1000, 100 and 1, so version 2.1.x.5 gives 2105.
        Return (My.Application.Info.Version.Major * 1000) + (My.Application.Info.Version.Minor * 100) + My.Application.Info.Version.Revision
    End Function

    Public Function GetAppTitle(Optional CmdParam As String = "", Optional AlwaysShort As Boolean = False, Optional AppName As String = "") As String
        If AppName = "" Then AppName = "Multiscreen Blank"
        If AlwaysShort Then Return AppName
        If CmdParam = "" Then Return AppName
        ' For example, a parameter "file.txt" gives "file.txt - Multiscreen Blank".
        Return CmdParam & " - " & AppName
    End Function

    Public Function ParseVersionString(str As String) As Version
        If IsValidVersionString(str) = False Then
            Throw New ArgumentException("Version must be specified as Major.Minor.Revision")
        End If
        Dim sVers() As String = str.Split(".")
        ' The third part goes into Revision and Build is fixed at 0, matching GetAppVersionString.
        Return New Version(Int32.Parse(sVers(0)), Int32.Parse(sVers(1)), 0, Int32.Parse(sVers(2)))
    End Function

    Public Function IsValidVersionString(str As String) As Boolean
        ' Needs exactly three dot-separated integers, so "1.2" and "1.2.x" both fail.
        Dim sVers() As String = str.Split(".")
        If sVers.Length <> 3 Then Return False
        If Int32.TryParse(sVers(0), 0) = False Then Return False
        If Int32.TryParse(sVers(1), 0) = False Then Return False
        If Int32.TryParse(sVers(2), 0) = False Then Return False
        Return True
    End Function

    Public Function CompareVersion(Version1 As String, Version2 As String) As AgeDifference
        ' Identical strings return Same before parsing, so only differing strings can throw
        ' ArgumentException on bad input.
        If Version1 = Version2 Then Return AgeDifference.Same
        Dim v1 = ParseVersionString(Version1)
        Dim v2 = ParseVersionString(Version2)
        ' The result is relative to Version1. For example, "1.2.9" against "1.3.0" has a higher
        ' minor part in Version2, so the result is Newer and the revisions are never compared.
        If v2.Major > v1.Major Then Return AgeDifference.Newer
        If v2.Major < v1.Major Then Return AgeDifference.Older
        If v2.Minor > v1.Minor Then Return AgeDifference.Newer
        If v2.Minor < v1.Minor Then Return AgeDifference.Older
        If v2.Revision > v1.Revision Then Return AgeDifference.Newer
        If v2.Revision < v1.Revision Then Return AgeDifference.Older
        Return AgeDifference.Same
    End Function

End Module
