' Stand-in for the add-in runtime's contracts (Microsoft.VisualStudio.Tools.Applications.Runtime) written for this project: the interfaces and attribute a start program and ThisAddIn share.

Namespace Microsoft.VisualStudio.Tools.Applications.Runtime

    ''' <summary>Called by the host, in order: Initialize, FinishInitialization, InitializeDataBindings.</summary>
    Public Interface IStartup
        Sub Initialize()
        Sub FinishInitialization()
        Sub InitializeDataBindings()
    End Interface

    ''' <summary>The host's services; GetService returns Nothing for a service it lacks.</summary>
    Public Interface IRuntimeServiceProvider
        Function GetService(ByVal serviceType As Type) As Object
    End Interface

    ''' <summary>Hands the add-in the host's objects, such as the Excel Application.</summary>
    Public Interface IHostItemProvider
        Sub GetHostObject(ByVal primaryType As String, ByVal primaryCookie As String, ByRef hostObject As Object)
    End Interface

    Public Interface ICachedDataProvider
        ReadOnly Property IsCacheInitialized() As Boolean
        Sub FillCachedData(ByVal hostItem As Object)
        Sub StartCaching(ByVal hostItem As Object, ByVal memberName As String)
        Sub StopCaching(ByVal hostItem As Object, ByVal memberName As String)
        Function IsCached(ByVal hostItem As Object, ByVal memberName As String) As Boolean
        Function NeedsFill(ByVal hostItem As Object, ByVal memberName As String) As Boolean
    End Interface

    ''' <summary>Marks the add-in's startup class; the number orders several.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute

        Public Sub New(ByVal index As Integer)
            Me.Index = index
        End Sub

        Public ReadOnly Property Index As Integer
    End Class

End Namespace
