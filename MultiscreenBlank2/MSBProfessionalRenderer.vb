' Draws ToolStrip menu parts itself: submenu arrows, check marks, item text, item images and
' separators. The constructor picks a black or white foreground from the colour table's drop-down
' background; the arrow, check mark and text code all read that one pen. Arrows and check marks
' are sized from their rectangle's height, and each call sets the pen's width. Text and images add
' a few colour and placement changes, then leave most drawing to GDI+ or the base renderer.
Imports System.Drawing.Imaging
Imports System.Security.Permissions
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing.Drawing2D

Imports System.Reflection.BindingFlags

Public Class MSBProfessionalRenderer
    Inherits ToolStripProfessionalRenderer

    ''' <summary>
    ''' Shared by the arrow, check and text methods; its width is reset on every arrow or check
    ''' draw.
    ''' </summary>
    Private ForegroundPen As Pen
    Private ForegroundPenDisabled As Pen

    Public Sub New()
        Me.New(New MSBProfessionalColorTable)
    End Sub

    Public Sub New(ByVal ColorTable As ProfessionalColorTable)
        MyBase.New(ColorTable)
        ForegroundPen = Pens.Red
        ForegroundPenDisabled = Pens.Red
        ' Black from the colour helper means dark marks suit the background; any other result
        ' gives white.
        If mdlColor.GetReadableTextColor(ColorTable.ToolStripDropDownBackground, -1) = Color.Black Then
            ForegroundPen = New Pen(Color.Black)

        Else
            ForegroundPen = New Pen(Color.White)

        End If
        ' Grey pen of width 1 for disabled items; its width is never changed.
        ForegroundPenDisabled = New Pen(Color.FromArgb(128, 128, 128), 1)
    End Sub

    Protected Overrides Sub OnRenderArrow(ByVal e As System.Windows.Forms.ToolStripArrowRenderEventArgs)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' Scale 1 at a 26-pixel arrow rectangle: inflating by -2 and -6 leaves a height of 14, so
        ' the width is 6 and the X is 16 pixels from the item's right edge.
        Dim scale As Single = e.ArrowRectangle.Height / 26
        Dim bounds As New Rectangle(e.ArrowRectangle.Location, e.ArrowRectangle.Size)
        bounds.Inflate(CInt(-2 * scale), CInt(-6 * scale))
        bounds.Width = CInt(bounds.Height * 0.42857142857142855)
        bounds.X = e.Item.Width - CInt(16 * scale)
        ForegroundPen.Width = scale
        ' Draws an open chevron pointing right: top-left, middle-right, bottom-left.
        e.Graphics.DrawLines(If(e.Item.Enabled, ForegroundPen, ForegroundPenDisabled), New Point() {New Point(bounds.Left, bounds.Top), New Point(bounds.Right, CInt(bounds.Top + bounds.Height / 2)), New Point(bounds.Left, bounds.Top + bounds.Height)})

    End Sub

    Protected Overrides Sub OnRenderItemCheck(ByVal e As System.Windows.Forms.ToolStripItemImageRenderEventArgs)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' Scale 1 at a 22-pixel image rectangle: inflating leaves a height of 10, so the width is
        ' 14 and the tick's low point sits CInt(14/3) = 5 pixels from the left.
        Dim scale As Single = e.ImageRectangle.Height / 22
        Dim bounds As New Rectangle(e.ImageRectangle.Location, e.ImageRectangle.Size)
        bounds.Inflate(CInt(-4 * scale), CInt(-6 * scale))
        bounds.Width = CInt(bounds.Height * 1.4)
        ForegroundPen.Width = scale
        e.Graphics.DrawLines(If(e.Item.Enabled, ForegroundPen, ForegroundPenDisabled), New Point() {New Point(bounds.Left, CInt(bounds.Bottom - bounds.Height / 2)), New Point(CInt(bounds.Left + bounds.Width / 3), bounds.Bottom), New Point(bounds.Right, bounds.Top)})
    End Sub

    Protected Overrides Sub OnRenderItemText(ByVal e As System.Windows.Forms.ToolStripItemTextRenderEventArgs)
        ' MSBProfessionalRenderer_RenderItemText sets the colour and draws the text through the base method,
        ' which raises RenderItemText: the handler is called from here and not joined to that event.
        MSBProfessionalRenderer_RenderItemText(Me, e)
    End Sub

    Private Sub MSBProfessionalRenderer_RenderItemText(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemTextRenderEventArgs)
        ' Only items still on the default Control back colour get the foreground colour; other
        ' items keep the text colour they came with.
        If e.Item.BackColor = SystemColors.Control Then
            e.TextColor = ForegroundPen.Color
        End If
        MyBase.OnRenderItemText(e)
    End Sub

    Protected Overrides Sub OnRenderItemImage(e As System.Windows.Forms.ToolStripItemImageRenderEventArgs)

        ' Moves the image 6 right and 2 down and shrinks it by 6 each way, so a 16x16 slot becomes
        ' 10x10.
        Dim r As Rectangle = New Rectangle(e.ImageRectangle.X + 6, e.ImageRectangle.Y + 2, e.ImageRectangle.Width - 6, e.ImageRectangle.Height - 6)
        Dim img As Image = e.Image

        If r <> Rectangle.Empty AndAlso Not img Is Nothing Then

            If Not e.Item.Enabled Then
                ' Keeps red, green and blue unchanged and halves alpha, so disabled images draw
                ' half transparent.
                Dim colorMatrix As New ColorMatrix(New Single()() {New Single() {1, 0, 0, 0, 0}, _
                                                                    New Single() {0, 1, 0, 0, 0}, _
                                                                    New Single() {0, 0, 1, 0, 0}, _
                                                                    New Single() {0, 0, 0, 0.5F, 0}, _
                                                                    New Single() {0, 0, 0, 0, 1}})

                Dim imageAttributes As New ImageAttributes()
                imageAttributes.SetColorMatrix(colorMatrix)
                ' Takes only the top-left r-sized area of the image, without scaling it.
                e.Graphics.DrawImage(img, r, 0, 0, r.Size.Width, r.Size.Height, GraphicsUnit.Pixel, imageAttributes)
                imageAttributes.Dispose()
            Else

                If e.Item.ImageScaling = ToolStripItemImageScaling.None Then
                    ' No scaling: copies the image's top-left pixels at their own size, cropped to
                    ' r.
                    e.Graphics.DrawImage(img, r, New Rectangle(Point.Empty, r.Size), GraphicsUnit.Pixel)
                Else
                    ' Stretches the whole image into r.
                    e.Graphics.DrawImage(img, r)
                End If
            End If
        End If
    End Sub

    ' Source: https://zetcode.com/gui/winforms/drawing/
    ' END ALSO FOR MENUS: https://www.codeproject.com/articles/19290/dark-controls-applicationhost-vb-net
    Protected Overrides Sub OnRenderSeparator(ByVal e As System.Windows.Forms.ToolStripSeparatorRenderEventArgs)

        Using pen = New Pen(Color.FromArgb(128, 128, 128, 128))

            e.Graphics.DrawLine(pen, New Point(0, 2), New Point(e.Item.Width, 2))

        End Using
    End Sub

End Class
