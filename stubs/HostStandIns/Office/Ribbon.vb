' Stand-in for Office's ribbon interfaces (Microsoft.Office.Core IRibbonExtensibility, IRibbonUI, IRibbonControl) written for this project.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Core

    ''' <summary>
    ''' Asked for through RequestService by its interface id; the Guid attribute carries Office's
    ''' id, since under Mono a type without one has an empty GUID.
    ''' </summary>
    <Guid("000C0396-0000-0000-C000-000000000046")>
    Public Interface IRibbonExtensibility
        Function GetCustomUI(ByVal RibbonID As String) As String
    End Interface

    Public Interface IRibbonUI
        Sub Invalidate()
        Sub InvalidateControl(ByVal ControlID As String)
    End Interface

    Public Interface IRibbonControl
        ReadOnly Property Id() As String
    End Interface

End Namespace
