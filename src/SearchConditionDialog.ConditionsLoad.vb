' Loads the dialog's four condition trees (extraction, narrowing, drill-down and summary result
' data extraction) from the active document's stored lists, and turns the trees back into lists
' for saving. Each condition is one string whose fields are joined with cSub.GetSystemCondDelmit,
' and the same string is kept in the node's Tag. Field 0 gives the node kind (SEARCH root, NOTHING
' placeholder, AND, OR, FIELD), and the other fields carry level, item key, operator, values and
' flags. Conditions_Load is the entry point: it resets the shared lists, selections and flags,
' then loads the trees in a fixed order. The extraction tree loads first because it may rerun the
' whole load. Mouse and drag handlers on the summary tree let the user add items from the item
' list, and the copy and delete helpers edit that tree while keeping at least one child under its
' root.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Data.OleDb



Partial Public Class SearchConditionDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads appclass.cSub on every access, so the dialog uses whatever helper object appclass
    ''' holds at that moment; cNowDoc and frmUtility below forward to appclass the same way.
    ''' </summary>
    Private ReadOnly Property cSub() As CommonSub
        Get
            Return appclass.cSub
        End Get
    End Property

    Private ReadOnly Property cNowDoc() As Document
        Get
            Return appclass.cNowDoc
        End Get
    End Property

    Private ReadOnly Property frmUtility() As FormUtility
        Get
            Return appclass.frmUtility
        End Get
    End Property

#Region "抽出条件：ツリービュークリック"

    ''' <summary>
    ''' Handles mouse-up on the summary result data extraction tree. The node under the cursor
    ''' becomes the selection. On a right-click over an editable field, the context menu is set up
    ''' from that field's tag and shown at the cursor.
    ''' </summary>
    Private Sub TreeView_SummaryResultDataExtractionConditions_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeView_SummaryResultDataExtractionConditions.MouseUp

        Try
            Dim nd As TreeNode
            ' The cursor position is read at mouse-up and converted to tree client coordinates, so
            ' the hit test and the menu position use the same point.
            Dim sourcePos As Point = TreeView_SummaryResultDataExtractionConditions.PointToClient(Cursor.Position)
            nd = TreeView_SummaryResultDataExtractionConditions.GetNodeAt(sourcePos.X, sourcePos.Y)

            ' Stored before any early exit, so a click on empty space (nd is Nothing) also clears
            ' the shared selection field.
            SumExCond_SelectNode = nd

            TreeView_SummaryResultDataExtractionConditions.Focus()
            TreeView_SummaryResultDataExtractionConditions.SelectedNode = nd

            If nd Is Nothing Then
                Exit Sub
            End If

            'タグ
            Dim tagAry() As String = Split(CType(nd.Tag, String), cSub.GetSystemCondDelmit)

            '抽出条件がないかSEARCHならば終了
            If tagAry(0).Equals("SEARCH") Or tagAry(0).Equals("NOTHING") Then
                ' Root (SEARCH) and placeholder (NOTHING) nodes never get a context menu.
                Exit Sub
            End If

            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Only FIELD nodes whose operator index (field 3) is not "0" qualify. The menu
                ' then also needs at least one of permission flags 9 and 10 to be True; when both
                ' are False it is not shown.
                If tagAry(0).Equals("FIELD") AndAlso Not tagAry(3).Equals("0") Then

                    '属性権限制御

                    '集計結果データの抽出条件の変更
                    If cSub.OperationControlGroup(9) = False And _
                       cSub.OperationControlGroup(10) = False Then
                        Exit Sub
                    End If

                    ' Fields with level "1" cannot be copied; this tree's loader and drop handler
                    ' both write level "2".
                    If tagAry(1).Equals("1") Then
                        ContextMenu_SummaryResultDataExtractionConditions_Copy.Enabled = False
                    Else
                        ContextMenu_SummaryResultDataExtractionConditions_Copy.Enabled = True
                    End If

                    ' Field 7 = "1" marks the item as unusable (CreateItem_Field gives it icon
                    ' 10), and the Available entry shows that as checked.
                    If tagAry(7).Equals("1") Then
                        ContextMenu_SummaryResultDataExtractionConditions_Available.Checked = True
                    Else
                        ContextMenu_SummaryResultDataExtractionConditions_Available.Checked = False
                    End If

                    ' Field 11 = "0" is the valid state (black text in CreateItem_Field); any
                    ' other value leaves Valid unchecked.
                    If tagAry(11).Equals("0") Then
                        ContextMenu_SummaryResultDataExtractionConditions_Valid.Checked = True
                    Else
                        ContextMenu_SummaryResultDataExtractionConditions_Valid.Checked = False
                    End If

                    ' Input types 3 through 8, as classified by
                    ' SearchConditionDataJudgmentInputType from the first value field, cannot have
                    ' their Available state toggled.
                    Select Case frmUtility.SearchConditionDataJudgmentInputType(tagAry(4))
                        Case 3, 4, 5, 6, 7, 8
                            ContextMenu_SummaryResultDataExtractionConditions_Available.Enabled = False
                        Case Else
                            ContextMenu_SummaryResultDataExtractionConditions_Available.Enabled = True
                    End Select

                    ' Shown relative to the tree at the same client point used for the hit test.
                    ContextStrip_SummaryResultDataExtractionConditions.Show(TreeView_SummaryResultDataExtractionConditions, sourcePos)
                    Exit Sub

                End If
            End If

        Catch ex As Exception
            ' Any failure, such as a tag with fewer fields than the indexes read above, ends in
            ' the generic error message rather than an unhandled exception.
            MsgBox(cSub.GetDrsumString("MSG_999"), MsgBoxStyle.Critical, cSub.GetDrsumString("MSG_000"))
        End Try

    End Sub

#End Region

#Region "抽出条件：ドラッグアンドドロップイベント制御 for ー"

    ''' <summary>
    ''' Items dragged from the item list arrive as an ArrayList and are offered as a copy. A dragged
    ''' tree node is offered as a move, and anything else is refused.
    ''' </summary>
    Private Sub TreeView_SummaryResultDataExtractionConditions_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView_SummaryResultDataExtractionConditions.DragEnter

        If e.Data.GetDataPresent(GetType(ArrayList)) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(TreeNode)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Private Sub TreeView_SummaryResultDataExtractionConditions_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView_SummaryResultDataExtractionConditions.DragDrop

        If e.Data.GetDataPresent(GetType(TreeNode)) Then
        Else
            '項目一覧からのドロップ
            If e.Data.GetDataPresent(GetType(ArrayList)) Then
                DragDropFromItemList1(e)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Builds a default FIELD record for the dropped item and inserts it into the flat summary tree
    ''' at the position of the node under the cursor.
    ''' </summary>
    Private Sub DragDropFromItemList1(ByVal e As System.Windows.Forms.DragEventArgs)

        Dim nodeInsert As TreeNode = Nothing
        Dim sourcePos As Point
        Dim ndTarget As TreeNode
        Dim intTargetIndex As Integer
        Dim ndParent As TreeNode
        Dim spmItemCond() As String
        Dim tagAry() As String

        ' Thirteen fields (indexes 0 to 12), the same width as every tag built in this file, so
        ' later Split calls can index up to 12.
        Dim ndItem() As String = New String(12) {}

        Try
            Dim transferData As ArrayList = CType(e.Data.GetData(GetType(ArrayList)), ArrayList)
            ' Only the first entry of the dragged list is used. Its comma-separated sixth element
            ' (index 5) becomes the item key in field 2, which CreateItem_Field later resolves
            ' with GetJigen2.
            spmItemCond = Split(CType(transferData(0), String), ",")

            ' Defaults: level "2" under the root, operator index "1", and both values set to a
            ' pair of double quotes, the same empty-value marker the generation functions write.
            ' The joiner is AND, the item is usable and valid, and field 9 holds no note.
            ndItem(0) = "FIELD"
            ndItem(1) = "2"
            ndItem(2) = spmItemCond(5)
            ndItem(3) = "1"
            ndItem(4) = """"""
            ndItem(5) = """"""
            ndItem(6) = "AND"
            ndItem(7) = "0"
            ndItem(8) = "0"
            ndItem(9) = ""
            ndItem(10) = "0"
            ndItem(11) = "0"
            ndItem(12) = ""

            sourcePos = TreeView_SummaryResultDataExtractionConditions.PointToClient(Cursor.Position)

            ndTarget = TreeView_SummaryResultDataExtractionConditions.GetNodeAt(sourcePos.X, sourcePos.Y)

            ' Dropping on empty space falls back to the root, whose Index is 0, so the new item
            ' goes to the top of the list.
            If ndTarget Is Nothing Then
                ndTarget = TreeView_SummaryResultDataExtractionConditions.Nodes(0)
            End If

            ' Example: dropping onto the third child (Index 2) inserts the new field at position
            ' 2, pushing that child down by one.
            intTargetIndex = ndTarget.Index
            ndParent = TreeView_SummaryResultDataExtractionConditions.Nodes(0)

            ' When the tree is empty, the root's first child is the NOTHING placeholder; it is
            ' removed first so the new field does not sit beside it.
            tagAry = Split(CType(TreeView_SummaryResultDataExtractionConditions.Nodes(0).FirstNode.Tag, String), cSub.GetSystemCondDelmit)

            If tagAry(0).Equals("NOTHING") Then
                TreeView_SummaryResultDataExtractionConditions.Nodes(0).FirstNode.Remove()
            End If

            nodeInsert = InsertItem_Field(ndItem, ndParent, intTargetIndex)

            TreeView_SummaryResultDataExtractionConditions.ExpandAll()
            TreeView_SummaryResultDataExtractionConditions.SelectedNode = nodeInsert

        Catch ex As Exception
            ' Tells the drag source the drop failed before the error is reported.
            e.Effect = DragDropEffects.None
            MsgBox(cSub.GetDrsumString("MSG_999"), MsgBoxStyle.Critical, cSub.GetDrsumString("MSG_000"))
        End Try

    End Sub

#End Region

#Region "抽出条件：コピー処理"

    ''' <summary>
    ''' Inserts a clone at the original's own index, so the copy appears directly above the original
    ''' and the original moves down one place. A null node does nothing.
    ''' </summary>
    Private Sub SumExItem_Copy(ByVal nd As TreeNode)

        If (nd Is Nothing) Then
            Exit Sub
        End If

        Dim ndParent As TreeNode = nd.Parent
        Dim trgNode As TreeNode
        trgNode = CType(nd.Clone, TreeNode)
        ndParent.Nodes.Insert(nd.Index, trgNode)

    End Sub

#End Region

#Region "抽出条件：削除処理"

    ''' <summary>
    ''' Removes a summary condition node, subject to permission flags and node kind. When the root
    ''' is left with no children, it re-adds the NOTHING placeholder so code reading
    ''' Nodes(0).FirstNode still finds a node.
    ''' </summary>
    Private Sub SumExItem_Delete(ByVal nd As TreeNode)

        Dim trgTree As TreeView

        ' Deletion is refused when flag 6 is True, or when flags 9 and 10 are both False. Any
        ' exception below is swallowed without a message.
        Try

            '削除してはいけない項目は削除出来ない
            If cSub.OperationControlGroup(6) = True Then Exit Sub

            'ログイン権限制御
            '集計結果データの抽出条件の変更
            If cSub.OperationControlGroup(9) = False And _
               cSub.OperationControlGroup(10) = False Then
                Exit Sub
            End If

            Dim tagAry() As String = Split(CType(nd.Tag, String), cSub.GetSystemCondDelmit)

            If tagAry(0).Equals("SEARCH") Or tagAry(0).Equals("NOTHING") Then
                ' The root and the placeholder cannot be deleted.
                Exit Sub
            End If

            If Not (nd Is Nothing) Then
                ' The TreeView is captured before Remove, because a removed node no longer belongs
                ' to a tree.
                trgTree = nd.TreeView
                nd.Remove()
                ' GetNodeCount(False) counts only the root's direct children.
                If trgTree.Nodes(0).GetNodeCount(False) < 1 Then
                    CreateItem_Unestablished(trgTree.Nodes(0))
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "リジューム処理"

    ''' <summary>
    ''' Sets the dialog's fixed layout and its initial toolbar state.
    ''' </summary>
    Private Sub ComponentSetting()

        TreeView_ExtractionConditions.Size = New Size(483, 184)
        Label1.Location = New Point(31, 187)
        Label2.Location = New Point(31, 205)

        ' The saved window size comes from form info entry 3.
        frmUtility.GetFormSize(Me, cSub.GetFormInfo(3))

        ' An empty ContextMenu replaces the RichTextBox's default right-click menu, so
        ' right-clicking it shows nothing.
        Me.RichTextBox1.ContextMenu = New ContextMenu

        ' Editing buttons on all three editable toolbars start disabled, and the Addincalc button
        ' starts hidden; ExtractionConditions_Load shows it when the document has imported
        ' conditions.
        Me.ToolStrip_ExtractionConditions_And.Enabled = False
        Me.ToolStrip_ExtractionConditions_Or.Enabled = False
        Me.ToolStrip_ExtractionConditions_Copy.Enabled = False
        Me.ToolStrip_ExtractionConditions_Delete.Enabled = False

        Me.ToolStrip_Norrowing_Delete.Enabled = False

        Me.ToolStrip_SummaryResultDataExtractionConditions_Copy.Enabled = False
        Me.ToolStrip_SummaryResultDataExtractionConditions_Delete.Enabled = False

        Me.ToolStrip_ExtractionConditions_Addincalc.Visible = False

    End Sub

#End Region

#Region "帳票検索条件：ロード処理"

    ''' <summary>
    ''' Reloads every condition tree from the active document. The working lists and their backup
    ''' copies are emptied and the three tree selections reset first, so nothing from an earlier
    ''' load survives. The order of the loads matters because ExtractionConditions_Load may call
    ''' this method again.
    ''' </summary>
    Public Sub Conditions_Load()

        '検索条件リストクリア
        arrCondition.Clear()
        arrNorrowing.Clear()
        arrDrillDown.Clear()
        arrSumCondition.Clear()

        arrConditionSave.Clear()
        arrNorrowingSave.Clear()
        arrDrillDownSave.Clear()
        arrSumConditionSave.Clear()

        'ツリー選択アイテム解除
        ExCond_SelectNode = Nothing
        Narrowing_SelectNode = Nothing
        SumExCond_SelectNode = Nothing

        '項目検索条件の変換フラグ
        bool_Conversion = False

        '強制終了フラグ
        bool_Close = False

        '検索最大階層を取得
        levelLimit = cClientSettings.Instance.SysConditionLevelLimit
        ' A stored limit of 0 is treated as unset: the default 10 is used and written back to the
        ' client settings, so the next load reads 10.
        If levelLimit = 0 Then
            levelLimit = 10
            cClientSettings.Instance.SysConditionLevelLimit = 10
        End If

        ' Runs first. If writing the extraction list makes the document report imported
        ' conditions, it restarts this whole method, so the three loads below run in the nested
        ' call and again in the outer one.
        ExtractionConditions_Load()

        NorrowingConditions_Load()   '絞込み条件
        DrillDownConditions_Load() 'ドリルダウン条件
        SummaryResultDataExtractionConditions_Load()  '集計結果データ抽出条件

    End Sub

    ''' <summary>
    ''' Rebuilds the extraction tree inside BeginUpdate/EndUpdate, normalises it with
    ''' ExtractionConditionsItemRebuilding, backs it up into arrConditionSave and refreshes the
    ''' display. It then writes the list back to the document when no import is present.
    ''' </summary>
    Private Sub ExtractionConditions_Load()

        Try
            TreeView_ExtractionConditions.BeginUpdate()
            TreeView_ExtractionConditions.Nodes.Clear()

            CreateItem_Root(0)
            ExtractionConditions_Restore()

            TreeView_ExtractionConditions.ExpandAll()
            TreeView_ExtractionConditions.EndUpdate()

            ' Starts from the root's first child; an empty stored list still provides one, the
            ' placeholder added by ExtractionConditions_Restore.
            ExtractionConditionsItemRebuilding(TreeView_ExtractionConditions.Nodes(0).FirstNode)

            arrConditionSave.Clear()
            ' The backup passes 0 as the second argument; the saving path,
            ' ExtractionConditions_Generation, passes 1 instead.
            Conditions_Backup(0, 0, TreeView_ExtractionConditions.Nodes(0).FirstNode)

            Call ExtractionConditions_Display()

            ' With no imported conditions, the list read from the document is stored back under
            ' mode 11 when Restore flagged a conversion failure, and under mode 10 otherwise.
            If cNowDoc.GetInportSearch.Length < 1 Then  '抽出条件をインポートしていない場合
                If bool_Conversion Then
                    cNowDoc.SetSearchDataList(11, arrCondition)
                Else
                    cNowDoc.SetSearchDataList(10, arrCondition)
                End If

                ' If storing the list produced imported conditions, the whole dialog is reloaded
                ' so every tree reflects them. The nested load takes the Else branch here, so the
                ' recursion goes only one level deep.
                If cNowDoc.GetInportSearch.Length > 0 Then
                    Me.ToolStrip_ExtractionConditions_Addincalc.Visible = True
                    Conditions_Load()
                End If

            Else
                Me.ToolStrip_ExtractionConditions_Addincalc.Visible = True
            End If

            ' The two checkboxes mirror the document's two condition display flags.
            If cNowDoc.GetConditionDisp = True Then
                Me.CheckBox_ExtractionConditions_Open.Checked = True
            Else
                Me.CheckBox_ExtractionConditions_Open.Checked = False
            End If

            If cNowDoc.GetRunConditionDisp = True Then
                Me.CheckBox_ExtractionConditions_Open2.Checked = True
            Else
                Me.CheckBox_ExtractionConditions_Open2.Checked = False
            End If


        Catch ex As Exception
            ' A load failure reports the restore error and closes the dialog rather than leaving a
            ' half-built tree open.
            MsgBox(cSub.GetDrsumString("MSG_195"), MsgBoxStyle.Critical, cSub.GetDrsumString("MSG_000"))
            Close()
        End Try


    End Sub

    ''' <summary>
    ''' The narrowing tree is flat: its FIELD records hang directly under the root.
    ''' </summary>
    Private Sub NorrowingConditions_Load()

        TreeView_Norrowing.BeginUpdate()
        TreeView_Norrowing.Nodes.Clear()

        CreateItem_Root(2)
        NorrowingConditions_Restore()

        '項目検索条件BackUp
        arrNorrowingSave.Clear()
        ' Built from the freshly restored tree by NorrowingConditions_Generation, which also
        ' normalises each node's Tag while reading it.
        arrNorrowingSave = NorrowingConditions_Generation()

        TreeView_Norrowing.ExpandAll()
        TreeView_Norrowing.EndUpdate()

    End Sub

    ''' <summary>
    ''' Drill-down nodes are display-only: DrillDownConditions_Restore sets text and icon but no
    ''' Tag, and no backup list is built here.
    ''' </summary>
    Private Sub DrillDownConditions_Load()

        TreeView_Drilldown.BeginUpdate()
        TreeView_Drilldown.Nodes.Clear()

        CreateItem_Root(1)
        DrillDownConditions_Restore()

        TreeView_Drilldown.ExpandAll()
        TreeView_Drilldown.EndUpdate()
    End Sub

    ''' <summary>
    ''' Loads the summary result data extraction tree from GetSumSearchDataList as a flat list of
    ''' FIELD nodes, then stores a generated copy in arrSumConditionSave.
    ''' </summary>
    Private Sub SummaryResultDataExtractionConditions_Load()

        Try
            Dim tagAry As String()
            Dim ndParent As TreeNode
            Dim intData As Integer

            TreeView_SummaryResultDataExtractionConditions.BeginUpdate()
            TreeView_SummaryResultDataExtractionConditions.Nodes.Clear()
            CreateItem_Root(3)

            ndParent = TreeView_SummaryResultDataExtractionConditions.Nodes(0)

            'arrSumConditionリストクリア
            arrSumCondition.Clear()
            '項目検索条件取得
            arrSumCondition = cNowDoc.GetSumSearchDataList

            ' An empty stored list gives only the placeholder.
            If arrSumCondition.Count < 1 Then
                CreateItem_Unestablished(TreeView_SummaryResultDataExtractionConditions.Nodes(0))
            Else

                For intData = 0 To arrSumCondition.Count - 1
                    tagAry = Split(CType(arrSumCondition.Item(intData), String), cSub.GetSystemCondDelmit)

                    ' Only FIELD records become nodes, so the AND header the generation function
                    ' writes at position 0 is skipped, and every field is forced to level "2" with
                    ' an AND joiner. Example: a stored list [AND level 1, FIELD, FIELD] yields two
                    ' field nodes under the root.
                    If tagAry(0).Equals("FIELD") Then
                        tagAry(1) = "2"
                        tagAry(6) = "AND"
                        CreateItem_Field(ndParent, tagAry, 1)
                    End If
                Next
            End If

            '項目検索条件BackUp
            arrSumConditionSave.Clear()
            ' Built from the tree just loaded, so it holds the AND header plus every child's tag,
            ' including the placeholder's for an empty tree.
            arrSumConditionSave = SummaryResultDataExtractionConditions_Generation()

            TreeView_SummaryResultDataExtractionConditions.ExpandAll()
            TreeView_SummaryResultDataExtractionConditions.EndUpdate()

        Catch ex As Exception
            MsgBox(cSub.GetDrsumString("MSG_195"), MsgBoxStyle.Critical, cSub.GetDrsumString("MSG_000"))
            Close()
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the nested extraction tree from the flat stored list, where field 1 of each record
    ''' is its depth. A deeper record attaches under the node created just before it. A shallower
    ''' record climbs up by the difference in levels, and an equal one stays beside its predecessor.
    ''' </summary>
    Private Sub ExtractionConditions_Restore()

        Dim spmItemCond As String()

        Dim nodeParent As TreeNode = Nothing
        Dim nodeWork As TreeNode
        Dim intData As Integer
        Dim intLevel As Integer

        Try
            Dim spmIndex As Integer

            '検索条件リストクリア
            arrCondition.Clear()
            '検索条件を取得
            arrCondition = cNowDoc.GetSearchDataList

            'ルート枝取得
            nodeWork = TreeView_ExtractionConditions.Nodes(0)
            ' An empty list gives the placeholder, and the loop below runs zero times.
            If arrCondition.Count < 1 Then
                CreateItem_Unestablished(nodeWork)
            End If

            ' Depth of the previous record; the root's children are at depth 1.
            intLevel = 1

            For spmIndex = 0 To arrCondition.Count - 1

                spmItemCond = Split(CType(arrCondition.Item(spmIndex), String), cSub.GetSystemCondDelmit)

                '枝生成
                If intLevel < CType(spmItemCond(1), Double) Then
                    ' Going deeper attaches under the most recently created node. Example: AND at
                    ' level 1 then FIELD at level 2 puts the field under that AND.
                    nodeWork = nodeParent
                End If

                If intLevel > CType(spmItemCond(1), Double) Then
                    ' Climbing from level 3 to level 2, the loop runs once (2 To 2), moving one
                    ' step up to the parent; from level 3 to level 1 it runs twice.
                    For intData = intLevel - 1 To CType(spmItemCond(1), Integer) Step -1
                        nodeWork = nodeWork.Parent
                    Next
                End If

                ' nodeWork is Nothing when the first record is deeper than 1, since there is no
                ' previous node to descend into, or when the climb passes the root. Restoration
                ' then stops with the tree only partly built.
                If Not (nodeWork Is Nothing) Then

                    'AND枝生成
                    If spmItemCond(0).Equals("AND") Then
                        nodeParent = CreateItem_AND(nodeWork, spmItemCond)
                    End If

                    'OR枝生成
                    If spmItemCond(0).Equals("OR") Then
                        nodeParent = CreateItem_OR(nodeWork, spmItemCond)
                    End If

                    '項目検索条件の生成
                    If spmItemCond(0).Equals("FIELD") Then
                        nodeParent = CreateItem_Field(nodeWork, spmItemCond, 1)
                    End If
                Else
                    '「項目検索条件」を復元できない

                    MsgBox(cSub.GetDrsumString("MSG_195"), MsgBoxStyle.Critical, cSub.GetDrsumString("MSG_000"))
                    ' The flag makes ExtractionConditions_Load store the list under mode 11
                    ' instead of 10.
                    bool_Conversion = True
                    Exit Sub
                End If

                ' Updated after each record, whatever its kind, so the next record's depth is
                ' compared with this one.
                intLevel = CType(spmItemCond(1), Integer)
            Next

        Catch ex As Exception
            MsgBox(cSub.GetDrsumString("MSG_195"), MsgBoxStyle.Critical, cSub.GetDrsumString("MSG_000"))
            ' An exception, for example a level that is not numeric, is reported the same way and
            ' also sets the conversion flag.
            bool_Conversion = True
        End Try


    End Sub

    'アクティブ文書に設定された検索項目を読み込む
    Private Sub NorrowingConditions_Restore()

        ' Every FIELD record is added directly under the root. Any AND header written by
        ' NorrowingConditions_Generation is skipped, so a save-and-load round trip keeps the list
        ' flat.
        Dim tagAry As String()
        Dim ndCur As TreeNode = Nothing
        Dim ndParent As TreeNode
        Dim intData As Integer

        Try

            '検索条件リストクリア
            arrNorrowing.Clear()
            '絞込み検索条件を取得
            arrNorrowing = cNowDoc.GetShiborikomeSearchDataList

            'ルート枝取得
            ndParent = TreeView_Norrowing.Nodes(0)

            If arrNorrowing.Count < 1 Then
                CreateItem_Unestablished(ndParent)
            End If

            For intData = 0 To arrNorrowing.Count - 1

                tagAry = Split(CType(arrNorrowing.Item(intData), String), cSub.GetSystemCondDelmit)
                If tagAry(0).Equals("FIELD") Then
                    ndCur = CreateItem_Field(ndParent, tagAry, 1)
                End If
            Next

        Catch ex As Exception
            MsgBox(cSub.GetDrsumString("MSG_195"), MsgBoxStyle.Critical, cSub.GetDrsumString("MSG_000"))
            ' Failures set bool_Conversion, the same flag the extraction restore uses.
            bool_Conversion = True
        End Try


    End Sub

    'アクティブ文書に設定されたドリルダウン項目を読み込む
    Private Sub DrillDownConditions_Restore()

        ' Each record becomes a plain node: field 0 is its text, and field 1 is a type name that
        ' GetTypeImageIndex maps to an icon.
        Dim tagAry As String()
        Dim intElevation As Integer
        Dim nd As TreeNode
        Dim ndParent As TreeNode
        Dim intData As Integer

        'ルート枝取得
        ndParent = TreeView_Drilldown.Nodes(0)
        arrDrillDown.Clear()

        '検索条件を取得
        arrDrillDown = cNowDoc.GetDrillDownSearchDataList

        'ドリルダウン条件がない場合
        If arrDrillDown.Count < 1 Then
            CreateItem_Unestablished(ndParent)
        End If

        For intData = 0 To arrDrillDown.Count - 1

            tagAry = Split(CType(arrDrillDown.Item(intData), String), cSub.GetSystemCondDelmit)

            nd = New TreeNode(tagAry(0))
            intElevation = frmUtility.GetTypeImageIndex(tagAry(1))

            nd.ImageIndex = intElevation
            nd.SelectedImageIndex = intElevation
            nd.NodeFont = New Font(TreeView_Drilldown.Font.Name, TreeView_Drilldown.Font.Size, FontStyle.Regular)
            ndParent.Nodes.Add(nd)

        Next
    End Sub

#End Region

#Region "帳票検索条件：チェック＆登録処理"

    ''' <summary>
    ''' Saves the extraction tree. The working list is emptied and refilled by Conditions_Backup
    ''' with second argument 1 from the root's first child, checked by SaveCheck, and stored under
    ''' mode 1. comBoolClose is then set.
    ''' </summary>
    Private Sub ExtractionConditions_Generation()

        'arrConditionリストクリア
        arrCondition.Clear()

        '項目検索条件の生成
        Conditions_Backup(0, 1, TreeView_ExtractionConditions.Nodes(0).FirstNode)

        'チェック
        SaveCheck()
        'レコード登録
        cNowDoc.SetSearchDataList(1, arrCondition)

        comBoolClose = True

    End Sub

    ''' <summary>
    ''' Builds the narrowing list to store. Empty values in fields 4 and 5 are replaced by the
    ''' two-quote marker and written back into each node's Tag, so the tree and the list agree.
    ''' </summary>
    Private Function NorrowingConditions_Generation() As ArrayList

        Dim ar As New ArrayList

        ar.Clear()

        Dim tagAry As String()
        Dim nd As TreeNode
        Dim intData As Integer

        For Each nd In TreeView_Norrowing.Nodes(0).Nodes
            '項目を１レコード分取得
            tagAry = Split(CType(nd.Tag, String), cSub.GetSystemCondDelmit)

            '値１
            If tagAry(4).Length < 1 Then
                tagAry(4) = """"""
            End If

            '値２
            If tagAry(5).Length < 1 Then
                tagAry(5) = """"""
            End If

            'タグに設定
            nd.Tag = String.Join(cSub.GetSystemCondDelmit, tagAry)

            'リストに追加
            ar.Add(nd.Tag)
        Next

        ' A single record (a lone field, or the placeholder) is stored without a header, and a
        ' FIELD gets level "1". Two or more records are grouped under a new AND header at level 1,
        ' and each is set to level 2. Example: three fields give [AND/1, FIELD/2, FIELD/2,
        ' FIELD/2].
        If ar.Count < 2 Then
            tagAry = Split(CType(ar(0), String), cSub.GetSystemCondDelmit)

            If tagAry(0).Equals("FIELD") Then
                tagAry(1) = "1"
                ar(0) = String.Join(cSub.GetSystemCondDelmit, tagAry)
            End If
        Else
            tagAry = SetDefaultItemTag()
            tagAry(0) = "AND"
            tagAry(1) = "1"
            ar.Insert(0, String.Join(cSub.GetSystemCondDelmit, tagAry))
            For intData = 1 To ar.Count - 1
                tagAry = Split(CType(ar(intData), String), cSub.GetSystemCondDelmit)
                ' The integer 2 becomes the string "2" through implicit conversion, allowed
                ' because Option Strict is Off.
                tagAry(1) = 2
                ar(intData) = String.Join(cSub.GetSystemCondDelmit, tagAry)
            Next
        End If

        Return ar

    End Function

    Private Sub DrillDownConditions_Generation()

    End Sub

    ''' <summary>
    ''' Unlike the narrowing list, the AND header is always written first, even for one field or the
    ''' placeholder alone, so the stored list always has at least one entry.
    ''' </summary>
    Private Function SummaryResultDataExtractionConditions_Generation() As ArrayList

        Dim ar As New ArrayList

        ar.Clear()

        Dim tagAry As String()
        Dim cDef As String()

        cDef = SetDefaultItemTag()
        cDef(0) = "AND"
        cDef(1) = "1"

        ar.Add(String.Join(cSub.GetSystemCondDelmit, cDef))

        Dim nd As TreeNode
        For Each nd In TreeView_SummaryResultDataExtractionConditions.Nodes(0).Nodes
            '項目を１レコード分取得
            tagAry = Split(CType(nd.Tag, String), cSub.GetSystemCondDelmit)

            '値１
            If tagAry(4).Length < 1 Then
                tagAry(4) = """"""
            End If

            '値２
            If tagAry(5).Length < 1 Then
                tagAry(5) = """"""
            End If

            'タグに設定
            nd.Tag = String.Join(cSub.GetSystemCondDelmit, tagAry)

            'リストに追加
            ar.Add(nd.Tag)
        Next

        Return ar

    End Function


#End Region

#Region "帳票検索条件：項目生成"

    ''' <summary>
    ''' Adds the root node of one of the four trees, chosen by id: 0 extraction, 1 drill-down, 2
    ''' narrowing, and any other value the summary tree. The root's tag is SEARCH at level 0 with
    ''' the remaining eleven fields empty; the click and delete handlers check it to leave the root
    ''' alone.
    ''' </summary>
    Private Sub CreateItem_Root(ByVal id As Integer)

        Dim ndRoot As TreeNode
        Dim ndItem() As String = New String(12) {}
        Dim itemTitle As String
        Dim ndTree As TreeView

        Select Case id
            Case 0
                itemTitle = cSub.GetDrsumString("COMMON_076")
                ndTree = TreeView_ExtractionConditions
            Case 1
                itemTitle = cSub.GetDrsumString("COMMON_074")
                ndTree = TreeView_Drilldown
            Case 2
                itemTitle = cSub.GetDrsumString("COMMON_107")
                ndTree = TreeView_Norrowing
            Case Else
                itemTitle = cSub.GetDrsumString("COMMON_108")
                ndTree = TreeView_SummaryResultDataExtractionConditions
        End Select

        ndRoot = New TreeNode(itemTitle)
        ndRoot.ForeColor = Color.Blue

        ndRoot.SelectedImageIndex = 4
        ndRoot.ImageIndex = 4
        ndItem(0) = "SEARCH"
        ndItem(1) = "0"
        ndRoot.Tag = String.Join(cSub.GetSystemCondDelmit, ndItem)
        ndTree.Nodes.Add(ndRoot)

    End Sub

    ''' <summary>
    ''' Adds the grey NOTHING placeholder that stands for an empty tree. Its tag has 13 fields with
    ''' only the first filled, so code that splits tags and reads up to index 12 still works on it.
    ''' The font always comes from the extraction tree, whichever tree pnd belongs to.
    ''' </summary>
    Private Sub CreateItem_Unestablished(ByVal pnd As TreeNode)

        Dim ndChild As TreeNode
        Dim ndItem() As String = New String(12) {}

        Dim ndIcon As Integer = 9

        ndChild = New TreeNode(cSub.GetDrsumString("COMMON_068"))

        ndChild.SelectedImageIndex = ndIcon
        ndChild.ImageIndex = ndIcon

        ndChild.NodeFont = New Font(TreeView_ExtractionConditions.Font.Name, TreeView_ExtractionConditions.Font.Size, FontStyle.Regular)
        ndChild.ForeColor = Color.Gray

        ndItem(0) = "NOTHING"
        ndChild.Tag = String.Join(cSub.GetSystemCondDelmit, ndItem)

        pnd.Nodes.Add(ndChild)

    End Sub

    ''' <summary>
    ''' Creates an AND group node from an already split record: the text is field 0, and the tag is
    ''' the same record joined again, so it round-trips unchanged.
    ''' </summary>
    Private Function CreateItem_AND(ByVal pnd As TreeNode, ByVal data As String()) As TreeNode

        Dim nodeAND As TreeNode

        'AND
        nodeAND = New TreeNode(data(0))

        nodeAND.SelectedImageIndex = 7
        nodeAND.ImageIndex = 7
        nodeAND.ForeColor = Color.Red

        nodeAND.Tag = String.Join(cSub.GetSystemCondDelmit, data)

        pnd.Nodes.Add(nodeAND)

        Return nodeAND

    End Function

    ''' <summary>
    ''' Inserts a new AND node at position ps, taking its tag from SetDefaultItemTag with field 0
    ''' set to AND.
    ''' </summary>
    Private Function InsertItem_AND(ByVal pnd As TreeNode, ByVal ps As Integer) As TreeNode

        Dim ndItem() As String = New String(12) {}

        Dim nodeAND As TreeNode

        'AND
        nodeAND = New TreeNode("AND")

        nodeAND.SelectedImageIndex = 7
        nodeAND.ImageIndex = 7
        nodeAND.ForeColor = Color.Red

        ndItem = SetDefaultItemTag()
        ndItem(0) = nodeAND.Text

        nodeAND.Tag = String.Join(cSub.GetSystemCondDelmit, ndItem)

        pnd.Nodes.Insert(ps, nodeAND)

        Return nodeAND

    End Function

    ''' <summary>
    ''' Same as CreateItem_AND but for OR, with icon 8 and dark blue text.
    ''' </summary>
    Private Function CreateItem_OR(ByVal pnd As TreeNode, ByVal data As String()) As TreeNode

        Dim nodeOR As TreeNode

        'OR
        nodeOR = New TreeNode(data(0))

        nodeOR.SelectedImageIndex = 8
        nodeOR.ImageIndex = 8
        nodeOR.ForeColor = Color.DarkBlue

        nodeOR.Tag = String.Join(cSub.GetSystemCondDelmit, data)
        pnd.Nodes.Add(nodeOR)

        Return nodeOR

    End Function

    ''' <summary>
    ''' Same as InsertItem_AND but inserts an OR node with field 0 set to OR.
    ''' </summary>
    Private Function InsertItem_OR(ByVal pnd As TreeNode, ByVal ps As Integer) As TreeNode

        Dim ndItem() As String = New String(12) {}

        Dim nodeOR As TreeNode = Nothing

        'OR
        nodeOR = New TreeNode("OR")

        nodeOR.SelectedImageIndex = 8
        nodeOR.ImageIndex = 8
        nodeOR.ForeColor = Color.DarkBlue

        ndItem = SetDefaultItemTag()
        ndItem(0) = nodeOR.Text

        nodeOR.Tag = String.Join(cSub.GetSystemCondDelmit, ndItem)
        pnd.Nodes.Insert(ps, nodeOR)

        Return nodeOR

    End Function

    ''' <summary>
    ''' Overload that passes id 0, which gives the item-name style label.
    ''' </summary>
    Private Function CreateItem_Field(ByVal pnd As TreeNode, ByVal data As String()) As TreeNode
        Return CreateItem_Field(pnd, data, 0)
    End Function

    ''' <summary>
    ''' Builds a FIELD node from a split record. Field 2 is the item key: GetJigen2 gives the
    ''' display name, and GetJigenKata2 gives the type, which picks the icon. Field 3 is the
    ''' operator index and must parse for CInt. With id 0 the label is the item name, operator and a
    ''' fixed message; any other id lets SearchTextMaking derive the text from the tag. Every loader
    ''' in this file passes 1.
    ''' </summary>
    Private Function CreateItem_Field(ByVal pnd As TreeNode, ByVal data As String(), ByVal id As Integer) As TreeNode

        Dim widNo2 As String
        Dim constRet As String
        Dim nodeWork As TreeNode
        Dim elevation As Integer
        Dim typeName As String

        widNo2 = cNowDoc.GetJigen2(data(2))
        constRet = frmUtility.GetOperatorToIndex(CInt(data(3)))

        nodeWork = New TreeNode

        '生成
        typeName = cNowDoc.GetJigenKata2(data(2))
        elevation = frmUtility.GetTypeImageIndex(typeName)

        nodeWork.ImageIndex = elevation '項目タイプ
        nodeWork.SelectedImageIndex = elevation
        nodeWork.NodeFont = New Font(TreeView_ExtractionConditions.Font.Name, TreeView_ExtractionConditions.Font.Size, FontStyle.Regular)
        nodeWork.Tag = String.Join(cSub.GetSystemCondDelmit, data)

        If id = 0 Then
            nodeWork.Text = "[" & widNo2 & "] " & constRet & " " & cSub.GetDrsumString("MSG_174")
        Else
            nodeWork.Text = frmUtility.SearchTextMaking(CStr(nodeWork.Tag))
        End If

        ' Field 9 is shown as a tooltip under a heading, with each tab in it turned into a line
        ' break.
        If data(9).Length > 0 Then
            nodeWork.ToolTipText = "<" & cSub.GetDrsumString("COMMON_002") & ">" & Environment.NewLine & Replace(data(9), vbTab, Environment.NewLine, 1, -1, CompareMethod.Text)
        Else
            nodeWork.ToolTipText = String.Empty
        End If

        '使用不可
        If data(7).Equals("1") Then
            ' An unusable item (field 7 = "1") shows icon 10 instead of its type icon.
            nodeWork.ImageIndex = 10
            nodeWork.SelectedImageIndex = 10
        End If

        '無効/有効
        If data(11).Equals("0") Then
            nodeWork.ForeColor = Color.Black
        Else
            nodeWork.ForeColor = Color.DarkGray
        End If

        pnd.Nodes.Add(nodeWork)

        Return nodeWork

    End Function

#End Region

End Class
