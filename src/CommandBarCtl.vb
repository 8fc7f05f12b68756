'
Public Class CommandBarCtl
    '
    Public exceladdin As ThisAddIn
    ''' <summary>
    ''' Shared add-in state that every method reaches through: the version check, ExcelCommandBar
    ''' and the document list all come from it, so it must be set before any call.
    ''' </summary>
    Dim appclass As AddinDatalizerClass
    '
    Public Sub New(app As AddinDatalizerClass, addin As ThisAddIn)
        ' The ribbon object is reached through this reference only on the branch where
        ' GetExcelVersion returns 1; the other branch never uses it.
        Me.exceladdin = addin
        Me.appclass = app
    End Sub
    '
    Public Sub Locale()
        ' Every method here branches this way: when GetExcelVersion returns 1 it updates
        ' ribbon_Datalizer, otherwise it drives the controls held in appclass.ExcelCommandBar,
        ' which are the same calls CommandBarCtl_Excel2003 makes with no check. For a locale
        ' change the ribbon is invalidated as a whole, and the bar handles it through
        ' ChangeLocale.
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            exceladdin.ribbon_Datalizer.Invalidate()
        Else
            appclass.ExcelCommandBar.ChangeLocale()
        End If
    End Sub
    '
    Public Sub Login()
        ' The ribbon is updated in three steps: login state, then authority, then the general
        ' state, each given the shared appclass. The command-bar branch only makes its controls
        ' visible.
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            exceladdin.ribbon_Datalizer.StateChange_Login(appclass)
            exceladdin.ribbon_Datalizer.StateChange_Authority(appclass)
            exceladdin.ribbon_Datalizer.StateChange(appclass)
        Else
            ' Logout passes False to this same call, so Login and Logout are the show/hide pair
            ' for the bar.
            appclass.ExcelCommandBar.CommandBarVisibleControl(True)
        End If
    End Sub
    '
    Public Sub Logout()
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            ' StateChange_Logout comes before Invalidate, so any refresh that Invalidate sets off
            ' sees the cleared login state.
            exceladdin.ribbon_Datalizer.StateChange_Logout()
            exceladdin.ribbon_Datalizer.Invalidate()
        Else
            appclass.ExcelCommandBar.CommandBarVisibleControl(False)
        End If
    End Sub
    '
    Public Sub Layout(ByVal id As Integer)
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            ' Every toggle method reads id the same way: 0 means pressed (ribbon toggle True, bar
            ' button msoButtonDown), and any other value, negatives included, means released. For
            ' example, Layout(0) presses toggleBtn_Layout, and Layout(1) or Layout(-1) releases
            ' it.
            If id = 0 Then
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_Layout", True)
            Else
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_Layout", False)
            End If
        Else
            If id = 0 Then
                ' The bar button can be Nothing, and then the state change is skipped without an
                ' error; the ribbon branch has no such guard.
                If appclass.ExcelCommandBar.TBLayout IsNot Nothing Then appclass.ExcelCommandBar.TBLayout.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
            Else
                If appclass.ExcelCommandBar.TBLayout IsNot Nothing Then appclass.ExcelCommandBar.TBLayout.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
            End If
        End If
    End Sub
    '
    Public Sub ItemList(ByVal id As Integer)
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            If id = 0 Then
                ' Item list pairs ribbon toggle toggleBtn_Itemlist with bar button TBItemList,
                ' with the same id rule and the same Nothing guard as Layout.
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_Itemlist", True)
            Else
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_Itemlist", False)
            End If
        Else
            If id = 0 Then
                If appclass.ExcelCommandBar.TBItemList IsNot Nothing Then appclass.ExcelCommandBar.TBItemList.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
            Else
                If appclass.ExcelCommandBar.TBItemList IsNot Nothing Then appclass.ExcelCommandBar.TBItemList.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
            End If
        End If
    End Sub
    '
    Public Sub PropertyList(ByVal id As Integer)
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            If id = 0 Then
                ' Property list pairs ribbon toggleBtn_Property with bar button TBProperty.
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_Property", True)
            Else
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_Property", False)
            End If
        Else
            If id = 0 Then
                If appclass.ExcelCommandBar.TBProperty IsNot Nothing Then appclass.ExcelCommandBar.TBProperty.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
            Else
                If appclass.ExcelCommandBar.TBProperty IsNot Nothing Then appclass.ExcelCommandBar.TBProperty.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
            End If
        End If
    End Sub
    '
    Public Sub multiLayout(ByVal id As Integer)
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            If id = 0 Then
                ' Multi-layout pairs ribbon toggleBtn_MultiLayout with bar button TBMultiLayout.
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_MultiLayout", True)
            Else
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_MultiLayout", False)
            End If
        Else
            If id = 0 Then
                If appclass.ExcelCommandBar.TBMultiLayout IsNot Nothing Then appclass.ExcelCommandBar.TBMultiLayout.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
            Else
                If appclass.ExcelCommandBar.TBMultiLayout IsNot Nothing Then appclass.ExcelCommandBar.TBMultiLayout.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
            End If
        End If
    End Sub
    '
    Public Sub SearchCondition(ByVal id As Integer)
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            If id = 0 Then
                ' Here the names differ between branches: the ribbon toggle is toggleBtn_Search
                ' but the bar button is TBConditionFormula, so a rename must touch both.
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_Search", True)
            Else
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_Search", False)
            End If
        Else
            If id = 0 Then
                If appclass.ExcelCommandBar.TBConditionFormula IsNot Nothing Then appclass.ExcelCommandBar.TBConditionFormula.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
            Else
                If appclass.ExcelCommandBar.TBConditionFormula IsNot Nothing Then appclass.ExcelCommandBar.TBConditionFormula.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
            End If
        End If
    End Sub
    '
    Public Sub DrillPattern(ByVal id As Integer)
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            If id = 0 Then
                ' Drill pattern pairs ribbon toggleBtn_DrillPattern with bar button
                ' TBDrillPattern.
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_DrillPattern", True)
            Else
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_DrillPattern", False)
            End If
        Else
            If id = 0 Then
                If appclass.ExcelCommandBar.TBDrillPattern IsNot Nothing Then appclass.ExcelCommandBar.TBDrillPattern.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
            Else
                If appclass.ExcelCommandBar.TBDrillPattern IsNot Nothing Then appclass.ExcelCommandBar.TBDrillPattern.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
            End If
        End If
    End Sub
    '
    Public Sub RunInfo(ByVal id As Integer)
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            If id = 0 Then
                ' The names differ again: ribbon toggleBtn_Runinfo pairs with bar button
                ' TBExeInfo.
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_Runinfo", True)
            Else
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_Runinfo", False)
            End If
        Else
            If id = 0 Then
                If appclass.ExcelCommandBar.TBExeInfo IsNot Nothing Then appclass.ExcelCommandBar.TBExeInfo.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
            Else
                If appclass.ExcelCommandBar.TBExeInfo IsNot Nothing Then appclass.ExcelCommandBar.TBExeInfo.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
            End If
        End If
    End Sub
    '
    Public Sub SortTotal(ByVal id As Integer)
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            If id = 0 Then
                ' Ribbon toggleBtn_SummarySort pairs with bar button TBTotalSort.
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_SummarySort", True)
            Else
                exceladdin.ribbon_Datalizer.InvalidateControl_Toggle("toggleBtn_SummarySort", False)
            End If
        Else
            If id = 0 Then
                If appclass.ExcelCommandBar.TBTotalSort IsNot Nothing Then appclass.ExcelCommandBar.TBTotalSort.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
            Else
                If appclass.ExcelCommandBar.TBTotalSort IsNot Nothing Then appclass.ExcelCommandBar.TBTotalSort.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
            End If
        End If
    End Sub

    '
    Public Sub DefinitionList()
        Dim i As Integer, e As Integer
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            ' The ribbon shows only the current document's name (cNowDoc) in editBox_Filename,
            ' while the bar branch rebuilds a list of every document and selects the current one.
            exceladdin.ribbon_Datalizer.InvalidateControl_EditBox("editBox_Filename", appclass.cNowDoc.GetTeiFileName())
        Else
            ' The list is cleared first, so calling this again after documents open or close
            ' rebuilds it instead of appending duplicates.
            appclass.ExcelCommandBar.TBFileNameCombo.Clear()
            '
            For i = 0 To appclass.GetDocumentCount - 1
                ' Names are added in document order from index 0, so document i becomes entry i +
                ' 1 in the Office combo box's 1-based ListIndex. The selection after the loop
                ' therefore adds 1 to the current document's index; for example, index 2 selects
                ' the third entry.
                appclass.ExcelCommandBar.TBFileNameCombo.AddItem(appclass.GetDocument(i).GetTeiFileName)
                ' Enabled is set only inside the loop, so with zero documents the combo is left
                ' empty and keeps whatever Enabled state it had before.
                appclass.ExcelCommandBar.TBFileNameCombo.Enabled = True
                e = appclass.ExcelCommandBar.TBFileNameCombo.ListCount
            Next
            '
            appclass.ExcelCommandBar.TBFileNameCombo.ListIndex = appclass.GetNowDocumentObjectIndex + 1
        End If
    End Sub
    '
    Public Sub DesignStateChange()
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            ' Refreshes the design state: the ribbon uses StateChange and the bar uses
            ' CommandBarStateChange. DesignMsfStateChange below is the counterpart that uses
            ' MsfStateChange and CommandBarMultiStateChange.
            exceladdin.ribbon_Datalizer.StateChange(appclass)
        Else
            appclass.ExcelCommandBar.CommandBarStateChange()
        End If
    End Sub
    '
    Public Sub DesignMsfStateChange()
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            exceladdin.ribbon_Datalizer.MsfStateChange(appclass)
        Else
            appclass.ExcelCommandBar.CommandBarMultiStateChange()
        End If
    End Sub
    '
    Public Sub OfficeMenuSateChange(save As Boolean, print As Boolean, send As Boolean, publish As Boolean)
        ' Unlike the other methods, this one forwards the four flags to the ribbon without
        ' checking GetExcelVersion, so exceladdin.ribbon_Datalizer must exist whenever it is
        ' called.
        exceladdin.ribbon_Datalizer.OfficeMenuStateChange(save, print, send, publish)
    End Sub

    Public Sub ExcelModeChange(mode As Boolean)
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            If mode = True Then
                ' mode maps directly to the enabled state of button_Excelmode on the ribbon; the
                ' bar branch passes the Boolean on unchanged.
                exceladdin.ribbon_Datalizer.InvalidateControl_Enabled("button_Excelmode", True)
            Else
                exceladdin.ribbon_Datalizer.InvalidateControl_Enabled("button_Excelmode", False)
            End If
        Else
            appclass.ExcelCommandBar.ExcelModeChange(mode)
        End If
    End Sub

    Public Sub WebModeMenuChange(mode As Integer)
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            ' Only the ribbon branch acts here; for any other version the call does nothing. Only
            ' mode 1 is forwarded as 1; every other value, such as 2 or -1, is sent as 0.
            If mode = 1 Then
                exceladdin.ribbon_Datalizer.InvalidateControl_WebModeMenu(1)
            Else
                exceladdin.ribbon_Datalizer.InvalidateControl_WebModeMenu(0)
            End If
        End If
    End Sub
