' Loads bitmaps from the application's embedded resources, and Windows dialog icons, at a
' requested pixel size. GetIcon builds a resource key from "icon_", the name and optional "_color"
' and "_dark" suffixes. When that key finds nothing, it falls back step by step to less specific
' keys. GetDialogIcon maps a dialog icon kind to a shell stock icon, or to the framework's system
' icon if the stock icon cannot be loaded. Both pass the bitmap to ResizeImage only when its size
' differs from the one requested.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Module mdlIcons

    Public Enum IconSet As Integer
        Monochromatic
        Colorful
        Legacy
    End Enum

    ''' <summary>
    ''' Gets an icon from the Resources. Setting DarkMode to true will look for a dark variant to the icon.
    ''' </summary>
    ''' <param name="Name">The name of the icon to find</param>
    Public Function GetIcon(Name As String, size As Size, Optional DarkMode As Boolean = False, Optional Color As Boolean = False) As Bitmap
        Dim IconBaseName = "icon_"
        Dim IconColorString = ""
        Dim IconDarkModeString = ""
        If Color Then IconColorString = "_color"
        If DarkMode Then IconDarkModeString = "_dark"

        Dim Icon As Bitmap = Nothing
        'Try to find the icon's color variant
        Try
            ' The most specific key is tried first. For example, "close" with Color and DarkMode
            ' set gives "icon_close_color_dark". A missing key or a thrown lookup leaves Icon as
            ' Nothing.
            Icon = My.Resources.ResourceManager.GetObject(IconBaseName & Name & IconColorString & IconDarkModeString)
        Catch ex As Exception

        End Try
        'If the icon was not found, find the icon's variant without color
        If Icon Is Nothing Then
            If DarkMode Then
                Try
                    ' The color suffix is dropped but the dark suffix is kept, so the example
                    ' becomes "icon_close_dark".
                    Icon = My.Resources.ResourceManager.GetObject(IconBaseName & Name & IconDarkModeString)
                Catch ex As Exception

                End Try
                'If the icon was not found, find the original icon and invert it
                If Icon Is Nothing Then
                    Try
                        Icon = My.Resources.ResourceManager.GetObject(IconBaseName & Name)
                        ' As a last resort in dark mode, the plain icon is loaded and inverted. If
                        ' either step throws, Icon stays Nothing and the exception below is
                        ' raised.
                        Icon = InvertColors(Icon)
                        ' Breaks into an attached debugger whenever this inverted fallback is
                        ' used; without a debugger it does nothing.
                        If Debugger.IsAttached Then Debugger.Break()
                    Catch ex As Exception

                    End Try
                End If
            Else
                Try
                    Icon = My.Resources.ResourceManager.GetObject(IconBaseName & Name)
                Catch ex As Exception

                End Try
            End If
        End If

        If Icon Is Nothing Then
            ' The message names the first key tried, not the fallback keys.
            Throw New Exception("Resource not found: msbres://" & IconBaseName & Name & IconColorString & IconDarkModeString)
        End If


        ' Resizing with bicubic interpolation happens only on a size mismatch; an exact match
        ' returns the resource object as loaded.
        If Icon.Size <> size Then Icon = ResizeImage(Icon, size.Width, size.Height, InterpolationMode.HighQualityBicubic)

        Return Icon
    End Function

    Public Function GetDialogIcon(Icon As MSBDialogIcon, Size As Size) As Bitmap
        Dim IconBitmap As Bitmap
        Select Case Icon
            Case MSBDialogIcon.Information
                Try
                    ' If the shell stock icon cannot be fetched or converted, the framework's
                    ' matching SystemIcons entry is used instead.
                    IconBitmap = GetStockIcon(StockIcon.SIID_INFO).ToBitmap
                Catch
                    IconBitmap = Drawing.SystemIcons.Information.ToBitmap()
                End Try
            Case MSBDialogIcon.Question
                Try
                    IconBitmap = GetStockIcon(StockIcon.SIID_HELP).ToBitmap
                Catch
                    IconBitmap = Drawing.SystemIcons.Question.ToBitmap()
                End Try
            Case MSBDialogIcon.Exclamation
                Try
                    IconBitmap = GetStockIcon(StockIcon.SIID_WARNING).ToBitmap
                Catch
                    IconBitmap = Drawing.SystemIcons.Exclamation.ToBitmap()
                End Try
            Case MSBDialogIcon.Critical
                Try
                    IconBitmap = GetStockIcon(StockIcon.SIID_ERROR).ToBitmap
                Catch
                    IconBitmap = Drawing.SystemIcons.Error.ToBitmap()
                End Try
            Case Else
                ' Kinds other than the four listed return Nothing, so callers must handle a
                ' missing bitmap.
                Return Nothing
        End Select

        ' Uses default interpolation, unlike the bicubic mode in GetIcon.
        If IconBitmap.Size <> Size Then IconBitmap = ResizeImage(IconBitmap, Size.Width, Size.Height, InterpolationMode.Default)
        Return IconBitmap
    End Function

End Module
