Imports System.Text

Module mdlStrings

    ''' <summary>
    ''' Replaces given strings in a string
    ''' </summary>
    ''' <param name="Source">The string to apply replacements to</param>
    ''' <param name="Replacements">An IEnumerable of Tuples of strings, containing the strings to replace, and the strings to replace them with. Item1 will be replaced with Item2.</param>
    ''' <returns>The string with all replacements applied</returns>
    Function ReplaceMany(Source As String, Replacements As IEnumerable(Of Tuple(Of String, String))) As String
        ' Pairs are applied in order to the running result, so a later pair can match text
        ' inserted by an earlier one. With ("a","b") then ("b","c"), "a" becomes "c".
        Dim builder = New StringBuilder(Source)
        For Each ReplacementPair In Replacements
            builder.Replace(ReplacementPair.Item1, ReplacementPair.Item2)
        Next
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Returns the text before occurrence number CharacterSkip + 1 of Character, and the whole Text
    ''' when there are not that many occurrences. Errors are suppressed by On Error Resume Next.
    ''' </summary>
    Public Function UpUntil(ByVal Text As String, ByVal Character As String, Optional ByVal CharacterSkip As Integer = 0) As String
        On Error Resume Next
        UpUntil = ""
        Dim I As Integer
        Dim J As Integer
        J = 0
        For I = 1 To Len(Text)
            If Mid(Text, I, 1) = Character Then
                J = J + 1
                If J > CharacterSkip Then
                    UpUntil = Left(Text, I - 1)
                    Exit For
                End If
            End If
        Next
        If UpUntil = "" And Text <> "" Then UpUntil = Text
    End Function

    Public Function UpAfter(ByVal Text As String, ByVal Character As String) As String
        ' Returns what follows the first Character. For example, "key=value" has 9 - 3 - 1 = 5
        ' characters taken from the right, giving "value".
        UpAfter = Right(Text, ToBounds(Len(Text) - Len(UpUntil(Text, Character, 0)) - 1, 0, Len(Text)))
    End Function


End Module
