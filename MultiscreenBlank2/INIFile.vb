''' <summary>
''' Holds settings in memory as "Section.Key" entries; Load and Save move them to and from an
''' INI-style text file. A key read before any heading has no section prefix.
''' </summary>
Public Class INIFile
    Dim strFilename As String
    Private s_cache As Dictionary(Of String, String)
    Private isEmpty As Boolean
    Private keepSections As Boolean


    Public Sub New(ByVal FilePath As String, Optional ByVal IgnoreError As Boolean = True)
        strFilename = FilePath
        ' Keys are compared with OrdinalIgnoreCase, so "Color" and "color" are the same setting,
        ' and a later line in the file overwrites an earlier one.
        s_cache = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Load(IgnoreError)
    End Sub


    ReadOnly Property FileName As String
        Get
            Return strFilename
        End Get
    End Property

    Public Sub SetFileName(val As String)
        strFilename = val
    End Sub
#Region "s_Section.Key Conversions"
    ''' <summary>
    ''' Splits a period-delimited key into a section (the leading words) and a key (the remaining words, may contain periods).
    ''' The last word always belongs to the key.
    ''' </summary>
    ''' <param name="FullKey">This is the full key to be split.</param>
    ''' <param name="SectionDelimiterCount">One less than the maximum number of period-delimited words placed in the
    ''' Section string.</param>
    ''' <param name="curSection">Receives the section.</param>
    ''' <param name="curKey">Receives the key (possibly including periods).</param>
    Public Shared Sub SplitDelimitedKey(ByVal FullKey As String, ByVal SectionDelimiterCount As Integer, ByRef curSection As String, ByRef curKey As String)
        ' With "Display.Main.Color", a count of 0 gives section "Display" and key "Main.Color",
        ' and a count of 1 gives section "Display.Main" and key "Color".
        Dim FullKeyWords As String() = FullKey.Split("."c)
        ' Capping at Length - 1 keeps at least one word in the key. A key with no period gets
        ' section "". A count below -1 makes this negative, and String.Join then throws.
        Dim NumSectionWords As Integer = Math.Min(SectionDelimiterCount + 1, FullKeyWords.Length - 1)
        curSection = String.Join(".", FullKeyWords, 0, NumSectionWords)
        curKey = String.Join(".", FullKeyWords, NumSectionWords, FullKeyWords.Length - NumSectionWords)
    End Sub
#End Region

    ''' <summary>
    ''' Copies the settings from another INIFile to this one.
    ''' </summary>
    ''' <param name="Ini">The other INIFile class.</param>
    Public Sub CopyFrom(ByVal Ini As INIFile)
        ' The entries go into a new dictionary with the same case-insensitive keys, so later writes
        ' to either object stay separate. strFilename is not copied, so Save still targets this
        ' object's own file.
        s_cache = New Dictionary(Of String, String)(Ini.s_cache, StringComparer.OrdinalIgnoreCase)
        isEmpty = Ini.isEmpty
        keepSections = Ini.keepSections
    End Sub

    ''' <summary>
    ''' Loads a configuration file.
    ''' </summary>
    ''' <param name="IgnoreError">If set to True and the config file does not exist or cannot be opened, the object will have
    ''' an empty settings cache and will be ready for a Save call.</param>
    ''' <remarks>File is specified in constructor</remarks>
    Public Sub Load(ByVal IgnoreError As Boolean)
        'Initialize cache and state
        s_cache.Clear()
        ' isEmpty stays True until a heading or key is read, and keepSections records whether any
        ' heading was seen.
        isEmpty = True
        keepSections = False
        'Set up file stuffs
        Dim FS As System.IO.FileStream
        Dim TR As System.IO.StreamReader
        Try
            If System.IO.File.Exists(strFilename) Then
                ' FileShare.Read lets other readers open the file during the load but blocks
                ' writers.
                FS = New System.IO.FileStream(strFilename, IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
                TR = New System.IO.StreamReader(FS)
            Else
                If IgnoreError = False Then
                    Throw New System.IO.FileNotFoundException("The specified configuration backing store was not found", strFilename)
                Else
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' With IgnoreError set, an open failure is swallowed and the cache stays empty, the
            ' same as for a missing file.
            If IgnoreError = False Then
                If FS IsNot Nothing Then FS.Close()
                Throw ex
            End If
            If FS IsNot Nothing Then FS.Close()

            Exit Sub
        End Try
        'Read loop
        Dim curLine As String = ""
        Dim CurSect As String = ""
        Dim curKey As String = ""
        Dim curValue As String = ""
        Try
            While TR.EndOfStream = False
                curLine = TR.ReadLine().Trim()


                ' Lines are trimmed first, so indented comment lines starting with #, ; or ' are
                ' also skipped.
                If curLine = "" OrElse curLine(0) = "#"c OrElse curLine(0) = ";"c Then
                    Continue While
                ElseIf curLine(0) = "'"c Then
                    Continue While
                ElseIf curLine <> "" AndAlso curLine(0) = "["c Then 'Section occurrance
                    ' The first and last characters are dropped whatever they are, so "[Display]"
                    ' gives "Display".
                    CurSect = curLine.Substring(1, curLine.Length - 2)
                    keepSections = True
                    isEmpty = False
                Else 'Actual content

                    ' Splits only at the first "=" or ":", so "Key: a=b" gives key "Key" and value
                    ' "a=b".
                    Dim lineparts As String() = curLine.Split({"="c, ":"c}, 2)
                    curKey = lineparts(0).Trim()
                    'A quoted value may contain escape codes.
                    Dim valPaddingStr As Char = " "c
                    ' A line with no separator has no second part, so this throws; the key is then
                    ' stored with an empty value.
                    Try
                        curValue = lineparts(1).TrimStart(" "c)
                    Catch ex As Exception
                        curValue = ""
                    End Try
                    If curValue.Length > 0 Then
                        ' The first character after the leading spaces decides whether the value
                        ' was quoted and so whether escapes are decoded.
                        valPaddingStr = curValue(0)
                    End If
                    If lineparts.Length > 1 Then
                        ' A quoted value loses its spaces outside the quotes and the quotes
                        ' themselves, so ' " a b " ' gives " a b ". Any other value loses spaces
                        ' and any mix of double and single quotes at both ends.
                        curValue = lineparts(1).Trim(" "c)
                        If (valPaddingStr = "'" Or valPaddingStr = """") AndAlso curValue.Length > 1 AndAlso curValue(curValue.Length - 1) = valPaddingStr Then curValue = curValue.Substring(1, curValue.Length - 2) Else curValue = curValue.Trim(" "c, Chr(34), "'"c)
                    End If
                    If valPaddingStr = "'" Or valPaddingStr = """" Then
                        ' "\\" is parked as a placeholder first so that "\\n" becomes a backslash
                        ' followed by n rather than a backslash and a line break.
                        curValue = curValue.Replace("\\", ":??:").Replace("\n", vbNewLine).Replace("\t", vbTab).Replace(":??:", "\")
                    End If
                    ' Before any heading CurSect is "", so the key is stored bare. A duplicate key
                    ' keeps the last value read.
                    _SetValue(CurSect, curKey, curValue)
5:                  isEmpty = False
                End If
            End While
            'If the file is just heading sections with no keys, at least preserve the file
            If isEmpty Then keepSections = True
            TR.Close()
        Finally
            ' Closes the reader even when reading a line throws.
            If TR IsNot Nothing Then TR.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Saves the settings to the file specified in the constructor or with SetFileName. This
    ''' does not require Load to have been called first.
    ''' </summary>
    ''' <param name="FileFormat">ConfigFileFormat.Legacy splits settings into [Square Bracketed] sections and writes
    ''' Key=Value without spacing or escaping. ConfigFileFormat.Sectioned does the same with spacing (Key = Value),
    ''' escape codes and quoted strings. ConfigFileFormat.Flat writes every setting as Section.Key = Value without headings.</param>
    ''' <param name="SectionDelimiterCount">Passed to SplitDelimitedKey to determine the section of each setting.
    ''' A setting key with no periods is placed at the top of the file without any section.</param>
    ''' <remarks></remarks>
    Public Sub Save(Optional ByVal FileFormat As ConfigFileFormat = ConfigFileFormat.Sectioned, Optional ByVal SectionDelimiterCount As Integer = 1)
        ' An empty file name makes Save do nothing and raise no error.
        If strFilename = "" Then Exit Sub 'Bad filename.
        Dim settingsGroups As List(Of KeyValuePair(Of String, String))
        If FileFormat = ConfigFileFormat.Sectioned Or FileFormat = ConfigFileFormat.Legacy Then
            ' True when both settings fall in the same section under this SectionDelimiterCount.
            Dim settingFormatter = Function(first As KeyValuePair(Of String, String), second As KeyValuePair(Of String, String)) As Boolean
                                       Dim firstSection As String = ""
                                       Dim secondSection As String = ""
                                       SplitDelimitedKey(first.Key, SectionDelimiterCount, firstSection, "")
                                       SplitDelimitedKey(second.Key, SectionDelimiterCount, secondSection, "")
                                       Return (firstSection = secondSection)
                                   End Function

            settingsGroups = New List(Of KeyValuePair(Of String, String))
            ' Each setting is inserted after the last entry of its section, or appended if the
            ' section is new. Every section stays contiguous, so one heading per section is
            ' enough. A cache in the order A.x, B.y, A.z becomes A.x, A.z, B.y.
            For Each KVP As KeyValuePair(Of String, String) In s_cache
                Dim thisSetCurSection As String = ""
                Dim Inserted As Boolean = False
                SplitDelimitedKey(KVP.Key, SectionDelimiterCount, thisSetCurSection, "")
                Dim i As Integer = 0
                For i = 0 To settingsGroups.Count - 1
                    If Inserted = False And settingFormatter(KVP, settingsGroups(i)) Then
                        Inserted = True
                    End If

                    If Inserted And settingFormatter(KVP, settingsGroups(i)) = False Then
                        Exit For
                    End If
                Next
                ' If no entry matched, or the run reached the end, the loop leaves i at Count and
                ' the setting is appended.
                settingsGroups.Insert(i, KVP)
            Next
        Else
            ' Flat format keeps the cache's own order because it writes no headings.
            settingsGroups = New List(Of KeyValuePair(Of String, String))(s_cache)
        End If
        ' FileMode.Create empties an existing file before any setting is written.
        Dim FS As System.IO.FileStream = New System.IO.FileStream(strFilename, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.Write)
        Dim TW As System.IO.StreamWriter = New IO.StreamWriter(FS)

        Dim FinalCurSect As String = ""
        Dim curSection As String = ""
        Dim curKey As String = ""
        Dim curValue As String = ""
        For Each settingKVP As KeyValuePair(Of String, String) In settingsGroups
            SplitDelimitedKey(settingKVP.Key, SectionDelimiterCount, curSection, curKey)
            ' FinalCurSect starts as "", so sectionless keys at the front of the list get no
            ' heading.
            If FinalCurSect <> curSection Then
                'Write header
                If FileFormat = ConfigFileFormat.Sectioned Or FileFormat = ConfigFileFormat.Legacy Then
                    'Only write section if file specifies.
                    If FinalCurSect <> "" Then TW.WriteLine()
                    ' The blank line before this heading is skipped only when there is no earlier
                    ' section.
                    TW.WriteLine("[" & curSection & "]")
                End If
                'Sectionless - Write nothing!
                FinalCurSect = curSection
            End If

            'Write setting
            curValue = settingKVP.Value
            ' Backslashes are doubled first so the backslashes added for \n and \t are not doubled
            ' again. A tab becomes \t.
            If FileFormat <> ConfigFileFormat.Legacy Then
                'We use "Escape codes"
                'These are the few I anticipate coming up. Note that they are just like VB/C++ escape codes.
                curValue = curValue.Replace("\", "\\").Replace(vbNewLine, "\n").Replace(vbTab, "\t")
                Dim valNum As Double = 0
                ' Numbers and true/false/null stay unquoted. Everything else is quoted, which
                ' makes Load decode the escapes again. For example, a\b is written as "a\\b" and
                ' reads back as a\b.
                If Double.TryParse(curValue, valNum) = False Then
                    'Is this value a string?
                    If curValue.ToLower() <> "true" AndAlso curValue.ToLower() <> "false" AndAlso curValue.ToLower() <> "null" Then
                        'If not, write them with quotes
                        curValue = Chr(34) & curValue & Chr(34)
                    End If
                End If
            End If
            Select Case FileFormat
                Case ConfigFileFormat.Legacy
                    TW.WriteLine(curKey & "=" & curValue)
                Case ConfigFileFormat.Sectioned
                    TW.WriteLine(curKey & " = " & curValue)
                Case ConfigFileFormat.Flat
                    TW.WriteLine(CStr(IIf(curSection = "", "", curSection & ".")) & curKey & " = " & curValue)
                Case Else
                    Throw New Exception("Bad setting format")
            End Select
        Next
        ' Closing flushes the writer; without it the file can be left empty or cut short.
        TW.Close()
    End Sub

    ''' <summary>
    ''' Gets a synced copy of the settings dictionary.
    ''' </summary>
    ''' <returns>A clone of the settings dictionary.</returns>
    Public ReadOnly Property Settings As Dictionary(Of String, String)
        Get
            ' Edits to the returned dictionary do not reach the cache; use the Write methods
            ' instead.
            Return New Dictionary(Of String, String)(s_cache)
        End Get
    End Property


    ''' <summary>
    ''' Returns a specific section of the settings dictionary. Keys will be modified so they do not contain the Section name.
    ''' </summary>
    ''' <param name="SectionKey">The Section name to be retrieved.</param>
    ''' <returns>A copy of the specific settings.</returns>
    Public Function GetSection(ByVal SectionKey As String) As Dictionary(Of String, String)

        ' An empty section name returns every setting with its full key.
        If SectionKey = "" Then Return New Dictionary(Of String, String)(s_cache)
        Dim retDict As New Dictionary(Of String, String)
        For Each setKVP As KeyValuePair(Of String, String) In s_cache
            If setKVP.Key.StartsWith(SectionKey & ".", StringComparison.OrdinalIgnoreCase) Then
                ' Drops the section name and the period after it, so "Display.Color" under
                ' "Display" becomes "Color".
                retDict.Add(setKVP.Key.Substring(SectionKey.Length + 1), setKVP.Value)
            End If
        Next
        Return retDict
    End Function


    ''' <summary>
    ''' Removes all settings in a certain section from the configuration file.
    ''' </summary>
    ''' <param name="SectionKey">The Section name to be removed.</param>
    Public Sub DeleteSection(ByVal SectionKey As String)
        'Remove all specific settings
        Dim NewDict As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ' Builds a new dictionary rather than removing entries while enumerating, which would
        ' throw.
        For Each setKVP As KeyValuePair(Of String, String) In s_cache
            If setKVP.Key.StartsWith(SectionKey & ".", StringComparison.OrdinalIgnoreCase) = False Then
                NewDict.Add(setKVP.Key, setKVP.Value)
            End If
        Next
        s_cache = NewDict
    End Sub


    ''' <summary>
    ''' Clears all loaded settings.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' The file changes only on the next Save.
        s_cache.Clear()
    End Sub

