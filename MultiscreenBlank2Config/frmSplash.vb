'The helper's progress window: a large line for the step and a small line for its detail.
Public Class frmSplash
    Inherits Form
    Private lblLarge As New Label With {.Dock = DockStyle.Top, .Height = 40, .Font = New Font(SystemFonts.MessageBoxFont.FontFamily, 12)}
    Private lblSmall As New Label With {.Dock = DockStyle.Top, .Height = 24}

    Public Sub New()
        Text = "Multiscreen Blank Installer"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(420, 80)
        Controls.Add(lblSmall)
        Controls.Add(lblLarge)
    End Sub

    Public Sub UpdateProgressLarge(ByVal Text As String)
        lblLarge.Text = Text
        lblLarge.Refresh()
    End Sub

    Public Sub UpdateProgressSmall(ByVal Text As String)
        lblSmall.Text = Text
        lblSmall.Refresh()
    End Sub
End Class
