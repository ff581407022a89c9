''' <summary>
''' Lets the user place a window over the screen so that its panel marks a rectangle: arrow keys
''' move the window one pixel, and Shift with an arrow resizes it instead. Each move or resize
''' recomputes the panel's screen rectangle and shows it on the button. Clicking the button stores
''' that rectangle in ScreenBounds and sets the OK result, which ends a modal dialog.
''' </summary>
Public Class frmSelectRegion
    Public ScreenBounds As Rectangle
    Private Sub cmdSelectRegion_Click(sender As Object, e As EventArgs) Handles cmdSelectRegion.Click
        ' Recomputed here so the stored rectangle matches the window's final position.
        UpdateScreenBounds()
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmSelectRegion_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Keys.Left
                ' Left and Up shrink the window, Right and Down grow it.
                If e.Shift Then
                    Width -= 1
                Else
                    Left -= 1
                End If
            Case Keys.Right
                If e.Shift Then
                    Width += 1
                Else
                    Left += 1
                End If
            Case Keys.Up
                If e.Shift Then
                    Height -= 1
                Else
                    Top -= 1
                End If
            Case Keys.Down
                If e.Shift Then
                    Height += 1
                Else
                    Top += 1
                End If
        End Select
    End Sub

    Private Sub frmSelectRegion_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub pnlSelect_Paint(sender As Object, e As PaintEventArgs) Handles pnlSelect.Paint

    End Sub

    Private Sub frmSelectRegion_Move(sender As Object, e As EventArgs) Handles Me.Move
        UpdateBoundsDisp()
    End Sub

    Private Sub frmSelectRegion_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        UpdateBoundsDisp()
    End Sub

    Private Sub UpdateScreenBounds()
        ' This converts the panel's Location through the form's client area, so it assumes the
        ' panel sits directly on the form. For example, a client origin at screen (100,50) and a
        ' 200x100 panel at (10,20) give 110,70,200,100.
        ScreenBounds = New Rectangle(PointToScreen(pnlSelect.Location),
                                     pnlSelect.Size)
    End Sub

    Private Sub UpdateBoundsDisp()
        UpdateScreenBounds()
        ' The second line of the button shows X,Y,Width,Height, such as 110,70,200,100.
        cmdSelectRegion.Text = "Select Region" & vbNewLine & ScreenBounds.X & "," & ScreenBounds.Y & "," & ScreenBounds.Width & "," & ScreenBounds.Height
    End Sub
End Class