#Region "Settings Manipulation API"

    Private Function _GetValue(ByVal Section As String, ByVal Key As String, ByVal [Default] As String) As String
        ' An empty section means the bare key; otherwise the key is "Section.Key". Every overload
        ' joins them the same way.
        Dim ExtKey As String = CStr(IIf(Section = "", "", Section & ".")) & Key
        Return _GetValue(ExtKey, [Default])
    End Function
    Private Function _GetValue(ByVal Key As String, ByVal [Default] As String) As String
        If s_cache.ContainsKey(Key) = True Then
            Return s_cache(Key)
        Else
            Return [Default]
        End If
    End Function

    Private Sub _SetValue(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim ExtKey As String = CStr(IIf(Section = "", "", Section & ".")) & Key
        _SetValue(ExtKey, Value)
    End Sub
    Private Sub _SetValue(ByVal Key As String, ByVal Value As String)
        If s_cache.ContainsKey(Key) = True Then
            s_cache(Key) = Value
        Else
            s_cache.Add(Key, Value)
        End If
    End Sub


#Region "Delete"
    Public Sub DeleteValue(ByVal Section As String, ByVal Key As String)
        Dim ExtKey As String = CStr(IIf(Section = "", "", Section & ".")) & Key
        DeleteValue(ExtKey)
    End Sub
    Public Sub DeleteValue(ByVal ExtKey As String)
        ' Removing a key that does not exist does nothing.
        s_cache.Remove(ExtKey)
    End Sub
#End Region

#Region "Retrieval"
    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal [Default] As String) As String
        Dim ExtKey As String = CStr(IIf(Section = "", "", Section & ".")) & Key
        Return GetString(ExtKey, [Default])
    End Function
    Public Function GetString(ByVal Key As String, ByVal [Default] As String) As String
        Return _GetValue(Key, [Default])
    End Function
    Public Function GetInteger(ByVal Section As String, ByVal Key As String, ByVal [Default] As Integer) As Integer
        Dim ExtKey As String = CStr(IIf(Section = "", "", Section & ".")) & Key
        Return GetInteger(ExtKey, [Default])
    End Function
    Public Function GetInteger(ByVal Key As String, ByVal [Default] As Integer) As Integer
        Dim str As String = _GetValue(Key, [Default])
        Try
            ' Only a FormatException, such as from non-numeric or empty text, falls back to the
            ' default. A number beyond Integer range throws OverflowException to the caller.
            Return Convert.ToInt32(str)
        Catch ex As System.FormatException
            Return [Default]
        End Try
    End Function


    Public Function GetFloat(ByVal Section As String, ByVal Key As String, ByVal [Default] As Single) As Single
        Dim ExtKey As String = CStr(IIf(Section = "", "", Section & ".")) & Key
        Return GetFloat(ExtKey, [Default])
    End Function
    Public Function GetFloat(ByVal Key As String, ByVal [Default] As Single) As Single
        Dim str As String = _GetValue(Key, [Default])
        'Maybe a bit of internationalization?
        Try
            Return Convert.ToSingle(str.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)
        Catch ex As System.FormatException
            Return [Default]
        End Try
    End Function

    Public Overloads Function GetBoolean(ByVal Section As String, ByVal Key As String, ByVal [Default] As Boolean) As Boolean
        Dim ExtKey As String = CStr(IIf(Section = "", "", Section & ".")) & Key
        Return GetBoolean(ExtKey, [Default])
    End Function
    Public Overloads Function GetBoolean(ByVal Key As String, ByVal [Default] As Boolean) As Boolean
        Dim str As String = _GetValue(Key, [Default])
        Return mdlHelpers.StringToBool(str)
    End Function
