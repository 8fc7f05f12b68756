' Forwards Excel workbook and sheet events to one AddinDatalizerClass instance held in App.
' Startup skips Excel versions below 12, and when no workbook name can be read it defers creating
' App and leaves Sinit set so the next WorkbookActivate builds it. Every handler checks App for
' Nothing, so events that arrive before creation, or on old versions, are ignored. The ribbon
' object is created once, on Office's first request for ribbon extensibility.
Imports System.Web.Services
Imports System.Web.Services.Protocols

Partial Public Class ThisAddIn

#Region "変数定義"
    Public App As AddinDatalizerClass
    ''' <summary>
    ''' True while creation of App is still owed to the next WorkbookActivate.
    ''' </summary>
    Private Sinit As Boolean
#End Region

    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup

        Dim wFileName As String
        Dim ex As Exception

        'Datalizer用
        If CInt(Application.Version) < 12 Then
            Exit Sub
        End If

        Sinit = False
        ' Reading the active workbook's name throws when there is none; creation of App is then
        ' postponed instead of failing startup.
        Try
            wFileName = Application.ActiveWorkbook.Name
        Catch ex
            Sinit = True
            Exit Sub
        End Try

        App = New AddinDatalizerClass(Me)

    End Sub

    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
        If App IsNot Nothing Then App.ThisAddin_Shutdown()
    End Sub

    Private Sub Application_SheetActivate(ByVal Sh As Object) Handles Application.SheetActivate
        If App IsNot Nothing Then App.ThisWorkbook_SheetActivate(Sh)
    End Sub
    Private Sub Application_SheetBeforeDoubleClick(ByVal Sh As Object, ByVal Target As Microsoft.Office.Interop.Excel.Range, ByRef Cancel As Boolean) Handles Application.SheetBeforeDoubleClick
        If App IsNot Nothing Then App.ThisWorkbook_SheetBeforeDoubleClick(Sh, Target, Cancel)
    End Sub
    Private Sub Application_SheetBeforeRightClick(ByVal Sh As Object, ByVal Target As Microsoft.Office.Interop.Excel.Range, ByRef Cancel As Boolean) Handles Application.SheetBeforeRightClick
        If App IsNot Nothing Then App.ThisWorkbook_SheetBeforeRightClick(Sh, Target, Cancel)
    End Sub

    Private Sub Application_SheetChange(ByVal Sh As Object, ByVal Target As Microsoft.Office.Interop.Excel.Range) Handles Application.SheetChange
        If App IsNot Nothing Then App.ThisWorkbook_SheetChange(Sh, Target)
    End Sub

    Private Sub Application_SheetSelectionChange(ByVal Sh As Object, ByVal Target As Microsoft.Office.Interop.Excel.Range) Handles Application.SheetSelectionChange
        If App IsNot Nothing Then App.ThisWorkbook_SheetSelectionChange(Sh, Target)
    End Sub

    Private Sub Application_WorkbookActivate(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook) Handles Application.WorkbookActivate
        '複数回ワークシートをアクティブにするとClassが解放されてしまう為このタイミングで再度実行
        If Sinit Then
            App = New AddinDatalizerClass(Me)
            Sinit = False
        End If
        If App IsNot Nothing Then App.ThisWorkbook_WorkbookActivate(Wb)
    End Sub

    Private Sub Application_WorkbookAddinInstall(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook) Handles Application.WorkbookAddinInstall
        If App IsNot Nothing Then App.ThisWorkbook_WorkbookAddinInstall(Wb)
    End Sub

    Private ribbon As Ribbon

    ''' <summary>
    ''' Office calls this while loading the add-in; the ribbon is created on the first ribbon
    ''' request and the same instance is returned on every later one, while other services go to the
    ''' base class.
    ''' </summary>
    Protected Overrides Function RequestService(ByVal serviceGuid As _
        System.Guid) As Object
        If serviceGuid.Equals( _
            GetType(Microsoft.Office.Core.IRibbonExtensibility).GUID) Then
            If Me.ribbon Is Nothing Then
                Me.ribbon = New Ribbon(Me)
            End If
            Return Me.ribbon
        End If
        Return MyBase.RequestService(serviceGuid)
    End Function

    ''' <summary>
    ''' Replacing the ribbon here also changes what RequestService hands back on later calls.
    ''' </summary>
    Public Property ribbon_Datalizer() As Ribbon
        Get
            Return Me.ribbon
        End Get
        Set(ByVal value As Ribbon)
            Me.ribbon = value
        End Set
    End Property

End Class
