' Stand-in for Office's document properties and language settings (Microsoft.Office.Core DocumentProperties, DocumentProperty, LanguageSettings) written for this project.

Namespace Microsoft.Office.Core

    Public Enum MsoDocProperties
        msoPropertyTypeString = 4
    End Enum

    Public Enum MsoAppLanguageID
        msoLanguageIDUI = 2
    End Enum

    ''' <summary>A workbook's custom properties, found by name ignoring case; a missing name throws.</summary>
    Public Class DocumentProperties
        Implements IEnumerable

        Private ReadOnly items As New List(Of DocumentProperty)

        Default Public ReadOnly Property Item(ByVal Index As Object) As DocumentProperty
            Get
                If TypeOf Index Is String Then
                    For Each p As DocumentProperty In items
                        If String.Equals(p.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return p
                    Next
                    Throw New ArgumentException("No document property named " & CStr(Index))
                End If
                Return items(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>Adds a property; a name that already exists throws, as in Office.</summary>
        Public Function Add(ByVal Name As String, ByVal LinkToContent As Boolean, Optional ByVal Type As Object = Nothing, _
                            Optional ByVal Value As Object = Nothing, Optional ByVal LinkSource As Object = Nothing) As DocumentProperty
            For Each p As DocumentProperty In items
                If String.Equals(p.Name, Name, StringComparison.OrdinalIgnoreCase) Then
                    Throw New ArgumentException("A document property named " & Name & " exists")
                End If
            Next
            ' This stub ignores LinkToContent and LinkSource and keeps Value as given. Office
            ' links the property to the LinkSource content when LinkToContent is True.
            Dim t As MsoDocProperties = MsoDocProperties.msoPropertyTypeString
            If Type IsNot Nothing AndAlso Not TypeOf Type Is System.Reflection.Missing Then t = CType(Type, MsoDocProperties)
            Dim np As New DocumentProperty(Me, Name, t, Value)
            items.Add(np)
            Return np
        End Function

        Friend Sub Remove(ByVal p As DocumentProperty)
            items.Remove(p)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of DocumentProperty)(items).GetEnumerator()
        End Function
    End Class

    Public Class DocumentProperty
        Private ReadOnly owner As DocumentProperties

        Friend Sub New(ByVal owner As DocumentProperties, ByVal name As String, ByVal type As MsoDocProperties, ByVal value As Object)
            Me.owner = owner
            Me.Name = name
            Me.Type = type
            Me.Value = value
        End Sub

        Public Property Name As String
        Public Property Type As MsoDocProperties
        Public Property Value As Object

        Public Sub Delete()
            owner.Remove(Me)
        End Sub
    End Class

    ''' <summary>The application's languages: LanguageID(msoLanguageIDUI) is the UI language's LCID.</summary>
    Public Class LanguageSettings
        Private ReadOnly uiLcid As Integer

        ''' <param name="uiLcid">The UI language's LCID, e.g. 1041, 1033 or 2052.</param>
        Public Sub New(ByVal uiLcid As Integer)
            Me.uiLcid = uiLcid
        End Sub

        Public ReadOnly Property LanguageID(ByVal Id As MsoAppLanguageID) As Integer
            Get
                ' In this stub any Id gives the UI language. Office gives a separate LCID for each
                ' Id, such as the install language.
                Return uiLcid
            End Get
        End Property
    End Class

End Namespace
