' Stand-in for the Office add-in runtime (Microsoft.Office.Tools AddIn and CustomTaskPaneCollection) written for this project: the base class a start program constructs and drives.

Namespace Microsoft.Office.Tools

    ''' <summary>
    ''' Base of an application-level add-in. The host constructs the derived class, calls its
    ''' IStartup members, asks for services through GetHostService and, on exit, calls OnShutdown.
    ''' </summary>
    Public Class AddIn
        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Public Sub New(ByVal hostItemProvider As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider, _
                       ByVal runtimeServiceProvider As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IRuntimeServiceProvider, _
                       ByVal primaryCookie As String, ByVal container As Object, ByVal identifier As String)
            ' The runtime is Windows' .NET Framework, where Environment.NewLine is CRLF (Mono's is LF).
            GetType(Environment).GetField("nl", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static)?.SetValue(Nothing, vbCrLf)
        End Sub

        Protected Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Public Overridable Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Returns the add-in's object for a service the host asks for, or Nothing.</summary>
        Protected Overridable Function RequestService(ByVal serviceGuid As Guid) As Object
            Return Nothing
        End Function

        ''' <summary>The host's way to ask the add-in for a service (such as IRibbonExtensibility).</summary>
        Public Function GetHostService(ByVal serviceGuid As Guid) As Object
            Return RequestService(serviceGuid)
        End Function

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub
    End Class

    ''' <summary>The add-in's custom task panes; the add-in adds none.</summary>
    Public Class CustomTaskPaneCollection
        Implements IDisposable

        Public Sub New(ByVal hostItemProvider As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider, _
                       ByVal runtimeServiceProvider As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IRuntimeServiceProvider, _
                       ByVal primaryCookie As String, ByVal container As Object, ByVal identifier As String)
        End Sub

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
