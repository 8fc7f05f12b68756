' Acts as the central helper for the add-in's tool windows: it creates, shows, reloads and closes
' the dialogs whose single instances are held on the shared AddinDatalizerClass object, such as
' the layout, item list, property, search condition, drill, sort and result dialogs. Most show
' methods refuse to act while the current document has no items on axis 0 or while operation
' restriction group 1 is set, and several of them close the dialog when it is already open, acting
' as a toggle. It also closes sheets and saves their definitions, converts stored window sizes,
' builds display strings for sort and condition settings, and checks user input for forbidden
' characters, blank names and item limits. Callers are expected to reach this instance through
' appclass.frmUtility, which the methods also use to call each other.
Option Strict Off
Option Explicit On 
Public Class FormUtility
	''' <summary>
	''' Shared application object. Every dialog reference (frmLayoutDialog, frmItemListDialog and
	''' the others) lives on it, so a dialog opened here is visible to the rest of the add-in, and a
	''' check for Nothing on it is how each method decides between creating a window and refreshing
	''' one.
	''' </summary>
	Dim appclass As AddinDatalizerClass

    Private fileCtrl As FileControl
    ''' <summary>
    ''' Count of entries in appclass.frmLayoutBase that this class manages. DelLayoutBase,
    ''' DelAllLayoutBase, GetLayoutBaseCount and GetFormQueryChildIndex read it, and the two delete
    ''' methods lower or reset it.
    ''' </summary>
    Private queryCount As Integer
	''' <summary>
	''' Keeps the shared application object and builds the FileControl helper from the same object,
	''' so both work on the same application state.
	''' </summary>
	Public Sub New(ByVal app As AddinDatalizerClass)
		MyBase.New()
		appclass = app
		fileCtrl = New Datalizer.FileControl(app)
	End Sub

    ''' <summary>
    ''' Shows the login dialog modally, owned by the base dialog, and then applies the results of
    ''' the login: it sets the locale, shows any login message, and refreshes the command bar for
    ''' the loaded single and multi definitions.
    ''' </summary>
    Public Sub ShowLoginDialog()
        Try
            appclass.frmLogin = New LoginDialog(appclass)
            appclass.frmLogin.Owner = appclass.frmBaseDialog
            appclass.frmLogin.ShowDialog()
        Finally
            ' The form is disposed in Finally so its resources are released even when ShowDialog
            ' throws. The disposed reference stays on appclass.frmLogin.
            If Not appclass.frmLogin Is Nothing Then
                appclass.frmLogin.Dispose()
            End If
        End Try
        ' Runs only after the modal dialog has returned, so the locale and the login message
        ' reflect whatever the login changed.
        appclass.cSub.SetLocale(cClientSettings.Instance.GetSysLocaleCnv())
        If appclass.cSub.LoginMessage.Length > 0 Then
            MsgBox(appclass.cSub.LoginMessage, MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
        End If
        ' The design state and the definition list are refreshed only when the current document
        ' has at least one axis-0 item; with an empty document the command bar is left as it was.
        If appclass.cNowDoc.GetJigenSuu(0) > 0 Then
            appclass.cmdbarCtl.DesignStateChange()
            appclass.cmdbarCtl.DefinitionList()
        End If

        If appclass.cMDoc.GetMultiInfoCount() > 0 Then
            appclass.cmdbarCtl.DesignMsfStateChange()
        End If
    End Sub


    ''' <summary>
    ''' Opens the three main design windows in this order: layout, item list, property. Each call
    ''' makes its own restriction and item-count checks, so any of them may do nothing.
    ''' </summary>
    Public Sub BasicDialogShow()
		LayoutDialogShow()
		ItemListDialogShow()
		PropertyDialogShow()
    End Sub

    'Layoutフォームを表示
    Public Sub LayoutDialogShow()
        ' Same as a menu call with the button flag off, so the condition dialog is never opened
        ' together with the layout here.
        Call LayoutDialogShow(False)
    End Sub

    ''' <summary>
    ''' Layoutダイアログ表示（ボタン起動用）
    ''' </summary>
    ''' <param name="btn">ボタン起動フラグ</param>
    ''' <remarks></remarks>
    Public Sub LayoutDialogShow(ByVal btn As Boolean)
        '操作制限状態であればレイアウトは表示しない

        If appclass.cSub.OperationControlGroup(1) Then
            Exit Sub
        End If
        ' An empty document (no axis-0 items) has nothing to lay out, so no window is created.
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            Exit Sub
        End If

        ' Only a missing dialog is created. An existing instance is left untouched, so calling
        ' this twice does not reload or reposition it.
        If appclass.frmLayoutDialog Is Nothing Then
            appclass.frmLayoutDialog = New LayoutDialog(appclass)
            appclass.frmLayoutDialog.Owner = appclass.frmBaseDialog
            appclass.frmLayoutDialog.Show()
            ' 仮対応
            If appclass.cNowDoc.GetViewParamOutMode() = 0 Then
                ' The condition dialog opens along with the layout only when all of the following
                ' hold: the call came from a button, the SysLayoutShow setting is 1, no condition
                ' dialog is open, and the view output mode is 0.
                If btn AndAlso cClientSettings.Instance.SysLayoutShow = 1 AndAlso appclass.frmSearchCondition Is Nothing Then
                    Me.ConditionFormulaDialogShow()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the item list dialog, or reloads its content from the current document when it is
    ''' already open. Other methods call it after a document change for this refresh behavior.
    ''' </summary>
    Public Sub ItemListDialogShow()
        '操作制限状態であればリストは表示しない
        If appclass.cSub.OperationControlGroup(1) Then
            Exit Sub
        End If
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            Exit Sub
        End If

        If appclass.frmItemListDialog Is Nothing Then
            appclass.frmItemListDialog = New ItemListDialog(appclass)
            appclass.frmItemListDialog.Owner = appclass.frmBaseDialog
            appclass.frmItemListDialog.Show()
        Else
            ' An open dialog is not recreated; DocumentLoad refills it from the current document.
            appclass.frmItemListDialog.DocumentLoad()
        End If

    End Sub

    ''' <summary>
    ''' Refreshes an open item list without opening one, and skips the restriction and item-count
    ''' checks that ItemListDialogShow makes.
    ''' </summary>
    Public Sub ItemListDialogReload()
        If Not appclass.frmItemListDialog Is Nothing Then
            appclass.frmItemListDialog.DocumentLoad()
        End If
    End Sub

    ''' <summary>
    ''' Opens the property dialog. When the dialog is already open, it instead refreshes the first
    ''' grid, selects the first tab and clears the combo box, so callers also use it as a refresh
    ''' after a document change.
    ''' </summary>
    Public Sub PropertyDialogShow()
        '操作制限状態であればプロパティは表示しない
        If appclass.cSub.OperationControlGroup(1) Then
            Exit Sub
        End If
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            Exit Sub
        End If

        If appclass.frmPropertyDialog Is Nothing Then
            appclass.frmPropertyDialog = New PropertyDialog(appclass)
            appclass.frmPropertyDialog.Owner = appclass.frmBaseDialog
            appclass.frmPropertyDialog.Show()
        Else
            'タブの先頭を選択
            appclass.frmPropertyDialog.PropertyGrid0.Refresh()
            ' The first tab is selected again so the refreshed grid is the visible one.
            appclass.frmPropertyDialog.TabPage0.Select()
            appclass.frmPropertyDialog.ClearCombo()
        End If

    End Sub

    '再表示
    Public Sub PropertyDialogReload()

        ' Does the same refresh as an open PropertyDialogShow, but does nothing when the dialog is
        ' closed and makes no restriction checks.
        If Not appclass.frmPropertyDialog Is Nothing Then
            appclass.frmPropertyDialog.PropertyGrid0.Refresh()
            appclass.frmPropertyDialog.TabPage0.Select()
            appclass.frmPropertyDialog.ClearCombo()
        End If

    End Sub


    ''' <summary>
    ''' Creates and shows the multi-layout dialog only if none exists. It has no restriction or
    ''' item-count checks, because LayoutDesignClose and AllFormClose open it as part of their own
    ''' work.
    ''' </summary>
    Public Sub MultiLayoutDialogShow()

        If appclass.frmMultiLayout Is Nothing Then
            appclass.frmMultiLayout = New MultiLayoutDailog(appclass)
            appclass.frmMultiLayout.Owner = appclass.frmBaseDialog
            appclass.frmMultiLayout.Show()
        End If
    End Sub


    Public Sub ConditionFormulaDialogShow()
        ' Menu form of the call: the button flag is False, so the item list is never opened
        ' alongside.
        ConditionFormulaDialogShow(False)
    End Sub

    ''' <summary>
    '''  条件式ダイアログオープン
    ''' </summary>
    ''' <param name="btn">ボタン起動フラグ</param>
    ''' <remarks></remarks>
    Public Sub ConditionFormulaDialogShow(ByVal btn As Boolean)
        '操作制限状態であれば条件は表示しない
        If appclass.cSub.OperationControlGroup(1) Or appclass.cSub.OperationControlGroup(6) Then
            ' The dialog is blocked under either restriction group 1 or group 6. Both operands of
            ' Or are evaluated, unlike OrElse.
            Exit Sub
        End If
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            Exit Sub
        End If


        ' Works as a toggle: a missing dialog is created and shown, while an existing one is
        ' closed through ConditionFormulaDialogClose. Callers that pass this path while the dialog
        ' is open therefore close it.
        If appclass.frmSearchCondition Is Nothing Then
            appclass.frmSearchCondition = New SearchConditionDialog(appclass)
            appclass.frmSearchCondition.Owner = appclass.frmBaseDialog
            appclass.frmSearchCondition.Show()
            ' With the button flag and SysSearchShow set to 1, the item list opens too, so the
            ' user can pick items for conditions.
            If btn AndAlso cClientSettings.Instance.SysSearchShow = 1 Then
                Me.ItemListDialogShow()
            End If
        Else
            appclass.frmUtility.ConditionFormulaDialogClose()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the conditions of an open search condition dialog from the current document. A
    ''' closed dialog is not opened.
    ''' </summary>
    Public Sub ConditionFormulaDialogReload()

        If Not appclass.frmSearchCondition Is Nothing Then
            appclass.frmSearchCondition.Conditions_Load()
        End If

    End Sub

    ''' <summary>
    ''' Toggle for the drill pattern dialog: it opens the dialog when none exists and closes it
    ''' otherwise. An empty document blocks both actions.
    ''' </summary>
    Public Sub DrillPatternDialogShow()
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            Exit Sub
        End If
        If appclass.frmDrillPattern Is Nothing Then
            appclass.frmDrillPattern = New DrillPatternDialog(appclass)
            appclass.frmDrillPattern.Owner = appclass.frmBaseDialog
            appclass.frmDrillPattern.Show()
        Else
            appclass.frmDrillPattern.Close()
        End If
    End Sub


    ''' <summary>
    ''' Toggle for the execution result dialog. It follows the same open-or-close rule as the drill
    ''' pattern dialog, and has the same requirement for axis-0 items.
    ''' </summary>
    Public Sub ExecutionResultDialogShow()
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            Exit Sub
        End If
        If appclass.frmExecutionResult Is Nothing Then
            appclass.frmExecutionResult = New ExecutionResultDialog(appclass)
            appclass.frmExecutionResult.Owner = appclass.frmBaseDialog
            appclass.frmExecutionResult.Show()
        Else
            appclass.frmExecutionResult.Close()
        End If

        
    End Sub

    ''' <summary>
    ''' Shows the group list dialog modally. The caller's string goes in through CommonData, and the
    ''' value of CommonData after the dialog closes is returned, whatever button was pressed.
    ''' </summary>
    Public Function ShowGroupListDialog(ByVal data As String) As String
        Dim group As New GroupListDialog(appclass)
        Dim ret As String = String.Empty
        Try
            group.CommonData = data
            group.ShowDialog()
            ' Read before Dispose in the Finally block. If ShowDialog throws, the Try has no
            ' Catch, so the exception reaches the caller and ret is never returned.
            ret = group.CommonData
        Finally
            If group IsNot Nothing Then
                group.Dispose()
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Toggle for the total sort dialog. The constructor's second argument is always 0 here.
    ''' </summary>
    Public Sub ShowTotalSortDialog()
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            Exit Sub
        End If
        If appclass.frmSortTotal Is Nothing Then
            appclass.frmSortTotal = New SortTotalDialog(appclass, 0)
            appclass.frmSortTotal.Owner = appclass.frmBaseDialog
            appclass.frmSortTotal.Show()
        Else
            appclass.frmSortTotal.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shows the expansion item dialog modally and disposes it afterwards. It does nothing for a
    ''' document with no axis-0 items.
    ''' </summary>
    Public Sub ExpansionItemDialogShow()
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            Exit Sub
        End If
        Dim dialog As New ExpansionItemDialog(appclass)
        Try
            dialog.ShowDialog()
        Finally
            If dialog IsNot Nothing Then
                dialog.Dispose()
            End If
        End Try
    End Sub

    '工程数管理
    Public Sub ShowDataManagemenDialog()
        ' Modal dialog, disposed in Finally so it is released even when ShowDialog throws. This
        ' method makes no item-count check.
        Dim dialog As New DataManagementDialog(appclass)
        Try
            dialog.ShowDialog()
        Finally
            If dialog IsNot Nothing Then
                dialog.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 検索実行画面出力関数
    ''' </summary>
	Public Function ShowConditionExecutiondialog() As Boolean
		' True unless the dialog reports Abort. When ConditionOpenCheck finds nothing to enter,
		' the dialog is skipped and the method still returns True.
		Dim retStatus As Boolean = True
		' Closes the modeless dialogs in definition-switch mode (0) before the modal input dialog
		' appears, so no modeless window is left open over the modal one.
		Me.AllFormClose(0)

        ' The input dialog is shown only when some search entry is marked as needing input; see
        ' ConditionOpenCheck.
        If ConditionOpenCheck() Then
            Dim Dialog As New ExtractionConditionInput(appclass)
            Try
                ' Abort is the only result that turns the return value to False. OK, Cancel and
                ' the rest all give True.
                If Dialog.ShowDialog = Windows.Forms.DialogResult.Abort Then
                    retStatus = False
                End If
            Finally
                If Dialog IsNot Nothing Then
                    Dialog.Dispose()
                End If
            End Try
        End If

        Return retStatus
    End Function

    ''' <summary>
    ''' 条件設定ダイアログ
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ShowConditionOpenExecialog() As Boolean
        ' Same pattern as ShowConditionExecutiondialog, but the dialog is always shown, with no
        ' ConditionOpenCheck guard.
        Dim retStatus As Boolean = True


        ' Definition-switch close (0): drill, sort and result dialogs close, and the condition
        ' dialog closes with comBoolClose False.
        Me.AllFormClose(0)


        Dim Dialog As New SearchOpenExecDialog(appclass)
        Try
            ' Only an Abort result makes the method return False.
            If Dialog.ShowDialog = Windows.Forms.DialogResult.Abort Then
                retStatus = False
            End If
        Finally
            If Dialog IsNot Nothing Then
                Dialog.Dispose()
            End If
        End Try


        Return retStatus

    End Function


    ''' <summary>
    ''' Passes the three identifiers to the dialog before ShowDialog, because the dialog can only
    ''' read them once it is running.
    ''' </summary>
    Public Sub ShowAfterCalcExpansionDialog(ByVal id As Integer, ByVal type As Integer, ByVal cid As String)
        Dim dialog As New AfterCalcExpansionDialog(appclass)
        Try
            dialog.commonId = id
            dialog.commonType = type
            dialog.commonCalcId = cid
            dialog.ShowDialog()
        Finally
            If dialog IsNot Nothing Then
                dialog.Dispose()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Closes the layout dialog and, when SysLayoutShow is 1, the condition dialog too. This
    ''' mirrors LayoutDialogShow, which opens both together under that setting.
    ''' </summary>
    Public Sub LayoutDialogClose()
        If Not appclass.frmLayoutDialog Is Nothing Then
            appclass.frmLayoutDialog.Close()

            '暫定対応
            If cClientSettings.Instance.SysLayoutShow = 1 Then
                ' Reached only when a layout dialog existed, so a missing layout never closes the
                ' condition dialog.
                Me.ConditionFormulaDialogClose()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Closes the multi-layout dialog if it is open. Whatever the form does on Close, including any
    ''' save tied to ComSaveFlag, happens inside Close.
    ''' </summary>
    Public Sub MultiLayoutDialogClose()
        If Not appclass.frmMultiLayout Is Nothing Then
            appclass.frmMultiLayout.Close()
        End If
    End Sub


    ''' <summary>
    ''' Closes the item list dialog if it is open, without saving anything here.
    ''' </summary>
    Public Sub ItemListDialogClose()

        If Not appclass.frmItemListDialog Is Nothing Then

            appclass.frmItemListDialog.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes the property dialog if it is open.
    ''' </summary>
    Public Sub PropertyDialogClose()

        If Not appclass.frmPropertyDialog Is Nothing Then
            appclass.frmPropertyDialog.Close()
        End If
    End Sub


    ''' <summary>
    ''' Plain close of the condition dialog. Unlike ConditionFormulaDialogSaveClose it neither saves
    ''' nor sets comBoolClose, so the form keeps whatever flag it had.
    ''' </summary>
    Public Sub ConditionFormulaDialogClose()
        If Not appclass.frmSearchCondition Is Nothing Then

            appclass.frmSearchCondition.Close()
        End If
    End Sub

    ''' <summary>
    ''' 条件式保存オブジェクトSaveを行い閉じる
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ConditionFormulaDialogSaveClose()
        ' The conditions are saved first so that the save happens before the form goes away.
        If Not appclass.frmSearchCondition Is Nothing Then
            '条件保存追加
            appclass.frmSearchCondition.conditionsave()
            ' comBoolClose is set before Close, so the form's closing code sees the flag.
            appclass.frmSearchCondition.comBoolClose = True
            appclass.frmSearchCondition.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes the drill-through dialog if it is open. No show method for it appears in this class.
    ''' </summary>
    Public Sub DrillThroughDialogClose()
        If Not appclass.frmDrillThrough Is Nothing Then

            appclass.frmDrillThrough.Close()
        End If
    End Sub

    ''' <summary>
    ''' Close-only counterpart of the DrillPatternDialogShow toggle.
    ''' </summary>
    Public Sub DrillPatternDialogClose()
        If Not appclass.frmDrillPattern Is Nothing Then

            appclass.frmDrillPattern.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes the execution result dialog if it is open.
    ''' </summary>
    Public Sub ExecutionResultDialogClose()
        If Not appclass.frmExecutionResult Is Nothing Then

            appclass.frmExecutionResult.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes the total sort dialog if it is open.
    ''' </summary>
    Public Sub TotalSortDialogClose()
        If Not appclass.frmSortTotal Is Nothing Then

            appclass.frmSortTotal.Close()
        End If
    End Sub

    ''' <summary>
    ''' Clears the layout of the current document and brings the dependent windows in line with the
    ''' empty layout. frmActiveLayoutBase must be set, because it is used without a check for
    ''' Nothing.
    ''' </summary>
    Public Sub ClearLayoutDesign()
        ' Resets the document's display state first, so the windows refreshed below read the
        ' cleared layout.
        appclass.cNowDoc.DispCtlInfoReset()

        'update処理
        appclass.frmActiveLayoutBase.ListView1.BeginUpdate()
        ' All three list views are put into BeginUpdate before any is cleared, and EndUpdate comes
        ' after all are cleared, so each list redraws once instead of once per change.
        appclass.frmActiveLayoutBase.ListView2.BeginUpdate()
        appclass.frmActiveLayoutBase.ListView3.BeginUpdate()
        appclass.frmActiveLayoutBase.ListView1.Items.Clear()
        appclass.frmActiveLayoutBase.ListView2.Items.Clear()
        appclass.frmActiveLayoutBase.ListView3.Items.Clear()
        appclass.frmActiveLayoutBase.ListView1.EndUpdate()
        appclass.frmActiveLayoutBase.ListView2.EndUpdate()
        appclass.frmActiveLayoutBase.ListView3.EndUpdate()
        ' Open item list and property windows are refreshed, not reopened; both show methods
        ' reload an open instance.
        If Not appclass.frmItemListDialog Is Nothing Then
            appclass.frmUtility.ItemListDialogShow()
        End If

        If Not appclass.frmPropertyDialog Is Nothing Then
            appclass.frmUtility.PropertyDialogShow()
        End If

        ' comBoolClose is set to True before Close, the same flag the full-close path in
        ' AllFormClose uses.
        If Not appclass.frmSearchCondition Is Nothing Then
            appclass.frmSearchCondition.comBoolClose = True
            appclass.frmSearchCondition.Close()
        End If
        ' The sort, drill pattern and result dialogs depend on the cleared layout, so they are
        ' closed.
        appclass.frmUtility.TotalSortDialogClose()
        appclass.frmUtility.DrillPatternDialogClose()
        appclass.frmUtility.ExecutionResultDialogClose()

    End Sub

    '与えられたシートIDのレイアウトをクローズする
    '引数(id) 0:通常クエリー閉じる、1:全閉
    Public Sub LayoutDesignClose(ByVal id As Integer, ByVal multi As Boolean)
        Dim fileId As String
        Dim definitionName As String
        ' Any exception in this method is caught below and shown in a message box, so callers
        ' never see it.
        Try
            If Not multi Then '定義がマルチ定義に変換されていないか？（単一定義のクローズの場合）
                ' For a single-definition close, a result of 0 or more from
                ' DefinfileToMultiFileCheck stops the close. A message appears, and the
                ' multi-layout dialog opens so the user can switch definitions there.
                If 0 <= appclass.cMDoc.DefinfileToMultiFileCheck(0, "") Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_247"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '"単一定義(DRS)にない定義のため操作は出来ません。"
                    Me.MultiLayoutDialogShow() '切り替える定義を見せるためのダイアログ表示
                    Exit Sub
                End If
            End If


            '現在のシートを保存するかを聞く
            '定義名
            definitionName = appclass.cNowDoc.GetTeiFileName()
            'シートID
            fileId = appclass.cNowDoc.GetFileId
            '定義変更確認

            If appclass.cSub.OperationControlGroup(1) = False Then
                ' Pending condition edits are saved and reloaded before the save prompt, so a
                ' definition save made below includes them.
                If Not appclass.frmSearchCondition Is Nothing Then
                    appclass.frmSearchCondition.conditionsave()
                    appclass.frmSearchCondition.Conditions_Load()
                End If
                ' The prompt appears only when GetDocumentSaved returns True and ConnectTimeoutP
                ' is 0, and only under no restriction group 1; otherwise the sheet closes with no
                ' prompt. Both sides of And are evaluated.
                If appclass.cNowDoc.GetDocumentSaved() And appclass.cSub.ConnectTimeoutP = 0 Then
                    Dim Result As Integer
                    ' Mode 0 combines OKCancel (1) with AbortRetryIgnore (2) into style 3, which
                    ' gives Yes, No and Cancel buttons. Mode 1, used for the full close, offers
                    ' only Yes and No, so that close cannot be cancelled.
                    If id = 0 Then
                        Result = MsgBox("'" + definitionName + "' " + appclass.cSub.GetDrsumString("MSG_106"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                    Else
                        Result = MsgBox("'" + definitionName + "' " + appclass.cSub.GetDrsumString("MSG_106"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                    End If

                    'キャンセル
                    If Result = MsgBoxResult.Cancel Then
                        '処理を終了する
                        Exit Sub
                    ElseIf Result = MsgBoxResult.Yes Then
                        ' A failed save stops the whole close. After a successful save the name
                        ' and id are read again, because the save may have changed them, and the
                        ' id is what gets removed below.
                        If appclass.cmdutil.DefinitionSave(1) Then
                            definitionName = appclass.cNowDoc.GetTeiFileName()
                            fileId = appclass.cNowDoc.GetFileId
                        Else
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' No removes the document without saving, and Yes removes it after the save. When the
            ' removed document was the last one, the next check sees no items and closes all
            ' windows.
            appclass.DeleteDocumentFileId(fileId)
            ' When the remaining current document has no axis-0 items, the windows are closed in
            ' definition-switch mode. That path does not call back into this method, so the chain
            ' AllFormClose(1) to here to AllFormClose(0) ends.
            If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
                Me.AllFormClose(0)
            Else
                ' With documents left, the closed sheet's tab is removed from the layout dialog,
                ' and the open item list, property and condition windows are then reloaded for the
                ' new current document.
                If Not appclass.frmLayoutDialog Is Nothing Then
                    ' Under Mono a tab holding the focus passes it on while it is removed, when the selected index may still
                    ' point past the last tab; the tab control takes the focus first.
                    appclass.frmLayoutDialog.TabControl1.Select()
                    appclass.frmLayoutDialog.TabControl1.SelectedTab.Dispose()
                    ' Mono keeps the index when the selected tab was not the last: the tab that takes its
                    ' place stays hidden and no SelectedIndexChanged loads its definition, so select it anew.
                    With appclass.frmLayoutDialog.TabControl1
                        Dim i As Integer = .SelectedIndex
                        If Not .SelectedTab.Visible Then .SelectedIndex = -1 : .SelectedIndex = i
                    End With
                End If


                If Not appclass.frmItemListDialog Is Nothing Then
                    Me.ItemListDialogShow()
                End If
                If Not appclass.frmPropertyDialog Is Nothing Then
                    Me.PropertyDialogShow()
                End If

                If Not appclass.frmSearchCondition Is Nothing Then
                    appclass.frmSearchCondition.Conditions_Load()
                End If

            End If
            ' The definition list and design state are refreshed last, once the document set and
            ' the windows are final.
            appclass.cmdbarCtl.DefinitionList()
            appclass.cmdbarCtl.DesignStateChange()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Removes the layout base entry whose TeiFileName equals strName: it disposes the form,
    ''' removes the matching tab or picks a neighbor as current, then shifts the later entries down
    ''' by one. Any exception is swallowed.
    ''' </summary>
    Private Sub DelLayoutBase(ByVal strName As String)
        Dim i As Integer
        Dim id As Integer
        id = -1

        Try
            ' Only the first match is taken. If no entry matches, id stays -1 and the method
            ' returns without changing anything.
            For i = 0 To queryCount - 1
                If appclass.frmLayoutBase(i).TeiFileName.Equals(strName) Then
                    appclass.frmLayoutBase(i).Dispose()
                    id = i
                    Exit For
                End If
            Next
            If id = -1 Then
                Exit Sub
            End If

            'タブを消す
            If Not appclass.frmLayoutDialog Is Nothing Then
                ' The tab at the same index is disposed, so this expects tab order to match the
                ' order of frmLayoutBase.
                appclass.frmLayoutDialog.TabControl1.TabPages(id).Dispose()
            Else
                ' With no layout dialog, a neighboring document becomes current. For index 0,
                ' document 0 and layout base 1 are chosen; base 1 becomes index 0 after the shift
                ' below. For index k, entry k-1 is chosen.
                If id = 0 Then
                    appclass.SetNowDocumentObjectFileId(appclass.GetDocument(0).GetTeiFileName())
                    appclass.frmActiveLayoutBase = appclass.frmLayoutBase(1)
                Else
                    appclass.SetNowDocumentObjectFileId(appclass.GetDocument(id - 1).GetTeiFileName())
                    appclass.frmActiveLayoutBase = appclass.frmLayoutBase(id - 1)
                End If
                appclass.cmdbarCtl.DefinitionList()
            End If

            'queryArrayから削除
            Dim Index As Integer
            ' Each entry after the removed one moves down one slot. For example, with 4 entries
            ' and id 1, slot 1 takes slot 2 and slot 2 takes slot 3.
            For Index = id To queryCount - 2
                appclass.frmLayoutBase(Index) = appclass.frmLayoutBase(Index + 1)
            Next

            queryCount = queryCount - 1
            ' ReDim Preserve with upper bound queryCount keeps indices 0 to queryCount, so the
            ' array is one slot longer than the count.
            ReDim Preserve appclass.frmLayoutBase(queryCount)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Closes the sheets one at a time through LayoutDesignClose in mode 0, so the user may be
    ''' prompted to save each one. The count and the array are then reset. Any exception is
    ''' swallowed.
    ''' </summary>
    Public Sub DelAllLayoutBase()
        Dim i As Integer
        Dim maxCount As Integer

        Try
            maxCount = queryCount
            ' The loop bound is read once beforehand, so the number of closes does not change if
            ' the count changes during the loop.
            For i = 0 To maxCount - 1
                LayoutDesignClose(0, False)
            Next

            ' Zero count with ReDim to upper bound 0 leaves a one-slot array, which keeps the
            ' existing entry at index 0.
            queryCount = 0
            ReDim Preserve appclass.frmLayoutBase(queryCount)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the internal count of layout bases.
    ''' </summary>
    Public Function GetLayoutBaseCount() As Integer
        GetLayoutBaseCount = queryCount
    End Function


    'すでにクエリーは開かれているか？
    Public Function GetFormQueryChildIndex(ByVal _name As String) As Integer

        ' Returns the first index whose TeiFileName equals _name, using the case-sensitive =
        ' comparison of Option Compare Binary by default.
        Dim i As Integer
        For i = 0 To queryCount - 1
            If appclass.frmLayoutBase(i).TeiFileName = _name Then
                GetFormQueryChildIndex = i
                Exit Function
            End If
        Next i
        ' When no entry matches, the result is 0, the same value as a match at index 0.
        GetFormQueryChildIndex = 0

    End Function

    ''' <summary>
    ''' Builds the comma-separated size record for one of four dialogs, chosen by frm.Name. It
    ''' starts from the stored Forminfo entry, updates the state fields 4 and 5, then writes width,
    ''' height, X and adjusted Y into fields 0 to 3. Any other form name leaves strData as Nothing,
    ''' and the field assignments below then throw.
    ''' </summary>
    Public Function SetFormSize(ByVal frm As System.Windows.Forms.Form) As String
        Dim strData() As String = Nothing
        Dim fName As String = frm.Name
        Select Case fName
            Case "LayoutDialog"
                ' With Option Strict Off, the integer codes assigned to strData(4) are stored as
                ' their string form, for example "2".
                strData = Split(cClientSettings.Instance.Forminfo(0), ",")
                If appclass.frmLayoutDialog Is Nothing Then
                    strData(4) = 0
                Else
                    ' Toolbar and status bar state code: both visible gives 0, only the status bar
                    ' gives 1, only the toolbar gives 2, and neither gives 0. Both sides of And
                    ' are evaluated.
                    If appclass.frmLayoutDialog.ToolStrip1.Visible = True And appclass.frmLayoutDialog.StatusStrip1.Visible = True Then
                        strData(4) = 0

                    ElseIf appclass.frmLayoutDialog.ToolStrip1.Visible = False And appclass.frmLayoutDialog.StatusStrip1.Visible = True Then
                        strData(4) = 1

                    ElseIf appclass.frmLayoutDialog.ToolStrip1.Visible = True And appclass.frmLayoutDialog.StatusStrip1.Visible = False Then
                        strData(4) = 2

                    Else
                        strData(4) = 0
                    End If
                End If
            Case "ItemListDialog"
                strData = Split(cClientSettings.Instance.Forminfo(1), ",")
                ' A closed item list writes 0 in both state fields. An open one writes 0 or 1
                ' depending on whether table row 1 has zero height, that is, whether it is hidden.
                If appclass.frmItemListDialog Is Nothing Then
                    strData(4) = 0
                    strData(5) = 0
                Else
                    ''隠している場合は０
                    If appclass.frmItemListDialog.TableLayoutPanel1.RowStyles(1).Height = 0 Then
                        strData(4) = 0
                    Else
                        strData(4) = 1
                    End If
                    ' Field 5 is always written as 0 for the item list.
                    strData(5) = 0
                End If
            Case "PropertyDialog"
                strData = Split(cClientSettings.Instance.Forminfo(2), ",")
            Case "SearchConditionDialog"
                strData = Split(cClientSettings.Instance.Forminfo(3), ",")
        End Select

        ' The stored entry must have at least four fields (six for the item list), or these index
        ' assignments throw.
        strData(0) = frm.Width
        strData(1) = frm.Height
        strData(2) = frm.Location.X
        ' Y is stored without the caption height; GetFormSize adds it back. For example, with a
        ' top of 200 and a caption height of 23, the stored value is 177.
        strData(3) = frm.Location.Y - SystemInformation.CaptionHeight
        SetFormSize = String.Join(",", strData)

    End Function

    ''' <summary>
    ''' Applies a record made by SetFormSize. Fields 0 and 1 give the size, and fields 2 and 3 the
    ''' position. A non-numeric field makes CInt throw, and fewer than four fields makes the
    ''' indexing throw.
    ''' </summary>
    Public Sub GetFormSize(ByVal frm As System.Windows.Forms.Form, ByVal size As String)

        Dim strData() As String = Split(size, ",")
        Dim Left_x As Integer
        Dim Top_y As Integer

        Dim FormTop As Integer
        Dim FormLeft As Integer


        ' The size is set before the position, so the second placement below works with the final
        ' size.
        frm.Size = New Size(CInt(strData(0)), CInt(strData(1)))
        Left_x = CInt(strData(2))
        Top_y = CInt(strData(3))
        frm.Location = New Point(Left_x, Top_y)
        ' StartPosition must be Manual, or Windows Forms replaces the location with its own when
        ' the form is shown.
        frm.StartPosition = FormStartPosition.Manual
        ' The position is read back after it is set. If the form shifted it, the shift is
        ' reflected to the other side: a requested 100 read back as 110 gives 110 - 20 = 90. With
        ' no shift the result equals the stored value.
        FormLeft = frm.Location.X - (frm.Location.X - Left_x) * 2                '幅
        ' The same correction on Y, plus the caption height that SetFormSize took off. A stored
        ' 177 with no shift and a caption height of 23 gives 200.
        FormTop = frm.Location.Y - (frm.Location.Y - Top_y) * 2 + SystemInformation.CaptionHeight       '高さ
        frm.Location = New Point(FormLeft, FormTop)
        frm.StartPosition = FormStartPosition.Manual

    End Sub

    '与えられたタイプのイメージインデックスを得る
    Public Function GetTypeImageIndex(ByVal type As String) As Integer

        ' Maps a column type name to an icon index: 0 for strings, 1 for numbers, 2 for date and
        ' time types, 3 for anything else. The match is exact and case-sensitive, so "varchar"
        ' gives 3.
        Select Case type
            Case "VARCHAR", "CHAR"  '文字列
                GetTypeImageIndex = 0
            Case "INTEGER", "INT", "NUMERIC", "DECIMAL", "REAL", "DOUBLE", "FLOAT"   '数値
                GetTypeImageIndex = 1
            Case "DATE", "TIME", "TIMESTAMP", "INTERVAL"                         '時刻
                GetTypeImageIndex = 2
            Case Else
                GetTypeImageIndex = 3
        End Select
    End Function

    '全集計行を設定
    Public Sub SetAllSumDisplay(ByVal id As Integer)

        If appclass.frmLayoutDialog Is Nothing Then
            Exit Sub
        End If
        If appclass.frmActiveLayoutBase Is Nothing Then
            Exit Sub
        End If

        ' Axis 3 has no totals column, so it is left untouched. Axis 1 uses ListView1 and any
        ' other id uses ListView2.
        If id = 3 Then Exit Sub  '集計の設定はない

        Dim objList As System.Windows.Forms.ListView
        Dim i As Integer

        If id = 1 Then
            objList = appclass.frmActiveLayoutBase.ListView1
        Else
            objList = appclass.frmActiveLayoutBase.ListView2
        End If

        objList.BeginUpdate()
        For i = 0 To objList.Items.Count - 1
            ' The total mark of each row comes from sort attribute 2 of item i on axis id. The
            ' list rows must match the document's items one for one.
            objList.Items(i).SubItems(3).Text = appclass.cSub.TotalMarkCode(appclass.cNowDoc.GetSortId(id, 2, i))
        Next
        objList.EndUpdate()

    End Sub

    'グループ内訳を設定
    Public Sub SetAllGroupSapuresu(ByVal id As Integer)

        If id = 3 Then Exit Sub  '集計の設定はない

        If appclass.frmLayoutDialog Is Nothing Then
            Exit Sub
        End If
        Dim objList As System.Windows.Forms.ListView
        Dim i As Integer

        ' Same list choice as SetAllSumDisplay. This method does not check frmActiveLayoutBase for
        ' Nothing before reading its list views.
        If id = 1 Then
            objList = appclass.frmActiveLayoutBase.ListView1
        Else
            objList = appclass.frmActiveLayoutBase.ListView2
        End If

        objList.BeginUpdate()
        For i = 0 To objList.Items.Count - 1
            ' Attribute 4 of the item selects the mark: a value of 0 shows SuppMarkCode(1), and
            ' any other value shows SuppMarkCode(0).
            If appclass.cNowDoc.GetSortId(id, 4, i) = 0 Then
                objList.Items(i).SubItems(4).Text = appclass.cSub.SuppMarkCode(1)
            Else
                objList.Items(i).SubItems(4).Text = appclass.cSub.SuppMarkCode(0)
            End If
        Next
        objList.EndUpdate()

    End Sub

    'ｸﾛｽ集計表示
    Public Sub SetAllTotalSort()
        If appclass.frmLayoutDialog Is Nothing Then
            Exit Sub
        End If
        If appclass.frmActiveLayoutBase Is Nothing Then
            Exit Sub
        End If

        ' The cross total applies only to ListView3, and an empty list returns before the sort
        ' setting is read.
        Dim objList As ListView = appclass.frmActiveLayoutBase.ListView3
        'リストにアイテムがない場合
        If objList.Items.Count < 1 Then Exit Sub

        Dim strwork() As String
        Dim sortstring As String 'ｸﾛｽ集計情報
        Dim OBJID As Integer
        Dim objid_sort As String

        Dim i As Integer


        '全ｸﾛｽ集計を設定
        '全てのソートを取得
        objid_sort = appclass.cNowDoc.GetTotalSyuukeiSortSet
        '集計項目の表示を作成
        strwork = objid_sort.Split(","c)
        ' The setting must split into at least six comma fields. Fields 0 to 2 build the text, and
        ' field 5 is the row that shows it.
        sortstring = GetTotalSortString(strwork)

        '選択された項目を取得
        OBJID = CInt(strwork(5))

		' Only row OBJID gets the text and all other rows are blanked, so one row at a time
		' carries the cross sort. An OBJID outside the list leaves every row blank.
		objList.BeginUpdate()
	    For i = 0 To objList.Items.Count - 1
            ' OBJID came from CInt, so a non-numeric field 5 would already have thrown above.
            If i = OBJID Then
                'ソート項目設定
                objList.Items(i).SubItems(3).Text = sortstring
            Else
                '空白設定
                objList.Items(i).SubItems(3).Text = String.Empty
            End If
        Next
        objList.EndUpdate()
    End Sub

    'ｸﾛｽ集計の表示を作る
    Public Function GetTotalSortString(ByVal strwork() As String) As String
        Dim resString As String = String.Empty
        ' An empty array gives an empty string. If the first field is not "0", at least three
        ' fields are needed.
        If strwork.Length < 1 Then Return resString

        '一つ目のソート
        If strwork(0).Equals("0") Then
            'なし
            resString = appclass.cSub.GetDrsumString("COMMON_037")
        ElseIf strwork(0).Equals("1") Then
            '昇順
            resString = appclass.cSub.GetDrsumString("COMMON_011") + ","
        Else
            '降順
            resString = appclass.cSub.GetDrsumString("COMMON_012") + ","
        End If


        '二つ目のソート
        If Not strwork(0).Equals("0") Then
            ' Parts two and three are added only when the first sort is set. For example,
            ' {"1","2","0"} gives the ascending text, a comma, SortMarkCode(1), a comma, then the
            ' "none" text. {"0",...} gives only the "none" text with no comma.
            If strwork(1).Equals("0") Then
                'なし
                resString = resString + appclass.cSub.GetDrsumString("COMMON_037") + ","
            ElseIf strwork(1).Equals("1") Then
                '昇順
                resString = resString + appclass.cSub.SortMarkCode(0) + ","    '"↑,"
            Else
                '降順
                resString = resString + appclass.cSub.SortMarkCode(1) + "," '"↓,"
            End If
        End If


        '三つ目のソート
        If Not strwork(0).Equals("0") Then
            ' The third part has no trailing comma, so the result never ends with one.
            If strwork(2).Equals("0") Then
                'なし
                resString = resString + appclass.cSub.GetDrsumString("COMMON_037")
            ElseIf strwork(2).Equals("1") Then
                '昇順
                resString = resString + appclass.cSub.SortMarkCode(0) '"↑"
            Else
                '降順
                resString = resString + appclass.cSub.SortMarkCode(1) '"↓"
            End If
        End If

        ' Any value other than "0" or "1" in a field counts as descending.
        GetTotalSortString = resString

    End Function

    ''' <summary>
    ''' Maps operator numbers 1 to 18 to the localized strings Condition_001 to Condition_018. Any
    ''' other number gives an empty string, which SearchTextMaking then puts between the item and
    ''' the value.
    ''' </summary>
    Public Function GetOperatorToIndex(ByVal index As Integer) As String
        Select Case index
            Case 1
                Return appclass.cSub.GetDrsumString("Condition_001")
            Case 2
                Return appclass.cSub.GetDrsumString("Condition_002")
            Case 3
                Return appclass.cSub.GetDrsumString("Condition_003")
            Case 4
                Return appclass.cSub.GetDrsumString("Condition_004")
            Case 5
                Return appclass.cSub.GetDrsumString("Condition_005")
            Case 6
                Return appclass.cSub.GetDrsumString("Condition_006")
            Case 7
                Return appclass.cSub.GetDrsumString("Condition_007")
            Case 8
                Return appclass.cSub.GetDrsumString("Condition_008")
            Case 9
                Return appclass.cSub.GetDrsumString("Condition_009")
            Case 10
                Return appclass.cSub.GetDrsumString("Condition_010")
            Case 11
                Return appclass.cSub.GetDrsumString("Condition_011")
            Case 12
                Return appclass.cSub.GetDrsumString("Condition_012")
            Case 13
                Return appclass.cSub.GetDrsumString("Condition_013")
            Case 14
                Return appclass.cSub.GetDrsumString("Condition_014")
            Case 15
                Return appclass.cSub.GetDrsumString("Condition_015")
            Case 16
                Return appclass.cSub.GetDrsumString("Condition_016")
            Case 17
                Return appclass.cSub.GetDrsumString("Condition_017")
            Case 18
                Return appclass.cSub.GetDrsumString("Condition_018")
            Case Else
                Return String.Empty
        End Select
    End Function

    '全てのフォームを閉じる   
    '0:定義切り替えの時、　１：全てのフォームを閉じる
    Public Sub AllFormClose(ByVal id As Integer)
        ' Mode 0 switches definitions: it closes the drill, sort, result, condition, layout, item
        ' list and property windows. Mode 1 also makes the multi-layout form close with
        ' ComSaveFlag set, closes the current sheet through LayoutDesignClose and logs out. Any
        ' exception is shown in a message box.
        Try

            'ドリルスルーを閉じる
            appclass.frmUtility.DrillThroughDialogClose()

            'ドリルパターン
            appclass.frmUtility.DrillPatternDialogClose()

            '集計
            appclass.frmUtility.TotalSortDialogClose()

            '作業結果
            appclass.frmUtility.ExecutionResultDialogClose()

            ' In mode 1 an open multi-layout dialog is closed with ComSaveFlag set. In mode 0 it
            ' stays open.
            If Not appclass.frmMultiLayout Is Nothing Then
                If id = 1 Then
                    appclass.frmMultiLayout.ComSaveFlag = True
                    appclass.frmUtility.MultiLayoutDialogClose()
                End If
            Else
                ' In mode 1 with multi entries but no open dialog, the dialog is opened only so it
                ' can be closed at once with ComSaveFlag set, so its close handling runs for the
                ' multi entries.
                If id = 1 Then
                    If appclass.cMDoc.GetMultiInfoCount() > 0 Then
                        appclass.frmUtility.MultiLayoutDialogShow()
                        appclass.frmMultiLayout.ComSaveFlag = True
                        appclass.frmUtility.MultiLayoutDialogClose()
                    End If
                End If
            End If

            '条件
            If Not appclass.frmSearchCondition Is Nothing Then
                ' comBoolClose tells the condition form which close is happening: True for the
                ' full close, False for a definition switch.
                If id = 1 Then
                    '全閉
                    appclass.frmSearchCondition.comBoolClose = True
                Else
                    '定義切り替え
                    appclass.frmSearchCondition.comBoolClose = False
                End If

                appclass.frmSearchCondition.Close()
            End If
            ' The sheet close and logout come before the three main windows are closed, so
            ' LayoutDesignClose still finds them open. With multi True it skips the multi-file
            ' check, and mode 1 asks Yes/No without Cancel.
            If id = 1 Then
                appclass.frmUtility.LayoutDesignClose(1, True)
                appclass.cmdbarCtl.Logout()
            End If

            'レイアウト
            Me.LayoutDialogClose()

            'アイテムリスト
            Me.ItemListDialogClose()

            'プロパティ
            Me.PropertyDialogClose()


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' アイテムの数をチェックする
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CheckItemCount(ByVal id As Integer, ByVal dragId As Integer, ByVal dropId As Integer, ByVal cnt As Integer) As Boolean
        ' Returns True, after a warning, when adding cnt items would exceed 64. Axes 1 and 2 share
        ' one limit of 64 and axis 3 has its own. For example, 40 + 23 existing items plus 2
        ' dropped on axis 1 gives 65, which fails.
        If id = 0 Then
            If dropId = 1 Then
                ' id 0 is a drop from outside the axes. Drops on axis 1 or 2 test the combined
                ' count and drops on axis 3 test axis 3 alone. Any other dropId passes.
                If appclass.cNowDoc.GetJigenSuu(1) + appclass.cNowDoc.GetJigenSuu(2) + cnt > 64 Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_175") + vbCrLf + "< MAX=" & 64 & " >", MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
                    Return True
                End If
            ElseIf dropId = 2 Then
                If appclass.cNowDoc.GetJigenSuu(1) + appclass.cNowDoc.GetJigenSuu(2) + cnt > 64 Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_175") + vbCrLf + "< MAX=" & 64 & " >", MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
                    Return True
                End If
            ElseIf dropId = 3 Then
                If appclass.cNowDoc.GetJigenSuu(3) + cnt > 64 Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_176") + vbCrLf + "< MAX=" & 64 & " >", MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
                    Return True
                End If
            End If
            Return False
        ElseIf id = 1 Then
            ' id 1 is a move between axes. Only moves between axis 3 and axes 1 or 2 can change a
            ' limit, so a move between axes 1 and 2 is not checked.
            If dragId = 1 And dropId = 3 Then
                If appclass.cNowDoc.GetJigenSuu(3) + cnt > 64 Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_176") + vbCrLf + "< MAX=" & 64 & " >", MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
                    Return True
                End If
                ' Any id other than 0 or 1, and any unlisted pair, falls through and returns the
                ' Boolean default, False.
                Return False
            ElseIf dragId = 2 And dropId = 3 Then
                If appclass.cNowDoc.GetJigenSuu(3) + cnt > 64 Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_176") + vbCrLf + "< MAX=" & 64 & " >", MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
                    Return True
                End If
                Return False
            ElseIf dragId = 3 And dropId = 1 Then
                If appclass.cNowDoc.GetJigenSuu(1) + appclass.cNowDoc.GetJigenSuu(2) + cnt > 64 Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_175") + vbCrLf + "< MAX=" & 64 & " >", MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
                    Return True
                End If
                Return False
            ElseIf dragId = 3 And dropId = 2 Then
                If appclass.cNowDoc.GetJigenSuu(1) + appclass.cNowDoc.GetJigenSuu(2) + cnt > 64 Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_175") + vbCrLf + "< MAX=" & 64 & " >", MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
                    Return True
                End If
                Return False
            End If
        End If
    End Function



    '文字列検索　１つでも含まれていれば真を返す
    '引数（検索したい文字、配列）
    Public Function MultiSearchChr(ByVal strText As String, ByVal chr() As String) As Boolean
        ' True as soon as one entry of chr occurs in strText, with the same case-insensitive test
        ' as SearchChr. An empty array gives False.
        Dim ret As Boolean = False
        Dim i As Integer
        For i = 0 To chr.Length - 1
            ret = SearchChr(strText, chr(i))
            If ret = True Then
                Exit For
            End If
        Next
        Return ret
    End Function

    '文字列検索関数
    '真：ある　偽：ない 
    Public Function SearchChr(ByVal strText As String, ByVal Chr As String) As Boolean
        ' InStr with CompareMethod.Text ignores case, and it returns 0 only when the text is not
        ' found.
        Dim i As Integer = InStr(1, strText, Chr, CompareMethod.Text)
        Dim ret As Boolean = False
        Select Case i
            Case 0
                ret = False
            Case Else
                ret = True
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Opens the windows flagged in the first tab-separated entry of SysExeShowform. Its part after
    ''' ':' lists comma flags in the order layout, item list, property, condition, and only a "1"
    ''' opens a window. The mode before ':' is not checked here.
    ''' </summary>
    Public Sub ExeShowForm()
        Dim strData() As String
        Dim strData1() As String
        Dim showstr As Integer

        Try
            '各切り替え動作に対する処理
            '起動画面表示指定区分
            '0：定義選択　:シートID:レイアウト表示有無、アイテムリスト表示有無、プロパティ表示有無、条件式表示有無
            '1：集計　:シートID:レイアウト表示有無、アイテムリスト表示有無、プロパティ表示有無、条件式表示有無

            strData1 = Split(Split(cClientSettings.Instance.SysExeShowform, vbTab)(0), ":")

            '切り替えるシート動作とシートID
            strData = Split(strData1(1), ",")

            ' Split never returns Nothing, so this return is not reached by normal input. A
            ' missing ':' throws instead, and the empty Catch hides it, leaving the remaining
            ' windows unopened.
            If strData Is Nothing Then Exit Sub

            For showstr = 0 To strData.Length - 1

                ' Flags beyond the fourth are ignored, because no index above 3 opens a window.
                If strData(showstr).Equals("1") Then

                    If showstr = 0 Then
                        Me.LayoutDialogShow()
                    End If
                    If showstr = 1 Then
                        Me.ItemListDialogShow()
                    End If
                    If showstr = 2 Then
                        Me.PropertyDialogShow()
                    End If
                    If showstr = 3 Then
                        Me.ConditionFormulaDialogShow()
                    End If
                End If
            Next showstr

        Catch ex As Exception

        End Try
    End Sub

    '項目がセットされているか？
    '戻り値: true:あり　false：なし
    Public Function ItemArrangementCheck(ByVal id As Integer) As Boolean
        ' True when axis id of the current document has at least one item.
        Dim ret As Boolean = False

        If appclass.cNowDoc.GetJigenSuu(id) > 0 Then
            Return True
        End If

        Return ret
    End Function


    Public Sub PropertyGridRefresh_Definition()
        If Not appclass.frmPropertyDialog Is Nothing Then
            Dim selectidx As Integer
            ' The grid is refreshed only when the definition tab, index 0, is selected; refreshing
            ' another tab is left to the caller.
            selectidx = appclass.frmPropertyDialog.TabControl1.SelectedIndex
            If selectidx = 0 Then
                appclass.frmPropertyDialog.PropertyGrid0.Refresh()
            End If
        End If
    End Sub

    '新規にオープンして未保存
    Public Function GetNewFileName() As String
        ' Picks the first free default sheet name from DefaultSheetName & 1 up to MaxDocCount. For
        ' example, if suffixes 1 and 2 are taken, the name with suffix 3 is returned.
        Dim p_strNewFile As String = String.Empty

        'Sheet1からはじめ、全てを調べる
        For i As Integer = 1 To cClientSettings.Instance.MaxDocCount
            p_strNewFile = appclass.cSub.DefaultSheetName & i
            ' A result of False from DocumentFileNameCheck means the name is free, so the loop
            ' stops at it.
            If appclass.cSub.DocumentFileNameCheck(0, p_strNewFile) = False Then
                Exit For
            End If
        Next
        ' If every candidate is taken, the last one tried is returned, even though it is in use.
        ' Only when MaxDocCount is below 1 is the name still empty, and "XXX" is used then.
        If p_strNewFile.Length < 1 Then
            p_strNewFile = "XXX"
        End If
        Return p_strNewFile
    End Function

    ''' <summary>
    ''' Closes the dialogs tied to the previous definition before a switch. The condition dialog is
    ''' saved before it closes, unlike in AllFormClose.
    ''' </summary>
    Public Sub DefinitionChangeClose()
        Me.DrillThroughDialogClose()
        Me.TotalSortDialogClose()
        Me.DrillPatternDialogClose()
        Me.ExecutionResultDialogClose()
        Me.ConditionFormulaDialogSaveClose()
    End Sub

    '定義切り替え後のフォーム再表示
    Public Sub DefinitionChangeReLoad(ByVal id As Integer)

        '作業結果
        If Not appclass.frmExecutionResult Is Nothing Then
            ' Reloads the open result and condition windows and refreshes the open item list and
            ' property windows after a switch. Closed windows stay closed. The id argument is not
            ' read.
            appclass.frmExecutionResult.ReLoad()
        End If

        '条件式を再表示
        If Not appclass.frmSearchCondition Is Nothing Then
            appclass.frmSearchCondition.Conditions_Load()
        End If
        'アイテムリスト
        If Not appclass.frmItemListDialog Is Nothing Then
            Me.ItemListDialogShow()
        End If

        'プロパティ
        If Not appclass.frmPropertyDialog Is Nothing Then
            Me.PropertyDialogShow()
        End If

    End Sub


    ''' <summary>
    ''' Applies the stored zoom to the host application's active window.
    ''' </summary>
    Public Sub SetWindowZoom()
        With cClientSettings.Instance
            ' Only 10 to 400 inclusive is applied. Any other stored value leaves the window's zoom
            ' unchanged.
            If 10 <= .SysWindowZoom And .SysWindowZoom <= 400 Then
                appclass.ThisApplication.ActiveWindow.Zoom = .SysWindowZoom
            End If
        End With
    End Sub

    'タグデータから条件式用文字列作成
    Public Function SearchTextMaking(ByVal tag As String) As String
        ' Turns a stored condition tag into text of the form [item] operator value. The tag fields
        ' are split on the system condition delimiter: 2 is the item id, 3 the operator number, 4
        ' the first value, 5 the second. For example, a numeric item Price, operator 3 and value
        ' 100 give "[Price] ", the Condition_003 text, then " 100".
        Dim SearchText As String
        Dim joken As String
        Dim joken2 As String
        Dim ans1, ans2 As String
        Dim temp() As String
        Dim imagetype As Integer
        Dim operatorstr As String

        ' The tag needs at least six fields, and fields 2 and 3 must be numeric, or the lookups
        ' below throw.
        temp = Split(tag, appclass.cSub.GetSystemCondDelmit)
        Dim i As Integer

        '項目
        ans1 = appclass.cNowDoc.GetJigen2(CInt(temp(2)))
        'タイプ
        ans2 = appclass.cNowDoc.GetJigenKata2(CInt(temp(2)))

        '演算子
        operatorstr = appclass.frmUtility.GetOperatorToIndex(CInt(temp(3)))


        'タイプからイメージインデックスを取得する
        imagetype = appclass.frmUtility.GetTypeImageIndex(ans2)

        '値
        Dim vArray() As String
        ' A value of two double quotes ("") is kept as it is, so it shows as an explicit empty
        ' string.
        If temp(4).Equals("""""") Then
            joken = """"""
        Else

            ' Only the first pattern marker is removed; Replace is limited to one replacement.
            If InStr(temp(4), "/@*ptn*-/") > 0 Then
                temp(4) = Replace(temp(4), "/@*ptn*-/", "", , 1, CompareMethod.Text)
            End If

            ' Numbers stay unquoted, and the null marker becomes the document's null display text.
            If imagetype = 1 Then
                '数値の場合
                If "/@*null*-/".Equals(temp(4)) Then
                    joken = appclass.cNowDoc.GetNullDispReplace()
                Else
                    joken = temp(4)
                End If
            Else
                ' Operators 9 and 10 take a comma list. Each element is quoted, or replaced by the
                ' null text, and the last comma is cut off. For example, a,b gives "a","b".
                If temp(3).Equals("9") Or temp(3).Equals("10") Then
                    vArray = Split(temp(4), ",")
                    joken = String.Empty
                    For i = 0 To vArray.Length - 1
                        If vArray(i).ToString.Equals("/@*null*-/") Then
                            joken = joken & appclass.cNowDoc.GetNullDispReplace() & ","
                        Else
                            joken = joken + """" + vArray(i).ToString + ""","
                        End If
                    Next
                    ' Split always gives at least one element, so joken ends with a comma here and
                    ' Left removes it.
                    joken = Left(joken, joken.Length - 1)
                Else
                    If "/@*null*-/".Equals(temp(4)) Then
                        joken = appclass.cNowDoc.GetNullDispReplace()
                    Else
                        '文字列の場合
                        'ビルドアップ検索文字時の処理
                        joken = """" + temp(4) + """"
                    End If
                End If
            End If

            ' The column and subquery markers are removed from the finished display text. None of
            ' these markers occurs inside another, so the order of the four removals does not
            ' matter.
            If InStr(joken, "/@*column*-/", CompareMethod.Binary) <> 0 Then
                joken = Replace(joken, "/@*column*-/", "", , , CompareMethod.Text)
            End If

            If InStr(joken, "/@*subquery*-/", CompareMethod.Binary) <> 0 Then
                joken = Replace(joken, "/@*subquery*-/", "", , , CompareMethod.Text)
            End If

            If InStr(joken, "/@*subqueryany*-/", CompareMethod.Binary) <> 0 Then
                joken = Replace(joken, "/@*subqueryany*-/", "", , , CompareMethod.Text)
            End If

            If InStr(joken, "/@*subqueryall*-/", CompareMethod.Binary) <> 0 Then
                joken = Replace(joken, "/@*subqueryall*-/", "", , , CompareMethod.Text)
            End If

        End If
        '値2
        If temp(5).Equals("""""") Then
            ' The second value is quoted for non-numeric types, like the first. Unlike the first,
            ' its null marker is not replaced.
            joken2 = """"""
        Else

            If InStr(temp(5), "/@*ptn*-/") > 0 Then
                temp(5) = Replace(temp(5), "/@*ptn*-/", "", , 1, CompareMethod.Text)
            End If

            If imagetype = 1 Then
                '数値の場合
                joken2 = temp(5)
            Else
                '文字列の場合
                joken2 = """" + temp(5) + """"
            End If

        End If

        '演算子によって、2つめの条件文を分岐
        If temp(3).Equals("7") Or temp(3).Equals("8") Then
            ' Operators 7 and 8 use both values, joined with a colon, for example 10:20. Every
            ' other operator shows only the first value.
            SearchText = joken + ":" + joken2
        Else
            SearchText = joken
        End If
        '文字制限

        SearchText = Left(SearchText, 1024)

        ' The value part is cut to 1024 characters first, so the full text can be longer by the
        ' item name and the operator.
        SearchTextMaking = "[" + ans1 + "] " & operatorstr & " " + SearchText

    End Function

    ''' <summary>
    ''' Returns True when the current document has a display filter, which blocks the action. Only
    ''' id 0 also tells the user.
    ''' </summary>
    Public Function FilterBlock(ByVal id As Integer) As Boolean
        Dim ret As Boolean = False

        If appclass.cNowDoc.GetDispFilter.Length > 0 Then
            If id = 0 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_133"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000")) 'フィルタが設定されているため、ドリルは実行できません。 解除をしてからドリルを実行してください。
            End If
            Return True
        End If
        Return ret
    End Function

    'ドリル用フォームの透過度を設定
    Public Sub FormOpacity(ByVal frm As System.Windows.Forms.Form)
        ' Applies the stored opacity to a drill form. A stored value below 0.2 is replaced by 1,
        ' fully opaque, and written back, so later calls also use 1.
        Dim op As Double

        op = cClientSettings.Instance.SysOpacity
        If op < 0.2 Then
            op = 1
        End If

        frm.Opacity = op
        cClientSettings.Instance.SysOpacity = op

    End Sub


    '指定されたシートがアクティブになる
    Public Sub ActiveLayoutChange(ByVal fileId As String)
        ' Makes the document with the given file id current, activates its sheet and brings the
        ' layout tab or the dependent windows in line. The drill, sort, result and condition
        ' dialogs close before the search, even if no switch follows.
        Dim UpdateFlg As Boolean

        ' An empty id returns before anything is closed.
        If fileId.Length < 1 Then Exit Sub

        'ドリルを閉じる
        appclass.frmUtility.DefinitionChangeClose()


        Dim i As Integer
        For i = 0 To appclass.GetDocumentCount - 1

            If appclass.GetDocument(i).GetFileId.Equals(fileId) Then

                ' An id that is already current stops the search with UpdateFlg still False, so no
                ' reactivation happens. An unknown id ends the same way.
                If appclass.cNowDoc.GetFileId.Equals(fileId) Then
                    'すでにアクティブなシート
                    Exit For
                End If
                '内部アクティブオブジェクトを変更する
                appclass.SetNowDocumentObjectFileId(fileId)
                UpdateFlg = True
                Exit For

            End If
        Next i

        '対象のシートがアクティブになる
        If UpdateFlg = True Then
            ' The sheet is activated before the tab is selected, so any tab-change handling runs
            ' against the new current document.
            appclass.cSub.NowDocSheetActivate()
            If Not appclass.frmLayoutDialog Is Nothing Then
                ' The tab whose Name equals the file id is selected, so tab names must be the
                ' documents' file ids. With no match the selection stays unchanged.
                For Each tab As TabPage In appclass.frmLayoutDialog.TabControl1.TabPages
                    If tab.Name.Equals(fileId) Then
                        appclass.frmLayoutDialog.TabControl1.SelectedTab = tab
                        Exit For
                    End If
                Next
            Else
                '定義切り替え後のフォーム再表示
                appclass.frmUtility.DefinitionChangeReLoad(1)
            End If
            ' The document's busy state is read and written back, which reapplies it to the newly
            ' active sheet.
            appclass.cNowDoc.SetDispBusy(appclass.cNowDoc.GetDispBusy)

        End If
    End Sub

    'アクティブなレイアウトダイアログを表示する
    Public Sub ActiveLayoutDialog()
        ' Brings up the item list, property and layout windows, activating open ones and showing
        ' closed ones. The layout comes last, so when it is open it is the last window activated.
        If Not appclass.frmItemListDialog Is Nothing Then
            appclass.frmItemListDialog.Activate()
        Else
            appclass.frmUtility.ItemListDialogShow()
        End If
        If Not appclass.frmPropertyDialog Is Nothing Then
            appclass.frmPropertyDialog.Activate()
        Else
            appclass.frmUtility.PropertyDialogShow()
        End If

        If Not appclass.frmLayoutDialog Is Nothing Then
            appclass.frmLayoutDialog.Activate()
        Else
            appclass.frmUtility.LayoutDialogShow()
        End If
    End Sub

    '文字列検査１
    '拡張項目名
    '判定文字： \ /
    ''id1:メッセージを出すか否か　0:出さない　1:出す
    Public Function CheckInputString1(ByVal id As Integer, ByVal str As String) As Boolean
        ' Returns True if the text contains \ or /, with the same case-insensitive search as
        ' MultiSearchChr. With id 1 it also shows a warning listing those characters.
        Dim CheckChr() As String = {"\", "/"}
        CheckInputString1 = False
        If appclass.frmUtility.MultiSearchChr(str, CheckChr) Then
            CheckInputString1 = True
        End If

        ' The warning is only shown for id 1; for other ids the result is returned silently.
        If id = 1 Then
            If CheckInputString1 Then
                Dim Msg As String
                Msg = String.Join(" ", CheckChr)
                MsgBox(appclass.cSub.GetDrsumString("MSG_094") & System.Environment.NewLine & "        " & Msg, MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
            End If
        End If
    End Function

    '文字列検査2
    '新規シート　サブクエリー名　表示テキスト1，2，3
    '判定文字列　[ ] \ / : * ? " < > | , 半角スペース
    ''id1:メッセージを出すか否か　0:出さない　1:出す
    Public Function CheckInputString2(ByVal id As Integer, ByVal str As String) As Boolean
        ' Returns True if the text contains any of the thirteen listed characters, a half-width
        ' space included. With id 1 the warning lists them separated by spaces.
        Dim CheckChr() As String = {"[", "]", "\", "/", ":", "*", "?", """", "<", ">", "|", ",", " "}
        CheckInputString2 = False

        '検査
        If appclass.frmUtility.MultiSearchChr(str, CheckChr) Then
            CheckInputString2 = True
        End If

        If id = 1 Then
            If CheckInputString2 Then
                Dim Msg As String
                Msg = String.Join(" ", CheckChr)
                MsgBox(appclass.cSub.GetDrsumString("MSG_241") & System.Environment.NewLine & "        " & Msg, MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
            End If
        End If

    End Function

    '文字列検査3
    '比較用値テキストカスタムのカスタム時
    Public Function CheckInputString_Custom(ByVal id As Integer, ByVal str As String) As Boolean
        ' Returns True if the text contains a double quote. With id 1 a warning shows the
        ' character.
        Dim CheckChr() As String = {""""}
        CheckInputString_Custom = False

        '検査
        If appclass.frmUtility.MultiSearchChr(str, CheckChr) Then
            CheckInputString_Custom = True
        End If

        If id = 1 Then
            If CheckInputString_Custom Then
                Dim Msg As String
                Msg = String.Join(" ", CheckChr)
                MsgBox(appclass.cSub.GetDrsumString("MSG_293") & System.Environment.NewLine & "        " & Msg, MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
            End If
        End If
    End Function

    '項目の表示名
    '判定文字列　[ ] ,
    ''id1:メッセージを出すか否か　0:出さない　1:出す
    Public Function CheckInputDisplayName(ByVal id As Integer, ByVal str As String) As Boolean
        ' Returns True if the display name contains [, ] or a comma. With id 1 a warning lists
        ' them.
        Dim CheckChr() As String = {"[", "]", ","}
        CheckInputDisplayName = False

        '検査
        If appclass.frmUtility.MultiSearchChr(str, CheckChr) Then
            CheckInputDisplayName = True
        End If
        If id = 1 Then
            If CheckInputDisplayName Then
                Dim Msg As String
                Msg = String.Join(" ", CheckChr)
                MsgBox(appclass.cSub.GetDrsumString("MSG_248") & System.Environment.NewLine & "        " & Msg, MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
            End If
        End If

    End Function

    'ブランク検査
    '文字列のAllBlank検査
    ''id1:メッセージを出すか否か　0:出さない　1:出す
    Public Function CheckInputBlankDisplayName(ByVal id As Integer, ByVal str As String) As Boolean
        ' Returns True for Nothing or for text made only of white space, such as "   ". With id 1
        ' a warning is shown.
        CheckInputBlankDisplayName = False
        If str Is Nothing Then
            CheckInputBlankDisplayName = True
        Else
            Dim strBlank As String = str.Trim()
            If strBlank.Length < 1 Then
                CheckInputBlankDisplayName = True
            End If
        End If
        If id = 1 Then
            If CheckInputBlankDisplayName Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_249"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
            End If
        End If
    End Function

    '項目名存在チェック関数
    Public Function CheckInputItemName(ByVal id As Integer, ByVal value As String) As Boolean
        ' Checks an item name in two stages: blank or Nothing fails first with its own message.
        ' Otherwise the thirteen forbidden characters of CheckInputString2 are tested. With id 1
        ' at most one warning is shown, because a blank name returns before the second test.
        Dim pStrValue As String
        Dim msg As String
        Dim CheckChr() As String
        CheckInputItemName = False

        If value Is Nothing Then
            CheckInputItemName = True
        Else
            pStrValue = value.Trim()
            If pStrValue.Length < 1 Then
                CheckInputItemName = True
            End If
        End If

        If id = 1 Then
            If CheckInputItemName Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_255"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            End If
        End If
        ' This early return also keeps a Nothing value away from the character search.
        If CheckInputItemName Then
            Exit Function
        End If

        '文字列検査1
        '[ ] \ / : * ? " < > | , 半角スペース
        CheckChr = New String(12) {"[", "]", "\", "/", ":", "*", "?", """", "<", ">", "|", ",", " "}
        ' New String(12) declares upper bound 12, which matches the thirteen initializers.
        If appclass.frmUtility.MultiSearchChr(value, CheckChr) Then
            CheckInputItemName = True
        End If

        If id = 1 Then
            If CheckInputItemName Then
                msg = String.Join(" ", CheckChr)
                MsgBox(appclass.cSub.GetDrsumString("MSG_241") & System.Environment.NewLine & "        " & msg, MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
            End If
        End If
    End Function

    'ユーザー定義項目とそうでない場合の確認
    '配列の中で一つでもユーザー定義項目があればTrueを返す
    Public Function CheckExItemArray(ByVal checkitem As ArrayList) As Boolean
        ' Returns True when any comma-separated entry has a user-defined item id in field 5. Each
        ' entry needs six fields, and Integer.Parse throws on a non-numeric id.
        Dim i As Integer
        Dim strdata() As String
        CheckExItemArray = False
        For i = 0 To checkitem.Count - 1
            strdata = Split(checkitem(i), ",")
            If CheckExItem(Integer.Parse(strdata(5))) Then
                CheckExItemArray = True
                Exit For
            End If
        Next
    End Function

    'ユーザー定義項目とそうでない場合の確認
    Public Function CheckExItem(ByVal cid As Integer) As Boolean
        ' Item kinds 1, 2, 5 and 6 from IsItemListId count as user-defined; every other kind does
        ' not.
        Select Case (appclass.cSub.IsItemListId(cid))
            Case 1, 2, 5, 6
                CheckExItem = True
            Case Else
                CheckExItem = False
        End Select
    End Function

    'アイテムリストの項目名とすでにある項目名と重複がないかのチェック
    '戻り値:True重複あり　False:なし
    Public Function CheckRepetitionItemName(ByVal id As Integer, ByVal cid As Integer, ByVal itemName As String) As Boolean
        ' Returns True when itemName equals, case-sensitively, the name of another item on axis 0.
        ' With id 1 a warning is also shown.
        Dim i As Integer
        Dim jcid As Integer
        CheckRepetitionItemName = False

        For i = 0 To appclass.cNowDoc.GetJigenTotalEx(3) - 1
            jcid = appclass.cNowDoc.GetJigenId(0, i)
            ' The item with the same cid is skipped, so keeping an item's own name is not a
            ' duplicate.
            If Not cid = jcid Then
                If itemName.Equals(appclass.cNowDoc.GetJigen2(jcid)) Then
                    CheckRepetitionItemName = True
                    Exit For
                End If
            End If
        Next
        If CheckRepetitionItemName And id = 1 Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_276"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '項目制限
        End If
    End Function

    ''' <summary>
    ''' Always returns True. The default dialogs are shown only when dialog is True.
    ''' </summary>
    Public Function LayoutTabLoad(ByVal dialog As Boolean, ByVal newTab As Boolean) As Boolean
        If dialog Then
            Call appclass.frmUtility.DefaultDailog_Show(newTab)
        End If
        Return True
    End Function

    '検索条件項目の条件式の入力を判定する
    '戻り値1:項目　2:ﾘﾝｸ3:ｸﾛｽ 4:ｻﾌﾞｸｴﾘｰイエス 5:サブクエリーエニー 6:サブクエリーオール 
    'のNo判定
    Public Function SearchConditionDataJudgmentInputType(ByVal data As String) As Integer
        ' The markers are tested in this fixed order and the first one found wins, so a value with
        ' both the pattern marker and the null marker gives 1. Besides the codes in the header, 7
        ' means the null marker, 8 the SQL null marker, and 0 no marker.
        If InStr(data, "/@*ptn*-/") > 0 Then
            Return 1    '項目
        ElseIf InStr(data, "/@*lnk*-/") > 0 Then
            Return 2    'リンク
        ElseIf InStr(data, "/@*column*-/") > 0 Then
            Return 3
        ElseIf InStr(data, "/@*subquery*-/") > 0 Then
            Return 4        'サブクエリーイエス
        ElseIf InStr(data, "/@*subqueryany*-/") > 0 Then
            Return 5        'サブクエリーエニー
        ElseIf InStr(data, "/@*subqueryall*-/") > 0 Then
            Return 6        'サブクエリーオール
        ElseIf InStr(data, "/@*null*-/") > 0 Then
            Return 7        'NULLチェック
        ElseIf InStr(data, "/@*sqlnull*-/") > 0 Then
            Return 8        'SQLでのnull
        End If
        Return 0
    End Function

    '定義作成時のデフォルトダイアログ表示
    Public Sub DefaultDailog_Show(ByVal newtab As Boolean)
        ' Lays out the windows after a definition is created or opened, driven by the first
        ' tab-separated entry of SysExeShowform. Mode "0" follows the stored flags, and any other
        ' mode always opens layout and item list, with "2" adding the condition dialog and "3" the
        ' property dialog. The command bar is refreshed at the end.
        Dim ExeStrData() As String
        Dim strData() As String
        Dim Setform() As String


        ' The setting needs a ':' in its first entry, and mode "0" needs four comma flags after
        ' it; otherwise the indexing throws.
        ExeStrData = Split(cClientSettings.Instance.SysExeShowform, vbTab)
        '現在表示されているダイアログを表示する ver2
        'iniに表示ダイアログが保存されていない場合

        '定義選択
        Setform = Split(ExeStrData(0), ":")
        ' In mode "0" a closed window opens only if its flag is "1". An open window is always
        ' refreshed, whatever its flag says.
        If Setform(0).Equals("0") Then

            strData = Split(Setform(1), ",")
            '表示されている可視ダイアログ
            If appclass.frmLayoutDialog Is Nothing Then
                If strData(0).Equals("1") Then
                    Call appclass.frmUtility.LayoutDialogShow()
                End If
            Else
                ' A new tab is added for a newly opened definition. Otherwise the current tab
                ' reloads.
                If newtab Then
                    Call appclass.frmLayoutDialog.DocumentAdd()
                Else
                    appclass.frmLayoutDialog.DocumentReLoad()
                End If
            End If

            If appclass.frmItemListDialog Is Nothing Then
                If strData(1).Equals("1") Then
                    Call appclass.frmUtility.ItemListDialogShow()
                End If
            Else
                ' Open item list: ItemListDialogShow reloads it through DocumentLoad.
                Call appclass.frmUtility.ItemListDialogShow()
            End If

            If appclass.frmPropertyDialog Is Nothing Then
                If strData(2).Equals("1") Then
                    Call appclass.frmUtility.PropertyDialogShow()
                End If
            Else
                appclass.frmUtility.PropertyDialogShow()
            End If

            ' The condition dialog is only handled when the view output mode is 0. Because
            ' ConditionFormulaDialogShow closes an open condition dialog, the branch for an open
            ' dialog closes it.
            If appclass.cNowDoc.GetViewParamOutMode = 0 Then
                If appclass.frmSearchCondition Is Nothing Then
                    If strData(3).Equals("1") Then
                        Call appclass.frmUtility.ConditionFormulaDialogShow()
                    End If
                Else
                    Call appclass.frmUtility.ConditionFormulaDialogShow()

                End If
            End If
        Else

            '現在表示されているダイアログを表示する ver2
            'iniに表示ダイアログが保存されていない場合

            If appclass.frmLayoutDialog Is Nothing Then
                ' Outside mode "0" the layout and the item list are handled whatever the flags
                ' say. Mode "1" adds nothing more.
                Call appclass.frmUtility.LayoutDialogShow()
            Else
                If newtab Then
                    Call appclass.frmLayoutDialog.DocumentAdd()
                Else
                    appclass.frmLayoutDialog.DocumentReLoad()
                End If
            End If

            If appclass.frmItemListDialog Is Nothing Then
                Call appclass.frmUtility.ItemListDialogShow()
            Else
                Call appclass.frmUtility.ItemListDialogShow()
            End If

            ' The two branches of each case below make the same call. For "2" an open condition
            ' dialog is therefore closed, through the toggle, and a closed one opened.
            Select Case Setform(0)
                Case "1"

                Case "2"    '条件式

                    If appclass.cNowDoc.GetViewParamOutMode = 0 Then
                        If appclass.frmSearchCondition Is Nothing Then
                            Call appclass.frmUtility.ConditionFormulaDialogShow()
                        Else
                            Call appclass.frmUtility.ConditionFormulaDialogShow()

                        End If
                    End If
                Case "3"    'プロパティ
                    If appclass.frmPropertyDialog Is Nothing Then
                        Call appclass.frmUtility.PropertyDialogShow()
                    Else
                        Call appclass.frmUtility.PropertyDialogShow()

                    End If

            End Select
        End If


        ' Refreshed after all windows are placed, so the command bar reflects the final state.
        appclass.cmdbarCtl.DesignStateChange()
        appclass.cmdbarCtl.DefinitionList()
    End Sub

    '集計の時ダイアログ
    Public Sub SummaryDailog_Show()
        ' Summary counterpart of DefaultDailog_Show. It reads the second tab-separated entry of
        ' SysExeShowform, so the setting must hold at least two entries. An open layout is always
        ' reloaded and never gets a new tab.
        Dim ExeStrData() As String
        Dim strData() As String
        Dim Setform() As String

        ' The summary the run requested is shown now.
        appclass.cSub.SummryRequest = 0
        ExeStrData = Split(cClientSettings.Instance.SysExeShowform, vbTab)
        '現在表示されているダイアログを表示する ver2
        'iniに表示ダイアログが保存されていない場合

        '集計
        Setform = Split(ExeStrData(1), ":")


        ' The mode "0" rules match DefaultDailog_Show. Closed windows open only when flagged, open
        ' ones are refreshed, and the condition toggle applies when the view output mode is 0.
        If Setform(0).Equals("0") Then

            strData = Split(Setform(1), ",")

            '表示されている可視ダイアログ

            If appclass.frmLayoutDialog Is Nothing Then
                If strData(0).Equals("1") Then
                    Call appclass.frmUtility.LayoutDialogShow()
                End If
            Else
                ' An open layout dialog reloads the current document instead of adding a tab.
                appclass.frmLayoutDialog.DocumentReLoad()
            End If

            If appclass.frmItemListDialog Is Nothing Then
                If strData(1).Equals("1") Then
                    Call appclass.frmUtility.ItemListDialogShow()
                End If
            Else
                Call appclass.frmUtility.ItemListDialogShow()
            End If

            If appclass.frmPropertyDialog Is Nothing Then
                If strData(2).Equals("1") Then
                    Call appclass.frmUtility.PropertyDialogShow()
                End If
            Else
                appclass.frmUtility.PropertyDialogShow()
            End If
            If appclass.cNowDoc.GetViewParamOutMode = 0 Then
                If appclass.frmSearchCondition Is Nothing Then
                    If strData(3).Equals("1") Then
                        Call appclass.frmUtility.ConditionFormulaDialogShow()
                    End If
                Else
                    Call appclass.frmUtility.ConditionFormulaDialogShow()

                End If
            End If
        Else


            '現在表示されているダイアログを表示する ver2
            'iniに表示ダイアログが保存されていない場合
            If appclass.frmLayoutDialog Is Nothing Then
                Call appclass.frmUtility.LayoutDialogShow()
            Else
                '集計

                appclass.frmLayoutDialog.DocumentReLoad()
            End If

            If appclass.frmItemListDialog Is Nothing Then
                Call appclass.frmUtility.ItemListDialogShow()
            Else
                Call appclass.frmUtility.ItemListDialogShow()
            End If

            ' As in DefaultDailog_Show, "2" toggles the condition dialog, "3" shows or refreshes
            ' the property dialog, and "1" adds nothing.
            Select Case Setform(0)
                Case "1"

                Case "2"    '集計条件

                    If appclass.cNowDoc.GetViewParamOutMode = 0 Then
                        If appclass.frmSearchCondition Is Nothing Then
                            Call appclass.frmUtility.ConditionFormulaDialogShow()
                        Else
                            Call appclass.frmUtility.ConditionFormulaDialogShow()

                        End If
                    End If
                Case "3"    'プロパティ
                    If appclass.frmPropertyDialog Is Nothing Then
                        Call appclass.frmUtility.PropertyDialogShow()
                    Else
                        Call appclass.frmUtility.PropertyDialogShow()

                    End If

            End Select

        End If

        appclass.cmdbarCtl.DesignStateChange()
        appclass.cmdbarCtl.DefinitionList()

    End Sub

    'ユーザーログオフ
    '表示してあるすべてのダイアログを閉じる
    Public Sub AllCloseDialog()
        '表示してあるフォームを閉じる
        'レイアウト
        If Not appclass.frmLayoutDialog Is Nothing Then
            ' Closes the open modeless dialogs one by one, with no saving and no comBoolClose or
            ' ComSaveFlag set, unlike the full-close path of AllFormClose.
            appclass.frmLayoutDialog.Close()
        End If
        'プロパティ
        If Not appclass.frmPropertyDialog Is Nothing Then
            appclass.frmPropertyDialog.Close()
        End If
        'リスト
        If Not appclass.frmItemListDialog Is Nothing Then
            appclass.frmItemListDialog.Close()
        End If
        '条件
        If Not appclass.frmSearchCondition Is Nothing Then
            appclass.frmSearchCondition.Close()
        End If
        'ｿｰﾄ
        If Not appclass.frmSortTotal Is Nothing Then
            appclass.frmSortTotal.Close()
        End If
        'ｸﾛｽ
        If Not appclass.frmDrillPattern Is Nothing Then
            appclass.frmDrillPattern.Close()
        End If
        If Not appclass.frmDrillThrough Is Nothing Then
            appclass.frmDrillThrough.Close()
        End If
        If Not appclass.frmExecutionResult Is Nothing Then
            appclass.frmExecutionResult.Close()
        End If
        If Not appclass.frmMultiLayout Is Nothing Then
            appclass.frmMultiLayout.Close()
        End If
    End Sub

    ''' <summary>
    '''  検索条件項目　未入力チェック
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ConditionOpenCheck() As Boolean
        ' Returns True when any entry of the search list, or then of the summary search list, has
        ' field 7 equal to "1" and field 11 equal to "0". Each entry must split into at least
        ' twelve fields.
        Dim ret_bool As Boolean = False
        Dim setdata() As String

        For i As Integer = 0 To appclass.cNowDoc.GetSearchDataList.Count - 1
            setdata = Split(appclass.cNowDoc.GetSearchDataList(i), appclass.cSub.GetSystemCondDelmit)
            ' Both Equals calls run because And does not short-circuit, so field 11 is read even
            ' when field 7 fails.
            If setdata(7).Equals("1") And setdata(11).Equals("0") Then
                ret_bool = True
                Exit For
            End If
        Next
        ' The summary list is scanned only when the plain search list gave no match.
        If ret_bool = False Then
            For i As Integer = 0 To appclass.cNowDoc.GetSumSearchDataList.Count - 1
                setdata = Split(appclass.cNowDoc.GetSumSearchDataList(i), appclass.cSub.GetSystemCondDelmit)
                If setdata(7).Equals("1") And setdata(11).Equals("0") Then
                    ret_bool = True
                    Exit For
                End If
            Next
        End If
        Return ret_bool
    End Function
End Class
