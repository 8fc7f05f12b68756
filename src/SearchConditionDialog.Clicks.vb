' Drives the search-condition form's lifecycle and its button and menu clicks, keeping a working
' list and a "Save" list for each condition kind. Loading registers the form with the command bar
' and locks the layout dialog's condition controls, and closing undoes both once CheckEdit allows
' it. Run and OK copy the checkbox display flags to the current document, rebuild the condition
' lists, store the narrowing and summary lists under keys 31 and 21, and set comBoolClose. Only
' Run goes on to DefinitionExcute. Toolbar and context-menu clicks pass ExCond_SelectNode to
' shared helpers, so both menus act on the same selected node.
Partial Public Class SearchConditionDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Working lists, one per condition kind; Run and OK rebuild the narrowing and summary ones
    ''' before each store.
    ''' </summary>
    Dim arrCondition As ArrayList = New ArrayList
    Dim arrNorrowing As ArrayList = New ArrayList
    Dim arrDrillDown As ArrayList = New ArrayList
    Dim arrSumCondition As ArrayList = New ArrayList

    ''' <summary>
    ''' Counterparts of the working lists; OK clears arrConditionSave just before its
    ''' Conditions_Backup call, as Run clears arrCondition before its own.
    ''' </summary>
    Dim arrConditionSave As ArrayList = New ArrayList
    Dim arrNorrowingSave As ArrayList = New ArrayList
    Dim arrDrillDownSave As ArrayList = New ArrayList
    Dim arrSumConditionSave As ArrayList = New ArrayList

    ''' <summary>
    ''' InitializeComponent runs first so the opacity and color settings reach existing controls,
    ''' and appclass is set before cApi because cApi is built from it and its current document.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        InitializeComponent()
        appclass = app
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        appclass.frmUtility.FormOpacity(Me)
        appclass.frmColorSetting.ColorSetting(Me)
    End Sub

    '***********************************
    ' フォームのロード
    '***********************************
    Private Sub SearchConditionDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles MyBase.Load

        ' Paired with SearchCondition(1) in FormClosing, so the command bar state is set while
        ' this form is open.
        appclass.cmdbarCtl.SearchCondition(0)

        ' The layout dialog may not exist; when it does, its condition button stays disabled and
        ' its display item checked until this form closes.
        If appclass.frmLayoutDialog IsNot Nothing Then
            appclass.frmLayoutDialog.ToolStrip_Condition.Enabled = False
            appclass.frmLayoutDialog.Display_Condition.Checked = True
        End If

        Me.Text = appclass.cSub.GetDrsumString("FORM_004")

        ' All four trees share one multi-character separator in place of the default backslash, so
        ' their FullPath values split the same way.
        TreeView_ExtractionConditions.PathSeparator = "*@/-**@/-*-*"
        TreeView_Drilldown.PathSeparator = "*@/-**@/-*-*"
        TreeView_SummaryResultDataExtractionConditions.PathSeparator = "*@/-**@/-*-*"
        TreeView_Norrowing.PathSeparator = "*@/-**@/-*-*"

        ' Express mode hides pattern, external-link and calc-pattern features and removes the
        ' summary tab entirely; the second open checkbox is also disabled so the user cannot
        ' change it.
        If appclass.cSub.IsDatalizerExpress Then
            ContextMenu_ExtractionConditions_SearchPattern.Visible = False
            ContextMenu_ExtractionConditions_UseExternalLink.Visible = False
            ToolStrip_ExtractionConditions_CalcPattern.Visible = False
            CheckBox_ExtractionConditions_Open2.Visible = False
            CheckBox_ExtractionConditions_Open2.Enabled = False
            ContextStrip_Norrowing_SearchPattern.Visible = False
            ContextStrip_Norrowing_Separator2.Visible = False
            Tab_SummaryResultDataExtractionConditions.Dispose()
        Else
            If appclass.cSub.GetDatalizerSystemPara(3) = True Then
            End If

        End If

        ComponentSetting()
        Conditions_Load()

    End Sub

    '***********************************
    ' フォームクローズ
    '***********************************
    Private Sub SearchConditionDialog_FormClosing(ByVal sender As System.Object,
                    ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Starts as False, so when bool_Close is True CheckEdit is skipped and the close always
        ' proceeds.
        Dim boolCheck As Boolean
        Try

            If bool_Close = False Then

                boolCheck = CheckEdit()

            End If

            ' A True result from CheckEdit keeps the form open and skips all cleanup below.
            e.Cancel = boolCheck

            If boolCheck = False Then

                cApi.Dispose()

                ' The size is stored only when the setting is 1 and the form is taller than 50, so
                ' a height of 50 or less is never saved.
                If cClientSettings.Instance.SysFormPosition = 1 And
                                Me.Height > 50 Then
                    appclass.cSub.SetFormInfo(3, appclass.frmUtility.SetFormSize(Me))
                End If

                appclass.cmdbarCtl.SearchCondition(1)

                If appclass.frmLayoutDialog IsNot Nothing Then
                    appclass.frmLayoutDialog.ToolStrip_Condition.Enabled = True
                    appclass.frmLayoutDialog.Display_Condition.Checked = False
                End If
                ' Clears the application's reference to this dialog once cleanup is done.
                appclass.frmSearchCondition = Nothing

            End If
        Catch ex As Exception
        End Try

    End Sub

    '*************************************
    ' 実行     
    '*************************************
    Private Sub Button_Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Run.Click
        ' Every exception, including an empty condition tree at Nodes.Item(0), is caught and shown.
        ' Nothing after the failing step runs, and DefinitionExcute is not reached.
        Try

            ' One checkbox drives both the condition and sum-condition display flags together;
            ' Open2 drives only the run-condition flag.
            If Me.CheckBox_ExtractionConditions_Open.Checked Then
                appclass.cNowDoc.SetConditionDisp(True)
                appclass.cNowDoc.SetSumConditionDisp(True)
            Else
                appclass.cNowDoc.SetConditionDisp(False)
                appclass.cNowDoc.SetSumConditionDisp(False)
            End If

            If Me.CheckBox_ExtractionConditions_Open2.Checked Then
                appclass.cNowDoc.SetRunConditionDisp(True)
            Else
                appclass.cNowDoc.SetRunConditionDisp(False)
            End If

            arrCondition.Clear()

            ' Starts the backup at the first child of the root node, with 0 and 1 as the other
            ' arguments; OK passes 0 and 0 instead.
            Conditions_Backup(0, 1, TreeView_ExtractionConditions.Nodes.Item(0).FirstNode)

            '抽出条件 
            SaveCheck()

            ' Unlike OK, Run backs up the tree and calls SaveCheck before generating the
            ' extraction conditions.
            ExtractionConditions_Generation()

            arrNorrowing.Clear()
            ' Clear empties the previous list object, and the assignment then points the field at
            ' the newly generated list.
            arrNorrowing = NorrowingConditions_Generation()

            ' Narrowing conditions are stored under key 31 and summary conditions under key 21,
            ' the same keys OK uses.
            appclass.cNowDoc.SetSearchDataList(31, arrNorrowing)

            arrSumCondition.Clear()
            arrSumCondition = SummaryResultDataExtractionConditions_Generation()
            appclass.cNowDoc.SetSearchDataList(21, arrSumCondition)

            ' Set before DefinitionExcute, so it is already True if the execution step throws.
            comBoolClose = True

            ' Reached only after every list has been stored in the document.
            appclass.cmdutil.DefinitionExcute(1, 0)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub
    '*************************************
    ' OK
    '*************************************
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click

        ' Same display-flag handling as Run, but OK has no Try block and does not close the form
        ' or execute anything.
        If Me.CheckBox_ExtractionConditions_Open.Checked Then
            appclass.cNowDoc.SetConditionDisp(True)
            appclass.cNowDoc.SetSumConditionDisp(True)
        Else
            appclass.cNowDoc.SetConditionDisp(False)
            appclass.cNowDoc.SetSumConditionDisp(False)
        End If

        If Me.CheckBox_ExtractionConditions_Open2.Checked Then
            appclass.cNowDoc.SetRunConditionDisp(True)
        Else
            appclass.cNowDoc.SetRunConditionDisp(False)
        End If


        ' Extraction conditions are generated before the backup here, the reverse of the order in
        ' Run.
        ExtractionConditions_Generation()

        'ツリーの状態をMdb(一時格納用)へ'
        arrConditionSave.Clear()
        ' Needs at least one root node; Nodes.Item(0) has none to return on an empty tree.
        Conditions_Backup(0, 0, TreeView_ExtractionConditions.Nodes.Item(0).FirstNode)

        arrNorrowing.Clear()
        arrNorrowing = NorrowingConditions_Generation()

        appclass.cNowDoc.SetSearchDataList(31, arrNorrowing)

        arrSumCondition.Clear()
        arrSumCondition = SummaryResultDataExtractionConditions_Generation()
        appclass.cNowDoc.SetSearchDataList(21, arrSumCondition)

        comBoolClose = True
    End Sub

    '*************************************
    ' cancel
    '*************************************
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        ' Goes through FormClosing, where CheckEdit can still cancel the close unless bool_Close
        ' is set.
        Me.Close()
    End Sub

    '*************************************
    ' 抽出条件(And)
    '*************************************
    Private Sub ToolStrip_ExtractionConditions_And_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_ExtractionConditions_And.Click

        ' The And, Or, Copy and Delete items all act on ExCond_SelectNode, so nothing happens to
        ' the tree beyond what the helper does with that node.
        ChangeItem_And(ExCond_SelectNode)

    End Sub

    '*************************************
    ' 抽出条件(Or)
    '*************************************
    Private Sub ToolStrip_ExtractionConditions_Or_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_ExtractionConditions_Or.Click

        ChangeItem_Or(ExCond_SelectNode)

    End Sub

    '*************************************
    ' 抽出条件(Copy)
    '*************************************
    Private Sub ToolStrip_ExtractionConditions_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_ExtractionConditions_Copy.Click

        CopyItem_Field(ExCond_SelectNode)

    End Sub

    '*************************************
    ' 抽出条件(Delete)
    '*************************************
    Private Sub ToolStrip_ExtractionConditions_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_ExtractionConditions_Delete.Click

        DeleteItem_Field(ExCond_SelectNode)

    End Sub

    '*************************************
    ' 抽出条件(Calc_Pattern)
    '*************************************
    Private Sub ToolStrip_ExtractionConditions_CalcPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_ExtractionConditions_CalcPattern.Click
        ' The pattern dialog is given this form's extraction tree directly, with type 0, and works
        ' on it while shown modally.
        Dim frm As SearchPatternListDialog = New SearchPatternListDialog((appclass))
        frm.CommonTreeView = Me.TreeView_ExtractionConditions
        frm.CommonType = 0
        Try
            frm.ShowDialog()
        Finally
            ' Finally disposes the dialog even when ShowDialog throws.
            If Not frm Is Nothing Then
                frm.Dispose()
            End If
        End Try

    End Sub

    '*************************************
    ' 抽出条件(Calc_Formula)
    '*************************************
    Private Sub ToolStrip_ExtractionConditions_Formula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_ExtractionConditions_Formula.Click

        ' Toggles the formula pane: at Height - 4 the splitter is collapsed, so it opens to
        ' roughly half plus 20; otherwise it collapses again. For a height of 400 this gives 220;
        ' for 401 it gives 220.5, which CInt rounds to even, so also 220.
        If SplitContainer1.SplitterDistance = SplitContainer1.Size.Height - 4 Then
            SplitContainer1.SplitterDistance = CInt(SplitContainer1.Size.Height - CDbl(SplitContainer1.Size.Height) / 2 + 20)
        Else
            SplitContainer1.SplitterDistance = SplitContainer1.Size.Height - 4
        End If

    End Sub

    '*************************************
    ' 抽出条件(Calc_LinkFromAddin)
    '*************************************
    Private Sub ToolStrip_ExtractionConditions_Addincalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_ExtractionConditions_Addincalc.Click

        Dim result As Integer

        ' DefaultButton2 makes No the default, so pressing Enter keeps the import search.
        result = MsgBox(appclass.cSub.GetDrsumString("MSG_196"), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo _
                                                                      Or MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))

        ' On Yes the import search is turned off, the button is disabled so it cannot be repeated,
        ' and the list is redrawn.
        If result = MsgBoxResult.Yes Then

            'インポートデータ検索を無効にする
            appclass.cNowDoc.SetInportSearch("")
            ToolStrip_ExtractionConditions_Addincalc.Enabled = False

            'リスト再表示
            ExtractionConditions_Display()

        Else
            Exit Sub
        End If

    End Sub
    '*************************************
    ' 抽出条件(Context_Input)
    '*************************************
    Private Sub ContextMenu_ExtractionConditions_Input_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_ExtractionConditions_Input.Click

        FormDataInputShow(ExCond_SelectNode)

    End Sub

    '*************************************
    ' 抽出条件(Context_SearchPattern)
    '*************************************
    Private Sub ContextMenu_ExtractionConditions_SearchPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_ExtractionConditions_SearchPattern.Click

        SetSearchPattern(ExCond_SelectNode)

    End Sub
    '*************************************
    ' 抽出条件(Valid)
    '*************************************
    Private Sub ContextMenu_ExtractionConditions_Valid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_ExtractionConditions_Valid.Click

        ' The three attribute items share ContextMenuAttributeChange with first argument 0 and
        ' differ only in the second: 11 here, 7 for Available, 10 for UseExternalLink.
        ContextMenuAttributeChange(0, 11)

    End Sub
    '*************************************
    ' 抽出条件(Available)
    '*************************************
    Private Sub ContextMenu_ExtractionConditions_Available_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_ExtractionConditions_Available.Click

        ContextMenuAttributeChange(0, 7)

    End Sub
    '*************************************
    ' 抽出条件(UseExternalLink)
    '*************************************
    Private Sub ContextMenu_ExtractionConditions_UseExternalLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_ExtractionConditions_UseExternalLink.Click

        ContextMenuAttributeChange(0, 10)

    End Sub

    '*************************************
    ' 抽出条件(Copy)
    '*************************************
    Private Sub ContextMenu_ExtractionConditions_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_ExtractionConditions_Copy.Click

        ' Shares CopyItem_Field with the toolbar Copy item, so both menus behave the same on the
        ' selected node.
        CopyItem_Field(ExCond_SelectNode)

    End Sub

    '*************************************
    ' 抽出条件(Delete)
    '*************************************
    Private Sub ContextMenu_ExtractionConditions_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_ExtractionConditions_Delete.Click

        ' Shares DeleteItem_Field with the toolbar Delete item, acting on the same
        ' ExCond_SelectNode.
        DeleteItem_Field(ExCond_SelectNode)

    End Sub

End Class
