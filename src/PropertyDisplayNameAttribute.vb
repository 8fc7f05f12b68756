''' <summary>
''' Attribute holding the caption text that PropertyDisplayPropertyDescriptor shows in the grid; it
''' can only be placed on properties.
''' </summary>
<AttributeUsage(AttributeTargets.Property)> _
Friend Class PropertyDisplayNameAttribute
    Inherits Attribute

    Private myPropertyDisplayName As String


    Public Sub New(ByVal name As String)
        myPropertyDisplayName = name
    End Sub

    Public ReadOnly Property PropertyDisplayName() As String
        Get
            Return myPropertyDisplayName
        End Get
    End Property

End Class
