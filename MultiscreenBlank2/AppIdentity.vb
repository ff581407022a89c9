Module AppIdentity

    'Needed to check if the app is running as a packaged app
    Private Const APPMODEL_ERROR_NO_PACKAGE As Integer = 15700
    Private Declare Unicode Function GetCurrentPackageFullName Lib "kernel32.dll" (ByRef packageFullNameLength As UInteger, ByVal packageFullName As System.Text.StringBuilder) As Integer

    ''' <summary>
    ''' A zero length and no buffer only probe; any result but the no-package code counts as
    ''' packaged.
    ''' </summary>
    Public Function IsPackaged() As Boolean
        Dim length As UInteger = 0
        Dim result As Integer = GetCurrentPackageFullName(length, Nothing)
        Return Not result = APPMODEL_ERROR_NO_PACKAGE
    End Function

End Module
