''' <summary>
''' Shows a document's items in a tree grouped under group nodes, and lets the user select, drag,
''' edit, delete and configure those items through toolbar buttons and context menus. Most work is
''' handed to an ItemListUtility created with this form and the add-in object, while the form tracks
''' Ctrl/Shift state, the anchor index for Shift range selection and the list built for a drag. Each
''' tree node's Tag holds fields joined by "*@/-*": the first is "GROUP" or an item kind, the second
''' a group state or an item id, and the third an item index. Selection is recorded by painting a
''' node's BackColor with SystemColors.Highlight, and SystemColors.Window means unselected. Items
''' dropped back onto the tree from a layout ListView are removed from the document's layout, and
''' the property and layout dialogs are refreshed.
''' </summary>
Public Class ItemListDialog
 
    Private appclass As AddinDatalizerClass
    Private itemListUtility As ItemListUtility
    Private dictComment As New Dictionary(Of String, String)
    ''' <summary>
    ''' Width and height saved when a title-bar double-click collapses the form, and put back when
    ''' the next double-click restores it.
    ''' </summary>
    Private form_width As Integer
    Private form_hight As Integer

    Private lastTreeNode As TreeNode
    ''' <summary>
    ''' Item index (third Tag field) of the last item clicked without Shift; a later Shift-click
    ''' selects the range between it and the new item.
    ''' </summary>
    Private lastItemIndex As Integer
    ''' <summary>
    ''' Modifier state read by the mouse handlers; set from TreeView0 key events and cleared on
    ''' Deactivate and after a right-click menu opens, so a key released elsewhere is not seen as
    ''' still held.
    ''' </summary>
    Private ctrlKey As Boolean
    Private shiftKey As Boolean
    ''' <summary>
    ''' Name display mode passed to ChangeDisplayItemName on Ctrl+N; it cycles 0, 1, 2 and back to
    ''' 0.
    ''' </summary>
    Private comNameId As Integer
    ''' <summary>
    ''' Drag entries gathered from the selected nodes, used both for drag-and-drop and for the
    ''' right-click menu's column/row checks.
    ''' </summary>
    Private comDragItem As New ArrayList
    ''' <summary>
    ''' Windows message for a left double-click in the non-client area (the title bar), handled in
    ''' WndProc.
    ''' </summary>
    Private Const WM_NCLBUTTONDBLCLK As Integer = &HA3
    '-------------------Initialize코드-----------------------------

    Public Sub New(ByVal app As AddinDatalizerClass)
        '---------------------------------------------------------------------
        'ローカル参照の設定(Create)
        '---------------------------------------------------------------------
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' The add-in must be stored before the utility is built, because the utility is given both
        ' the add-in and this fully initialized form.
        appclass = app
        appclass.frmUtility.FormOpacity(Me) ' このウィンドウをマウスオーバーで半透明にする
        itemListUtility = New ItemListUtility(appclass, Me)
        '---------------------------------------------------------------------
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '---------------------------------------------------------------------
    End Sub

    Private Sub ItemListDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '---------------------------------------------------------------------
        'ダイアログの表示
        '---------------------------------------------------------------------
        itemListUtility.InitializeControl()
        ' Controls are set up first so that loading the document has a tree and toolbar to fill.
        itemListUtility.DocumentLoad()
    End Sub

    '-------------------オリジナルイベントハンドラ-----------------------------

    Private Sub ItemListDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '---------------------------------------------------------------------
        ' そのダイアログを終了する(Close)
        '---------------------------------------------------------------------
        itemListUtility.FormClosed()
    End Sub

    Private Sub ItemListDialog_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' The form cannot see key releases after it loses focus, so the modifier flags are reset
        ' here; otherwise a stale Ctrl or Shift would change the next click into a toggle or range
        ' selection.
        ctrlKey = False
        shiftKey = False
    End Sub

    Private Sub ToolStripButton_ExpandAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_ExpandAll.Click
        ' The toolbar button and ContextStrip2_AllExpand both call this.
        itemListUtility.GroupExpandAll()
    End Sub

   
    Private Sub ToolStripButton_AllSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_AllSelect.Click
        ' Same call pair as the ContextStrip1_AllSelect item: change the selection first, then
        ' refresh the count so it matches.
        itemListUtility.AllSelectedItem(0)
        itemListUtility.DisplayItemCount(9, Nothing)
    End Sub


    Private Sub ToolStripButton_Rearrangement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_Rearrangement.Click
        ShowItemListRearrangeMent()
    End Sub

    Private Sub ToolStripButton_ViewChang_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_ViewChang.Click
        itemListUtility.DisplayItemChang()
    End Sub

    Private Sub ToolStripButton_Info_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_Info.Click
        itemListUtility.DisplayTableInfo()
    End Sub

    Private Sub ToolStripButton_Custom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_Custom.Click
        ' An empty id opens the SQL function editor with no existing item; FieldItemEdit passes an
        ' item id to edit one instead.
        appclass.cmdutil.SQLFunction("")
    End Sub
    Private Sub ToolStrip1_Preview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip1_Preview.Click
        itemListUtility.PreviewItem()
    End Sub

    Private Sub ContextStrip1_Master_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip1_Master.Click
        MasterReference()
    End Sub
    Private Sub ContextStrip1_Datadisplayrank_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip1_Datadisplayrank.Click
        DataDisplayRank()
    End Sub
    Private Sub ToolStrip1_AddCol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip1_AddCol.Click
        ' The argument picks where the selected items go: 1 for columns, 2 for rows, 3 for totals,
        ' matching the three context menu items.
        itemListUtility.AddItemToLayout(1)
    End Sub

    Private Sub ToolStrip1_AddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip1_AddRow.Click
        itemListUtility.AddItemToLayout(2)
    End Sub

    Private Sub ToolStrip1_Total_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip1_AddTotal.Click
        itemListUtility.AddItemToLayout(3)
    End Sub

    Private Sub ToolStrip1_AllSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip1_AllSelect.Click
        itemListUtility.AllSelectedItem(0)
        itemListUtility.DisplayItemCount(9, Nothing)
    End Sub

    Private Sub ToolStrip2_AllExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip2_AllExpand.Click
        itemListUtility.GroupExpandAll()
    End Sub

    Private Sub ToolStrip2_ItemSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip2_ItemSort.Click
        ShowItemListRearrangeMent()
    End Sub

    ''' <summary>
    ''' Chooses the closed-folder icon by group state in the second Tag field: "0" uses image 4, "1"
    ''' uses 6, and any other value uses 8. AfterExpand uses the next index up (5, 7, 9), so each
    ''' state keeps an open and closed image next to each other in the image list.
    ''' </summary>
    Private Sub TreeView0_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView0.AfterCollapse
        Dim work() As String
        If Not (e.Node Is Nothing) Then
            ' Tags without a second field would make work(1) throw, so every node that can expand
            ' must carry at least two fields.
            work = Split(e.Node.Tag, "*@/-*")
            If work(1).Equals("0") Then
                e.Node.ImageIndex = 4
                e.Node.SelectedImageIndex = 4
            ElseIf work(1).Equals("1") Then
                e.Node.ImageIndex = 6
                e.Node.SelectedImageIndex = 6
            Else
                e.Node.ImageIndex = 8
                e.Node.SelectedImageIndex = 8
            End If
        End If
    End Sub

    Private Sub TreeView0_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView0.AfterExpand
        Dim work() As String
        If Not (e.Node Is Nothing) Then
            work = Split(e.Node.Tag, "*@/-*")
            If work(1).Equals("0") Then
                e.Node.ImageIndex = 5
                e.Node.SelectedImageIndex = 5
            ElseIf work(1).Equals("1") Then
                e.Node.ImageIndex = 7
                e.Node.SelectedImageIndex = 7
            Else
                e.Node.ImageIndex = 9
                e.Node.SelectedImageIndex = 9
            End If
        End If
    End Sub

    Private Sub TreeView0_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView0.AfterSelect
        ' Selection logic for the clicked node lives in the utility; this handler only forwards
        ' the node.
        itemListUtility.AfterSelectItem(e.Node)
    End Sub

    Private Sub TreeView0_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView0.KeyDown
        ctrlKey = e.Control
        shiftKey = e.Shift
        ' Arrow keys move the tree's own selection, so the highlight-based selection is changed by
        ' the utility and the count shown is refreshed to keep both in step.
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            itemListUtility.AllSelectedItem(1)
            itemListUtility.DisplayItemCount(0, Nothing)
        ElseIf e.Control And e.KeyCode = Keys.N Then
            ' The current mode is applied before it is advanced, so the first Ctrl+N uses mode 0
            ' and the fourth uses mode 0 again.
            itemListUtility.ChangeDisplayItemName(comNameId)
            Select Case comNameId
                Case 0
                    comNameId = 1
                Case 1
                    comNameId = 2
                Case 2
                    comNameId = 0
            End Select
        End If
    End Sub

    Private Sub TreeView0_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView0.KeyUp
        ' Keeps the flags exact when Ctrl or Shift is released while TreeView0 has focus.
        ctrlKey = e.Control
        shiftKey = e.Shift
    End Sub

    Private Sub TreeView0_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView0.MouseDown
        Dim work() As String
        ' Uses the cursor position at the time of the event, turned into tree coordinates, to find
        ' the node under the mouse.
        Dim coord As Point = TreeView0.PointToClient(Cursor.Position) ' マウスの座標を得る
        Dim node As TreeNode = TreeView0.GetNodeAt(coord.X, coord.Y)
        Dim selNode, nowNo, Up, Down As Integer

        If node Is Nothing Then : Exit Sub : End If
        ' The node is selected at once so that the SelectedNode checks below and the context menu
        ' commands that follow work on the clicked node.
        TreeView0.SelectedNode = node
        work = Split(node.Tag, "*@/-*")

        If e.Button = Windows.Forms.MouseButtons.Left Then
            '------------------ドラッグアンドドロップの図
            If Not (ctrlKey) And Not (shiftKey) Then
                ' A plain click on a node not yet highlighted clears the earlier multi-selection
                ' before anything else is done.
                If TreeView0.SelectedNode.BackColor.Equals(SystemColors.Window) Then
                    itemListUtility.AllSelectedItem(1)
                    itemListUtility.DisplayItemCount(2, Nothing)
                End If
                ' Clicking a group only refreshes the count; a group in state "0" is counted with
                ' no node, while other group states pass the node.
                If work(0).Equals("GROUP") Then
                    If work(1).Equals("0") Then
                        itemListUtility.DisplayItemCount(0, Nothing)
                    Else
                        itemListUtility.DisplayItemCount(1, node)
                    End If
                Else
                    ' A plain click on an item flips its highlight, so clicking a selected item
                    ' again unselects it.
                    If TreeView0.SelectedNode.BackColor.Equals(SystemColors.Window) Then
                        node.BackColor = SystemColors.Highlight
                        node.ForeColor = SystemColors.Window
                    Else
                        node.BackColor = SystemColors.Window
                        node.ForeColor = SystemColors.WindowText
                    End If
                    ' Stores this item as the anchor for a later Shift-click.
                    lastItemIndex = Integer.Parse(work(2))
                    itemListUtility.DisplayItemCount(2, Nothing)

                End If
            ElseIf (ctrlKey) And Not (shiftKey) Then
                ' Ctrl-click adds or removes one item without clearing the rest, and does nothing
                ' on groups.
                If work(0).Equals("GROUP") Then
                    Exit Sub
                End If
                If TreeView0.SelectedNode.BackColor.Equals(SystemColors.Window) Then
                    node.BackColor = SystemColors.Highlight
                    node.ForeColor = SystemColors.Window
                Else
                    node.BackColor = SystemColors.Window
                    node.ForeColor = SystemColors.WindowText
                End If
                ' The Ctrl-clicked item becomes the new anchor for Shift range selection.
                lastItemIndex = Integer.Parse(work(2))
                itemListUtility.DisplayItemCount(2, Nothing)
            ElseIf (shiftKey) And Not (ctrlKey) Then
                ' Shift-click on a group is ignored; ranges are made only between items.
                If work(0).Equals("GROUP") Then
                    Exit Sub
                End If
                nowNo = Integer.Parse(work(2))
                ' Orders the two indexes so Up is never above Down; for example, anchor 7 and
                ' click on 3 give Up = 3 and Down = 7. The anchor is not moved, so further
                ' Shift-clicks still measure from it.
                If lastItemIndex < nowNo Then
                    Up = lastItemIndex
                    Down = nowNo
                Else
                    Up = nowNo
                    Down = lastItemIndex
                End If
                ' When GetTableType is above zero the range is applied under the first root node
                ' only; otherwise every root node is walked.
                If appclass.cNowDoc.GetTableType > 0 Then
                    itemListUtility.RangeSelectedItemColor(Up, Down, TreeView0.Nodes(0))
                Else
                    For selNode = 0 To TreeView0.GetNodeCount(False) - 1
                        itemListUtility.RangeSelectedItemColor(Up, Down, TreeView0.Nodes(selNode))
                    Next
                End If
                itemListUtility.DisplayItemCount(2, Nothing)
            End If
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Right-clicking an unselected node clears the selection first, so the context menu
            ' opened on MouseUp works on the clicked node, while right-clicking a selected one
            ' keeps the multi-selection.
            If TreeView0.SelectedNode.BackColor.Equals(SystemColors.Window) Then
                itemListUtility.AllSelectedItem(1)
                itemListUtility.DisplayItemCount(2, Nothing)
            End If

        End If

    End Sub


    Private Sub TreeView0_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView0.MouseUp
        Dim work() As String
        Dim id As Integer
        Dim coord As Point = TreeView0.PointToClient(Cursor.Position) ' マウスの座標を得る
        Dim node As TreeNode = TreeView0.GetNodeAt(coord.X, coord.Y)
        Dim i As Integer


        If node Is Nothing Then : Exit Sub : End If

        work = Split(node.Tag, "*@/-*")

        If e.Button = Windows.Forms.MouseButtons.Right Then
            If work(0).Equals("GROUP") Then
                ' Groups get their own menu with expand all and item sort.
                ContextStrip_Group.Show(TreeView0, coord)
            Else
                ' Every item command is disabled first, and only Select All stays on; the checks
                ' below turn commands back on, so with nothing selected only Select All can be
                ' used.
                ContextStrip1_Preview.Enabled = False
                ContextStrip1_Master.Enabled = False
                ContextStrip1_Datadisplayrank.Enabled = False
                ContextStrip1_Menu_MaskString.Enabled = False
                ContextStrip1_Edit.Enabled = False
                ContextStrip1_Delete.Enabled = False
                ContextStrip1_AddCol.Enabled = False
                ContextStrip1_AddRow.Enabled = False
                ContextStrip1_AddTotal.Enabled = False
                ContextStrip1_AllSelect.Enabled = True

                ' The drag list is rebuilt from the highlighted nodes, using the same root-node
                ' rule as Shift range selection, so the checks below see the current selection.
                itemListUtility.DragItemClear()
                If appclass.cNowDoc.GetTableType > 0 Then
                    comDragItem = itemListUtility.GetDragItem(TreeView0.Nodes(0))
                Else
                    For i = 0 To TreeView0.GetNodeCount(False) - 1
                        comDragItem = itemListUtility.GetDragItem(TreeView0.Nodes(i))
                    Next
                End If

                If itemListUtility.GetSelectedItemCount > 0 Then
                    If itemListUtility.GetSelectedItemCount > 1 Then
                        ' With several items selected only the layout commands can be used; when
                        ' CheckExItemArray is true for the set, only Add Total is offered.
                        If appclass.frmUtility.CheckExItemArray(comDragItem) Then
                            ContextStrip1_AddCol.Enabled = False
                            ContextStrip1_AddRow.Enabled = False
                            ContextStrip1_AddTotal.Enabled = True
                        Else
                            ContextStrip1_AddCol.Enabled = True
                            ContextStrip1_AddRow.Enabled = True
                            ContextStrip1_AddTotal.Enabled = True
                        End If
                        ' The mask field is blanked for a multi-selection, since there is no
                        ' single item whose mask can be shown.
                        ContextStrip1_TextBox_MaskString.Text = ""
                    Else
                        ' With a single selection the second Tag field is the item id that the
                        ' lookups below use.
                        id = Integer.Parse(work(1))
                        ContextStrip1_Preview.Enabled = True
                        ContextStrip1_Master.Enabled = True
                        ContextStrip1_Datadisplayrank.Enabled = True
                        ContextStrip1_Menu_MaskString.Enabled = True
                        ContextStrip1_AddCol.Enabled = True
                        ContextStrip1_AddRow.Enabled = True
                        ContextStrip1_AddTotal.Enabled = True
                        ContextStrip1_TextBox_MaskString.Text = appclass.cNowDoc.GetItemAttributeData(CStr(id), "maskCode")
                        ' The Master command's icon shows whether the item already has an external
                        ' master link.
                        If appclass.cNowDoc.GetExtMasterSee(id).Length < 1 Then
                            ContextStrip1_Master.Image = My.Resources.tableLink
                        Else
                            ContextStrip1_Master.Image = My.Resources.tableLinkOk
                        End If
                        ' Items whose IsItemListId result is 1, 2, 5 or 6 cannot be previewed,
                        ' linked to a master, re-ranked or added as a column or row; Add Total
                        ' stays enabled.
                        Select Case appclass.cSub.IsItemListId(id)
                            Case 5, 6, 1, 2
                                ContextStrip1_Preview.Enabled = False
                                ContextStrip1_Master.Enabled = False
                                ContextStrip1_Datadisplayrank.Enabled = False
                                ContextStrip1_AddCol.Enabled = False
                                ContextStrip1_AddRow.Enabled = False
                        End Select

                        ' Edit and Delete are offered only when OperationControlGroup(4) is false,
                        ' and only for item kinds 1 to 5, which match the kinds FieldItemEdit and
                        ' FieldItemDelete handle.
                        If Not appclass.cSub.OperationControlGroup(4) Then
                            Select Case appclass.cSub.IsItemListId(id)
                                Case 1, 2, 3, 4, 5
                                    ContextStrip1_Edit.Enabled = True
                                    ContextStrip1_Delete.Enabled = True
                            End Select
                        End If

                    End If
                    ' For table type 9, Add Row and Add Total need a version of at least 30; an
                    ' empty version or, for example, "25" turns both off. This is applied after
                    ' the selection-based checks, so it overrides them.
                    If appclass.cNowDoc.GetTableType = 9 Then
                        If appclass.cNowDoc.GetEAVersion.Length > 0 Then
                            If Integer.Parse(appclass.cNowDoc.GetEAVersion) < 30 Then
                                ContextStrip1_AddRow.Enabled = False
                                ContextStrip1_AddTotal.Enabled = False
                            End If
                        Else
                            ContextStrip1_AddRow.Enabled = False
                            ContextStrip1_AddTotal.Enabled = False
                        End If
                    End If
                End If
                ContextStrip_Item.Show(TreeView0, coord)
            End If
            ' The menu takes focus, so KeyUp may never arrive; clearing the flags stops the next
            ' click from acting as a Ctrl or Shift click.
            ctrlKey = False
            shiftKey = False
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then

        End If
    End Sub

    Private Sub TreeView0_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView0.ItemDrag
        Dim tempNode As TreeNode
        Dim work() As String
        Dim loopIndex As Integer
        Dim selNode As Integer
        ' The dragged node becomes the tree's selected node so the drag and the later menu
        ' commands use the same node.
        TreeView0.SelectedNode = CType(e.Item, TreeNode)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            '------------------ドラッグアンドドロップの図
            tempNode = CType(e.Item, TreeNode)
            work = Split(tempNode.Tag, "*@/-*")
            itemListUtility.DragItemClear()
            
            ' Dragging an item drags every highlighted item, not only the one under the mouse.
            If work(0).Equals("ITEM") Then
                If appclass.cNowDoc.GetTableType > 0 Then
                    comDragItem = itemListUtility.GetDragItem(TreeView0.Nodes(0))
                Else
                    For selNode = 0 To TreeView0.GetNodeCount(False) - 1
                        comDragItem = itemListUtility.GetDragItem(TreeView0.Nodes(selNode))
                    Next
                End If
            Else
                ' A group in state "0" cannot be dragged; other groups drag their members through
                ' GetDragGroup.
                If work(1).Equals("0") Then
                    Exit Sub
                End If
                comDragItem = itemListUtility.GetDragGroup(tempNode)
            End If

            'ドラッグアンドドロップ機能の定義
            If Not appclass.frmLayoutDialog Is Nothing Or Not (appclass.frmDrillThrough Is Nothing) Or Not (appclass.frmDrillPattern Is Nothing) Or Not (appclass.frmSearchCondition Is Nothing) Then '別のフォームあり
                If Not (appclass.frmLayoutDialog Is Nothing) Then
                    appclass.frmActiveLayoutBase.ListView1.AllowDrop = True
                    appclass.frmActiveLayoutBase.ListView2.AllowDrop = True
                    ' Layout ListViews refuse drops when CheckExItemArray is true for the dragged
                    ' set, the same test that limits the context menu to Add Total.
                    If appclass.frmUtility.CheckExItemArray(comDragItem) Then
                        appclass.frmActiveLayoutBase.ListView1.AllowDrop = False
                        appclass.frmActiveLayoutBase.ListView2.AllowDrop = False
                    End If
                End If
                Me.DoDragDrop(comDragItem, DragDropEffects.Copy)
            Else
                Dim strDragItem As String = String.Empty
                Dim strCtrl As String
                ' Records whether Ctrl was held at drag start as "1" or "0" and puts it before
                ' every item in the string payload.
                If ctrlKey Then
                    strCtrl = "1"
                Else
                    strCtrl = "0"
                End If
                For loopIndex = 0 To comDragItem.Count - 1
                    ' Each drag entry is a comma-separated string whose second field is taken as
                    ' the item id; for example, ids 12 and 15 with Ctrl up produce
                    ' delimiter+"0"+"12" and delimiter+"0"+"15" joined by a comma.
                    work = Split(comDragItem(loopIndex), ",")
                    If strDragItem.Length > 0 Then
                        strDragItem += ","
                    End If
                    strDragItem = strDragItem & _
                    appclass.cSub.GetSystemCondDelmit & strCtrl & work(1)

                Next
                Me.DoDragDrop(strDragItem, DragDropEffects.Copy)
            End If
        End If

    End Sub

    Private Sub TreeView0_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView0.DragEnter
        ' Only ListView items, ListView selections and tree nodes are accepted, which lets layout
        ' items be dragged back here to remove them; anything else shows the no-drop cursor.
        If e.Data.GetDataPresent(GetType(ListViewItem)) Then
            e.Effect = DragDropEffects.Move
        ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
            e.Effect = DragDropEffects.Move
        ElseIf e.Data.GetDataPresent(GetType(TreeNode)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Private Sub TreeView0_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView0.DragDrop
        If (e.Data.GetDataPresent(GetType(System.Windows.Forms.ListViewItem))) Then
            Dim lvi As ListViewItem = CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem) 'ドラッグされるアイテム
            Dim index As Integer = lvi.Index
            ' The last character of the source ListView's name is taken as the dimension number; a
            ' name not ending in a digit makes CInt throw.
            Dim nowJigen As Integer = CInt(Microsoft.VisualBasic.Right(lvi.ListView.Name, 1))
            ' Dimensions below 4 are layout dimensions held in the document, so the entry is
            ' removed from the document as well as from the list; higher numbers only drop the
            ' ListView item.
            If nowJigen < 4 Then
                Dim listview1 As ListView = lvi.ListView '次元によるLayoutLeft/LayoutTop/LayoutFlex
                appclass.cNowDoc.DspDeleteJigen(nowJigen, index) '表示するときはすぐデータ変換しない
                ' After the delete, DspInsertJigen(0, 0) is called each time, matching the
                ' multi-item path below.
                appclass.cNowDoc.DspInsertJigen(0, 0)
                lvi.Remove()
                If Not appclass.frmPropertyDialog Is Nothing Then

                    ' An emptied list clears the property dialog's item combo and returns it to
                    ' its first tab; otherwise the combo is updated to the entry just above the
                    ' removed index.
                    If listview1.Items.Count < 1 Then
                        appclass.frmPropertyDialog.ComboBox2.Items.Clear()
                        appclass.frmPropertyDialog.PropertyGrid0.Refresh()
                        appclass.frmPropertyDialog.TabControl1.SelectedTab = appclass.frmPropertyDialog.TabPage0
                    Else
                        appclass.frmPropertyDialog.ComboBox2_UpDate(nowJigen, index - 1)
                    End If
                End If
                If Not appclass.frmActiveLayoutBase Is Nothing Then
                    ' Dimension 3 updates total sorting, other dimensions update sum display, then
                    ' the status bar and detail view are refreshed and the first remaining item is
                    ' reselected if any are left.
                    If nowJigen = 3 Then
                        appclass.frmUtility.SetAllTotalSort()
                    Else
                        appclass.frmUtility.SetAllSumDisplay(nowJigen)
                    End If
                    appclass.frmLayoutDialog.StatusBarLayout()
                    If appclass.cNowDoc.GetJigenSuu(nowJigen) > 0 Then
                        appclass.frmActiveLayoutBase.SelectedListviewItem(listview1, 0)
                    End If
                    appclass.frmActiveLayoutBase.DiplayChange_Meisai()
                End If


            Else
                lvi.Remove()
            End If

        ElseIf (e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection))) Then
            Dim lvis As ListView.SelectedListViewItemCollection = CType(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)
            Dim listview1 As ListView = lvis(0).ListView 'ドラッグした元のListView
            Dim lvi As ListViewItem 'ドラッグされるアイテム
            Dim index As Integer
            Dim nowJigen As Integer

            ' Walks backwards so each removal happens at a higher index than the items still
            ' waiting; removing forward would shift their Index values and delete the wrong layout
            ' entries.
            For itemLoop As Integer = lvis.Count - 1 To 0 Step -1
                lvi = lvis(itemLoop)
                index = lvi.Index
                nowJigen = CInt(Microsoft.VisualBasic.Right(lvi.ListView.Name, 1))
                If nowJigen < 4 Then
                    appclass.cNowDoc.DspDeleteJigen(nowJigen, index) '表示するときはすぐデータ変換しない
                    appclass.cNowDoc.DspInsertJigen(0, 0)
                    appclass.frmActiveLayoutBase.MyRemove(lvi)
                Else
                    lvi.Remove()
                End If
            Next

            ' After the loop, nowJigen and index hold the values of the first selected item, so
            ' the refresh uses its dimension and position; all items are assumed to come from the
            ' one ListView read from lvis(0).
            If nowJigen < 4 Then
                If Not appclass.frmPropertyDialog Is Nothing Then
                    If listview1.Items.Count < 1 Then
                        appclass.frmPropertyDialog.ComboBox2.Items.Clear()
                        appclass.frmPropertyDialog.PropertyGrid0.Refresh()
                        appclass.frmPropertyDialog.TabControl1.SelectedTab = appclass.frmPropertyDialog.TabPage0
                    Else
                        appclass.frmPropertyDialog.ComboBox2_UpDate(nowJigen, index - 1)
                    End If
                End If
                If Not appclass.frmActiveLayoutBase Is Nothing Then
                    If nowJigen = 3 Then
                        appclass.frmUtility.SetAllTotalSort()
                    Else
                        appclass.frmUtility.SetAllSumDisplay(nowJigen)
                    End If
                    appclass.frmLayoutDialog.StatusBarLayout()
                    If appclass.cNowDoc.GetJigenSuu(nowJigen) > 0 Then
                        appclass.frmActiveLayoutBase.SelectedListviewItem(listview1, 0)
                    End If
                    appclass.frmActiveLayoutBase.DiplayChange_Meisai()
                End If
            End If
        End If

    End Sub

 
    ''' <summary>
    ''' A collapsed form is at most 40 pixels tall; double-clicking the title bar toggles between
    ''' that strip and the saved size. The message is not passed on, so the usual maximize on
    ''' double-click never happens.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef md As System.Windows.Forms.Message)
        'タイトルバーのダブルクリックでフォームをたたむ／元に戻す
        If md.Msg = WM_NCLBUTTONDBLCLK Then
            If Me.Size.Height < 41 Then
                ' MinimumSize is raised back to 200x200 before the saved size is applied.
                Me.MinimumSize = New Size(200, 200)
                Me.Size = New Size(form_width, form_hight)
            Else
                form_width = Me.Size.Width
                form_hight = Me.Size.Height
                ' MinimumSize is lowered first, because a form cannot be made smaller than its
                ' minimum size; collapsed, the form is 130 pixels wide and one caption bar high.
                Me.MinimumSize = New Size(130, 0)
                Me.Size = New Size(130, System.Windows.Forms.SystemInformation.CaptionHeight) 'たたむ時のタイトルバーの大きさを設定する。

            End If
        Else
            MyBase.WndProc(md)
        End If
    End Sub


    ''' <summary>
    ''' Opens the item rearrangement dialog modally; the Finally block disposes it even if
    ''' ShowDialog throws.
    ''' </summary>
    Private Sub ShowItemListRearrangeMent()
        '---------------------------------------------------------------------
        '項目の並び替えダイアログを表示する
        '---------------------------------------------------------------------
        Dim frmX As New ItemListRearrangementDialog(appclass)
        Try
            'フォームの表示
            frmX.ShowDialog()
        Finally
            If Not frmX Is Nothing Then frmX.Dispose()
        End Try
    End Sub

    Private Sub MasterReference()
        '---------------------------------------------------------------------
        '外部マスタを参照する
        '---------------------------------------------------------------------
        Dim work() As String
        ' Works only on a leaf node, since nodes with children are groups, and uses its second Tag
        ' field as the item id for the external master dialog.
        If TreeView0.SelectedNode Is Nothing Then : Exit Sub : End If
        Dim tempNode As TreeNode = TreeView0.SelectedNode
        If tempNode.GetNodeCount(False) > 0 Then : Exit Sub : End If


        work = Split(tempNode.Tag, "*@/-*")

        Dim wForm As OutsideMasterDialog = New OutsideMasterDialog(appclass)
        wForm.comCId = Integer.Parse(work(1))
        Try
            'フォームの表示
            wForm.ShowDialog()
        Finally
            If Not wForm Is Nothing Then wForm.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Reads the item's current display ranking, lets GuideDataPattern edit it and stores the
    ''' result back; any exception, including an id that fails to parse, quietly ends the command.
    ''' </summary>
    Private Sub DataDisplayRank()
        '---------------------------------------------------------------------
        'データの表示順位を変える
        '---------------------------------------------------------------------
        Try
            Dim work() As String, cID As Integer
            If TreeView0.SelectedNode Is Nothing Then : Exit Sub : End If
            Dim tempNode As TreeNode = TreeView0.SelectedNode
            If tempNode.GetNodeCount(False) > 0 Then : Exit Sub : End If


            work = Split(tempNode.Tag, "*@/-*")
            cID = Integer.Parse(work(1))
            ' The first argument 0 is passed to both the Get and Set calls, so the ranking is read
            ' and written under the same key.
            Dim tempRank As String = appclass.cmdutil.GuideDataPattern(False, 0, appclass.cNowDoc.GetDisplayRankingData(0, cID))
            appclass.cNowDoc.SetDisplayRankingData(0, cID, tempRank)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Picks the editor by IsItemListId kind: 1 calculated item, 2 calculation pattern, 3 SQL
    ''' function, 5 after-calculation expansion; other kinds do nothing, but the list is reloaded in
    ''' every case. Errors are swallowed.
    ''' </summary>
    Private Sub FieldItemEdit()
        '---------------------------------------------------------------------
        'スロットに登録アイテムの編集などを行う
        '---------------------------------------------------------------------
        Try
            If TreeView0.SelectedNode Is Nothing Then : Exit Sub : End If
            Dim tempNode As TreeNode = TreeView0.SelectedNode
            Dim work() As String
            Dim id As Integer
            work = Split(tempNode.Tag, "*@/-*")
            id = Integer.Parse(work(1))

            Select Case appclass.cSub.IsItemListId(id)
                Case 1
                    appclass.calcCtl.CalcItemEdit(id)
                Case 2
                    appclass.cmdutil.EaCalcPatern(1, CStr(id))
                Case 3
                    appclass.cmdutil.SQLFunction(CStr(id))
                Case 5
                    appclass.frmUtility.ShowAfterCalcExpansionDialog(0, 1, CStr(id))
            End Select
            DocumentLoad()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Each kind runs its own usage check first and deletes only when that check returns 0, so
    ''' items still used elsewhere are kept; the list is then reloaded and errors are swallowed.
    ''' </summary>
    Private Sub FieldItemDelete()
        '---------------------------------------------------------------------
        'スロットに登録アイテムの削除を行う
        '---------------------------------------------------------------------

        Try
            If TreeView0.SelectedNode Is Nothing Then : Exit Sub : End If
            Dim tempNode As TreeNode = TreeView0.SelectedNode
            Dim work() As String
            Dim id As Integer
            work = Split(tempNode.Tag, "*@/-*")
            id = Integer.Parse(work(1))
            Select Case appclass.cSub.IsItemListId(id)
                Case 1
                    If (appclass.cSub.ItemIdSumConditionAndLayoutCheck(1, id, tempNode.Text) = 0) Then
                        appclass.calcCtl.DeleteCalcItem(id)
                    End If
                Case 2
                    If appclass.cNowDoc.CheckPostCalPatterInfoItem(id, 1) = 0 Then
                        appclass.cNowDoc.DeletePostCalPatterInfo(id)
                    End If
                Case 3
                    If appclass.cNowDoc.CheckSqlFunctionItem(id, 1) = 0 Then
                        appclass.cNowDoc.DeleteSqlFunctionCustom(id)
                    End If
                Case 5
                    If (appclass.cSub.ItemIdSumConditionAndLayoutCheck(1, id, tempNode.Text) = 0) Then
                        ' Kind 5 is removed by updating the extended post info with mode 2 and an
                        ' empty value.
                        appclass.cNowDoc.SetExtPostInfoUpdate(2, CStr(id), "") '条件があるものは先に削除条件側で処理（id＝ext+cid）
                    End If
            End Select
            DocumentLoad()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Public so that code outside this form can reload the tree after it changes the document.
    ''' </summary>
    Public Sub DocumentLoad()
        itemListUtility.DocumentLoad()
        '---------------------------------------------------------------------
        '一覧情報を表示するアイテムリストの表示を行う
        '---------------------------------------------------------------------
    End Sub

    '----------------------------------------------------------
    '[アイテムリスト:実データエリアの右クリックメニュー]
    '----------------------------------------------------------
    '右クリックのプロパティ
    Private Sub ContextStrip1_Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip1_Edit.Click
        ' The Edit and Delete menu items are enabled only for a single selected item of kinds 1 to
        ' 5, as set in TreeView0_MouseUp.
        FieldItemEdit()
    End Sub
    Private Sub ContextStrip1_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip1_Delete.Click
        FieldItemDelete()
    End Sub


    Private Sub ToolStripMenu_EaCalcPattern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenu_EaCalcPattern.Click
        ' Each add command opens its editor and then reloads the tree so a new item appears at
        ' once.
        appclass.cmdutil.EaCalcPatern(0, "")
        DocumentLoad()
    End Sub

    Private Sub ToolStripMenu_EaCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenu_EaCalc.Click
        appclass.calcCtl.CalcItemManualInput()
        DocumentLoad()
    End Sub

    Private Sub ToolStripMenu_DatalizerCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenu_DatalizerCalc.Click
        appclass.frmUtility.ShowAfterCalcExpansionDialog(0, 0, "")
        DocumentLoad()
    End Sub

    Private Sub ToolStripButton_ExDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_ExDatabase.Click
        appclass.cmdutil.EXparam()
    End Sub

    ''' <summary>
    ''' Saves whatever is in the mask text box as the selected item's mask code when the menu
    ''' closes; the mask menu is enabled only for a single selection, so a blank multi-selection
    ''' mask is never written.
    ''' </summary>
    Private Sub ContextStrip_Item_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles ContextStrip_Item.Closed
        Try
            If Not ContextStrip1_Menu_MaskString.Enabled Then : Exit Sub : End If
            If TreeView0.SelectedNode Is Nothing Then : Exit Sub : End If
            Dim tempNode As TreeNode = TreeView0.SelectedNode
            Dim work() As String
            Dim id As Integer
            work = Split(tempNode.Tag, "*@/-*")
            id = Integer.Parse(work(1))
            appclass.cNowDoc.SetItemAttributeData(CStr(id), "maskCode", ContextStrip1_TextBox_MaskString.Text)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns rearrangement, view change, item sort, calculated item entry and external database on
    ''' or off together.
    ''' </summary>
    Public Sub WebModeLimitfunction(ByVal bool As Boolean)
        ToolStripButton_Rearrangement.Enabled = bool
        ToolStripButton_ViewChang.Enabled = bool
        ContextStrip2_ItemSort.Enabled = bool
        ToolStripMenu_EaCalc.Enabled = bool
        ToolStripButton_ExDatabase.Enabled = bool
    End Sub

End Class
