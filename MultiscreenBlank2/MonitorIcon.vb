''' <summary>
''' A picture box that paints one monitor as a rounded tile whose colors come from its group number,
''' with overlays for the blank, missing, primary, selected and hover states. Each property setter
''' stores its value and calls Refresh, so any change repaints at once. The State setter also sets
''' Opacity to 1 for Blank and to 0 for Default. OnPaint reads the backing fields and uses the
''' shared GroupColor and BlendColors helpers, which other code can also call without an instance.
''' The mouse enter and leave handlers toggle the hover flag that brightens the tile.
''' </summary>
Public Class MonitorIcon
    Inherits PictureBox

    ''' <summary>
    ''' Backs the Hover property; the mouse handlers write it directly, which has the same effect as
    ''' going through the property.
    ''' </summary>
    Private IsHover As Boolean
    Public PhysicalBounds As Drawing.Rectangle
    Public Blanker As frmBlank
    Public DeviceName As String

    Private _Selected As Boolean
    Public Property Selected As Boolean
        Get
            Return _Selected
        End Get
        Set(ByVal value As Boolean)
            _Selected = value
            Refresh()
        End Set
    End Property
    Private _State As MonitorState
    Public Property State As MonitorState
        Get
            Return _State
        End Get
        Set(ByVal value As MonitorState)
            ' Only Blank and Default change Opacity; Missing keeps whatever opacity was set
            ' before, and the Opacity setter triggers its own Refresh before the one below.
            _State = value
            If _State = MonitorState.Blank Then
                Opacity = 1
            End If
            If _State = MonitorState.Default Then
                Opacity = 0
            End If
            Refresh()
        End Set
    End Property
    Private _Opacity As Double
    Property Opacity As Double
        Get
            Return _Opacity
        End Get
        Set(ByVal value As Double)
            _Opacity = value
            Refresh()
        End Set
    End Property
    Private _Group As Integer
    Property Group As Integer
        Get
            Return _Group
        End Get
        Set(ByVal value As Integer)
            ' Any value from 0 upward is accepted; groups above 7 have no color of their own and
            ' paint gray through GroupColor's Case Else.
            If value < 0 Then
                Throw New Exception("Group must be 0 or greater")
            Else
                _Group = value
                Refresh()
            End If
        End Set
    End Property
    Private _Primary As Boolean
    Property Primary As Boolean
        Get
            Return _Primary
        End Get
        Set(ByVal value As Boolean)
            _Primary = value
            Refresh()
        End Set
    End Property
    Property Hover As Boolean
        Get
            Return IsHover
        End Get
        Set(ByVal value As Boolean)
            IsHover = value
            Refresh()
        End Set
    End Property
    Public ReadOnly Property BoundsString As String
        Get
            Return RectToStr(PhysicalBounds)
        End Get
    End Property
    Public Property DisplayName As String
    Public Function ResolveDisplayName() As String
        ' In Visual Basic, comparing Nothing with "" gives True, so an unset DisplayName falls
        ' through to the screen lookup.
        If DisplayName <> "" Then Return DisplayName

        Dim Screens As Screen() = Screen.AllScreens
        For Each Screen As Screen In Screens
            ' Each rectangle containing the other means the two bounds are equal, so a screen
            ' matches only if its bounds match PhysicalBounds exactly.
            If Screen.Bounds.Contains(PhysicalBounds) AndAlso PhysicalBounds.Contains(Screen.Bounds) Then
                Return Screen.DeviceName
            End If
        Next
        Return BoundsString
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half

        ' Scale multiplies every pixel size below, so the tile keeps its proportions at any form
        ' scaling.
        Dim Scale As Single = frmMain.FormScaleFactor.Width
        Dim Corners As Integer = 8 * Scale
        Dim Bounds As Rectangle = ClientRectangle
        ' Insets the tile on each side; at scale 1.5, a 100 by 80 client area becomes 88 by 68.
        Bounds.Inflate(-4 * Scale, -4 * Scale)

        If IsHover Then
            FillRoundedRectangle(e.Graphics, New SolidBrush(GroupColor(_Group, IsHover)), Bounds, Corners, Drawing2D.SmoothingMode.HighSpeed)
        Else
            ' With Opacity 0 the blend weight is 1 and gives the plain group color, and with
            ' Opacity 1 it gives the dark variant. At 0.25, the fill is 75 percent base and 25
            ' percent dark.
            FillRoundedRectangle(e.Graphics, New SolidBrush(BlendColors(GroupColor(_Group), GroupColor(_Group, False, True), 1 - _Opacity)), Bounds, Corners, Drawing2D.SmoothingMode.HighSpeed)
        End If

        Select Case _State
            Case MonitorState.Blank
                ' The square dark fill is added only when opacity is exactly 0 or 1; values in
                ' between show only the blended rounded fill.
                If _Opacity = 0 Or _Opacity = 1 Then e.Graphics.FillRectangle(New SolidBrush(GroupColor(_Group, False, True)), Bounds)

            Case MonitorState.Missing
                ' Missing monitors get a cross corner to corner across the inset area, drawn with
                ' a fixed width of 4 that is not scaled.
                Dim DrawerPen As New Pen(GroupColor(_Group, False, True)) With {.Width = 4}

                e.Graphics.DrawLine(DrawerPen, New Point(Bounds.Left, Bounds.Top), New Point(Bounds.Right, Bounds.Bottom))
                e.Graphics.DrawLine(DrawerPen, New Point(Bounds.Left, Bounds.Bottom), New Point(Bounds.Right, Bounds.Top))
        End Select

        If _Primary Then
            ' The asterisk is drawn at the top of the tile, starting 20 scaled pixels left of the
            ' inset's right edge.
            e.Graphics.DrawString("*", New Font("Arial", 72 * Scale), New SolidBrush(Color.Black), New Point(Bounds.Right - (20 * Scale), 0))
        End If

        If DisplayName <> "" Then
            ' The text takes the hover shade only when the tile is blank and hovered. It takes the
            ' dark variant whenever the tile is not blank. When both flags are set, GroupColor
            ' leaves the base color.
            e.Graphics.DrawString(DisplayName, Parent.Font, New SolidBrush(GroupColor(_Group, _State = MonitorState.Blank And IsHover, Not _State = MonitorState.Blank)), New Point(8 * Scale, 8 * Scale))
        End If

        ' The outline is dark except on a blank, hovered tile, where both flags are set and cancel
        ' to the base color.
        Dim MainPen As New Pen(GroupColor(_Group, _State = MonitorState.Blank And IsHover, True), 2 * Scale)
        DrawRoundedRectangle(e.Graphics, MainPen, Bounds, Corners, Drawing2D.SmoothingMode.HighSpeed)

        If Selected Then
            ' The dashed outline is drawn over the normal outline on the same rounded path, white
            ' on a dark theme and black otherwise.
            Dim SelectPen As New Pen(If(IsDarkTheme, Color.White, Color.Black), 3 * Scale) With {.DashStyle = Drawing2D.DashStyle.Dash}
            DrawRoundedRectangle(e.Graphics, SelectPen, Bounds, Corners, Drawing2D.SmoothingMode.HighSpeed)
        End If
    End Sub

    Private Sub MonitorIcon_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        IsHover = True
        Refresh()
    End Sub

    Private Sub MonitorIcon_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        IsHover = False
        Refresh()
    End Sub

    Public Shared Function GroupColor(ByVal GroupNum As Integer, Optional Hover As Boolean = False, Optional DarkVariant As Boolean = False) As Color
        Dim Col As Color
        ' Base channels range from 150 to 215, so subtracting 80 gives at least 70 and adding 20
        ' gives at most 235; every result stays within 0 to 255.
        Dim DarkVariantValue As Integer = -80
        Dim HoverValue As Integer = 20

        Select Case GroupNum
            Case 0
                Col = Color.FromArgb(150, 180, 215)

            Case 1
                Col = Color.FromArgb(215, 150, 150)

            Case 2
                Col = Color.FromArgb(150, 215, 180)

            Case 3
                Col = Color.FromArgb(215, 180, 150)

            Case 4
                Col = Color.FromArgb(215, 215, 150)

            Case 5
                Col = Color.FromArgb(150, 215, 215)

            Case 6
                Col = Color.FromArgb(215, 150, 215)

            Case 7
                Col = Color.FromArgb(150, 150, 180)

            Case Else
                Col = Color.FromArgb(215, 215, 215)
        End Select

        ' With both flags set, this empty branch keeps the base color unchanged.
        If Hover And DarkVariant Then
        ElseIf DarkVariant Then
            Col = Color.FromArgb(Col.R + DarkVariantValue, Col.G + DarkVariantValue, Col.B + DarkVariantValue)
        ElseIf Hover Then
            Col = Color.FromArgb(Col.R + HoverValue, Col.G + HoverValue, Col.B + HoverValue)
        End If

        ' The dark theme conversion runs after the hover or dark shading, so it applies to the
        ' shaded color.
        If IsDarkTheme Then Col = GetDarkColor(Col)

        Return Col
    End Function

    ''' <summary>
    ''' BlendAmount is the weight of Color1: 1 returns Color1, 0 returns Color2, and the default 0.5
    ''' gives the midpoint.
    ''' </summary>
    Public Shared Function BlendColors(ByVal Color1 As Color, ByVal Color2 As Color, Optional ByVal BlendAmount As Double = 0.5) As Color
        Dim A1 As Integer = Color1.A
        Dim R1 As Integer = Color1.R
        Dim G1 As Integer = Color1.G
        Dim B1 As Integer = Color1.B

        Dim A2 As Integer = Color2.A
        Dim R2 As Integer = Color2.R
        Dim G2 As Integer = Color2.G
        Dim B2 As Integer = Color2.B

        ' For example, red 150 and red 70 with BlendAmount 0.25 give 37.5 + 52.5 = 90. Each Double
        ' result is rounded when it is assigned to an Integer.
        Dim A3 As Integer = A1 * BlendAmount + A2 * (1 - BlendAmount)
        Dim R3 As Integer = R1 * BlendAmount + R2 * (1 - BlendAmount)
        Dim G3 As Integer = G1 * BlendAmount + G2 * (1 - BlendAmount)
        Dim B3 As Integer = B1 * BlendAmount + B2 * (1 - BlendAmount)

        Return Color.FromArgb(A3, R3, G3, B3)
    End Function
End Class
