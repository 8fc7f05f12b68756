''' <summary>
''' Declares an empty NewLayoutDialog class with no members of its own.
''' </summary>
Public Class NewLayoutDialog

End Class
