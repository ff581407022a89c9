''' <summary>
''' Owner-draws buttons as rounded, skinned shapes. SetSkinnedButton, or the recursive walk over a
''' container, hooks each button's paint, mouse, key and focus events. Those handlers record which
''' button is hovered or pressed in two module-wide fields and force a repaint. The repaint calls
''' PaintSkinnedButton, which reads that state to choose colors, font and focus marks.
''' </summary>
Public Module mdlUI
    ''' <summary>
    ''' These two fields are shared by every skinned button in the app, so only one button at a time
    ''' counts as hovered or pressed. Leaving or releasing any button clears them.
    ''' </summary>
    Private HoveredButton As Button
    Private PressedButton As Button

    Public Sub PaintGroupButton(btn As Button, g As Graphics, BaseColor As Color, BackColor As Color, ForeColor As Color)
        g.Clear(BaseColor)

        Dim ScaleFactor As SizeF = frmMain.FormScaleFactor
        Dim Bounds As Rectangle = btn.ClientRectangle
        ' Shrinking the bounds by one pixel keeps the outline, whose right and bottom edges fall
        ' on Width and Height, inside the client area.
        Bounds.Inflate(-1, -1)

        Using b As New SolidBrush(BackColor)
            FillRoundedRectangle(g, b, Bounds, CInt(8.0! * ScaleFactor.Width), Drawing2D.SmoothingMode.HighSpeed)

            Using p As New Pen(ForeColor)
                DrawRoundedRectangle(g, p, Bounds, CInt(8.0! * ScaleFactor.Width), Drawing2D.SmoothingMode.HighSpeed)
            End Using

            Dim sf As New StringFormat
            sf.LineAlignment = StringAlignment.Center
            sf.Alignment = StringAlignment.Center

            Using TextBrush As New SolidBrush(ForeColor)
                ' All ampersands are removed from the text so mnemonic markers are not drawn.
                g.DrawString(btn.Text.Replace("&", ""), btn.Font, TextBrush, btn.ClientRectangle, sf)
            End Using
        End Using
    End Sub

    Public Sub PaintSkinnedButton(btn As Button, g As Graphics, Optional Emphasis As Boolean = False, Optional Hover As Boolean = False, Optional Pressed As Boolean = False, Optional Focused As Boolean = False,
                                  Optional ScaleFactor As SizeF = Nothing, Optional NoBold As Boolean = False)
        g.Clear(SystemColors.Window)
        ' An omitted ScaleFactor arrives as an empty SizeF and is treated as 1, so the corner
        ' diameter is then 8 pixels.
        If ScaleFactor.IsEmpty Then ScaleFactor = New SizeF(1, 1)
        Dim Bounds As Rectangle = btn.ClientRectangle
        Bounds.Inflate(-1, -1)

        Dim finalback = btn.BackColor
        Dim finalfore = btn.ForeColor
        If Hover Then finalback = BlendColors(btn.BackColor, Color.White, 200)
        ' This is checked after hover, so a pressed button takes the darker blend even while
        ' hovered, and its text color is chosen from that blended background.
        If Pressed Then
            finalback = BlendColors(btn.BackColor, Color.Black, 200)
            finalfore = GetReadableTextColor(finalback, -1)
        End If

        ' A disabled button always gets gray text, overriding any pressed-state text color.
        If btn.Enabled = False Then
            finalfore = Color.Gray
        End If

        Dim finalborder = btn.FlatAppearance.BorderColor
        Dim finalfont = btn.Font
        If Emphasis = True And NoBold = False Then finalfont = New Font(finalfont, FontStyle.Bold)

        Using b As New SolidBrush(finalback)
            FillRoundedRectangle(g, b, Bounds, CInt(8.0! * ScaleFactor.Width), Drawing2D.SmoothingMode.HighSpeed)

            Using p As New Pen(finalborder)
                DrawRoundedRectangle(g, p, Bounds, CInt(8.0! * ScaleFactor.Width), Drawing2D.SmoothingMode.HighSpeed)

                If Focused = True Then
                    ' The dotted focus rectangle is drawn 4 scaled pixels inside the border, in
                    ' the text color.
                    Bounds.Inflate(CInt(-4.0! * ScaleFactor.Width), CInt(-4.0! * ScaleFactor.Width))
                    p.Color = finalfore
                    p.DashStyle = Drawing2D.DashStyle.Dot
                    g.DrawRectangle(p, Bounds)
                End If
            End Using

            Dim sf As New StringFormat
            sf.LineAlignment = StringAlignment.Center
            sf.Alignment = StringAlignment.Center

            Using TextBrush As New SolidBrush(finalfore)
                g.DrawString(btn.Text.Replace("&", ""), finalfont, TextBrush, btn.ClientRectangle, sf)
            End Using
        End Using
    End Sub


    Public Sub SetSkinnedButton(btn As Button)
        AddHandler btn.Paint, AddressOf cmd_Paint
        AddHandler btn.MouseEnter, AddressOf cmd_MouseEnter
        AddHandler btn.MouseLeave, AddressOf cmd_MouseLeave
        AddHandler btn.MouseDown, AddressOf cmd_MouseDown
        AddHandler btn.MouseUp, AddressOf cmd_MouseUp
        AddHandler btn.KeyDown, AddressOf cmd_KeyDown
        AddHandler btn.KeyUp, AddressOf cmd_KeyUp
        AddHandler btn.GotFocus, AddressOf cmd_GotFocus
        AddHandler btn.LostFocus, AddressOf cmd_LostFocus
    End Sub

    Public Sub ClearSkinnedButton(btn As Button)
    End Sub

    ''' <summary>
    ''' Recurses into every child control so buttons inside nested containers are skinned too. Any
    ''' exception ends the walk quietly.
    ''' </summary>
    Public Sub SetSkinnedButtonsRecursive(container As Control)
        Try
            For Each c As Object In container.Controls
                If TypeOf (c) Is Button Then
                    SetSkinnedButton(CType(c, Button))
                End If
                SetSkinnedButtonsRecursive(c)
            Next
        Catch ex As Exception

        End Try
    End Sub


    Private Sub cmd_Paint(sender As Button, e As PaintEventArgs)
        Dim IsAcceptButton As Boolean = False
        Dim myform = sender.FindForm()
        If myform IsNot Nothing Then
            If myform.AcceptButton IsNot Nothing Then
                If sender Is myform.AcceptButton Then
                    IsAcceptButton = True
                End If
            End If
        End If
        ' The button is emphasized only when it is its form's AcceptButton and has focus. No
        ' ScaleFactor is passed here, so the drawing uses a scale of 1.
        PaintSkinnedButton(sender, e.Graphics, IsAcceptButton AndAlso sender.ContainsFocus, sender Is HoveredButton, sender Is PressedButton, sender.ContainsFocus)
    End Sub

    Private Sub cmd_MouseEnter(sender As Button, e As EventArgs)
        HoveredButton = sender
        sender.Refresh()
    End Sub

    Private Sub cmd_MouseLeave(sender As Button, e As EventArgs)
        HoveredButton = Nothing
        sender.Refresh()
    End Sub

    Private Sub cmd_MouseDown(sender As Button, e As EventArgs)
        PressedButton = sender
        sender.Refresh()
    End Sub
    Private Sub cmd_MouseUp(sender As Button, e As EventArgs)
        PressedButton = Nothing
        sender.Refresh()
    End Sub
    ''' <summary>
    ''' Holding Space shows the pressed look, matching the mouse path.
    ''' </summary>
    Private Sub cmd_KeyDown(sender As Button, e As KeyEventArgs)
        If e.KeyCode = Keys.Space Then
            PressedButton = sender
            sender.Refresh()
        End If
    End Sub

    Private Sub cmd_KeyUp(sender As Button, e As KeyEventArgs)
        If e.KeyCode = Keys.Space Then
            PressedButton = Nothing
            sender.Refresh()
        End If
    End Sub
    Private Sub cmd_GotFocus(sender As Button, e As EventArgs)
        sender.Refresh()
    End Sub
    Private Sub cmd_LostFocus(sender As Button, e As EventArgs)
        sender.Refresh()
    End Sub


End Module
