Imports System.Runtime.InteropServices

''' <summary>
''' A form's system (window) menu, to which items can be appended. A click on an appended item
''' arrives in the form's WndProc as WM_SYSCOMMAND with the item's ID.
''' </summary>
Public Class SystemMenu
    Private ReadOnly hMenu As IntPtr

    <DllImport("user32.dll")>
    Private Shared Function GetSystemMenu(ByVal hWnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Private Shared Function AppendMenu(ByVal hMenu As IntPtr, ByVal uFlags As Integer, ByVal uIDNewItem As Integer, ByVal lpNewItem As String) As Boolean
    End Function

    Private Sub New(ByVal hMenu As IntPtr)
        Me.hMenu = hMenu
    End Sub

    Public Shared Function FromForm(ByVal Form As Form) As SystemMenu
        Dim hMenu As IntPtr = GetSystemMenu(Form.Handle, False)
        If hMenu = IntPtr.Zero Then Throw New NoSystemMenuException()
        Return New SystemMenu(hMenu)
    End Function

    Public Sub AppendMenu(ByVal ID As Integer, ByVal Text As String)
        AppendMenu(hMenu, 0, ID, Text)
    End Sub
End Class
