''' <summary>
''' Supplies a flat light palette to the WinForms professional ToolStrip renderer: a selected menu
''' item's fill and border share one grey, and the drop-down background and all three image-margin
''' gradient stops share another, so the margin draws as one solid band.
''' MSBProfessionalColorTableDark repeats the same mapping with darker greys. The colours are Shared
''' ReadOnly, so every instance returns the same values. Any property not overridden keeps the base
''' table's default.
''' </summary>
Public Class MSBProfessionalColorTable
    Inherits ProfessionalColorTable

    ''' <summary>
    ''' The background (249) is lighter than the hover grey (242), so the item under the pointer
    ''' shows slightly darker than the menu around it.
    ''' </summary>
    Private Shared ReadOnly Background As Color = Color.FromArgb(249, 249, 249)
    Private Shared ReadOnly Hover As Color = Color.FromArgb(242, 242, 242)

    Public Overrides ReadOnly Property MenuItemBorder As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelected As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
        Get
            Return Background
        End Get
    End Property

    ''' <summary>
    ''' Begin, middle and end all return the same colour, so the margin gradient has nothing to
    ''' blend and draws flat.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
        Get
            Return Background
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
        Get
            Return Background
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
        Get
            Return Background
        End Get
    End Property

End Class

Public Class MSBProfessionalColorTableDark
    Inherits ProfessionalColorTable

    ''' <summary>
    ''' The hover grey (57) is also darker than the background (64) here, so highlighting works the
    ''' same way as in the light table.
    ''' </summary>
    Private Shared ReadOnly Background As Color = Color.FromArgb(64, 64, 64)
    Private Shared ReadOnly Hover As Color = Color.FromArgb(57, 57, 57)

    Public Overrides ReadOnly Property MenuItemBorder As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelected As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
        Get
            Return Background
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
        Get
            Return Background
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
        Get
            Return Background
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
        Get
            Return Background
        End Get
    End Property

End Class
