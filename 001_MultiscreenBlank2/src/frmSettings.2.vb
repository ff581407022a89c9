Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    ''' <summary>
    ''' A list, not a dictionary, so repeated keys stay queued in order.
    ''' </summary>
    Private SettingsQueue As New List(Of KeyValuePair(Of String, String))
    Private IsLoading = True

    Private PhysicalBounds As New List(Of Rectangle)
    Private ScreenBounds As New List(Of Rectangle)
    Private Property UpdateNotifier As UpdateNotifier = mdlUpdater.UpdateNotifier
    Private FormScaleFactor As New SizeF(1, 1)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form is still disposed if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