#End Region

#Region "Set"

    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        _SetValue(Section, Key, Value)
    End Sub
    Public Sub WriteString(ByVal Key As String, ByVal Value As String)
        _SetValue(Key, Value)
    End Sub


    Public Sub WriteInteger(ByVal Section As String, ByVal Key As String, ByVal Value As Integer)
        _SetValue(Section, Key, Value.ToString())
    End Sub
    Public Sub WriteInteger(ByVal Key As String, ByVal Value As Integer)
        _SetValue(Key, Value.ToString())
    End Sub


    Public Sub WriteFloat(ByVal Section As String, ByVal Key As String, ByVal Value As Single)
        _SetValue(Section, Key, Convert.ToSingle(Value, System.Globalization.CultureInfo.InvariantCulture))
    End Sub
    Public Sub WriteFloat(ByVal Key As String, ByVal Value As Single)
        _SetValue(Key, Convert.ToSingle(Value, System.Globalization.CultureInfo.InvariantCulture))
    End Sub

    Public Sub WriteBoolean(ByVal Section As String, ByVal Key As String, ByVal Value As Boolean)
        ' Boolean.ToString gives "True" or "False", and Save writes these unquoted because it
        ' compares them in lower case.
        _SetValue(Section, Key, Value.ToString())
    End Sub
    Public Sub WriteBoolean(ByVal Key As String, ByVal Value As Boolean)
        _SetValue(Key, Value.ToString())
    End Sub
#End Region

#End Region


End Class
