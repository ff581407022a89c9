''' <summary>
''' Exception type with no members of its own beyond what Exception provides.
''' </summary>
Public Class NoSystemMenuException
    Inherits Exception

End Class
