''' <summary>
''' Holds the settings of a text configuration file in memory and writes them back. The constructor
''' loads the file at once. Load parses each line into a sorted, case-insensitive map keyed by
''' section, a dot and the setting name, and Save splits those keys again with SplitDelimitedKey to
''' regroup them. The Get and Write methods only read and change that map, so nothing reaches disk
''' until Save is called. Load also records whether section headers were seen, and Save uses that
''' when asked for the Default format.
''' </summary>
Public Enum ConfigFileFormat
    [Default]
    Flat
    Sectioned
    Legacy
End Enum
Public Class IniFile
    Dim strFilename As String
    ''' <summary>
    ''' Keys look like Update.Filename, or just Filename when there is no section; sorting keeps
    ''' keys that share a section prefix next to each other for Save.
    ''' </summary>
    Dim s_cache As SortedDictionary(Of String, String)
    Dim isEmpty As Boolean
    ''' <summary>
    ''' Set by Load when a header line is read or when a readable file holds no settings; it decides
    ''' between Sectioned and Flat when Save gets Default.
    ''' </summary>
    Dim keepSections As Boolean
    Public Sub New(ByVal Filename As String, Optional IgnoreError As Boolean = True)
        strFilename = Filename
        ' Key comparer is case-insensitive
        s_cache = New System.Collections.Generic.SortedDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Me.Load(IgnoreError)
    End Sub
    Public ReadOnly Property FileName() As String
        Get
            Return strFilename
        End Get
    End Property
    'Split delimited key (e.g.: Section.SubSection.Key) into discreet delimited section identifier (Section.SubSection) and setting key (Key).
    Public Shared Sub SplitDelimitedKey(ByVal FullKey As String, ByVal SectionDelimiterCount As Integer, ByRef curSection As String, ByRef curKey As String)
        Dim FullKeySplit() As String = FullKey.Split("."c)
        ' The minus one keeps at least one part for the key: A.B.C with count 0 gives 1, so
        ' section A and key B.C; with count 1 it gives section A.B and key C; a bare Key gives 0,
        ' so an empty section.
        Dim FullKeySplitCount As Integer = Math.Min(SectionDelimiterCount + 1, FullKeySplit.Length - 1)
        curSection = String.Join(".", FullKeySplit, 0, FullKeySplitCount)
        curKey = String.Join(".", FullKeySplit, FullKeySplitCount, FullKeySplit.Length - FullKeySplitCount)
    End Sub
    Public Sub Load(IgnoreError As Boolean)
        s_cache.Clear()
        isEmpty = True : keepSections = False
        Dim fStream As System.IO.FileStream
        Dim fReader As System.IO.StreamReader
        Try
            fStream = New System.IO.FileStream(strFilename, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
            fReader = New System.IO.StreamReader(fStream)
        Catch ex As Exception
            ' When the file cannot be opened and errors are ignored, Load returns here, before the
            ' empty-file rule below, so keepSections stays False and a later Default save uses
            ' Flat.
            If Not IgnoreError Then Throw ex Else Exit Sub
        End Try
        Dim strLine As String = ""
        Dim strSection As String = ""
        Dim key As String = "", value As String = ""
        Try
            While Not fReader.EndOfStream
                strLine = fReader.ReadLine.Trim
                ' Blank lines and lines starting with #, ; or ' are skipped.
                If strLine <> "" AndAlso strLine(0) <> "#"c AndAlso strLine(0) <> ";"c AndAlso strLine(0) <> "'"c Then
                    If strLine <> "" AndAlso strLine(0) = "["c Then
                        ' Drops the first and last characters, so [Update] gives Update for every
                        ' following line until the next header.
                        strSection = strLine.Substring(1, strLine.Length - 2)
                        keepSections = True : isEmpty = False
                    Else
                        ' Splits at whichever of = or : comes first, and only once, so Args = /a:b
                        ' gives key Args and value /a:b.
                        Dim StringSplit() As String = strLine.Split({"="c, ":"c}, 2)
                        key = StringSplit(0).Trim
                        ' Handle quotes: a quoted value loses only its own quotes. A line with no separator has an empty value.
                        value = If(StringSplit.Length > 1, StringSplit(1), "").Trim(" "c)
                        ' An unmatched quote is simply trimmed, so "abc becomes abc. The
                        ' unescaping that follows parks \\ under a placeholder first, so a stored
                        ' a\\n comes back as a backslash and n, not a newline.
                        If value.Length > 1 AndAlso (value(0) = """"c Or value(0) = "'"c) AndAlso value(value.Length - 1) = value(0) Then value = value.Substring(1, value.Length - 2) Else value = value.Trim(""""c, "'"c)
                        ' Unescape special characters
                        value = value.Replace("\\", ":??:").Replace("\n", vbNewLine).Replace("\t", vbTab).Replace(":??:", "\")
                        ' Load into the cache
                        _SetValue(strSection, key, value)
                        isEmpty = False
                    End If
                End If
            End While
            ' If we don't have any settings, save in section-preserving format.
            If isEmpty Then keepSections = True
        Finally
            fReader.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Rewrites the whole file from the map in sorted key order; SectionDelimiterCount goes to
    ''' SplitDelimitedKey, so with 1 a key A.B.C is written under section A.B.
    ''' </summary>
    Public Sub Save(Optional FileFormat As ConfigFileFormat = ConfigFileFormat.Default, Optional SectionDelimiterCount As Integer = 0)
        ' If we have it set to use the default format, then just determine what format to use based on what we know about this config.
        If FileFormat = ConfigFileFormat.Default Then
            If keepSections Then FileFormat = ConfigFileFormat.Sectioned
            If Not keepSections Then FileFormat = ConfigFileFormat.Flat
        End If
        Dim fStream As New System.IO.FileStream(strFilename, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Write)
        Dim fWriter As New System.IO.StreamWriter(fStream)
        Dim strSection As String = ""
        Dim kvp As KeyValuePair(Of String, String)
        Dim key As String = ""
        Dim rawKey As String = ""
        Dim value As String = ""
        For Each kvp In s_cache
            SplitDelimitedKey(kvp.Key, SectionDelimiterCount, key, rawKey)
            ' If key doesn't match last key, write section header
            If strSection <> key Then
                ' Write section header
                If FileFormat = ConfigFileFormat.Sectioned Or FileFormat = ConfigFileFormat.Legacy Then
                    ' If this is not the first write, output empty line before starting new section.
                    If String.Empty <> strSection Then fWriter.WriteLine()
                    ' A header is written each time the section part changes between consecutive
                    ' sorted keys, with a blank line first when a section was already open.
                    fWriter.WriteLine("[" & key & "]")
                End If
                strSection = key
            End If
            value = kvp.Value
            ' Empty values are not written, so after a reload such a key is absent and the getters
            ' return their default.
            If value = "" Then Continue For
            If FileFormat <> ConfigFileFormat.Legacy Then
                ' Escape special characters
                value = value.Replace("\", "\\").Replace(vbNewLine, "\n").Replace(vbTab, "\t")
                ' If this value isn't a number or a keyword, surround with quotes to indicate it is a string
                Dim dTest As Double = 0
                ' A value hello is written as "hello", while 42 and true stay bare; Load strips
                ' these quotes again.
                If Not Double.TryParse(value, dTest) AndAlso value.ToLower <> "true" AndAlso value.ToLower <> "false" AndAlso value.ToLower <> "null" Then value = """" & value & """"
            End If
            Select Case FileFormat
                Case ConfigFileFormat.Legacy : fWriter.WriteLine(rawKey & "=" & value)
                Case ConfigFileFormat.Sectioned : fWriter.WriteLine(rawKey & " = " & value)
                Case ConfigFileFormat.Flat : fWriter.WriteLine(IIf(key = "", "", key & ".") & rawKey & " = " & value)
                Case Else : Throw New Exception("Bad setting format")
            End Select
        Next
        fWriter.Close()
    End Sub
    Public ReadOnly Property Settings() As Dictionary(Of String, String)
        Get
            ' Returns a copy, so changes to it do not reach the map; the copy uses the default
            ' comparer, so its lookups are case-sensitive.
            Return New Dictionary(Of String, String)(s_cache)
        End Get
    End Property
    Private Function _GetValue(ByVal Section As String, ByVal Key As String, ByVal [Default] As String) As String
        Dim extKey As String = IIf(Section = "", "", Section & ".") & Key
        If s_cache.ContainsKey(extKey) Then
            Return s_cache(extKey)
        Else
            Return [Default]
        End If
    End Function
    Private Sub _SetValue(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim ExtKey As String = IIf(Section = "", "", Section & ".") & Key
        _SetValue(ExtKey, Value)
    End Sub
    Private Sub _SetValue(ByVal ExtKey As String, ByVal Value As String)
        If s_cache.ContainsKey(ExtKey) Then
            s_cache(ExtKey) = Value
        Else
            s_cache.Add(ExtKey, Value)
        End If
    End Sub
    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal [Default] As String) As String
        Return _GetValue(Section, Key, [Default])
    End Function
    Public Function GetInteger(ByVal Section As String, ByVal Key As String, ByVal [Default] As Integer) As Integer
        ' The Integer default is turned into text before parsing; stored text that is not a whole
        ' number makes Convert.ToInt32 throw FormatException.
        Return [Convert].ToInt32(_GetValue(Section, Key, [Default]))
    End Function
    Public Function GetBoolean(ByVal Section As String, ByVal Key As String, ByVal [Default] As Boolean) As Boolean
        Return StringToBool(_GetValue(Section, Key, [Default]))
    End Function
    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        _SetValue(Section, Key, Value)
    End Sub
    Public Sub WriteInteger(ByVal Section As String, ByVal Key As String, ByVal Value As Integer)
        _SetValue(Section, Key, Value)
    End Sub
    Public Sub WriteBoolean(ByVal Section As String, ByVal Key As String, ByVal Value As Boolean)
        ' CInt(True) is -1, so true is stored as -1 and false as 0.
        _SetValue(Section, Key, CInt(Value))
    End Sub
End Class
