Imports MultiscreenBlank2.GlobalVars
Imports MultiscreenBlank2.DisplayMode
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public FirstTab As TabPage

    ''' <summary>
    ''' Both change flags start False, since Boolean fields default to False.
    ''' </summary>
    Private _VirtualChanged As Boolean

    Private VirtualDown As Boolean
    ''' <summary>
    ''' Point is a structure and cannot be Nothing, so an unassigned start reads as 0,0.
    ''' </summary>
    Private VirtualStart As Point

    Private ShortcutsChanged As Boolean

End Class
