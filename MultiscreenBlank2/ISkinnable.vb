''' <summary>
''' Lets any implementer reapply its colors when SetSkinColors is called.
''' </summary>
Public Interface ISkinnable
    Sub SetSkinColors()
End Interface
