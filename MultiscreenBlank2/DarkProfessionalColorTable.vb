''' <summary>
''' Dark scheme built from the stock professional palette. Each override returns the base colour
''' passed through mdlColor.GetDarkColor, so the result follows whatever the base table reports.
''' </summary>
Public Class DarkProfessionalColorTable
    Inherits ProfessionalColorTable

    ''' <summary>
    ''' A ToolStripButton with Checked set is filled with the ButtonChecked gradient. Like each
    ''' override here, it changes what is painted only when this table is passed to a renderer, such
    ''' as through the ToolStripProfessionalRenderer constructor.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedGradientBegin As Color
        Get
            ' Nothing is cached: GetDarkColor runs on every read, and the renderer reads these
            ' colours each time it paints.
            Return mdlColor.GetDarkColor(MyBase.ButtonCheckedGradientBegin)
        End Get
    End Property

    ''' <summary>
    ''' Begin, Middle and End are converted one by one, so each gradient keeps one converted stop
    ''' for each stop of the base.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedGradientMiddle As Color
        Get
            ' MyBase returns the stock value, which the base table picks from the current system
            ' colours and visual style. The converted colour therefore follows the base table if
            ' those settings change.
            Return mdlColor.GetDarkColor(MyBase.ButtonCheckedGradientMiddle)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedGradientEnd As Color
        Get
            ' End is read through MyBase, not from this class's own Begin or Middle. That way it
            ' goes through GetDarkColor once, not a second time on an already converted colour.
            Return mdlColor.GetDarkColor(MyBase.ButtonCheckedGradientEnd)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedHighlight As Color
        Get
            ' Only MyBase may be named inside these getters. Reading Me.ButtonCheckedHighlight
            ' here would call this same getter again and recurse until the stack overflows.
            Return mdlColor.GetDarkColor(MyBase.ButtonCheckedHighlight)
        End Get
    End Property

    ''' <summary>
    ''' Highlight and border colours are converted on their own, not derived from the fill above
    ''' them.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedHighlightBorder As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonCheckedHighlightBorder)
        End Get
    End Property

    ''' <summary>
    ''' The pressed set, shown while the mouse button is held down on a button, reads different base
    ''' properties from the selected and checked sets. Editing one set never changes the others.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedBorder As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonPressedBorder)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonPressedGradientBegin)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientMiddle As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonPressedGradientMiddle)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonPressedGradientEnd)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedHighlight As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonPressedHighlight)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedHighlightBorder As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonPressedHighlightBorder)
        End Get
    End Property

    ''' <summary>
    ''' The selected set covers hover: the border and gradient of a tool strip button under the
    ''' pointer.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedBorder As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonSelectedBorder)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonSelectedGradientBegin)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientMiddle As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonSelectedGradientMiddle)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonSelectedGradientEnd)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedHighlight As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonSelectedHighlight)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedHighlightBorder As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ButtonSelectedHighlightBorder)
        End Get
    End Property

    ''' <summary>
    ''' The check backgrounds for the normal, pressed and selected states each come from their own
    ''' base colour.
    ''' </summary>
    Public Overrides ReadOnly Property CheckBackground As Color
        Get
            ' This is the square behind the check mark or image of a checked menu item. The
            ' pressed and selected variants below replace it in those states.
            Return mdlColor.GetDarkColor(MyBase.CheckBackground)
        End Get
    End Property

    Public Overrides ReadOnly Property CheckPressedBackground As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.CheckPressedBackground)
        End Get
    End Property

    Public Overrides ReadOnly Property CheckSelectedBackground As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.CheckSelectedBackground)
        End Get
    End Property

    ''' <summary>
    ''' GripDark and GripLight are the two shades of the dotted grip on a movable tool strip. Each
    ''' is converted from its own base value.
    ''' </summary>
    Public Overrides ReadOnly Property GripDark As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.GripDark)
        End Get
    End Property

    Public Overrides ReadOnly Property GripLight As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.GripLight)
        End Get
    End Property

    ''' <summary>
    ''' The image margin is the column on the left of a drop-down menu, behind item images and check
    ''' marks.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ImageMarginGradientBegin)
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ImageMarginGradientMiddle)
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ImageMarginGradientEnd)
        End Get
    End Property

    ''' <summary>
    ''' The revealed image-margin gradient is a separate set from the plain image margin, so both
    ''' sets need converting.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginRevealedGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ImageMarginRevealedGradientBegin)
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientMiddle As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ImageMarginRevealedGradientMiddle)
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ImageMarginRevealedGradientEnd)
        End Get
    End Property

    ''' <summary>
    ''' MenuBorder outlines the whole drop-down. MenuItemBorder outlines only the highlighted item
    ''' inside it.
    ''' </summary>
    Public Overrides ReadOnly Property MenuBorder As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.MenuBorder)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemBorder As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.MenuItemBorder)
        End Get
    End Property

    ''' <summary>
    ''' The pressed gradient fills a top-level menu strip item while its drop-down is open.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemPressedGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.MenuItemPressedGradientBegin)
        End Get
    End Property

    ''' <summary>
    ''' The order of the pressed-gradient properties here has no effect; each is looked up by name.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemPressedGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.MenuItemPressedGradientEnd)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientMiddle As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.MenuItemPressedGradientMiddle)
        End Get
    End Property

    ''' <summary>
    ''' MenuItemSelected is the flat fill of a highlighted item inside a drop-down. The two-stop
    ''' MenuItemSelectedGradient pair below fills a highlighted top-level item on the menu strip.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemSelected As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.MenuItemSelected)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.MenuItemSelectedGradientBegin)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.MenuItemSelectedGradientEnd)
        End Get
    End Property

    ''' <summary>
    ''' A MenuStrip background has only Begin and End stops, with no Middle. It stays separate from
    ''' the three-stop ToolStrip gradient further down.
    ''' </summary>
    Public Overrides ReadOnly Property MenuStripGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.MenuStripGradientBegin)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuStripGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.MenuStripGradientEnd)
        End Get
    End Property

    ''' <summary>
    ''' The overflow button is the chevron at the end of a tool strip that holds the items that do
    ''' not fit. Its three stops are converted like the other gradients.
    ''' </summary>
    Public Overrides ReadOnly Property OverflowButtonGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.OverflowButtonGradientBegin)
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientMiddle As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.OverflowButtonGradientMiddle)
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.OverflowButtonGradientEnd)
        End Get
    End Property

    ''' <summary>
    ''' The rafting container gradient has two stops, each read from its own base property.
    ''' </summary>
    Public Overrides ReadOnly Property RaftingContainerGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.RaftingContainerGradientBegin)
        End Get
    End Property

    Public Overrides ReadOnly Property RaftingContainerGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.RaftingContainerGradientEnd)
        End Get
    End Property

    ''' <summary>
    ''' SeparatorDark and SeparatorLight are converted independently of each other.
    ''' </summary>
    Public Overrides ReadOnly Property SeparatorDark As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.SeparatorDark)
        End Get
    End Property

    Public Overrides ReadOnly Property SeparatorLight As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.SeparatorLight)
        End Get
    End Property

    ''' <summary>
    ''' StatusStripGradientBegin and End fill the background of a StatusStrip.
    ''' </summary>
    Public Overrides ReadOnly Property StatusStripGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.StatusStripGradientBegin)
        End Get
    End Property

    Public Overrides ReadOnly Property StatusStripGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.StatusStripGradientEnd)
        End Get
    End Property

    ''' <summary>
    ''' This is the outline drawn around a tool strip. It is converted apart from the gradient
    ''' inside it, which is read from ToolStripGradientBegin, Middle and End.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripBorder As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ToolStripBorder)
        End Get
    End Property

    ''' <summary>
    ''' These two stops fill the central content panel of a ToolStripContainer, the area the strips
    ''' dock around.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripContentPanelGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ToolStripContentPanelGradientBegin)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripContentPanelGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ToolStripContentPanelGradientEnd)
        End Get
    End Property

    ''' <summary>
    ''' Drop-down menus take their fill from here, not from the tool strip gradients.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ToolStripDropDownBackground)
        End Get
    End Property

    ''' <summary>
    ''' A ToolStrip background uses three stops. Begin, Middle and End must all be overridden, or
    ''' the unconverted base stop would appear in that part of the strip.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ToolStripGradientBegin)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientMiddle As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ToolStripGradientMiddle)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ToolStripGradientEnd)
        End Get
    End Property

    ''' <summary>
    ''' The panel gradient fills the edge panels of a ToolStripContainer where tool strips dock. It
    ''' is read apart from the content panel gradient above.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripPanelGradientBegin As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ToolStripPanelGradientBegin)
        End Get
    End Property

    ''' <summary>
    ''' Any colour the base table offers without an override here is painted with its stock value,
    ''' not a dark one. A new override must follow the same MyBase-into-GetDarkColor pattern to join
    ''' the dark scheme.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripPanelGradientEnd As Color
        Get
            Return mdlColor.GetDarkColor(MyBase.ToolStripPanelGradientEnd)
        End Get
    End Property

End Class
