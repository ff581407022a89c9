Imports System.IO

Module mdlMultiscreenBlankMain
    ''' <summary>
    ''' AppDir matches "update" in any letter case to a MultiscreenBlank\Update folder under the
    ''' user's temp path; any other name is joined to the executable's startup folder, so
    ''' "Extensions" becomes StartupPath\Extensions.
    ''' </summary>
    Public Function AppDir(ByVal Dir As String)
        Select Case Dir.ToLower
            Case "update"
                Return (Path.Combine(Path.GetTempPath, "MultiscreenBlank\Update"))
            Case Else
                Return (Path.Combine(System.Windows.Forms.Application.StartupPath, Dir))
        End Select
    End Function

    Public Function StringToBool(ByVal Text As String) As Boolean
        If Text Is Nothing Then Return False

        Select Case LCase(Text)
            Case "0", "false", "no", ""
                Return False
            Case "1", "true", "yes"
                Return True
            Case Else
                ' Unrecognised non-empty text counts as True, so "maybe" returns True; only
                ' Nothing, "", "0", "false" and "no" give False.
                Return True
        End Select
    End Function
End Module
