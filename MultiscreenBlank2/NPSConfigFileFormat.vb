Imports System.IO


''' <summary>
''' Represents the format of a settings file used by NPS.
''' </summary>
Public Enum NPSConfigFileFormat

  ''' <summary>
  ''' The default file format for the current application version.
  ''' </summary>
  [Default]

  ''' <summary>
  ''' An XML file where settings are represented by an element containing another element describing the value.
  ''' </summary>
  ''' <remarks>
  ''' Example Entry: <example><Setting><type attribute="value">data</type></Setting></example>
  ''' </remarks>
  Flat

  ''' <summary>
  ''' An XML file where settings are represented by a section element containing a setting element describing the value.
  ''' </summary>
  ''' <remarks>
  ''' Example Entry: <example><Section name="Section1"><Setting type="type" value="value">data</Setting></Section></example>
  ''' </remarks>
  Sectioned

  ''' <summary>
  ''' A file format for WinForms versions prior to 2.2.0.0.
  ''' </summary>
  Legacy

End Enum