End Class
'
Public Class CommandBarCtl_Excel2003
    '
    Dim appclass As AddinDatalizerClass
    '
    Public Sub New(app As AddinDatalizerClass)
        ' Holds only the shared state and no ThisAddIn, so this class can never reach the ribbon.
        ' Each method repeats the non-ribbon branch of the matching CommandBarCtl method with no
        ' version check.
        Me.appclass = app
    End Sub
    '
    Public Sub Locale()
        ' The locale change goes straight to the command bar.
        appclass.ExcelCommandBar.ChangeLocale()
    End Sub
    '
    Public Sub Login()
        ' Shows the bar controls; Logout hides them with False.
        appclass.ExcelCommandBar.CommandBarVisibleControl(True)
    End Sub
    '
    Public Sub Logout()
        appclass.ExcelCommandBar.CommandBarVisibleControl(False)
    End Sub
    '
    Public Sub Layout(ByVal id As Integer)
        ' Same rule as CommandBarCtl: 0 presses the button, any other id releases it, and a button
        ' that is Nothing is skipped.
        If id = 0 Then
            If appclass.ExcelCommandBar.TBLayout IsNot Nothing Then appclass.ExcelCommandBar.TBLayout.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
        Else
            If appclass.ExcelCommandBar.TBLayout IsNot Nothing Then appclass.ExcelCommandBar.TBLayout.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
        End If
    End Sub
    '
    Public Sub ItemList(ByVal id As Integer)
        If id = 0 Then
            If appclass.ExcelCommandBar.TBItemList IsNot Nothing Then appclass.ExcelCommandBar.TBItemList.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
        Else
            If appclass.ExcelCommandBar.TBItemList IsNot Nothing Then appclass.ExcelCommandBar.TBItemList.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
        End If
    End Sub
    '
    Public Sub PropertyList(ByVal id As Integer)
        If id = 0 Then
            If appclass.ExcelCommandBar.TBProperty IsNot Nothing Then appclass.ExcelCommandBar.TBProperty.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
        Else
            If appclass.ExcelCommandBar.TBProperty IsNot Nothing Then appclass.ExcelCommandBar.TBProperty.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
        End If
    End Sub
    '
    Public Sub multiLayout(ByVal id As Integer)
        If id = 0 Then
            If appclass.ExcelCommandBar.TBMultiLayout IsNot Nothing Then appclass.ExcelCommandBar.TBMultiLayout.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
        Else
            If appclass.ExcelCommandBar.TBMultiLayout IsNot Nothing Then appclass.ExcelCommandBar.TBMultiLayout.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
        End If
    End Sub
    '
    Public Sub SearchCondition(ByVal id As Integer)
        If id = 0 Then
            ' The search state is kept on TBConditionFormula, as in CommandBarCtl's bar branch.
            If appclass.ExcelCommandBar.TBConditionFormula IsNot Nothing Then appclass.ExcelCommandBar.TBConditionFormula.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
        Else
            If appclass.ExcelCommandBar.TBConditionFormula IsNot Nothing Then appclass.ExcelCommandBar.TBConditionFormula.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
        End If
    End Sub
    '
    Public Sub DrillPattern(ByVal id As Integer)
        If id = 0 Then
            If appclass.ExcelCommandBar.TBDrillPattern IsNot Nothing Then appclass.ExcelCommandBar.TBDrillPattern.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
        Else
            If appclass.ExcelCommandBar.TBDrillPattern IsNot Nothing Then appclass.ExcelCommandBar.TBDrillPattern.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
        End If
    End Sub
    '
    Public Sub RunInfo(ByVal id As Integer)
        If id = 0 Then
            ' The run-info state is kept on TBExeInfo.
            If appclass.ExcelCommandBar.TBExeInfo IsNot Nothing Then appclass.ExcelCommandBar.TBExeInfo.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
        Else
            If appclass.ExcelCommandBar.TBExeInfo IsNot Nothing Then appclass.ExcelCommandBar.TBExeInfo.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
        End If
    End Sub
    '
    Public Sub SortTotal(ByVal id As Integer)
        If id = 0 Then
            ' The total-sort state is kept on TBTotalSort.
            If appclass.ExcelCommandBar.TBTotalSort IsNot Nothing Then appclass.ExcelCommandBar.TBTotalSort.State = Microsoft.Office.Core.MsoButtonState.msoButtonDown
        Else
            If appclass.ExcelCommandBar.TBTotalSort IsNot Nothing Then appclass.ExcelCommandBar.TBTotalSort.State = Microsoft.Office.Core.MsoButtonState.msoButtonUp
        End If
    End Sub
    '
    Public Sub DefinitionList()
        Dim i As Integer, e As Integer
        ' Same rebuild as the bar branch of CommandBarCtl.DefinitionList: clear, add every
        ' document name, enable only if at least one exists, then select the current document at
        ' its index + 1.
        appclass.ExcelCommandBar.TBFileNameCombo.Clear()
        '
        For i = 0 To appclass.GetDocumentCount - 1
            appclass.ExcelCommandBar.TBFileNameCombo.AddItem(appclass.GetDocument(i).GetTeiFileName)
            appclass.ExcelCommandBar.TBFileNameCombo.Enabled = True
            e = appclass.ExcelCommandBar.TBFileNameCombo.ListCount
        Next
        '
        appclass.ExcelCommandBar.TBFileNameCombo.ListIndex = appclass.GetNowDocumentObjectIndex + 1
    End Sub
    '
    Public Sub DesignStateChange()
        ' Design-state refresh for the bar only.
        appclass.ExcelCommandBar.CommandBarStateChange()
    End Sub
    '
    Public Sub DesignMsfStateChange()
        ' Multi-state refresh for the bar only.
        appclass.ExcelCommandBar.CommandBarMultiStateChange()
    End Sub
    '
    Public Sub OfficeMenuSateChange(save As Boolean, print As Boolean, send As Boolean, publish As Boolean)

    End Sub

    Public Sub ExcelModeChange(mode As Boolean)
        ' The Boolean goes unchanged to the command bar.
        appclass.ExcelCommandBar.ExcelModeChange(mode)
    End Sub
End Class
