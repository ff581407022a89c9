''' <summary>
''' Sub-form with two numeric inputs that select their whole contents on focus; the load and
''' value-change handlers are empty.
''' </summary>
Public Class frmCustomSplit

    Private Sub frmCustomSplit_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub txtNu_GotFocus(sender As Object, e As EventArgs) Handles txtHorizontal.GotFocus, txtVertical.GotFocus
        ' Selecting all text on focus lets typing replace the old value; the late-bound call on
        ' sender needs Option Strict off.
        sender.select(0, sender.text.length)
    End Sub

    Private Sub txtHorizontal_ValueChanged(sender As Object, e As EventArgs) Handles txtHorizontal.ValueChanged

    End Sub

End Class
