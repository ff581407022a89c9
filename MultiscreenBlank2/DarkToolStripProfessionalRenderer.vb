''' <summary>
''' Paints tool strips with dark colors: the constructor hands a dark color table to the base
''' renderer, and handlers on its own render events adjust each request before drawing. Arrow and
''' text colors pass through GetDarkColor and then go to the base drawing methods. Check marks are
''' drawn here as a white glyph instead.
''' </summary>
Public Class DarkToolStripProfessionalRenderer
    Inherits MSBProfessionalRenderer

    Public Sub New()
        MyBase.New(New DarkProfessionalColorTable())

        ' Check this post and its comments to convert to ownerdraw the Checked button
        ' https://stackoverflow.com/questions/11335940/paint-event-vs-graphics-from-paintevnetargs/11336009#11336009

    End Sub

    Private Sub DarkToolStripProfessionalRenderer_RenderArrow(sender As Object, e As ToolStripArrowRenderEventArgs) Handles Me.RenderArrow

        e.ArrowColor = GetDarkColor(e.ArrowColor)
        Call MyBase.OnRenderArrow(e)

    End Sub

    Private Sub DarkToolStripProfessionalRenderer_RenderItemCheck(sender As Object, e As System.Windows.Forms.ToolStripItemImageRenderEventArgs) Handles Me.RenderItemCheck
        ' The glyph keeps the image rectangle's size but moves 2 px right and 1 px up; white on a
        ' transparent background keeps it visible on dark menus, and the base check drawing is not
        ' called.
        Call ControlPaint.DrawMenuGlyph(e.Graphics, New Rectangle(New Point(e.ImageRectangle.X + 2, e.ImageRectangle.Y - 1), e.ImageRectangle.Size), MenuGlyph.Checkmark, Color.White, Color.Transparent)
    End Sub

    Private Sub DarkToolStripProfessionalRenderer_RenderItemText(sender As Object, e As ToolStripItemTextRenderEventArgs) Handles Me.RenderItemText

        'Only do if the color is default
        If e.Item.BackColor = SystemColors.Control Then
            ' Items with their own back color keep the text color they already have.
            e.TextColor = GetDarkColor(e.TextColor)
        End If

        Call MyBase.OnRenderItemText(e)

    End Sub
End Class
