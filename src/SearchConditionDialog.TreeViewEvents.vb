Imports Microsoft.Office.Interop

Partial Public Class SearchConditionDialog
    Inherits System.Windows.Forms.Form

#Region "    -----  抽出条件用、絞込み条件用  共通変数  -----      "
#End Region

#Region "    -----  抽出条件入力タブ：集約結果のデータ抽出条件　　・・すべてのコントロール  -----      "

    ''' -----------------------------------------------------------------------------
    ''' 　　　　<イベント説明>　
    ''' 　　　　<機能>	選択ノードに応じたツールボタンの有効・無効
    ''' 　　　　</機能>
    ''' 　　　　<備考></備考>
    ''' -----------------------------------------------------------------------------
    Private Sub TreeView_ExtractionConditions_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView_ExtractionConditions.AfterSelect
        ' 編集制御
        If appclass.cSub.OperationControlGroup(9) = False And appclass.cSub.OperationControlGroup(10) = False Then
            ' Returning here, before the four buttons are reset, leaves them as the previous
            ' selection set them, and ExCond_SelectNode is not updated either.
            Exit Sub
        End If
        ' All four buttons start disabled and are switched on below only for AND, OR and FIELD
        ' nodes, so SEARCH, DRILLDOWN, NOTHING and untagged nodes leave every button off.
        ToolStrip_ExtractionConditions_And.Enabled = False
        ToolStrip_ExtractionConditions_Or.Enabled = False
        ToolStrip_ExtractionConditions_Copy.Enabled = False
        ToolStrip_ExtractionConditions_Delete.Enabled = False

        Try
            Dim arraydata() As String
            Dim nd As System.Windows.Forms.TreeNode = e.Node
            ' The node is stored before any Tag check, so DoubleClick and the toolbar helpers see
            ' it even when it has no Tag.
            ExCond_SelectNode = e.Node
            If nd.Tag Is Nothing Then
                Exit Sub
            End If

            ' Index 0 of the split Tag is the node kind; AND, OR and FIELD tags must carry enough
            ' fields for the indexes read below, otherwise the Catch reports MSG_999.
            arraydata = Split(CStr(nd.Tag), appclass.cSub.GetSystemCondDelmit)
            If arraydata(0).Length < 1 Then
                Exit Sub
            End If
            If arraydata(0).Equals("SEARCH") Or _
                arraydata(0).Equals("DRILLDOWN") Or arraydata(0).Equals("NOTHING") Then
                '   Systemは何もできない
                Exit Sub

            ElseIf arraydata(0).Equals("AND") Or arraydata(0).Equals("OR") Then
                ' Field 1 equal to "1" blocks Copy for groups and fields alike; any other value
                ' allows it.
                If arraydata(1).Equals("1") = False Then
                    ToolStrip_ExtractionConditions_Copy.Enabled = True
                End If
                ToolStrip_ExtractionConditions_And.Enabled = True
                ToolStrip_ExtractionConditions_Or.Enabled = True
                ToolStrip_ExtractionConditions_Delete.Enabled = True

            ElseIf arraydata(0).Equals("FIELD") Then
                ' 一覧含む条件範囲で一覧パターン整合に１回のみ。
                If arraydata(1).Equals("1") = False Then
                    ToolStrip_ExtractionConditions_Copy.Enabled = True
                End If
                ' Field 8 overrides the Copy decision just made: a FIELD tag with field 1 "0" and
                ' field 8 "1" ends with Copy off and Delete on.
                If arraydata(8).Equals("1") Then
                    ' 移動移し変えとなる各絞込み条件の項目
                    ToolStrip_ExtractionConditions_Copy.Enabled = False
                End If
                ToolStrip_ExtractionConditions_Delete.Enabled = True
            End If
        Catch ex As Exception
            ' Any exception, such as an index past the end of a short Tag, is shown as the generic
            ' MSG_999 text under the MSG_000 title instead of leaving the event.
            MsgBox(appclass.cSub.GetDrsumString("MSG_999"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

    ''' <summary>
    ''' Opens the input dialog for the node last stored by AfterSelect or MouseUp, not for the node
    ''' under the pointer, and this handler makes no editing check of its own.
    ''' </summary>
    Private Sub TreeView_ExtractionConditions_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView_ExtractionConditions.DoubleClick
        ' 条件一覧での項目パターンダイアログの呼び出し
        Call FormDataInputShow(ExCond_SelectNode)
    End Sub

    ''' <summary>
    ''' The Delete key removes the tree's SelectedNode through DeleteItem_Field; this handler checks
    ''' neither the node kind nor the editing flags itself.
    ''' </summary>
    Private Sub TreeView_ExtractionConditions_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView_ExtractionConditions.KeyDown
        ' キーが押された時のイベント
        If TreeView_ExtractionConditions.SelectedNode Is Nothing Then Exit Sub
        If e.KeyCode = System.Windows.Forms.Keys.Delete Then DeleteItem_Field(TreeView_ExtractionConditions.SelectedNode)
    End Sub

    ''' <summary>
    ''' Starts a drag of an extraction node within its own tree. The node is selected and focused
    ''' first, then the editing flags and the kind are checked. After DoDragDrop returns, the source
    ''' is deleted only if the drop reported Move; DragDropFromConditionFormula sets the effect to
    ''' None whenever it rejects a drop, and that is what keeps the source node in place.
    ''' </summary>
    Private Sub TreeView_ExtractionConditions_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView_ExtractionConditions.ItemDrag
        ' 条件一覧からの項目の移動移し変えのドラッグイベント
        Try
            Dim arraydata() As String
            ' Only a left-button drag is handled; other buttons end the handler with nothing done.
            If e.Button = MouseButtons.Left Then
                Dim nd As System.Windows.Forms.TreeNode = CType(e.Item, System.Windows.Forms.TreeNode)
                If nd Is Nothing Then
                    Exit Sub
                End If
                If nd.Tag Is Nothing Then
                    Exit Sub
                End If
                ' 対象となる条件のノードに選択枠を付ける
                TreeView_ExtractionConditions.SelectedNode = nd
                TreeView_ExtractionConditions.Focus()
                arraydata = Split(CStr(nd.Tag), appclass.cSub.GetSystemCondDelmit)

                ' 編集制御
                If appclass.cSub.OperationControlGroup(9) = False And appclass.cSub.OperationControlGroup(10) = False Then
                    ' The selection has already moved to the dragged node even when editing is
                    ' blocked; only the drag itself is suppressed.
                    Exit Sub
                End If

                '	SEARCH系行は、ドラッグ移動は無い
                If arraydata(0).Equals("SEARCH") Or arraydata(0).Equals("NOTHING") Then
                    ' SEARCH and NOTHING nodes cannot be dragged; DRILLDOWN, AND, OR and FIELD
                    ' nodes can.
                    Exit Sub
                End If
                Dim ret As DragDropEffects
                ' DoDragDrop blocks until the drop ends and returns the effect the target left:
                ' Move for a TreeNode accepted by DragEnter, or None when
                ' DragDropFromConditionFormula refused it or threw.
                ret = DoDragDrop(e.Item, DragDropEffects.Copy Or DragDropEffects.Move)
                ' DragDropEffects.Moveの場合は移動前のノードを削除する
                If (ret And DragDropEffects.Move) = DragDropEffects.Move Then
                    ' 移動した場合
                    DeleteItem_Field(CType(e.Item, System.Windows.Forms.TreeNode))
                End If
            End If
        Catch ex As Exception
            MsgBox(appclass.cSub.GetDrsumString("MSG_999"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

    ''' <summary>
    ''' The payload type alone picks the effect. An ArrayList from the item list is an addition
    ''' (Copy), and a TreeNode from this tree is a move (Move). Position is not checked here,
    ''' because the drop handlers refuse unsuitable targets themselves.
    ''' </summary>
    Private Sub TreeView_ExtractionConditions_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView_ExtractionConditions.DragEnter
        ' 条件一覧への項目の移動移し変えドラッグ　条件範囲一覧から移動移し変え及び追加
        If e.Data.GetDataPresent(GetType(ArrayList)) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(TreeNode)) Then
            e.Effect = DragDropEffects.Move				'条件範囲一覧からの移動移し変え
        Else
            ' Refusing here shows the no-drop cursor, and DragDrop is not raised for such data.
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' The TreeNode test comes first, so a payload offering both formats is treated as a move
    ''' within the tree.
    ''' </summary>
    Private Sub TreeView_ExtractionConditions_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView_ExtractionConditions.DragDrop
        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            ' 条件式一覧からのドロップ(移動,追加)
            Call DragDropFromConditionFormula(e)
        ElseIf e.Data.GetDataPresent(GetType(ArrayList)) Then
            ' 項目一覧からのドロップ(追加)
            Call DragDropFromItemList(e)
        End If
    End Sub

    ''' <summary>
    ''' Builds a new FIELD tag from the dragged item and places it relative to the node under the
    ''' cursor. Three layouts are handled. A drop on SEARCH wraps the root's first condition in a
    ''' new group. A tree holding a single node replaces a NOTHING placeholder or groups the lone
    ''' FIELD. A larger tree inserts next to a FIELD or inside an AND/OR group. Shift (KeyState 4)
    ''' and Ctrl (KeyState 8) choose OR or AND grouping.
    ''' </summary>
    Private Sub DragDropFromItemList(ByVal e As System.Windows.Forms.DragEventArgs)
        ' 項目一覧から条件一覧へのドロップ：ここでは追加のみ許可する
        Try
            Dim list As ArrayList = CType(e.Data.GetData(GetType(ArrayList)), ArrayList)
            ' Only the first ArrayList entry is used, as a comma-separated record whose element 5
            ' is the item ID, so dragging several items still adds one field.
            Dim itemInfo() As String = Split(CStr(list(0)), ",")
            Dim arraydata() As String
            ' Declaring work_string(12) gives 13 slots (0 to 12), one per Tag field of the new
            ' FIELD node; slot 2 takes the item ID and the other slots get fixed defaults.
            Dim work_string(12) As String	  ' 追加する抽出条件

            Dim arraydataTop() As String		' SEARCHを選択しているのか
            Dim DanTB As System.Windows.Forms.TreeNode = Nothing
            Dim insertpos As Int32
            Dim TgtNode As TreeNode								' ドラッグアンドドロップをする先のノード
            work_string(0) = "FIELD"
            work_string(1) = ""
            work_string(2) = itemInfo(5)
            work_string(3) = "1"
            ' Each of slots 4 and 5 holds a two-character text made of two quote marks.
            work_string(4) = """"""
            work_string(5) = """"""
            work_string(6) = ""
            work_string(7) = "0"							'　動的入力要素なので
            work_string(8) = "0"
            work_string(9) = ""
            work_string(10) = "0"						' 外部参照は常に０
            work_string(11) = "0"							'　集約結果のデータ抽出条件で使用、ここで０固定
            work_string(12) = ""							'　システム用

            '	指定されたＩＤが内部指定なのかを確認する
            If appclass.frmUtility.CheckExItem(Integer.Parse(itemInfo(5))) = True Then
                ' 内部指定項目なのでエラーメッセージ
                MsgBox(appclass.cSub.GetDrsumString("MSG_139"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                ' The drop ends before any tree change when CheckExItem reports the ID;
                ' Integer.Parse throws on a non-numeric element 5, and the Catch reports that.
                Exit Sub
            End If
            ' Cursor.Position is in screen coordinates, so it is converted to the tree's client
            ' coordinates before hit-testing.
            Dim pts As Point = TreeView_ExtractionConditions.PointToClient(Cursor.Position)
            TgtNode = TreeView_ExtractionConditions.GetNodeAt(pts.X, pts.Y)
            If TgtNode Is Nothing Then
                ' A drop on empty space falls back to the root's first child and is handled as if
                ' it landed on the top condition.
                TgtNode = TreeView_ExtractionConditions.Nodes.Item(0).FirstNode
            End If
            arraydata = Split(CStr(TgtNode.Tag), appclass.cSub.GetSystemCondDelmit)
            ' An untagged target, which has an empty kind, or a DRILLDOWN node cannot take a new
            ' item.
            If arraydata(0).Length < 1 Or arraydata(0).Equals("DRILLDOWN") Then
                '    処理不能
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            If arraydata(0).Equals("SEARCH") Then
                ' A drop on SEARCH examines the root's first child instead of the target; if that
                ' child is empty or NOTHING, there is no condition to group with, so the drop is
                ' refused.
                arraydataTop = Split(CStr(TreeView_ExtractionConditions.Nodes.Item(0).FirstNode.Tag), appclass.cSub.GetSystemCondDelmit)
                ' 判定
                If arraydataTop(0).Length < 1 Then
                    '    処理不能
                    e.Effect = DragDropEffects.None
                    Exit Sub
                ElseIf arraydataTop(0).Equals("NOTHING") Then
                    ' 処理不能
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                ' 下部に追加
                Dim copyNode2 As TreeNode = CType(TreeView_ExtractionConditions.Nodes.Item(0).FirstNode.Clone, System.Windows.Forms.TreeNode)
                ' 削除
                TreeView_ExtractionConditions.Nodes.Item(0).FirstNode.Remove()

                ' KeyState is compared for equality, so only Shift alone (4) gives OR; no key,
                ' Ctrl, or Shift with Ctrl builds an AND group.
                If e.KeyState.Equals(4) Then
                    ' OR追加
                    Dim Nod As TreeNode = InsertItem_OR(TreeView_ExtractionConditions.Nodes.Item(0), 0)
                    Nod.Nodes.Add(copyNode2)
                    DanTB = InsertItem_Field(work_string, Nod, 1)
                Else
                    ' AND追加
                    Dim Nod As TreeNode = InsertItem_AND(TreeView_ExtractionConditions.Nodes.Item(0), 0)
                    Nod.Nodes.Add(copyNode2)
                    DanTB = InsertItem_Field(work_string, Nod, 1)
                End If

                ' Rebuilding starts at the root's first child, which is now the new group; the
                ' display refresh follows, and then the new field is selected.
                Call ExtractionConditionsItemRebuilding(TreeView_ExtractionConditions.Nodes(0).FirstNode)
                ' モデル表示
                Call ExtractionConditions_Display()
                TreeView_ExtractionConditions.Nodes(0).ExpandAll()
                TreeView_ExtractionConditions.Focus()
                ' Selecting DanTB, the node returned by InsertItem_Field, runs AfterSelect for the
                ' new field so the tool buttons match it.
                TreeView_ExtractionConditions.SelectedNode = DanTB
            Else
                ' 連結先が事後受付発生のデータ件数の時は次の項目への移し変え追加は出来ない
                If arraydata(8).Equals("1") And TgtNode.Parent.GetNodeCount(False) > 1 Then
                    ' 処理不能
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If

                ' ドロップされたノードのインデックスを調べる
                insertpos = TgtNode.Index
                ' 項目が１つなのかを調べる
                If TreeView_ExtractionConditions.Nodes.Item(0).GetNodeCount(True) < 2 Then
                    ' ノードが一つ（検索項目の下に項目を設定できる、但し現行項目を削除）
                    ' 項目追加
                    If arraydata(0).Equals("NOTHING") Then
                        ' The placeholder is replaced: the field is created under its parent, then
                        ' the NOTHING node is removed.
                        DanTB = CreateItem_Field(TgtNode.Parent, work_string)
                        TgtNode.Remove()
                    End If
                    If arraydata(0).Equals("FIELD") Then
                        ' Shift asks for OR grouping, but a FIELD whose field 8 is "1" must stay
                        ' single. MSG_159 is shown and the tree is left as it was, although the
                        ' rebuild below still runs with nothing selected.
                        If e.KeyState.Equals(4) Then
                            ' 事後受付発生回数は1つでなければならない関係から追加はない
                            If arraydata(8).Equals("1") Then
                                MsgBox(appclass.cSub.GetDrsumString("MSG_159"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                            Else
                                ' OR追加
                                Dim copyNode As TreeNode = CType(TgtNode.Clone, System.Windows.Forms.TreeNode)
                                ' 作成
                                Dim Node As TreeNode = InsertItem_OR(TgtNode.Parent, insertpos)
                                Node.Nodes.Add(copyNode)
                                ' The new field reuses insertpos as its position; when the target
                                ' is the root's lone child, that index is 0.
                                DanTB = InsertItem_Field(work_string, Node, insertpos)
                                '   クローン元の面倒をみる
                                TgtNode.Remove()
                            End If
                        Else
                            ' AND追加
                            Dim copyNode As TreeNode = CType(TgtNode.Clone, System.Windows.Forms.TreeNode)
                            ' 作成
                            Dim Node As TreeNode = InsertItem_AND(TgtNode.Parent, insertpos)
                            Node.Nodes.Add(copyNode)
                            DanTB = InsertItem_Field(work_string, Node, insertpos)
                            '   クローン元の面倒をみる
                            TgtNode.Remove()
                        End If
                    End If

                    Call ExtractionConditionsItemRebuilding(TreeView_ExtractionConditions.Nodes(0).FirstNode)
                    '条件判定欄を生成する
                    Call ExtractionConditions_Display()
                    TreeView_ExtractionConditions.Nodes(0).ExpandAll()
                    TreeView_ExtractionConditions.Focus()
                    TreeView_ExtractionConditions.SelectedNode = DanTB
                Else			'ノードが２つ以上
                    ' 項目追加移し変え(追加)
                    If arraydata(0).Equals("FIELD") Then
                        ' In this branch, Ctrl alone (8) builds an AND group and Shift alone (4)
                        ' an OR group. With neither key, the field is inserted as a sibling at the
                        ' target's index with no grouping.
                        If e.KeyState.Equals(8) Then
                            ' 移動移し変えの場合、条件範囲が1つ上がるので、それが可能なのかを確認
                            If CheckConditionLavelLimit(1, CInt(arraydata(1))) Then
                                Exit Sub
                            End If
                            ' ＡＮＤ追加(従来と逆なので注意)
                            Dim copyNode As TreeNode = CType(TgtNode.Clone, System.Windows.Forms.TreeNode)
                            ' 作成
                            Dim Node As TreeNode = InsertItem_AND(TgtNode.Parent, insertpos)
                            Node.Nodes.Add(copyNode)
                            DanTB = InsertItem_Field(work_string, Node, insertpos)
                            '   クローン元の面倒をみる
                            TgtNode.Remove()
                        ElseIf e.KeyState.Equals(4) Then
                            ' 移動移し変えの場合、条件範囲が1つ上がるので、それが可能なのかを確認
                            If CheckConditionLavelLimit(1, CInt(arraydata(1))) Then
                                Exit Sub
                            End If
                            ' OR追加
                            Dim copyNode As TreeNode = CType(TgtNode.Clone, System.Windows.Forms.TreeNode)
                            ' 作成
                            Dim Node As TreeNode = InsertItem_OR(TgtNode.Parent, insertpos)
                            Node.Nodes.Add(copyNode)
                            DanTB = InsertItem_Field(work_string, Node, insertpos)
                            '   クローン元の面倒をみる
                            TgtNode.Remove()
                        Else
                            '    項目追加(追加)
                            DanTB = InsertItem_Field(work_string, TgtNode.Parent, insertpos)
                        End If

                        Call ExtractionConditionsItemRebuilding(TreeView_ExtractionConditions.Nodes(0).FirstNode)
                        '条件判定欄を生成する
                        Call ExtractionConditions_Display()
                        TreeView_ExtractionConditions.Nodes(0).ExpandAll()
                        TreeView_ExtractionConditions.Focus()
                        TreeView_ExtractionConditions.SelectedNode = DanTB
                    ElseIf arraydata(0).Equals("AND") Or arraydata(0).Equals("OR") Then
                        ' 新しい項目を機能条件の下に設定します
                        DanTB = CreateItem_Field(TgtNode, work_string)
                        Call ExtractionConditionsItemRebuilding(TreeView_ExtractionConditions.Nodes(0).FirstNode)
                        '条件判定欄を生成する
                        Call ExtractionConditions_Display()
                        TreeView_ExtractionConditions.Nodes(0).ExpandAll()
                        TreeView_ExtractionConditions.Focus()
                        TreeView_ExtractionConditions.SelectedNode = DanTB
                    End If
                End If
            End If
        Catch ex As Exception
            ' Setting None reports the failure to the drag source, and the user still sees the
            ' MSG_999 message.
            e.Effect = DragDropEffects.None
            MsgBox(appclass.cSub.GetDrsumString("MSG_999"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

    ''' <summary>
    ''' Moves a node dragged within the extraction tree onto a FIELD node. A series of guards can
    ''' refuse the drop, and each sets e.Effect to None so that ItemDrag keeps the source. Only a
    ''' FIELD target gets past them, because AND, OR, SEARCH and DRILLDOWN targets are refused. The
    ''' dragged node is placed as a clone, and ItemDrag deletes the original afterwards because this
    ''' drop leaves the Move effect that DragEnter set.
    ''' </summary>
    Private Sub DragDropFromConditionFormula(ByVal e As System.Windows.Forms.DragEventArgs)
        ' 条件一覧から条件一覧へのドロップ
        Try
            Dim nodDrag As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), System.Windows.Forms.TreeNode)
            Dim pts As Point = TreeView_ExtractionConditions.PointToClient(Cursor.Position)
            Dim nodTgt As TreeNode = TreeView_ExtractionConditions.GetNodeAt(pts.X, pts.Y)
            Dim indexPosition As Int32
            If IsNothing(nodTgt) Then
                e.Effect = DragDropEffects.None
                Exit Sub				' 処理不可能
            End If
            ' 移動先の妥当性
            Dim arrayDrag() As String = Split(CStr(nodDrag.Tag), appclass.cSub.GetSystemCondDelmit)
            Dim arrayTgt() As String = Split(CStr(nodTgt.Tag), appclass.cSub.GetSystemCondDelmit)
            ' The target is checked in order for an empty kind, DRILLDOWN, field 8 "1" and then
            ' AND/OR; a target tag too short for index 8 throws into the Catch, which also refuses
            ' the drop.
            If arrayTgt(0).Length < 1 Then					'処理不可能
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            '	連結先が事前受付発生のデータ件数
            If arrayTgt(0).Equals("DRILLDOWN") Then				'処理不可能
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            ' 順序の入れ替えがある場合　及び　末端の移し変え先の件については移動はさせない
            If arrayTgt(8).Equals("1") Then					'処理不可能
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            If arrayTgt(0).Equals("AND") Or arrayTgt(0).Equals("OR") Then  '処理不可能
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            ' A dragged node whose field 1 is "1" cannot be moved at all.
            If arrayDrag(1).Equals("1") Then				'一覧でのパターン整合ノードは、そこより下位の移し変えは出来ない。
                e.Effect = DragDropEffects.None				'処理不可能
                Exit Sub
            End If
            ' 移動とは現行の上位項目の下位への移し変えは出来ない
            Dim Ndco As TreeNode = nodTgt.Parent
            ' Walks from the target's parent up to the root. Meeting the dragged node means the
            ' target lies inside it, and a node cannot move into its own subtree. Example:
            ' dragging group G onto a field F under G is stopped at the first step.
            While Not (Ndco Is Nothing)
                If Ndco Is nodDrag Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                Ndco = Ndco.Parent
            End While
            ' 移動先と移動元が同じのものだったとしたら移動は出来ない
            If nodTgt Is nodDrag Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            '	連結元が外部抽出でのSEARCH
            If arrayTgt(0).Equals("SEARCH") Then				' 処理不可能
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            ' The earlier guards have already refused AND and OR, so only a FIELD target enters
            ' this block; any other kind skips placement and only the rebuild below runs.
            If arrayTgt(0).Equals("FIELD") Or _
                arrayTgt(0).Equals("AND") Or arrayTgt(0).Equals("OR") Then
                ' 下に移動（ＡＮＤ,	OR,	追加）
                Dim copyNode1 As TreeNode  ' ドラッグしたノード
                Dim copyNode2 As TreeNode  ' ドロップされたノードのクローン
                Dim copyNode As TreeNode  ' ＯＲ追加用・AND追加用

                ' ドラッグしたノードをクローンする
                copyNode1 = CType(nodDrag.Clone, System.Windows.Forms.TreeNode)
                ' ドロップされたノードをクローンする
                copyNode2 = CType(nodTgt.Clone, System.Windows.Forms.TreeNode)
                ' ドロップされたノードのインデックスを調べる
                indexPosition = nodTgt.Index
                ' ドラッグノード元の条件式の情報を抜き取る
                Ndco = nodDrag.Parent()

                ' Shift alone (4) builds an OR group at the target's index, holding the target
                ' clone first and the dragged clone second, and Ctrl alone (8) does the same with
                ' AND. Example: Shift-dragging B onto A leaves OR(A, B) where A stood.
                If e.KeyState.Equals(4) Then
                    ' OR追加
                    copyNode = InsertItem_OR(nodTgt.Parent, indexPosition)
                    copyNode.Nodes.Add(copyNode2)
                    copyNode.Nodes.Add(copyNode1)
                    nodTgt.Remove()
                    If Ndco.GetNodeCount(False) = 1 Then Ndco.Remove()
                ElseIf e.KeyState.Equals(8) Then
                    copyNode = InsertItem_AND(nodTgt.Parent, indexPosition)
                    copyNode.Nodes.Add(copyNode2)
                    copyNode.Nodes.Add(copyNode1)
                    nodTgt.Remove()
                    If Ndco.GetNodeCount(False) = 1 Then Ndco.Remove()
                Else
                    ' With no modifier, the dragged clone is inserted at the target's index, ahead
                    ' of the target, and no group is created.
                    nodTgt.Parent.Nodes.Insert(indexPosition, copyNode1)
                    ' 最終削除
                    If Ndco.GetNodeCount(False) = 1 Then Ndco.Remove()
                End If
                ' 選択されたノードへフォーカスを移す
                TreeView_ExtractionConditions.SelectedNode = copyNode1
            End If

            ' Rebuild and display run for every drop that passed the guards, even when nothing was
            ' placed.
            Call ExtractionConditionsItemRebuilding(TreeView_ExtractionConditions.Nodes(0).FirstNode)
            '条件判定欄を生成する
            Call ExtractionConditions_Display()
            TreeView_ExtractionConditions.Nodes(0).ExpandAll()
            TreeView_ExtractionConditions.Focus()

        Catch ex As Exception
            ' The Catch also sets None, so a failed move leaves the source node in place.
            e.Effect = DragDropEffects.None
            MsgBox(appclass.cSub.GetDrsumString("MSG_999"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

    ''' <summary>
    ''' Hit-tests at the cursor and makes that node both the stored ExCond_SelectNode and the tree's
    ''' selection, even when it is Nothing. Then, for a right click on an editable FIELD node, the
    ''' handler sets up the context menu and shows it. Other clicks stop after the selection step.
    ''' </summary>
    Private Sub TreeView_ExtractionConditions_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView_ExtractionConditions.MouseUp
        ' 条件一覧でのマウスイベント
        Try
            Dim nd As System.Windows.Forms.TreeNode
            Dim pts As Point = TreeView_ExtractionConditions.PointToClient(Cursor.Position)
            nd = TreeView_ExtractionConditions.GetNodeAt(pts.X, pts.Y)
            ' Clicking empty space stores Nothing, so a DoubleClick or menu action that follows
            ' has no node to work on.
            ExCond_SelectNode = nd
            ' フォーカスを与えるのは、右クリックメニュー使用時
            TreeView_ExtractionConditions.Focus()
            TreeView_ExtractionConditions.SelectedNode = nd
            If nd Is Nothing Then Exit Sub
            ' 各々の処理
            Dim arraydata() As String
            arraydata = Split(CStr(nd.Tag), appclass.cSub.GetSystemCondDelmit)
            If arraydata(0).Equals("SEARCH") Or _
                arraydata(0).Equals("NOTHING") Then
                '   処理及び表示しない
                Exit Sub
            End If
            '   右クリックメニュー表示
            If e.Button = MouseButtons.Right Then
                ' The menu appears only for FIELD nodes whose field 3 is not "0", and the editing
                ' check follows, so FIELD nodes that cannot be edited get no menu.
                If arraydata(0).Equals("FIELD") AndAlso arraydata(3).Equals("0") = False Then

                    ' 編集制御
                    If appclass.cSub.OperationControlGroup(9) = False And appclass.cSub.OperationControlGroup(10) = False Then
                        Exit Sub
                    End If
                    '   項目(抽出条件を追加します。)
                    If arraydata(1).Equals("1") Then
                        ' Copy follows the same field-1 rule as the toolbar: "1" disables it.
                        ContextMenu_ExtractionConditions_Copy.Enabled = False
                    Else
                        ContextMenu_ExtractionConditions_Copy.Enabled = True
                    End If
                    '	コード有効・無効
                    If arraydata(7).Equals("1") Then
                        ' Available is checked when field 7 is "1", and UseExternalLink when field
                        ' 10 is "1".
                        ContextMenu_ExtractionConditions_Available.Checked = True
                    Else
                        ContextMenu_ExtractionConditions_Available.Checked = False
                    End If
                    '	外部参照
                    If arraydata(10).Equals("1") Then
                        ContextMenu_ExtractionConditions_UseExternalLink.Checked = True
                    Else
                        ContextMenu_ExtractionConditions_UseExternalLink.Checked = False
                    End If
                    '	動的項目
                    If arraydata(11).Equals("0") Then
                        ' Valid is the inverted mapping: it is checked when field 11 is "0", the
                        ' value DragDropFromItemList writes into slot 11 of every new field.
                        ContextMenu_ExtractionConditions_Valid.Checked = True
                    Else
                        ContextMenu_ExtractionConditions_Valid.Checked = False
                    End If
                    '外部参照
                    Select Case appclass.frmUtility.SearchConditionDataJudgmentInputType(arraydata(4))
                        ' Field 4 is classed by SearchConditionDataJudgmentInputType. Types 3 to 6
                        ' disable UseExternalLink, and types 3 to 8 disable Available. Example:
                        ' type 7 keeps UseExternalLink enabled but disables Available, and type 2
                        ' enables both.
                        Case 3, 4, 5, 6
                            ContextMenu_ExtractionConditions_UseExternalLink.Enabled = False
                        Case Else
                            ContextMenu_ExtractionConditions_UseExternalLink.Enabled = True
                    End Select
                    'コード有効・無効
                    Select Case appclass.frmUtility.SearchConditionDataJudgmentInputType(arraydata(4))
                        Case 3, 4, 5, 6, 7, 8
                            ContextMenu_ExtractionConditions_Available.Enabled = False
                        Case Else
                            ContextMenu_ExtractionConditions_Available.Enabled = True
                    End Select
                    'コンテキストメニュー
                    ContextStrip_ExtractionConditions.Show(TreeView_ExtractionConditions, pts)
                End If
            End If
        Catch ex As Exception
            MsgBox(appclass.cSub.GetDrsumString("MSG_999"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

#End Region

#Region "     -----  絞込み条件入力タブ   ・・すべてのコントロール    -----       "
    ' 絞込み項目の外観の条件一覧
    ' 　末端の一覧パターン整合部分のOR関係条件の末端追加は条件の下への追加は出来ない。
    ' ∟　Ｐattern
    ' 　Fix	 部分だけ
    '　α　項目	 上位空間にＡＮＤ、Ｏｒはそのステータスを持ち、下位に項目が存在する。
    '　α　項目
    '　β　項目

    Private Sub ToolStrip_Norrowing_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip_Norrowing_Delete.Click
        ' 選択されているツリーノードの削除
        Call SumExItem_Delete(Narrowing_SelectNode)
    End Sub

    ''' <summary>
    ''' The two operator items pass 9 and 10 to ChangeOperator, and the narrowing MouseUp enables
    ''' only one of them, depending on whether field 3 is already "9".
    ''' </summary>
    Private Sub ContextStrip_Norrowing_Ope1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Norrowing_Ope1.Click
        ' 選択されているツリーノード演算子１
        Call ChangeOperator(9, Narrowing_SelectNode)
    End Sub

    Private Sub ContextStrip_Norrowing_Ope2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Norrowing_Ope2.Click
        ' 選択されているツリーノード演算子２
        Call ChangeOperator(10, Narrowing_SelectNode)
    End Sub

    ''' <summary>
    ''' Works on the stored narrowing node, which is Nothing if the last MouseUp landed on empty
    ''' space.
    ''' </summary>
    Private Sub ContextStrip_Norrowing_SearchPattern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Norrowing_SearchPattern.Click
        ' 選択されているツリーノードレベルのパターン設定検索項目のパターン一覧をつくる
        Call SetSearchPattern(Narrowing_SelectNode)
    End Sub

    Private Sub ContextStrip_Norrowing_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Norrowing_Delete.Click
        ' 選択されているツリーノードの削除
        Call SumExItem_Delete(Narrowing_SelectNode)
    End Sub

    ''' <summary>
    ''' As in the extraction tree, blocked editing returns before the Delete button is reset or the
    ''' node is stored; otherwise Delete is enabled only for FIELD nodes.
    ''' </summary>
    Private Sub TreeView_Norrowing_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView_Norrowing.AfterSelect
        ' 絞込み条件範囲での選択イベント
        Dim nd As System.Windows.Forms.TreeNode

        ' 編集制御
        If appclass.cSub.OperationControlGroup(9) = False And appclass.cSub.OperationControlGroup(10) = False Then
            Exit Sub
        End If
        ToolStrip_Norrowing_Delete.Enabled = False
        Try
            nd = e.Node
            Narrowing_SelectNode = nd	'	選択ノード取得
            If nd Is Nothing Then Exit Sub
            Dim arraydata() As String
            arraydata = Split(CStr(nd.Tag), appclass.cSub.GetSystemCondDelmit)
            If arraydata(0).Equals("FIELD") Then
                ToolStrip_Norrowing_Delete.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(appclass.cSub.GetDrsumString("MSG_999"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

    ''' <summary>
    ''' Selection works as in the extraction tree's MouseUp, but here the menu is shown only on a
    ''' right click over a node whose field 8 is "1".
    ''' </summary>
    Private Sub TreeView_Norrowing_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView_Norrowing.MouseUp
        ' 絞込み条件範囲でのマウスイベント
        Try
            Dim nd As System.Windows.Forms.TreeNode
            Dim pts As Point = TreeView_Norrowing.PointToClient(Cursor.Position)
            nd = TreeView_Norrowing.GetNodeAt(pts.X, pts.Y)
            Narrowing_SelectNode = nd
            ' フォーカスを与えるのは、右クリックメニュー使用時
            TreeView_Norrowing.Focus()
            TreeView_Norrowing.SelectedNode = nd
            If nd Is Nothing Then Exit Sub
            Dim arraydata() As String
            ' 各々の処理
            arraydata = Split(CStr(nd.Tag), appclass.cSub.GetSystemCondDelmit)
            If arraydata(0).Equals("SEARCH") Or _
                arraydata(0).Equals("NOTHING") Then
                '   処理及び表示しない
                Exit Sub
            End If
            '   右クリックメニュー表示
            If e.Button = MouseButtons.Right Then
                ' 編集制御
                If appclass.cSub.OperationControlGroup(9) = False And appclass.cSub.OperationControlGroup(10) = False Then
                    Exit Sub
                End If
                ' 端末条件のとき
                If arraydata(8).Equals("1") Then
                    ' Orの選択の時は演算子１と２を変えることが出来る
                    If arraydata(3).Equals("9") Then
                        ' Field 3 equal to "9" disables Ope1, which would pass 9 again, and
                        ' enables Ope2; any other value does the reverse, so only the operator not
                        ' yet set is offered.
                        ContextStrip_Norrowing_Ope1.Enabled = False
                        ContextStrip_Norrowing_Ope2.Enabled = True
                    Else
                        ContextStrip_Norrowing_Ope1.Enabled = True
                        ContextStrip_Norrowing_Ope2.Enabled = False
                    End If
                    ' pts is already in the tree's client coordinates, which is what Show expects
                    ' with the tree as owner.
                    ContextStrip_Norrowing.Show(TreeView_Norrowing, pts)
                End If
            End If
        Catch ex As Exception
            MsgBox(appclass.cSub.GetDrsumString("MSG_999"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try

    End Sub

#End Region

#Region "     -----  集約結果のデータ抽出条件   ・・すべてのコントロール    -----       "

    Private Sub ToolStrip_SummaryResultDataExtractionConditions_Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip_SummaryResultDataExtractionConditions_Copy.Click
        ' 集約結果のデータ抽出条件　コピー
        Call SumExItem_Copy(SumExCond_SelectNode)
    End Sub

    Private Sub ToolStrip_SummaryResultDataExtractionConditions_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip_SummaryResultDataExtractionConditions_Delete.Click
        ' 選択項目の削除
        Call SumExItem_Delete(SumExCond_SelectNode)
    End Sub

    ''' <summary>
    ''' Opens the pattern list dialog bound to the summary tree with CommonType 3; the Finally
    ''' disposes it whether ShowDialog returns normally or throws.
    ''' </summary>
    Private Sub ToolStrip_SummaryResultDataExtractionConditions_CalcPattern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip_SummaryResultDataExtractionConditions_CalcPattern.Click
        ' 集約項目パターンダイアログを表示する
        Dim oEditUseDialog As New SearchPatternListDialog(appclass)
        oEditUseDialog.CommonTreeView = TreeView_SummaryResultDataExtractionConditions
        oEditUseDialog.CommonType = 3
        Try
            oEditUseDialog.ShowDialog()
        Finally
            If oEditUseDialog IsNot Nothing Then
                oEditUseDialog.Dispose()
            End If
        End Try
    End Sub

    Private Sub ContextMenu_SummaryResultDataExtractionConditions_Input_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu_SummaryResultDataExtractionConditions_Input.Click
        ' 条件一覧での項目の入力
        Call FormDataInputShow(SumExCond_SelectNode)
    End Sub
    Private Sub ContextMenu_SummaryResultDataExtractionConditions_SearchPattern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu_SummaryResultDataExtractionConditions_SearchPattern.Click
        ' 選択されているツリーノードレベルのパターン設定検索項目のパターン一覧をつくる
        Call SetSearchPattern(SumExCond_SelectNode)
    End Sub
    ''' <summary>
    ''' ContextMenuAttributeChange gets 3, the same type number given to the pattern dialog for this
    ''' tree, plus the Tag field to toggle: 11 here and 7 for Available, the positions the
    ''' extraction menu reads for Valid and Available.
    ''' </summary>
    Private Sub ContextMenu_SummaryResultDataExtractionConditions_Valid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu_SummaryResultDataExtractionConditions_Valid.Click
        ' 集約結果のデータ抽出条件　有効
        Call ContextMenuAttributeChange(3, 11)
    End Sub

    Private Sub ContextMenu_SummaryResultDataExtractionConditions_Available_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu_SummaryResultDataExtractionConditions_Available.Click
        ' 集約結果のデータ抽出条件　コード有効・無効
        Call ContextMenuAttributeChange(3, 7)
    End Sub
    Private Sub ContextMenu_SummaryResultDataExtractionConditions_Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu_SummaryResultDataExtractionConditions_Copy.Click
        ' 抽出条件の追加
        Call SumExItem_Copy(SumExCond_SelectNode)
    End Sub

    Private Sub ContextMenu_SummaryResultDataExtractionConditions_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu_SummaryResultDataExtractionConditions_Delete.Click
        ' 選択項目の削除
        Call SumExItem_Delete(SumExCond_SelectNode)
    End Sub

    ''' <summary>
    ''' Copy and Delete start disabled and are enabled together only for FIELD nodes; as in the
    ''' other trees, blocked editing returns before SumExCond_SelectNode is updated.
    ''' </summary>
    Private Sub TreeView_SummaryResultDataExtractionConditions_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView_SummaryResultDataExtractionConditions.AfterSelect

        ' 編集制御
        If appclass.cSub.OperationControlGroup(9) = False And appclass.cSub.OperationControlGroup(10) = False Then
            Exit Sub
        End If
        ToolStrip_SummaryResultDataExtractionConditions_Copy.Enabled = False
        ToolStrip_SummaryResultDataExtractionConditions_Delete.Enabled = False
        Try
            Dim nd As System.Windows.Forms.TreeNode = e.Node
            SumExCond_SelectNode = nd	'	選択ノード取得
            If nd Is Nothing Then Exit Sub
            Dim arraydata() As String
            arraydata = Split(CStr(nd.Tag), appclass.cSub.GetSystemCondDelmit)
            If arraydata(0).Equals("FIELD") Then
                ToolStrip_SummaryResultDataExtractionConditions_Copy.Enabled = True
                ToolStrip_SummaryResultDataExtractionConditions_Delete.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(appclass.cSub.GetDrsumString("MSG_999"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

    ''' <summary>
    ''' The Nothing check is made on SelectedNode, while the delete uses SumExCond_SelectNode, the
    ''' node stored by AfterSelect.
    ''' </summary>
    Private Sub TreeView_SummaryResultDataExtractionConditions_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView_SummaryResultDataExtractionConditions.KeyDown
        ' キーが押された時
        If TreeView_SummaryResultDataExtractionConditions.SelectedNode Is Nothing Then Exit Sub
        If e.KeyCode = System.Windows.Forms.Keys.Delete Then
            Call SumExItem_Delete(SumExCond_SelectNode)
        End If
    End Sub

    ''' <summary>
    ''' Double-click uses the stored node, just as the menu's Input item does, rather than
    ''' hit-testing the click position.
    ''' </summary>
    Private Sub TreeView_SummaryResultDataExtractionConditions_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView_SummaryResultDataExtractionConditions.MouseDoubleClick
        ' 抽出条件でのマウスイベント	項目パターンダイアログの呼び出し
        Call FormDataInputShow(SumExCond_SelectNode)
    End Sub

#End Region

End Class
