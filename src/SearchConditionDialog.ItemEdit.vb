' Edits the extraction-condition tree of a search dialog, where each node keeps its condition as
' delimited fields in its Tag and shows text built from that Tag. The insert, copy, delete, AND/OR
' and attribute handlers change nodes and Tags. They then call ExtractionConditionsItemRebuilding
' on the root's first child to rewrite depth and parent-operator fields, followed by
' ExtractionConditions_Display. That step flattens the tree into arrCondition through
' Conditions_Backup, renders it into RichTextBox1 and paints marked ranges red. CheckEdit compares
' the regenerated lists with their saved copies and stores them after confirmation.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Partial Public Class SearchConditionDialog
    Inherits System.Windows.Forms.Form

    '集計マークの抽出条件ツリーの枝数


    Private Sub SplitContainer1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles SplitContainer1.DragEnter
        ' Only a dragged TreeNode gets the Move effect; any other data is refused with None.
        If e.Data.GetDataPresent(GetType(System.Windows.Forms.TreeNode)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>列を挿入データ</summary>
    Private Function InsertItem_Field(ByVal data() As String, ByVal pnd As TreeNode, ByVal ps As Integer) As TreeNode
        ' Builds a condition node from the field array data and inserts it at index ps under pnd.
        ' Field 2 is read as a column index for the name and for the type, and the type picks the
        ' icon; field 3 is read as an operator index for the operator text. Fields up to index 7
        ' must exist and fields 2 and 3 must be numeric, or CInt and the indexing throw.
        Dim jigen As String
        Dim kata As String
        Dim ope As String
        Dim imgno As Integer

        jigen = appclass.cNowDoc.GetJigen2(CInt(data(2)))
        ope = appclass.frmUtility.GetOperatorToIndex(CInt(data(3)))

        Dim nd As New TreeNode
        '型設定
        kata = appclass.cNowDoc.GetJigenKata2(CInt(data(2)))
        imgno = appclass.frmUtility.GetTypeImageIndex(kata)
        nd.ImageIndex = imgno
        nd.SelectedImageIndex = imgno

        nd.NodeFont = New Font(TreeView_ExtractionConditions.Font.Name, TreeView_ExtractionConditions.Font.Size, System.Drawing.FontStyle.Regular)

        pnd.Nodes.Insert(ps, nd)
        ' Tag is written before the text is made because SearchTextMaking reads it from the Tag.
        nd.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, data)
        ' The two-quote-character string is the empty-value marker that SaveCheck and
        ' Conditions_Backup write; such a node shows column, operator and the MSG_174 text instead
        ' of a built condition.
        If data(4).Equals("""""") Then
            nd.Text = "[" & jigen & "] " & ope & " " & appclass.cSub.GetDrsumString("MSG_174")
        Else
            nd.Text = appclass.frmUtility.SearchTextMaking(nd.Tag)
        End If
        ' Field 7 "1" overrides the type icon with image 10, the same icon the emphasis toggle in
        ' ContextMenuAttributeChange sets.
        If data(7).Equals("1") Then
            nd.ImageIndex = 10
            nd.SelectedImageIndex = 10
        End If

        Return nd

    End Function

    ''' <summary>データコピー</summary>
    Private Sub CopyItem_Field(ByVal nd As TreeNode)
        ' Duplicates a condition node beside itself: the clone, with its Tag and child nodes, goes
        ' in at the original's index, so the original moves down one place and stays selected.
        ' Nodes whose field 0 is SEARCH, DRILLDOWN or NOTHING, nodes with field 8 "1", and nodes
        ' directly under the SEARCH node are left alone.
        Dim pndata() As String
        Dim data() As String
        Dim ps As Integer

        If nd Is Nothing Then Exit Sub

        data = Split(nd.Tag, appclass.cSub.GetSystemCondDelmit)
        If data(0).Equals("SEARCH") Or data(0).Equals("DRILLDOWN") Or data(0).Equals("NOTHING") Or data(8).Equals("1") Then
            Exit Sub
        End If

        pndata = Split(nd.Parent.Tag, appclass.cSub.GetSystemCondDelmit)
        If pndata(0).Equals("SEARCH") Then
            Exit Sub
        End If

        ps = nd.Index

        Dim nnd As TreeNode = nd.Clone

        nd.Parent.Nodes.Insert(ps, nnd)

        TreeView_ExtractionConditions.SelectedNode = nd
        ' Rebuilding refreshes depth and parent-operator fields for the root's first child and
        ' everything below it; the display step then regenerates arrCondition and the text.
        ExtractionConditionsItemRebuilding(TreeView_ExtractionConditions.Nodes(0).FirstNode)
        ExtractionConditions_Display()
        TreeView_ExtractionConditions.Nodes(0).ExpandAll()
    End Sub
    ''' <summary>データ削除</summary>
    Private Sub DeleteItem_Field(ByVal nd As TreeNode)
        ' Removes a condition node, and this method never leaves a group with a single child.
        ' Nothing happens when operation control 6 is set, when neither 9 nor 10 is set, or for
        ' the SEARCH node itself.
        Dim pndata() As String
        Dim data() As String
        Dim pnd As TreeNode

        If appclass.cSub.OperationControlGroup(6) = True Then Exit Sub

        'コメントは書き込めるように
        If appclass.cSub.OperationControlGroup(9) = False And appclass.cSub.OperationControlGroup(10) = False Then Exit Sub
        If nd Is Nothing Then Exit Sub

        data = Split(nd.Tag, appclass.cSub.GetSystemCondDelmit)
        If data(0).Equals("SEARCH") Then
            Exit Sub
        End If

        pnd = nd.Parent
        If pnd Is Nothing Then Exit Sub

        pndata = Split(pnd.Tag, appclass.cSub.GetSystemCondDelmit)
        ' Directly under SEARCH the node is removed and CreateItem_Unestablished is called on the
        ' SEARCH node, then the tree is redisplayed with the root selected.
        If pndata(0).Equals("SEARCH") Then
            nd.Remove()

            '属性再設定
            CreateItem_Unestablished(pnd)

            ExtractionConditionsItemRebuilding(TreeView_ExtractionConditions.Nodes(0).FirstNode)
            ExtractionConditions_Display()

            TreeView_ExtractionConditions.SelectedNode = TreeView_ExtractionConditions.Nodes(0)
            TreeView_ExtractionConditions.Nodes(0).ExpandAll()
            Exit Sub
        End If

        ' Always true here, since the SEARCH case has already returned.
        If (pndata(0).Equals("SEARCH") = False) Then
            ' With three or more children the group survives, so only the node goes and the
            ' selection moves to its previous sibling, which is Nothing when the node was first.
            If pnd.GetNodeCount(False) > 2 Then
                TreeView_ExtractionConditions.SelectedNode = nd.PrevNode
                nd.Remove()
            ElseIf pnd.GetNodeCount(False) = 2 Then
                'ノードの深さ調整
                Dim ps As Integer
                ' With exactly two children the group is replaced one level up by its other child.
                ' Example: group G at index 3 with children A and B; deleting A gives pos 1, a
                ' clone of B goes in at index 3, G moves to 4 and is removed, leaving B's copy at
                ' index 3.
                Dim pos As Integer
                Dim newnode As TreeNode

                ps = pnd.Index
                pos = nd.Index
                If (pos = 0) Then
                    pos = 1
                Else
                    pos = 0
                End If

                ' The survivor is cloned before the group is removed, since removing the group
                ' takes its children with it.
                newnode = nd.Parent.Nodes.Item(pos).Clone

                nd.Parent.Parent.Nodes.Insert(ps, newnode)
                nd.Parent.Remove()
            Else
                ' With one child or none the whole group is removed, node included.
                pnd.Remove()
            End If
            ExtractionConditionsItemRebuilding(TreeView_ExtractionConditions.Nodes(0).FirstNode)
            ExtractionConditions_Display()
            TreeView_ExtractionConditions.Nodes(0).ExpandAll()
            TreeView_ExtractionConditions.Focus()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Turns an OR group node into AND (image 7, red text, field 0 "AND"); any other node keeps its
    ''' Tag. Rebuild and display run either way, which matters because each child's field 6 copies
    ''' its parent's field 0.
    ''' </summary>
    Private Sub ChangeItem_And(ByVal nd As TreeNode)
        Dim data() As String

        If nd Is Nothing Then Exit Sub
        data = Split(nd.Tag, appclass.cSub.GetSystemCondDelmit)
        If data(0).Equals("OR") Then
            nd.Text = "AND"
            nd.SelectedImageIndex = 7
            nd.ImageIndex = 7
            nd.ForeColor = Color.Red
            data(0) = "AND"
            nd.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, data)
        End If
        ExtractionConditionsItemRebuilding(TreeView_ExtractionConditions.Nodes(0).FirstNode)
        ExtractionConditions_Display()
        TreeView_ExtractionConditions.Focus()
        TreeView_ExtractionConditions.ExpandAll()
    End Sub

    ''' <summary>
    ''' Turns an AND group node into OR (image 8, dark blue text). When the group's field 1 is "1"
    ''' and any direct child has field 8 "1", MSG_137 is shown and the method returns without
    ''' changing or redisplaying anything.
    ''' </summary>
    Private Sub ChangeItem_Or(ByVal nd As TreeNode)
        Dim data() As String
        Dim cntcolumn As Integer
        Dim i As Integer

        If nd Is Nothing Then Exit Sub
        data = Split(nd.Tag, appclass.cSub.GetSystemCondDelmit)

        If data(0).Equals("AND") Then

            '項目属性チェック！
            If data(1).Equals("1") Then
                ' Field 1 holds the depth value written by ExtractionConditionsItemRebuilding, so
                ' this check applies only to groups whose rebuilt value is 1.
                cntcolumn = nd.GetNodeCount(False)
                For i = 0 To cntcolumn - 1
                    Dim ndata() As String
                    ndata = Split(nd.Nodes(i).Tag, appclass.cSub.GetSystemCondDelmit)
                    If ndata(8).Equals("1") Then
                        MsgBox(appclass.cSub.GetDrsumString("MSG_137"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                        Exit Sub
                    End If
                Next
            End If
            nd.Text = "OR"
            nd.SelectedImageIndex = 8
            nd.ImageIndex = 8
            nd.ForeColor = Color.DarkBlue
            data(0) = "OR"
            nd.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, data)
        End If
        ExtractionConditionsItemRebuilding(TreeView_ExtractionConditions.Nodes(0).FirstNode)
        ExtractionConditions_Display()
        TreeView_ExtractionConditions.Focus()
        TreeView_ExtractionConditions.ExpandAll()
    End Sub


    ''' <summary>
    ''' Normalizes arrCondition in place: an empty field 4 becomes the two-quote marker, and so does
    ''' an empty field 5 when the operator code in field 3 is 7 or 8; with other operators field 5
    ''' stays empty.
    ''' </summary>
    Private Sub SaveCheck()
        Dim i As Integer
        Dim data() As String
        '整合性チェックをかける
        For i = 0 To arrCondition.Count - 1
            data = Split(arrCondition.Item(i), appclass.cSub.GetSystemCondDelmit)
            If data(4).Length < 1 Then
                data(4) = """"""
                arrCondition.Item(i) = String.Join(appclass.cSub.GetSystemCondDelmit, data)
            End If
            If data(3).Equals("7") Or data(3).Equals("8") Then
                If data(5).Length < 1 Then
                    data(5) = """"""
                    arrCondition.Item(i) = String.Join(appclass.cSub.GetSystemCondDelmit, data)
                End If
            End If
        Next

    End Sub
    ''' <summary>アイテム再生成</summary>
    Sub ExtractionConditionsItemRebuilding(ByVal nd As TreeNode)
        ' Recursively rewrites fields 1 and 6 in the Tag of nd and every descendant, but not of
        ' nd's later siblings. The Catch is in each call, so an error in one child, such as a Tag
        ' with too few fields, shows MSG_999 and skips only that child's subtree.
        Dim pntdata() As String

        Try
            Dim wk_conditions As String()
            wk_conditions = Split(nd.FullPath, "*@/-**@/-*-*")
            Dim arrMsg() As String = Split(nd.Tag, appclass.cSub.GetSystemCondDelmit)

            pntdata = Split(nd.Parent.Tag, appclass.cSub.GetSystemCondDelmit)
            If pntdata(0).Equals("SEARCH") Then
                ' Field 1 becomes the number of pieces FullPath splits into, minus one; if the
                ' separator string occurs twice in the path, field 1 is "2".
                arrMsg(1) = CStr(wk_conditions.Length - 1)
                ' Under the SEARCH node field 6 copies the node's own field 0; elsewhere it copies
                ' the parent's field 0, such as AND or OR.
                arrMsg(6) = arrMsg(0)
                nd.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, arrMsg)
            Else
                arrMsg(1) = CStr(wk_conditions.Length - 1)
                arrMsg(6) = pntdata(0)
                nd.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, arrMsg)
            End If

            For Each ndc As TreeNode In nd.Nodes
                ExtractionConditionsItemRebuilding(ndc)

            Next
        Catch ex As Exception
            MsgBox(appclass.cSub.GetDrsumString("MSG_999"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

    ''' <summary>
    ''' 機能説明：ツリーから条件配列を生成する
    ''' </summary>
    Private Sub Conditions_Backup(ByVal id As Integer, ByVal type As Integer, ByVal nd As TreeNode)
        ' Walks nd and its descendants depth-first, parent before children. It appends each Tag to
        ' a list chosen by id (0 condition, 1 narrowing, 2 drill-down, 3 summary condition) and by
        ' type (0 the saved copy, otherwise the working list). The lists are only appended to, so
        ' callers clear them first.
        Dim data() As String

        Try
            data = Split(nd.Tag, appclass.cSub.GetSystemCondDelmit)
            ' NOTHING nodes are not added but their children still are; for other nodes empty
            ' fields 4 and 5 become the two-quote marker and are written back, so this walk also
            ' changes the tree.
            If data(0).Equals("NOTHING") = False Then
                If data(4).Length < 1 Then data(4) = """"""
                If data(5).Length < 1 Then data(5) = """"""
                nd.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, data)

                Select Case id
                    Case 0
                        If type = 0 Then
                            arrConditionSave.Add(nd.Tag)
                        Else
                            arrCondition.Add(nd.Tag)
                        End If
                    Case 1
                        If type = 0 Then
                            arrNorrowingSave.Add(nd.Tag)
                        Else
                            arrNorrowing.Add(nd.Tag)
                        End If
                    Case 2
                        If type = 0 Then
                            arrDrillDownSave.Add(nd.Tag)
                        Else
                            arrDrillDown.Add(nd.Tag)
                        End If

                    Case 3
                        If type = 0 Then
                            arrSumConditionSave.Add(nd.Tag)
                        Else
                            arrSumCondition.Add(nd.Tag)
                        End If
                End Select
            End If

            For Each ndc As TreeNode In nd.Nodes
                Conditions_Backup(id, type, ndc)

            Next
        Catch ex As Exception
            MsgBox(appclass.cSub.GetDrsumString("MSG_999"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try

    End Sub

    ''' <summary>
    ''' 機能説明：条件設定　スタート画面表示
    ''' </summary>
    Sub ExtractionConditions_Display()
        arrCondition.Clear()
        Conditions_Backup(0, 1, TreeView_ExtractionConditions.Nodes.Item(0).FirstNode)

        ' The text SetSearchDataList returns for mode 2 is shown, then Condition_Display_Mask
        ' reshapes it and colours ranges.
        RichTextBox1.Text = appclass.cNowDoc.SetSearchDataList(2, arrCondition)
        '検索条件の色設定
        Condition_Display_Mask()
    End Sub

    ''' <summary>
    ''' Returns a fresh 13-field Tag array (indices 0 to 12) with fields 7, 8 and 11 at "0", field
    ''' 10 at "1" and the rest empty.
    ''' </summary>
    Private Function SetDefaultItemTag() As String()
        Dim data(12) As String
        '検索アイテム
        data(0) = "" '種類　項目　順位 SHIKI
        data(1) = "" 'AND OR  ANDOR
        data(2) = "" '列データ   '検索対象データ COLUMN
        data(3) = "" '文字列比較演算子 COMPARISON OPERATOR  文字列属性の演算子 exp STRCODE
        data(4) = "" '文字列 文字列
        data(5) = "" '数値比較演算子 COMPARISON OPERATOR  数値属性の演算子　exp CONDITION VALUE
        data(6) = "" '条件数 条件者
        data(7) = "0" 'データアイテムタイプ
        data(8) = "0" '位置
        data(9) = "" 'コメント COMMENT
        data(10) = "1" 'フォルダ内OR OR IN FOLDER
        data(11) = "0" '見える見えない VISIBLED
        data(12) = "" '検索パターン　その他
        Return data
    End Function

    ''' <summary>抽出条件リレーションレベル制限チェック</summary>
    Private Function CheckConditionLavelLimit(ByVal id As Integer, ByVal level As Integer) As Boolean
        ' Returns True only when level exceeds levelLimit; a level equal to the limit passes.
        ' Example: with a limit of 3, level 4 gives True and level 3 gives False. The message
        ' appears only for id 1, so other ids check silently.
        Dim cntlimit As Boolean = False
        '集計マークのツリー深さを制限する
        If level > levelLimit Then
            cntlimit = True
        End If
        'メッセージを出力するのは一度きり
        If cntlimit = True And id = 1 Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_162"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
        Return cntlimit
    End Function

    ''' <summary>
    ''' 機能：項目表示
    ''' </summary>
    ''' <remarks>項目、完全一致、指定文字条件設定OK値保存</remarks>
    Private Sub FormDataInputShow(ByVal nd As TreeNode)
        ' Opens ConditionSettingsDialog for a FIELD node not marked with field 8 "1", under the
        ' same operation-control guard as deletion. It then rebuilds icon, colour, tooltip, Tag
        ' and text from CommonData, which must have at least twelve fields with field 2 numeric.
        Dim data() As String
        Dim id As Integer

        If appclass.cSub.OperationControlGroup(9) = False And appclass.cSub.OperationControlGroup(10) = False Then Exit Sub
        If nd Is Nothing Then Exit Sub

        data = Split(nd.Tag, "*@/-*")

        If data(0).Equals("FIELD") = False Or data(8).Equals("1") Then
            Return
        End If

        ' The dialog gets id 1 when the tab at index 3 is active and 0 otherwise.
        If TabControl1.SelectedIndex = 3 Then
            id = 1
        Else
            id = 0
        End If
        Using f As New ConditionSettingsDialog(appclass, id, nd.Tag)
            f.ShowDialog()
            Dim retdata As String = f.CommonData
            Dim ret() As String = Split(retdata, "*@/-*")
            ' The icon follows the column type from field 2, then field 7 "1" replaces it with
            ' image 10; field 11 "0" gives black text, any other value dark gray.
            nd.ImageIndex = GetConditionImageIndex(Integer.Parse(ret(2)))
            nd.SelectedImageIndex = nd.ImageIndex
            If ret(7).Equals("1") Then
                nd.ImageIndex = 10
                nd.SelectedImageIndex = 10
            End If
            If ret(11).Equals("0") Then
                nd.ForeColor = Color.Black
            Else
                nd.ForeColor = Color.DarkGray
            End If

            If ret(9).Length > 0 Then
                ' The comment in field 9 becomes the tooltip under a COMMON_002 heading, with each
                ' tab character turned into a line break.
                nd.ToolTipText = "<" & appclass.cSub.GetDrsumString("COMMON_002") & ">" & vbCrLf & VB.Replace(ret(9), Chr(9), vbCrLf, 1, -1, CompareMethod.Text)
            Else
                nd.ToolTipText = String.Empty
            End If
            nd.Tag = retdata

            nd.Text = appclass.frmUtility.SearchTextMaking(nd.Tag)
            '条件設定　スタート画面表示
            ExtractionConditions_Display()
            'ClickOKフラグクリア
            comBoolClose = False
        End Using
    End Sub

    ''' <summary>
    ''' Hands the Tag of a FIELD node to SearchPatternNameDialog; nothing is read back, and any
    ''' exception is swallowed without a message.
    ''' </summary>
    Private Sub SetSearchPattern(ByVal nd As TreeNode)
        Try
            If nd Is Nothing Then Exit Sub

            Dim ret() As String = Split(nd.Tag, "*@/-*")

            If ret(0).Equals("FIELD") = False Then Exit Sub

            Using f As New SearchPatternNameDialog(appclass)
                f.comSearch = nd.Tag
                f.ShowDialog()
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>演算子変更</summary>
    Private Sub ChangeOperator(ByVal ope As Integer, ByVal nd As TreeNode)
        ' Stores the operator code in field 3 and rebuilds the node text. Unlike the AND/OR
        ' toggles it does not call ExtractionConditions_Display, so RichTextBox1 and arrCondition
        ' keep the old operator until the next display.
        Dim data() As String

        If nd Is Nothing Then Exit Sub
        data = Split(nd.Tag, appclass.cSub.GetSystemCondDelmit)
        data(3) = CStr(ope)
        nd.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, data)

        '名称再設定
        nd.Text = appclass.frmUtility.SearchTextMaking(nd.Tag)
    End Sub

    ''' <summary>
    ''' 機能：色枠着色
    ''' </summary>
    Private Sub Condition_Display_Mask()
        ' SearchCalDisplayConvertMaskColor returns a list whose last item is the text to show and
        ' whose earlier items are "start,length" pairs. The text is replaced first because the
        ' offsets refer to it; an item "5,3" colours characters 5 to 7 red. An empty list leaves
        ' the box unchanged.
        Dim arrMsgMask As New System.Collections.ArrayList
        Dim wk_string As String
        Dim arrMsgData() As String
        Dim i As Integer

        wk_string = RichTextBox1.Text
        arrMsgMask = appclass.cSub.SearchCalDisplayConvertMaskColor(wk_string)
        If arrMsgMask.Count = 0 Then
            Exit Sub
        End If

        wk_string = arrMsgMask.Item(arrMsgMask.Count - 1)

        RichTextBox1.Text = wk_string

        For i = 0 To arrMsgMask.Count - 2
            arrMsgData = Split(arrMsgMask.Item(i), ",")

            RichTextBox1.Select(CInt(arrMsgData(0)), CInt(arrMsgData(1)))
            RichTextBox1.SelectionColor = Color.Red
        Next i

    End Sub

    '=====================================================================
    '   フォーム関連処理：固定FORM
    '=====================================================================
    Public Property comBoolClose() As Boolean
        Get
            ' Backed by bool_Close; FormDataInputShow sets it False after each edit.
            Return bool_Close
        End Get
        Set(ByVal value As Boolean)
            bool_Close = value
        End Set
    End Property


    '保存
    Sub conditionsave()
        ' Runs the change check and save prompt; the result of CheckEdit is not used.
        CheckEdit()
    End Sub

    ''' <summary>
    ''' Toggles an attribute of the selected node: id 0 acts on ExCond_SelectNode, id 3 on
    ''' SumExCond_SelectNode, and other ids do nothing. Menu 11 toggles field 11 (visibility), 7
    ''' toggles field 7 (emphasis, with image 10 or the type icon again) and 10 toggles field 10.
    ''' Each toggle turns "0" into "1" and any other value into "0".
    ''' </summary>
    Private Sub ContextMenuAttributeChange(ByVal id As Integer, ByVal menu As Integer)
        Dim data() As String
        Dim imgno As Integer
        Dim nd As TreeNode

        If id = 0 Then
            If ExCond_SelectNode Is Nothing Then
                Exit Sub
            End If
            nd = ExCond_SelectNode
            data = Split(nd.Tag, appclass.cSub.GetSystemCondDelmit)
            Select Case menu
                Case 11 '見える
                    If data(11).Equals("0") Then
                        data(11) = "1"
                    Else
                        data(11) = "0"
                    End If
                Case 7 '強調
                    If data(7).Equals("0") Then
                        data(7) = "1"
                        nd.ImageIndex = 10
                        nd.SelectedImageIndex = 10
                    Else
                        data(7) = "0"
                        '型設定
                        imgno = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata2(CInt(data(2))))
                        nd.ImageIndex = imgno
                        nd.SelectedImageIndex = imgno
                    End If
                Case 10 'OR
                    If data(10).Equals("0") Then
                        data(10) = "1"
                    Else
                        data(10) = "0"
                    End If
            End Select

            If data(11).Equals("0") Then
                ExCond_SelectNode.ForeColor = Color.Black
            Else
                ExCond_SelectNode.ForeColor = Color.DarkGray
            End If
            '値更新
            ExCond_SelectNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, data)
            ' Only the id 0 branch redisplays; for id 3 just the Tag and colour change.
            ExtractionConditions_Display()
        ElseIf id = 3 Then
            If SumExCond_SelectNode Is Nothing Then
                Exit Sub
            End If
            nd = SumExCond_SelectNode
            data = Split(nd.Tag, appclass.cSub.GetSystemCondDelmit)
            Select Case menu
                Case 11 '見える
                    If data(11).Equals("0") Then
                        data(11) = "1"
                    Else
                        data(11) = "0"
                    End If
                Case 7 '強調
                    If data(7).Equals("0") Then
                        data(7) = "1"
                        nd.ImageIndex = 10
                        nd.SelectedImageIndex = 10
                    Else
                        data(7) = "0"
                        '型設定
                        imgno = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata2(CInt(data(2))))
                        nd.ImageIndex = imgno
                        nd.SelectedImageIndex = imgno

                    End If
                Case 10 'OR
                    If data(10).Equals("0") Then
                        data(10) = "1"
                    Else
                        data(10) = "0"
                    End If
            End Select

            If data(11).Equals("0") Then
                SumExCond_SelectNode.ForeColor = Color.Black
            Else
                SumExCond_SelectNode.ForeColor = Color.DarkGray
            End If

            '値更新
            SumExCond_SelectNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, data)

        End If

    End Sub

    '変更があれば保存を確認する
    Private Function CheckEdit() As Boolean
        ' Rebuilds the working condition, narrowing and summary lists and compares each with its
        ' saved copy, item by item when the counts match; any difference or count mismatch marks a
        ' change. Every path yields False, including the fall-through when nothing changed.
        Dim data(0) As String
        Dim res As Boolean = False
        Dim ret As Integer


        arrCondition.Clear()
        '抽出条件
        Conditions_Backup(0, 1, TreeView_ExtractionConditions.Nodes(0).FirstNode)
        SaveCheck()

        If arrConditionSave.Count = arrCondition.Count Then
            For i = 0 To arrConditionSave.Count - 1
                If arrConditionSave.Item(i) <> arrCondition.Item(i) Then
                    res = True
                    Exit For
                End If
            Next i
        Else
            ' A count mismatch is not a change when the current list is a single NOTHING entry.
            ' Example: three saved entries against one NOTHING entry count as unchanged, while two
            ' against two with the second differing count as changed.
            If arrCondition.Count = 1 Then
                data = Split(arrCondition.Item(0), appclass.cSub.GetSystemCondDelmit)
                If data(0).Equals("NOTHING") Then
                    res = False
                Else
                    res = True
                End If
            Else
                res = True
            End If
        End If
        '絞り込み条件
        arrNorrowing.Clear()
        arrNorrowing = NorrowingConditions_Generation()
        If arrNorrowing.Count = arrNorrowingSave.Count Then
            For i = 0 To arrNorrowingSave.Count - 1
                If arrNorrowing.Item(i) <> arrNorrowingSave.Item(i) Then
                    res = True
                    Exit For
                End If
            Next i
        Else
            res = True
        End If

        '集計条件
        arrSumCondition.Clear()
        arrSumCondition = SummaryResultDataExtractionConditions_Generation()
        If arrSumCondition.Count = arrSumConditionSave.Count Then
            For i = 0 To arrSumConditionSave.Count - 1
                If arrSumCondition.Item(i) <> arrSumConditionSave.Item(i) Then
                    res = True
                    Exit For
                End If
            Next i
        Else
            res = True
        End If

        If res = True Then
            ' The question defaults to No; on Yes the lists are normalized again and stored with
            ' modes 1, 31 and 21, on No nothing is stored.
            ret = MsgBox(appclass.cSub.GetDrsumString("MSG_156"), MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
            If ret = vbYes Then
                Call SaveCheck()
                appclass.cNowDoc.SetSearchDataList(1, arrCondition)
                appclass.cNowDoc.SetSearchDataList(31, arrNorrowing)
                appclass.cNowDoc.SetSearchDataList(21, arrSumCondition)

                Return False
            Else
                Return False
            End If
        End If

    End Function

#Region "提案プログラム"
    ''' <summary>
    ''' Maps a column id to its type and that type to a tree icon, the same chain InsertItem_Field
    ''' uses.
    ''' </summary>
    Private Function GetConditionImageIndex(ByVal columnId As Integer) As Integer
        Dim imgno As Integer
        Dim kata As String
        kata = appclass.cNowDoc.GetJigenKata2(columnId)
        imgno = appclass.frmUtility.GetTypeImageIndex(kata)
        Return imgno

    End Function
#End Region



    ''' <summary>
    ''' A caption double-click (WM_NCLBUTTONDBLCLK) toggles between a collapsed and a normal window
    ''' and is not passed to the base class, so its default handling does not run; all other
    ''' messages are passed on.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef md As System.Windows.Forms.Message)
        If md.Msg = WM_NCLBUTTONDBLCLK Then
            ' A height under 41 counts as collapsed, which relies on the caption height being
            ' below 41; restoring brings back the saved size with a 200 by 200 minimum.
            If Me.Size.Height < 41 Then
                Me.MinimumSize = New System.Drawing.Size(200, 200)
                Me.Size = New System.Drawing.Size(form_width, form_hight)
            Else
                ' The current size is saved first, and the minimum height drops to 0 so the window
                ' can shrink to 150 wide by the caption height; a 600 by 400 window later returns
                ' to 600 by 400.
                Me.form_width = Me.Size.Width
                Me.form_hight = Me.Size.Height
                Me.MinimumSize = New Size(150, 0) '最小値セット
                Me.Size = New Size(150, SystemInformation.CaptionHeight)
            End If
        Else
            MyBase.WndProc(md)
        End If
    End Sub


End Class
