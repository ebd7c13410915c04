''' <summary>
''' Form class with no members or event handlers of its own.
''' </summary>
Public Class frmMultiplayer

End Class
