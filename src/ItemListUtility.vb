' Drives a tree-view dialog that lists the current document's items and pushes chosen items into a
' layout. DocumentLoad fills the tree from the document held by the shared AddinDatalizerClass
' instance. It builds either a flat list grouped by consecutive Rel2 values or a list rebuilt from
' a stored group definition, and DisplayItemChang switches between the two. Every node carries a
' Tag string split by the "*@/-*" separator: "GROUP" nodes, and "ITEM" nodes that also hold the
' item id and a running position. Selection, range highlighting, counting, drag lists and
' AddItemToLayout all re-read these Tags, and they treat a node as selected when its background is
' SystemColors.Highlight or it is the tree's selected node. Call InitializeControl and
' DocumentLoad before the other methods, and FormClosed once when the dialog closes.
Imports System.Windows.Forms

Public Class ItemListUtility
    Private appclass As AddinDatalizerClass
    Private comForm As ItemListDialog

    ''' <summary>
    ''' Per-item comment text from the document, keyed by item id as text. Filled by DocumentLoad
    ''' and read first by AfterSelectItem and CreateToolTipComment, before the document's own
    ''' comment.
    ''' </summary>
    Private dictComment As New Dictionary(Of String, String)

    ''' <summary>
    ''' True while the tree shows the view built by CreateItemListDatlizer and False after
    ''' CreateItemListEA. DisplayItemChang reads it to pick the other view.
    ''' </summary>
    Private bool_view As Boolean
    ''' <summary>
    ''' Tracks whether GroupExpandAll last expanded (True) or collapsed (False) the tree. Callers
    ''' set it to False before calling GroupExpandAll to force a full expand.
    ''' </summary>
    Private bool_expand As Boolean
    ''' <summary>
    ''' Running counter that is stamped into each ITEM Tag as field 2, so items are numbered 0, 1,
    ''' 2... in creation order. RangeSelectedItemColor compares against these numbers.
    ''' </summary>
    Private itemCount As Integer
    ''' <summary>
    ''' Counts only the items added by the reconstruction builders, so DocumentLoad can add it to
    ''' GetJigenSuu(11) for the total.
    ''' </summary>
    Private itemCount_Ea As Integer
    Private itemCount_Total As Integer
    ''' <summary>
    ''' Scratch counter refilled by GetSelectItemCount each time DisplayItemCount runs case 2.
    ''' </summary>
    Private itemCount_Select As Integer

    ''' <summary>
    ''' Shared list of comma-joined item descriptions built for drag and add operations. GetDragItem
    ''' and GetDragGroup return this same instance rather than a copy.
    ''' </summary>
    Private dragItem As New ArrayList
    Private dragItem_Count As Integer

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal frm As ItemListDialog)
        appclass = app
        comForm = frm
    End Sub

    '項目一覧コントロール初期設定
    Public Sub InitializeControl()
        ' Apply colours and mark the item list as open in the command bar, and in the layout
        ' dialog's menu when that dialog exists. FormClosed reverses the last two.
        appclass.frmColorSetting.ColorSetting(comForm)
        appclass.cmdbarCtl.ItemList(0)

        If appclass.frmLayoutDialog IsNot Nothing Then
            appclass.frmLayoutDialog.Display_ItemList.Checked = True
        End If


        comForm.Text = appclass.cSub.GetDrsumString("FORM_002")


        ' Assigning an empty ContextMenu replaces the text boxes' built-in edit menu, so
        ' right-clicking them shows nothing.
        comForm.TextBox_Table.ContextMenu = New System.Windows.Forms.ContextMenu
        comForm.TextBox_Comment1.ContextMenu = New System.Windows.Forms.ContextMenu
        comForm.TextBox_ItemName.ContextMenu = New System.Windows.Forms.ContextMenu
        comForm.TextBox_Comment2.ContextMenu = New System.Windows.Forms.ContextMenu

        ' Restore the saved size, then read field 4 of the same comma-separated form info. "0"
        ' toggles the table-info rows via DisplayTableInfo, which flips whatever heights the
        ' designer set.
        appclass.frmUtility.GetFormSize(comForm, appclass.cSub.GetFormInfo(1))


        Dim info() As String = Split(appclass.cSub.GetFormInfo(1), ",")
        If info(4).Equals("0") Then
            DisplayTableInfo()
        End If

        Dim ServerInfo As String
        ' Two-line tooltip on the table name box: the server name on the first line and the
        ' virtual directory path on the second, each behind a resource label.
        ServerInfo = appclass.cSub.GetDrsumString("COMMON_041") & " : " & appclass.cNowDoc.GetServerName() & System.Environment.NewLine & appclass.cSub.GetDrsumString("COMMON_042") & " : " & appclass.cNowDoc.GetVDirPath()
        comForm.ToolTip1.SetToolTip(comForm.TextBox_Table, ServerInfo)

        AuthoritySetting()
    End Sub

    '項目一覧コントロールにデータ設定
    Public Sub DocumentLoad()

        ' Loads comments, header fields and the tree for the current document. Resets counters
        ' first, so it can be called again on reload.
        Dim strComment, Comment() As String

        strComment = appclass.cNowDoc.GetItemsComment
        dictComment.Clear()
        ' The comment string is a list of "id<TAB>text" records split by "*@/-*". For example
        ' "12\tA*@/-*15\tB" gives {"12":"A","15":"B"}. Empty records are skipped, and a repeated
        ' id keeps the last text.
        If strComment.Length > 0 Then
            Comment = Split(strComment, "*@/-*")
            Dim i As Integer
            For i = 0 To UBound(Comment)
                If Comment(i).Length >= 1 Then
                    Dim info() As String = Split(Comment(i), vbTab)
                    dictComment(info(0)) = info(1)
                End If
            Next
        End If

        comForm.TextBox_Table.Text = appclass.cNowDoc.GetCQueryName()
        comForm.TextBox_Update.Text = appclass.cNowDoc.GetTableUpTime

        comForm.TextBox_Comment1.Text = appclass.cNowDoc.GetTableComment

        itemCount = 0
        itemCount_Ea = 0
        ' An empty group-item string means no stored grouping, so the flat list is built and the
        ' total is GetJigenSuu(99). Otherwise the grouped view is built and the total is the
        ' reconstructed item count plus GetJigenSuu(11).
        If appclass.cNowDoc.GetItemsGroupItem.Length < 1 Then
            CreateItemListEA()
            itemCount_Total = appclass.cNowDoc.GetJigenSuu(99)
        Else
            CreateItemListDatlizer()
            itemCount_Total = itemCount_Ea + appclass.cNowDoc.GetJigenSuu(11)
        End If

        ' Forcing bool_expand to False makes GroupExpandAll expand every node instead of toggling
        ' to collapsed.
        bool_expand = False
        GroupExpandAll()

        ' Show "0/total" in the count label until a selection is made.
        DisplayItemCount(0, Nothing)

        ' Output mode 0 passes True to WebModeLimitfunction; every other mode passes False.
        If appclass.cNowDoc.GetViewParamOutMode = 0 Then
            comForm.WebModeLimitfunction(True)
        Else
            comForm.WebModeLimitfunction(False)
        End If
    End Sub

    '項目一覧コントロールを閉じた後の処理
    Public Sub FormClosed()
        ' Form size is saved only when the client setting is 1 and the form is taller than 50
        ' pixels. This keeps a collapsed or minimised height from being stored.
        If cClientSettings.Instance.SysFormPosition = 1 And comForm.Height > 50 Then
            appclass.cSub.SetFormInfo(1, appclass.frmUtility.SetFormSize(comForm))
        End If

        appclass.cmdbarCtl.ItemList(1)
        If appclass.frmLayoutDialog IsNot Nothing Then
            appclass.frmLayoutDialog.Display_ItemList.Checked = False
        End If

        ' Clearing the shared reference lets other code see that the item list dialog is no longer
        ' open. PreviewItem reads this reference for positioning.
        appclass.frmItemListDialog = Nothing
    End Sub

    '項目一覧作成
    Private Sub CreateItemListEA()

        ' Builds the flat view: clears the tree, adds a bold root named after the query when the
        ' table type is above 0, and lists all items under it or at top level.
        Dim rootnd As TreeNode = Nothing

        comForm.TreeView0.BeginUpdate()

        comForm.TreeView0.Nodes.Clear()

        comForm.ToolStripButton_ViewChang.Image = My.Resources.EAlist

        ' For table type 0 or below, rootnd stays Nothing and the Rel2 groups become top-level
        ' nodes. Selection and counting methods rely on this shape when they branch on
        ' GetTableType.
        If appclass.cNowDoc.GetTableType > 0 Then
            rootnd = CreateRootGroup()
        End If

        CreateEAItemList(rootnd, 0)

        comForm.TreeView0.EndUpdate()

        bool_view = False

    End Sub

    'root作成
    Private Function CreateRootGroup() As TreeNode
        Dim nd As TreeNode
        ' Root node Tag is "GROUP*@/-*0". Both builders place it at index 0, and
        ' CreateReconstructionItem and CreateReconstructionGroup add their nodes under Nodes(0).
        nd = New TreeNode(appclass.cNowDoc.GetCQueryName)
        nd.ImageIndex = 4
        nd.SelectedImageIndex = 4
        nd.NodeFont = New Font(comForm.TreeView0.Font.Name, comForm.TreeView0.Font.Size, FontStyle.Bold)
        SetItemColor(0, nd)
        nd.Tag = "GROUP*@/-*0"
        comForm.TreeView0.Nodes.Add(nd)

        Return nd
    End Function

    'EA項目一覧作成
    Private Sub CreateEAItemList(ByVal pnd As TreeNode, ByVal type As Integer)

        ' Walks the ids in list 0 and adds an ITEM node for each, grouped under a new GROUP node
        ' every time Rel2 differs from the previous item's. Example: Rel2 values A, A, B, A give
        ' three groups (A, B, A), not two. With type 1, only ids of 1000 or more are taken.
        Dim cId As Integer
        Dim item(), Tag() As String

        Dim itemgroup As TreeNode = Nothing
        Dim nd As TreeNode

        Dim pos, newRel2, Tag2 As String
        Dim ImageIndex As Integer

        ' pos holds the Rel2 of the last group made. Because it starts empty, a leading run of
        ' items whose Rel2 is empty creates no group, and those items are skipped while itemgroup
        ' is still Nothing.
        newRel2 = String.Empty
        pos = String.Empty
        ' One four-slot array is reused for every node and joined into a fresh string each time.
        ' Slots a GROUP write does not set keep values from the previous item.
        ReDim Tag(3)

        For i As Integer = 0 To appclass.cNowDoc.GetJigenSuu(99) - 1
            cId = appclass.cNowDoc.GetJigenId(0, i)
            If Not (type = 1) OrElse cId >= 1000 Then
                newRel2 = appclass.cNowDoc.GetJigenRel2(cId)
                If Not pos = newRel2 Then
                    nd = New TreeNode(newRel2)
                    nd.NodeFont = New Font(comForm.TreeView0.Font.Name, comForm.TreeView0.Font.Size, FontStyle.Bold)
                    SetItemColor(0, nd)

                    Tag(0) = "GROUP"

                    ' The group's Tag(1) and icon come from whether the first id of the run passes
                    ' IsNomalItemId: "1" when it does, "2" when it does not.
                    If appclass.cSub.IsNomalItemId(cId) Then
                        Tag(1) = "1"
                        nd.ImageIndex = 6
                        nd.SelectedImageIndex = 6
                    Else
                        Tag(1) = "2"
                        nd.ImageIndex = 8
                        nd.SelectedImageIndex = 8
                    End If

                    nd.Tag = String.Join("*@/-*", Tag)

                    If pnd Is Nothing Then
                        comForm.TreeView0.Nodes.Add(nd)
                    Else
                        pnd.Nodes.Add(nd)
                    End If

                    pos = newRel2
                    itemgroup = nd
                End If

                If itemgroup IsNot Nothing Then
                    item = Split(appclass.cNowDoc.GetJigen2(cId), vbTab)
                    Tag2 = item(0)

                    nd = New TreeNode(Tag2)
                    ' Ids whose IsItemListId result is 1, 2, 5 or 6 get image 3. All other ids get
                    ' the image chosen from their Jigen type.
                    Select Case appclass.cSub.IsItemListId(cId)
                        Case 1, 2, 5, 6
                            ImageIndex = 3
                        Case Else
                            ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata2(cId))
                    End Select

                    nd.SelectedImageIndex = ImageIndex
                    nd.ImageIndex = ImageIndex

                    Tag(0) = "ITEM"
                    Tag(1) = cId
                    ' Tag(2) is the running position used for range selection; itemCount advances
                    ' only when an item node is actually added.
                    Tag(2) = itemCount
                    Tag(3) = ""

                    nd.ToolTipText = CreateToolTipComment(Integer.Parse(Tag(1)))

                    nd.Tag = String.Join("*@/-*", Tag)
                    nd.NodeFont = New Font(comForm.TreeView0.Font.Name, comForm.TreeView0.Font.Size, FontStyle.Regular)
                    SetItemColor(0, nd)
                    itemgroup.Nodes.Add(nd)

                    itemCount = itemCount + 1
                End If
            End If
        Next
    End Sub

    'SQL項目一覧作成
    Private Sub CreateSQLItemList(ByVal pnd As TreeNode)

        ' Expects "*@/-*"-separated records whose element 0 is skipped, so at least two elements
        ' are needed before anything is added. Each record is tab-separated: field 0 is the id,
        ' field 1 the title, field 3 the type passed to SqlItemKataToString.
        Dim strjigen As String
        Dim item(), jigen(), Tag() As String

        ReDim Tag(3)

        strjigen = appclass.cNowDoc.GetSqlFunctionCustom()
        item = Split(strjigen, "*@/-*")

        If item.Length > 1 Then
            Dim DefaultNode As TreeNode
            Dim nd As TreeNode
            Dim title As String
            Dim ImageIndex As Integer

            nd = New TreeNode(appclass.cSub.GetDrsumString("COMMON_114"))
            nd.ImageIndex = 8
            nd.SelectedImageIndex = 8
            nd.NodeFont = New Font(comForm.TreeView0.Font.Name, comForm.TreeView0.Font.Size, FontStyle.Bold)
            SetItemColor(0, nd)

            Tag(0) = "GROUP"
            Tag(1) = "2"
            nd.Tag = String.Join("*@/-*", Tag)

            If pnd Is Nothing Then
                comForm.TreeView0.Nodes.Add(nd)
            Else
                pnd.Nodes.Add(nd)
            End If

            DefaultNode = nd
            For i As Integer = 1 To UBound(item)
                jigen = Split(item(i), vbTab)

                title = jigen(1)

                nd = New TreeNode(title)
                ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cSub.SqlItemKataToString(jigen(3)))

                nd.SelectedImageIndex = ImageIndex
                nd.ImageIndex = ImageIndex

                Tag(0) = "ITEM"
                Tag(1) = jigen(0)
                Tag(2) = itemCount
                Tag(3) = ""

                nd.Tag = String.Join("*@/-*", Tag)

                ' Field 0 must parse as an integer, otherwise Integer.Parse throws here.
                nd.ToolTipText = CreateToolTipComment(Integer.Parse(Tag(1)))
                nd.NodeFont = New Font(comForm.TreeView0.Font.Name, comForm.TreeView0.Font.Size, FontStyle.Regular)
                DefaultNode.Nodes.Add(nd)
                itemCount = itemCount + 1
            Next
        End If
    End Sub

    '計算項目一覧作成
    Private Sub CreateCalcItemList(ByVal pnd As TreeNode)
        ' Adds one GROUP node holding an ITEM for every entry in the document's post list. It uses
        ' each entry's ListName as the text and ListId as Tag(1), and all of them get image 3.
        Dim DefaultNode, nd As TreeNode
        Dim title As String
        Dim Tag() As String
        title = String.Empty

        ReDim Tag(3)

        If appclass.cNowDoc.GetPostListCount() > 0 Then
            nd = New TreeNode(appclass.cSub.GetDrsumString("COMMON_082"))
            nd.ImageIndex = 8
            nd.SelectedImageIndex = 8
            nd.NodeFont = New Font(comForm.TreeView0.Font.Name, comForm.TreeView0.Font.Size, FontStyle.Bold)
            SetItemColor(0, nd)
            Tag(0) = "GROUP"
            Tag(1) = "2"
            nd.Tag = String.Join("*@/-*", Tag)

            If pnd Is Nothing Then
                comForm.TreeView0.Nodes.Add(nd)
            Else
                pnd.Nodes.Add(nd)
            End If
            DefaultNode = nd

            For i As Integer = 0 To appclass.cNowDoc.GetPostListCount() - 1
                title = appclass.cNowDoc.GetPostListData(i).ListName
                nd = New TreeNode(title)
                nd.SelectedImageIndex = 3
                nd.ImageIndex = 3
                Tag(0) = "ITEM"
                Tag(1) = appclass.cNowDoc.GetPostListData(i).ListId
                Tag(2) = itemCount
                Tag(3) = ""
                nd.Tag = String.Join("*@/-*", Tag)
                nd.NodeFont = New Font(comForm.TreeView0.Font.Name, comForm.TreeView0.Font.Size, FontStyle.Regular)
                DefaultNode.Nodes.Add(nd)
                itemCount = itemCount + 1
            Next
        End If
    End Sub

    '拡張計算項目一覧作成
    Private Sub CreateExCalcItemList(ByVal pnd As TreeNode)
        ' Same record layout as the SQL list: element 0 is skipped, and each tab-separated record
        ' gives the id in field 0 and the title in field 1. Every item uses image 3 and has no
        ' tooltip.
        Dim strjigen As String
        Dim item(), jigen(), Tag() As String

        ReDim Tag(3)

        strjigen = appclass.cNowDoc.GetExtPostInfo()
        item = Split(strjigen, "*@/-*")

        If item.Length > 1 Then
            Dim DefaultNode As TreeNode
            Dim nd As TreeNode
            Dim title As String

            nd = New TreeNode(appclass.cSub.GetDrsumString("COMMON_083"))
            nd.ImageIndex = 8
            nd.SelectedImageIndex = 8
            nd.NodeFont = New Font(comForm.TreeView0.Font.Name, comForm.TreeView0.Font.Size, FontStyle.Bold)
            Tag(0) = "GROUP"
            Tag(1) = "2"
            nd.Tag = String.Join("*@/-*", Tag)

            If pnd Is Nothing Then
                comForm.TreeView0.Nodes.Add(nd)
            Else
                pnd.Nodes.Add(nd)
            End If
            DefaultNode = nd

            For i As Integer = 1 To UBound(item)
                jigen = Split(item(i), vbTab)

                title = jigen(1)

                nd = New TreeNode(title)
                nd.SelectedImageIndex = 3
                nd.ImageIndex = 3
                Tag(0) = "ITEM"
                Tag(1) = jigen(0)
                Tag(2) = itemCount
                Tag(3) = ""
                nd.Tag = String.Join("*@/-*", Tag)
                nd.NodeFont = New Font(comForm.TreeView0.Font.Name, comForm.TreeView0.Font.Size, FontStyle.Regular)
                DefaultNode.Nodes.Add(nd)
                itemCount = itemCount + 1
            Next
        End If
    End Sub

    '外部ファイル項目一覧作成
    Private Sub CreateOutSideItemList(ByVal pnd As TreeNode)
        ' Like the extended list, except the node text is looked up with GetJigen2 from the id in
        ' field 0 rather than read from the record.
        Dim strjigen As String
        Dim item(), jigen(), Tag() As String

        ReDim Tag(3)

        strjigen = appclass.cNowDoc.GetExtItemInfo()
        item = Split(strjigen, "*@/-*")

        If item.Length > 1 Then
            Dim DefaultNode As TreeNode
            Dim nd As TreeNode
            Dim title As String

            nd = New TreeNode(appclass.cSub.GetDrsumString("COMMON_084"))
            nd.ImageIndex = 8
            nd.SelectedImageIndex = 8
            nd.NodeFont = New Font(comForm.TreeView0.Font.Name, comForm.TreeView0.Font.Size, FontStyle.Bold)
            Tag(0) = "GROUP"
            Tag(1) = "2"
            nd.Tag = String.Join("*@/-*", Tag)

            If pnd Is Nothing Then
                comForm.TreeView0.Nodes.Add(nd)
            Else
                pnd.Nodes.Add(nd)
            End If
            DefaultNode = nd

            For i As Integer = 1 To UBound(item)
                jigen = Split(item(i), vbTab)

                title = appclass.cNowDoc.GetJigen2(Integer.Parse(jigen(0)))

                nd = New TreeNode(title)
                nd.SelectedImageIndex = 3
                nd.ImageIndex = 3
                Tag(0) = "ITEM"
                Tag(1) = jigen(0)
                Tag(2) = itemCount
                Tag(3) = ""
                nd.Tag = String.Join("*@/-*", Tag)
                nd.NodeFont = New Font(comForm.TreeView0.Font.Name, comForm.TreeView0.Font.Size, FontStyle.Regular)
                DefaultNode.Nodes.Add(nd)
                itemCount = itemCount + 1
            Next
        End If
    End Sub


    ''' <summary>
    ''' Builds the grouped view from the stored definition, a "*@/-*" list of ":"-separated entries.
    ''' "F:12:15" adds items 12 and 15 directly under the root. Any other first field is a group
    ''' entry: field 1 is the group index and field 2 a comma list of ids.
    ''' </summary>
    Private Sub CreateItemListDatlizer()
        Dim strItems, jigen() As String

        strItems = appclass.cNowDoc.GetItemsGroupItem
        If strItems.Length < 1 Then
            Exit Sub
        End If

        jigen = Split(strItems, "*@/-*")

        comForm.TreeView0.BeginUpdate()
        comForm.TreeView0.Nodes.Clear()
        comForm.ToolStripButton_ViewChang.Image = My.Resources.DTLlist

        Dim rootnd As TreeNode
        ' The tree was just cleared, so this root becomes Nodes(0), the parent the reconstruction
        ' builders add to.
        rootnd = CreateRootGroup()

        For i As Integer = 0 To UBound(jigen)
            If jigen(i).Length < 1 Then
                Continue For
            End If

            Dim item() As String = Split(jigen(i), ":")
            If item(0).Equals("F") Then
                CreateReconstructionItem(item)
            Else
                CreateReconstructionGroup(item)
            End If
        Next

        ' After the stored groups, type 1 appends only ids of 1000 or more from list 0, grouped by
        ' Rel2 under the same root.
        CreateEAItemList(rootnd, 1)

        comForm.TreeView0.EndUpdate()

        bool_view = True
    End Sub

    '再構築項目一覧作成
    Private Sub CreateReconstructionItem(ByVal d() As String)
        ' Each field from index 1 onward is an item id and becomes one ITEM node directly under
        ' the root. Its Tag has three fields, without the empty fourth one the other builders add.
        Dim Tag(2), title As String
        Dim ImageIndex As Integer
        Dim nd As TreeNode

        For i As Integer = 1 To UBound(d)
            Tag(0) = "ITEM"
            Tag(1) = d(i)
            Tag(2) = itemCount
            title = appclass.cNowDoc.GetJigen2(Integer.Parse(Tag(1)))
            ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata2(Integer.Parse(Tag(1))))

            nd = New TreeNode(title)
            nd.ImageIndex = ImageIndex
            nd.SelectedImageIndex = ImageIndex
            nd.ToolTipText = CreateToolTipComment(Integer.Parse(Tag(1)))
            nd.Tag = String.Join("*@/-*", Tag)
            comForm.TreeView0.Nodes(0).Nodes.Add(nd)
            itemCount = itemCount + 1
            itemCount_Ea = itemCount_Ea + 1
        Next
    End Sub

    '再構築項目一覧作成(グループ)
    Private Sub CreateReconstructionGroup(ByVal d() As String)
        Dim groupNum As Integer
        Dim Tag(3), strGroup, title, Tag2, jigen() As String
        Dim rootnd As TreeNode
        Dim nd As TreeNode

        Tag2 = String.Empty
        title = String.Empty

        ' Field 1 of the entry indexes into the "*@/-*" group list, and the name is field 1 of
        ' that ":"-split record. An index past the end, or an empty name, adds nothing.
        strGroup = appclass.cNowDoc.GetItemsGroupList
        groupNum = Integer.Parse(d(1))
        jigen = Split(strGroup, "*@/-*")
        If groupNum >= jigen.Length Then
            Exit Sub
        End If

        Dim item() As String = Split(jigen(groupNum), ":")
        title = item(1)
        If title.Length < 1 Then
            Exit Sub
        End If

        Tag(0) = "GROUP"
        Tag(1) = "1"

        nd = New TreeNode(title)
        nd.ImageIndex = 6
        nd.SelectedImageIndex = 6
        nd.NodeFont = New Font(comForm.TreeView0.Font.Name, comForm.TreeView0.Font.Size, FontStyle.Bold)
        nd.Tag = String.Join("*@/-*", Tag)
        comForm.TreeView0.Nodes(0).Nodes.Add(nd)

        rootnd = nd

        If rootnd IsNot Nothing Then
            ' A group with no id list (fewer than three fields) is kept as an empty GROUP node.
            If d.Length < 3 Then
                Exit Sub
            End If

            ' Ids are comma-separated, and every one must parse as an integer. An empty field
            ' throws at Integer.Parse.
            Dim data() As String = Split(d(2), ",")
            For i As Integer = 0 To UBound(data)
                Tag(0) = "ITEM"
                Tag(1) = data(i)
                Tag(2) = itemCount
                Tag(3) = ""
                Tag2 = appclass.cNowDoc.GetJigen2(Integer.Parse(Tag(1)))

                Dim ImageIndex As Integer = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata2(Integer.Parse(Tag(1))))
                nd = New TreeNode(Tag2)
                nd.ImageIndex = ImageIndex
                nd.SelectedImageIndex = ImageIndex
                nd.ToolTipText = CreateToolTipComment(Integer.Parse(Tag(1)))

                nd.Tag = String.Join("*@/-*", Tag)

                rootnd.Nodes.Add(nd)
                itemCount = itemCount + 1
                itemCount_Ea = itemCount_Ea + 1
            Next
        End If
    End Sub

    '項目数の表示
    Public Sub DisplayItemCount(ByVal id As Integer, ByVal nd As TreeNode)
        ' Updates the "selected/total" label. Case 0 shows "0/total". Case 1 shows the number of
        ' direct children of nd, which must not be Nothing. Case 2 counts highlighted or selected
        ' items across the whole tree. Any other id shows "total/total", e.g. "25/25".
        itemCount_Select = 0
        Select Case id
            Case 0
                comForm.ToolStripLabel_Count.Text = "0/" & itemCount_Total
            Case 1
                comForm.ToolStripLabel_Count.Text = nd.GetNodeCount(False) & "/" & itemCount_Total
            Case 2
                ' Counts within the subtrees of every top-level node.
                For Each tnd As TreeNode In comForm.TreeView0.Nodes
                    GetSelectItemCount(tnd)
                Next
                comForm.ToolStripLabel_Count.Text = itemCount_Select & "/" & itemCount_Total
            Case Else
                comForm.ToolStripLabel_Count.Text = itemCount_Total & "/" & itemCount_Total
        End Select
    End Sub

    '項目表示切替
    Public Sub DisplayItemChang()
        ' Without a stored group definition only the flat view exists, so there is nothing to
        ' switch to.
        If appclass.cNowDoc.GetItemsGroupItem.Length < 1 Then
            Exit Sub
        End If
        itemCount = 0
        ' bool_view is True while the grouped view is shown, so the opposite builder runs and then
        ' sets bool_view for the new view.
        If Not bool_view Then
            CreateItemListDatlizer()
        Else
            CreateItemListEA()
        End If
        bool_expand = False
        GroupExpandAll()
        ' The total here is the new running count plus GetJigenSuu(7).
        itemCount_Total = itemCount + appclass.cNowDoc.GetJigenSuu(7)
        DisplayItemCount(0, Nothing)
    End Sub

    '選択項目数をカウント
    Private Sub GetSelectItemCount(ByVal nd As TreeNode)


        ' Recursive walk that adds one to itemCount_Select for each ITEM node that is highlighted
        ' or is the tree's selected node. GROUP nodes only pass the walk down.
        Dim Tag() As String = Split(nd.Tag, "*@/-*")
        If Tag(0).Equals("ITEM") Then
            If nd.BackColor.Equals(SystemColors.Highlight) Or nd.IsSelected Then
                itemCount_Select = itemCount_Select + 1
            End If
        End If

        For Each ndd As TreeNode In nd.Nodes
            GetSelectItemCount(ndd)
        Next

    End Sub

    ''' <summary>
    ''' Order matters: the Express check runs last and re-hides ToolStripButton_ExDatabase even when
    ''' the group-4 check made it visible.
    ''' </summary>
    Private Sub AuthoritySetting()
        ' When OperationControlGroup(13) is False, the rearrange and view-switch buttons and the
        ' sort menu item are hidden.
        If Not appclass.cSub.OperationControlGroup(13) Then
            comForm.ToolStripButton_Rearrangement.Visible = False
            comForm.ToolStripButton_ViewChang.Visible = False
            comForm.ContextStrip2_ItemSort.Visible = False
        End If
        If appclass.cSub.OperationControlGroup(4) Then
            comForm.ToolStripButton_Custom.Visible = False
            comForm.ToolStripDropDownButton_Calc.Visible = False
            comForm.ToolStripButton_ExDatabase.Visible = False
        Else
            comForm.ToolStripButton_Custom.Visible = True
            comForm.ToolStripDropDownButton_Calc.Visible = True
            comForm.ToolStripButton_ExDatabase.Visible = True
        End If
        If appclass.cSub.IsDatalizerExpress Then
            comForm.ContextStrip1_Separator0.Visible = False
            comForm.ContextStrip1_Datadisplayrank.Visible = False
            comForm.ContextStrip1_Master.Visible = False
            comForm.ContextStrip1_Menu_MaskString.Visible = False
            comForm.ContextStrip2_ItemSort.Visible = False
            comForm.ToolStripButton_ViewChang.Visible = False
            comForm.ToolStripButton_Rearrangement.Visible = False
            comForm.ToolStripMenu_DatalizerCalc.Visible = False
            comForm.ToolStripMenu_EaCalcPattern.Visible = False
            comForm.ToolStripButton_ExDatabase.Visible = False
        End If
    End Sub


#Region "テーブル・項目情報 表示一覧"
    ''' <summary>
    ''' Toggles the two info rows between hidden (height 0) and shown (heights 82 and 62), keyed on
    ''' the current height of row 1.
    ''' </summary>
    Public Sub DisplayTableInfo()
        If comForm.TableLayoutPanel1.RowStyles(1).Height = 0 Then
            comForm.TableLayoutPanel1.RowStyles(1).Height = 82
            comForm.TableLayoutPanel1.RowStyles(2).Height = 62
        Else
            comForm.TableLayoutPanel1.RowStyles(1).Height = 0
            comForm.TableLayoutPanel1.RowStyles(2).Height = 0
        End If
    End Sub
#End Region

    'グループ展開
    Public Sub GroupExpandAll()
        ' Toggles collapse/expand, and does nothing on an empty tree. Expanding also selects the
        ' first top-level node, which fires the form's selection handling for that node.
        If comForm.TreeView0.GetNodeCount(False) > 0 Then
            If bool_expand Then
                comForm.TreeView0.CollapseAll()
                bool_expand = False
            Else
                comForm.TreeView0.ExpandAll()
                comForm.TreeView0.SelectedNode = comForm.TreeView0.Nodes(0)
                bool_expand = True
            End If
        End If
    End Sub

    'データプレビュー
    Public Sub PreviewItem()
        ' Shows a data preview for the selected leaf item. It stops silently when previews are
        ' disabled (count below 1), nothing is selected, the node has children, or CheckExItem is
        ' True for the id.
        Dim datalizerApi As DatalizerApi = Nothing

        If cClientSettings.Instance.SysDataListCount < 1 Then Exit Sub
        If comForm.TreeView0.SelectedNode Is Nothing Then
            Exit Sub
        End If

        Dim nd As TreeNode = comForm.TreeView0.SelectedNode
        If nd.GetNodeCount(False) > 0 Then
            Exit Sub
        End If
        ' Cursor position is captured in tree coordinates before the data request, so the preview
        ' opens where the click happened.
        Dim tPoint As System.Drawing.Point = comForm.TreeView0.PointToClient(System.Windows.Forms.Cursor.Position)
        Dim Tag() As String = Split(nd.Tag, "*@/-*")

        If appclass.frmUtility.CheckExItem(Integer.Parse(Tag(1))) Then
            Exit Sub
        End If

        Try
            datalizerApi = New DatalizerApi(appclass, appclass.cNowDoc)
            ' Requests one row more than the configured preview count for the item id in Tag(1).
            datalizerApi.RsColumnData2(Integer.Parse(Tag(1)), cClientSettings.Instance.SysDataListCount + 1)

            ' If any entry of the returned data list is Nothing, the preview is abandoned; Finally
            ' still disposes the API object.
            For i As Integer = 0 To appclass.cNowDoc.GetJDataListAll().Length - 1
                If appclass.cNowDoc.GetJDataListAll()(i) Is Nothing Then
                    Exit Sub
                End If
            Next

            If Not datalizerApi.RsApiReturn.Equals("P0040") Then
                Dim DataPreviewDialog As New DataPreviewDialog(appclass)
                ' The dialog opens at the item list form's location plus the cursor offset,
                ' shifted 20 pixels down, e.g. form at (100,200) and cursor at (30,40) gives
                ' (130,260).
                Dim tmpX As Integer = appclass.frmItemListDialog.Location.X + tPoint.X
                Dim tmpY As Integer = appclass.frmItemListDialog.Location.Y + tPoint.Y + 20
                DataPreviewDialog.Location = New Point(tmpX, tmpY)
                DataPreviewDialog.comData = appclass.cNowDoc.GetJDataListAll()
                DataPreviewDialog.Show()
            End If


        Catch ex As Exception

        Finally
            If datalizerApi IsNot Nothing Then
                datalizerApi.Dispose()
            End If
        End Try

    End Sub

    '選択色変更
    Public Sub AllSelectedItem(ByVal type As Integer)
        ' Type 0 highlights every ITEM node; any other type restores normal colours. With table
        ' type above 0 everything sits under the single root, otherwise each top-level node is
        ' walked.
        comForm.TreeView0.BeginUpdate()
        If appclass.cNowDoc.GetTableType > 0 Then
            SelectedItemColor(comForm.TreeView0.Nodes(0), type)
        Else
            For i As Integer = 0 To comForm.TreeView0.GetNodeCount(False) - 1
                SelectedItemColor(comForm.TreeView0.Nodes(i), type)
            Next
        End If
        comForm.TreeView0.EndUpdate()
    End Sub

    '選択色変更
    Private Sub SelectedItemColor(ByVal nd As TreeNode, ByVal type As Integer)
        ' Recursive colour change applied only to ITEM nodes, since GROUP nodes are never shown as
        ' selected. Highlight is also the colour the counting and drag methods test.
        Dim Tag() As String = Split(nd.Tag, "*@/-*")

        If Tag(0).Equals("ITEM") Then
            If type = 0 Then
                nd.BackColor = SystemColors.Highlight
                nd.ForeColor = SystemColors.Window
            Else
                nd.BackColor = SystemColors.Window
                nd.ForeColor = SystemColors.WindowText
            End If
        End If

        For Each ndd As TreeNode In nd.Nodes
            SelectedItemColor(ndd, type)
        Next
    End Sub

    '選択色変更
    Public Sub RangeSelectedItemColor(ByVal startps As Integer, ByVal endps As Integer, ByVal nd As TreeNode)
        ' Highlights ITEM nodes whose Tag(2) position lies in startps..endps inclusive and resets
        ' everything else. Example: startps=2, endps=4 highlights positions 2, 3 and 4. Callers
        ' pass the smaller value first; a reversed range matches nothing.
        Dim ItemPos As Integer
        Dim Tag() As String = Split(nd.Tag, "*@/-*")
        If Tag(0).Equals("ITEM") Then
            ItemPos = Integer.Parse(Tag(2))
            If startps <= ItemPos And ItemPos <= endps Then
                nd.BackColor = SystemColors.Highlight
                nd.ForeColor = SystemColors.Window
            Else
                nd.BackColor = SystemColors.Window
                nd.ForeColor = SystemColors.WindowText
            End If
        Else
            nd.BackColor = SystemColors.Window
            nd.ForeColor = SystemColors.WindowText
        End If

        For Each ndd As TreeNode In nd.Nodes
            RangeSelectedItemColor(startps, endps, ndd)
        Next
    End Sub

    'ノード選択
    Public Sub AfterSelectItem(ByVal nd As TreeNode)
        Dim itemID As Integer
        Dim Tag() As String
        Dim comment As String = String.Empty

        ' Fills the name and comment boxes for the chosen node. Groups and ids of 1000 or more
        ' leave both boxes empty with a Control background; ids below 1000 get an Ivory background
        ' with text.
        If nd Is Nothing Then Exit Sub

        Tag = Split(nd.Tag, "*@/-*")
        comForm.TextBox_ItemName.Clear()

        comForm.TextBox_Comment2.Clear()

        If Tag(0).Equals("GROUP") Then
            comForm.TextBox_ItemName.BackColor = SystemColors.Control
            comForm.TextBox_Comment2.BackColor = SystemColors.Control
        Else

            comForm.TextBox_ItemName.BackColor = System.Drawing.Color.Ivory
            comForm.TextBox_Comment2.BackColor = System.Drawing.Color.Ivory

            itemID = Integer.Parse(Tag(1))
            If itemID < 1000 Then
                comForm.TextBox_ItemName.Text = appclass.cNowDoc.GetJigen2(itemID)

                ' A comment from the document's comment string wins over GetJigenComment2. Inside
                ' it, "*-/@*" marks a line break and is replaced by NewLine.
                If dictComment.TryGetValue(itemID, comment) Then
                    comForm.TextBox_Comment2.Text = Replace(comment, "*-/@*", System.Environment.NewLine, 1, -1, CompareMethod.Text)
                Else
                    comForm.TextBox_Comment2.Text = appclass.cNowDoc.GetJigenComment2(itemID)
                End If
            Else
                comForm.TextBox_ItemName.BackColor = SystemColors.Control
                comForm.TextBox_Comment2.BackColor = SystemColors.Control
            End If
        End If
    End Sub

    'ドラッグで使用する配列を返す
    Public Function GetDragItem(ByVal nd As TreeNode) As ArrayList
        ' Appends to dragItem without clearing it first, so callers must call DragItemClear before
        ' building a new list.
        CreateDragItem(nd)
        Return dragItem
    End Function

    ''' <summary>
    ''' Unlike GetDragItem, clears the list first and takes every direct ITEM child of pnd
    ''' regardless of selection. Deeper descendants are not included.
    ''' </summary>
    Public Function GetDragGroup(ByVal pnd As TreeNode) As ArrayList
        Dim ndTag() As String
        Dim Tag() As String
        ' Each entry is six comma-joined fields: "0", the index from GetJigenIdToIndex, name,
        ' Kata2, Rel2 and the id. AddItemToLayout uses fields 0 and 1; RepetitionCheckItem uses
        ' field 5.
        Tag = New String(5) {}
        DragItemClear()
        For Each nd As TreeNode In pnd.Nodes
            ndTag = Split(nd.Tag, "*@/-*")
            If ndTag(0).Equals("ITEM") Then
                Tag(0) = "0"
                Tag(1) = appclass.cNowDoc.GetJigenIdToIndex(Integer.Parse(ndTag(1)))
                Tag(2) = appclass.cNowDoc.GetJigen2(Integer.Parse(ndTag(1)))
                Tag(3) = appclass.cNowDoc.GetJigenKata2(Integer.Parse(ndTag(1)))
                Tag(4) = appclass.cNowDoc.GetJigenRel2(Integer.Parse(ndTag(1)))
                Tag(5) = Integer.Parse(ndTag(1))
                dragItem.Add(String.Join(",", Tag))
            End If
        Next
        Return dragItem
    End Function

    'ドラッグで使用する配列を作成
    Private Sub CreateDragItem(ByVal nd As TreeNode)

        ' Recursive collector that adds one six-field entry for every ITEM node in the subtree
        ' that is highlighted or is the tree's selected node.
        Dim ndTag() As String
        Dim Tag() As String
        Tag = New String(5) {}
        ndTag = Split(nd.Tag, "*@/-*")
        If ndTag(0).Equals("ITEM") Then
            If nd.BackColor.Equals(SystemColors.Highlight) Or nd.IsSelected Then
                Tag(0) = "0"
                Tag(1) = appclass.cNowDoc.GetJigenIdToIndex(Integer.Parse(ndTag(1)))
                Tag(2) = appclass.cNowDoc.GetJigen2(Integer.Parse(ndTag(1)))
                Tag(3) = appclass.cNowDoc.GetJigenKata2(Integer.Parse(ndTag(1)))
                Tag(4) = appclass.cNowDoc.GetJigenRel2(Integer.Parse(ndTag(1)))
                Tag(5) = Integer.Parse(ndTag(1))
                dragItem.Add(String.Join(",", Tag))
            End If
        End If
        For Each ndd As TreeNode In nd.Nodes
            CreateDragItem(ndd)
        Next
    End Sub

    'ドラッグ終了
    Public Sub DragItemClear()
        dragItem.Clear()
    End Sub

    'レイアウトにある項目を除外する
    Public Function RepetitionCheckItem(ByVal id As Integer, ByVal checkitem As ArrayList) As ArrayList

        ' Removes from checkitem the entries whose id (field 5) already appears in layout list id,
        ' and returns the rest in their original order. If that list is empty, the same checkitem
        ' instance is returned.
        Dim cId As Integer
        Dim newArray As New ArrayList
        Dim Tag() As String
        Dim fCheck As Boolean

        If appclass.cNowDoc.GetJigenSuu(id) > 0 Then
            For FirstIndex As Integer = 0 To checkitem.Count - 1
                Tag = Split(checkitem(FirstIndex), ",")
                fCheck = False
                ' Linear scan of the layout list for each entry; a match marks it as a duplicate
                ' and stops the inner loop.
                For SecondIndex As Integer = 0 To appclass.cNowDoc.GetJigenSuu(id) - 1
                    cId = appclass.cNowDoc.GetJigenId(id, SecondIndex)
                    If Integer.Parse(Tag(5)).Equals(cId) Then
                        fCheck = True
                        Exit For
                    End If
                Next
                If Not fCheck Then
                    newArray.Add(String.Join(",", Tag))
                End If
            Next
        Else
            newArray = checkitem
        End If

        If newArray.Count < 1 Then
            newArray.Clear()
        End If

        Return newArray

    End Function

    'ToolTipComment
    Private Function CreateToolTipComment(cid As Integer) As String

        ' Builds tooltip text from the item id. Ids below 1000 get name, Rel2, type, two flag
        ' labels, an optional relation count and a comment. Ids from 2000 to 2999 get name, a
        ' fixed label and type. All other ids get an empty string.
        Dim toolcomment As String = String.Empty
        Dim comment As String

        If cid < 1000 Then
            toolcomment = appclass.cNowDoc.GetJigen2(cid) & " (" & appclass.cNowDoc.GetJigenRel2(cid) & ")" & System.Environment.NewLine
            toolcomment = toolcomment & appclass.cSub.GetDrsumString("COMMON_010") & ": " & appclass.cNowDoc.GetJigenKata2(cid) & ",  "
            ' GetJigenNullInfo2 and GetJigenMultiInfo2 each pick one of two resource labels by
            ' whether they return 0.
            If appclass.cNowDoc.GetJigenNullInfo2(cid) = 0 Then
                toolcomment = toolcomment & appclass.cSub.GetDrsumString("COMMON_025") & ", "
            Else
                toolcomment = toolcomment & appclass.cSub.GetDrsumString("COMMON_026") & ", "
            End If
            If appclass.cNowDoc.GetJigenMultiInfo2(cid) = 0 Then
                toolcomment = toolcomment & appclass.cSub.GetDrsumString("COMMON_027")
            Else
                toolcomment = toolcomment & appclass.cSub.GetDrsumString("COMMON_028")
            End If
            ' The relation line is added only when the count is zero or more, so negative values
            ' leave it out.
            If appclass.cNowDoc.GetJigenRelationSuu2(cid) >= 0 Then
                toolcomment = toolcomment & System.Environment.NewLine & appclass.cSub.GetDrsumString("COMMON_113") & " : " & appclass.cNowDoc.GetJigenRelationSuu2(cid)
            End If

            comment = String.Empty
            ' Same precedence as AfterSelectItem: the stored comment with "*-/@*" turned into line
            ' breaks, otherwise the document comment when it is not empty.
            If dictComment.TryGetValue(cid, comment) Then
                toolcomment = toolcomment & System.Environment.NewLine & Replace(comment, "*-/@*", System.Environment.NewLine, 1, -1, CompareMethod.Text)
            Else
                If appclass.cNowDoc.GetJigenComment2(cid).Length > 0 Then
                    toolcomment = toolcomment & System.Environment.NewLine & appclass.cNowDoc.GetJigenComment2(cid)
                End If
            End If
        End If

        If 2000 <= cid And cid < 3000 Then
            toolcomment = appclass.cNowDoc.GetJigen2(cid) & " (" & appclass.cSub.GetDrsumString("COMMON_114") & ")" & System.Environment.NewLine
            toolcomment = toolcomment & appclass.cSub.GetDrsumString("COMMON_010") & ": " & appclass.cNowDoc.GetJigenKata2(cid) & System.Environment.NewLine
        End If

        Return toolcomment

    End Function

    '項目一覧からレイアウトに項目を追加
    Public Sub AddItemToLayout(ByVal id As Integer)
        ' Moves the highlighted or selected items into layout list id. Without the layout dialog
        ' it edits the document and redraws the sheet; with the dialog it also appends rows to the
        ' matching ListView.
        Dim Tag() As String
        Dim lview As ListView
        Dim lvi As ListViewItem
        Dim pos As Integer
        Dim upItem As New ArrayList
        Dim rc As Integer

        ' Collect from the whole tree, using the same root-or-top-level split as the other walks.
        DragItemClear()

        If appclass.cNowDoc.GetTableType > 0 Then
            GetDragItem(comForm.TreeView0.Nodes(0))
        Else
            For i As Integer = 0 To comForm.TreeView0.GetNodeCount(False) - 1
                GetDragItem(comForm.TreeView0.Nodes(i))
            Next
        End If

        If appclass.frmLayoutDialog Is Nothing Then
            ' For ids below 3, items already in that layout list are dropped. If only some were
            ' dropped, the user is asked; answering No empties the list, and dragItem is replaced
            ' with the filtered result.
            If id < 3 Then
                upItem = RepetitionCheckItem(id, dragItem)
                If upItem.Count < dragItem.Count AndAlso upItem.Count > 0 Then
                    rc = MsgBox(appclass.cSub.GetDrsumString("MSG_101"), MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
                    If rc = CInt(MsgBoxResult.No) Then
                        upItem.Clear()
                    End If
                End If
                dragItem = upItem
            End If

            ' When CheckItemCount returns True for this number of items, nothing is added.
            If appclass.frmUtility.CheckItemCount(0, 0, id, dragItem.Count) Then Exit Sub

            For i As Integer = 0 To dragItem.Count - 1
                Tag = Split(dragItem(i), ",")

                ' pos is read before each insert, so every item lands at the current end of list
                ' id. The first two drag fields pick which entry DspDeleteJigen takes away.
                pos = appclass.cNowDoc.GetJigenSuu(id)
                appclass.cNowDoc.DspDeleteJigen(Integer.Parse(Tag(0)), Integer.Parse(Tag(1)))
                appclass.cNowDoc.DspInsertJigen(id, pos)
            Next
            ' Only RunCheck results 1 and 2 redraw the sheet; every other result returns without
            ' redrawing.
            Select Case appclass.cNowDoc.RunCheck(1)
                Case 0
                    Exit Sub
                Case 1, 2
                    Dim asheetDisplay As New SheetDisplay(appclass, appclass.cNowDoc, 1)
                    asheetDisplay.RsMdiDisplay()
                    asheetDisplay.Dispose()
                Case Else
                    Exit Sub
            End Select
            Exit Sub
        Else
            ' Layout id 1 uses ListView1 and 2 uses ListView2; any other id uses ListView3.
            Select Case id
                Case 1
                    lview = appclass.frmActiveLayoutBase.ListView1
                Case 2
                    lview = appclass.frmActiveLayoutBase.ListView2
                Case Else
                    lview = appclass.frmActiveLayoutBase.ListView3
            End Select
        End If

        Try
            lview.BeginUpdate()
            If id < 3 Then
                upItem = RepetitionCheckItem(id, dragItem)
                If upItem.Count < dragItem.Count AndAlso upItem.Count > 0 Then
                    rc = MsgBox(appclass.cSub.GetDrsumString("MSG_101"), MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
                    If rc = CInt(MsgBoxResult.No) Then
                        upItem.Clear()
                    End If
                End If
                dragItem = upItem
            End If

            ' Exit Sub inside Try still runs Finally, so EndUpdate always pairs with the
            ' BeginUpdate above.
            If appclass.frmUtility.CheckItemCount(0, 0, id, dragItem.Count) Then Exit Sub

            For i As Integer = 0 To dragItem.Count - 1
                Tag = Split(dragItem(i), ",")

                pos = appclass.cNowDoc.GetJigenSuu(id)
                appclass.cNowDoc.DspDeleteJigen(Integer.Parse(Tag(0)), Integer.Parse(Tag(1)))
                appclass.cNowDoc.DspInsertJigen(id, pos)
                ' The new row's text and sub-items are read back from the document at pos after
                ' the insert, which keeps the ListView row index equal to pos.
                lvi = New ListViewItem(appclass.cNowDoc.GetJigen(id, pos), 0)

                lview.Items.Add(lvi)

                If id = 3 Then
                    ' List 3 rows get a display mark (a DarkGray row when sort field 2 is
                    ' non-zero), then a summary label for ids below 1000, then an empty column.
                    If appclass.cNowDoc.GetSortId(id, 2, pos) = 0 Then
                        lvi.SubItems.Add(appclass.cSub.DispMarkCode(0))
                        lview.Items(pos).ForeColor = SystemColors.WindowText
                    Else
                        lvi.SubItems.Add(appclass.cSub.DispMarkCode(1))
                        lview.Items(pos).ForeColor = Color.DarkGray
                    End If
                    If appclass.cNowDoc.GetJigenId(id, pos) < 1000 Then
                        ' The key is numeric first, then text: a converted value of 1 gives 32 + 1
                        ' - 1 = 32, so the key is "PMENU_032".
                        lvi.SubItems.Add(appclass.cSub.GetDrsumString("PMENU_0" & 32 + appclass.cSub.SyuukeiDispIdConvert(0, appclass.cNowDoc.GetSortId(id, 1, pos)) - 1))
                    Else
                        lvi.SubItems.Add("")
                    End If
                    lvi.SubItems.Add("")
                Else
                    ' Other lists show sort, display (DarkGray when field 1 is non-zero), total
                    ' and supplement marks. The supplement mark is inverted: field 4 equal to 0
                    ' passes 1, anything else passes 0.
                    lvi.SubItems.Add(appclass.cSub.SortMarkCode(appclass.cNowDoc.GetSortId(id, 3, pos)))
                    If appclass.cNowDoc.GetSortId(id, 1, pos) = 0 Then
                        lvi.SubItems.Add(appclass.cSub.DispMarkCode(0))
                        lview.Items(pos).ForeColor = SystemColors.WindowText
                    Else
                        lvi.SubItems.Add(appclass.cSub.DispMarkCode(1))
                        lview.Items(pos).ForeColor = Color.DarkGray
                    End If
                    lvi.SubItems.Add(appclass.cSub.TotalMarkCode(appclass.cNowDoc.GetSortId(id, 2, pos)))
                    If appclass.cNowDoc.GetSortId(id, 4, pos) = 0 Then
                        lvi.SubItems.Add(appclass.cSub.SuppMarkCode(1))
                    Else
                        lvi.SubItems.Add(appclass.cSub.SuppMarkCode(0))
                    End If
                End If
                ' Items for which CheckExItem is True always use image 3; others use the image for
                ' their type.
                If Not appclass.frmUtility.CheckExItem(appclass.cNowDoc.GetJigenId(id, pos)) Then
                    lvi.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(id, pos))
                Else
                    lvi.ImageIndex = 3
                End If
            Next

            If id = 3 Then
                appclass.frmUtility.SetAllTotalSort()
            End If

            ' Focus and select the last row, the one added last, so the user sees where the items
            ' went.
            lview.Focus()
            lview.SelectedItems.Clear()
            lview.Items(lview.Items.Count - 1).Focused = True
            lview.Items(lview.Items.Count - 1).Selected = True

            appclass.frmLayoutDialog.StatusBarLayout()

        Catch ex As Exception
        Finally
            lview.EndUpdate()
        End Try

    End Sub

    '項目一覧の表示を変更
    Public Sub ChangeDisplayItemName(ByVal id As Integer)
        ' Rewrites item captions as "name" or "name (suffix)". Id 1 uses Kata2 as the suffix, id 2
        ' uses Rel2, and any other id shows the name alone. Only ITEM nodes with ids below 1000
        ' change.
        comForm.TreeView0.BeginUpdate()

        ' With table type above 0, the recursive variant walks the whole root subtree. Otherwise
        ' the overload below is applied to each top-level node and handles only its direct
        ' children.
        If appclass.cNowDoc.GetTableType > 0 Then
            ChangeDisplayItemNameView(id, comForm.TreeView0.Nodes(0))
        Else
            For Each nd As TreeNode In comForm.TreeView0.Nodes
                ChangeDisplayItemName(id, nd)
            Next
        End If

        comForm.TreeView0.EndUpdate()
    End Sub

    Private Sub ChangeDisplayItemName(ByVal id As Integer, ByVal nd As TreeNode)
        Dim Tag() As String
        ' tmp(0) is the name and tmp(1) the suffix. An empty suffix leaves no " ()" in the
        ' caption.
        Dim tmp() As String = New String(1) {}
        Dim title As String

        For Each ndd As TreeNode In nd.Nodes

            Tag = Split(ndd.Tag, "*@/-*")
            If Tag(0).Equals("ITEM") AndAlso Integer.Parse(Tag(1)) < 1000 Then
                tmp(0) = appclass.cNowDoc.GetJigen2(Integer.Parse(Tag(1)))

                Select Case id
                    Case 1
                        tmp(1) = appclass.cNowDoc.GetJigenKata2(Integer.Parse(Tag(1)))
                    Case 2
                        tmp(1) = appclass.cNowDoc.GetJigenRel2(Integer.Parse(Tag(1)))
                    Case Else
                        tmp(1) = String.Empty
                End Select

                If tmp(1).Length < 1 Then
                    title = tmp(0)
                Else
                    title = tmp(0) & " (" & tmp(1) & ")"
                End If
                ndd.Text = title
            End If

        Next
    End Sub

    ''' <summary>
    ''' Recursive form: checks the node itself and then all its descendants at any depth.
    ''' </summary>
    Private Sub ChangeDisplayItemNameView(ByVal id As Integer, ByVal nd As TreeNode)
        Dim Tag() As String
        Dim tmp() As String = New String(1) {}
        Dim title As String

        Tag = Split(nd.Tag, "*@/-*")
        If Tag(0).Equals("ITEM") AndAlso Integer.Parse(Tag(1)) < 1000 Then
            tmp(0) = appclass.cNowDoc.GetJigen2(Integer.Parse(Tag(1)))

            Select Case id
                Case 1
                    tmp(1) = appclass.cNowDoc.GetJigenKata2(Integer.Parse(Tag(1)))
                Case 2
                    tmp(1) = appclass.cNowDoc.GetJigenRel2(Integer.Parse(Tag(1)))
                Case Else
                    tmp(1) = String.Empty
            End Select
            If tmp(1).Length < 1 Then
                title = tmp(0)
            Else
                title = tmp(0) & " (" & tmp(1) & ")"
            End If
            nd.Text = title
        End If

        For Each ndd As TreeNode In nd.Nodes
            ChangeDisplayItemNameView(id, ndd)
        Next
    End Sub

    ''' <summary>
    ''' Type 0 sets normal window colours; any other value sets the Highlight colours, which the
    ''' selection tests elsewhere recognise as selected.
    ''' </summary>
    Private Sub SetItemColor(ByVal type As Integer, ByVal nd As TreeNode)
        If type = 0 Then
            nd.BackColor = SystemColors.Window
            nd.ForeColor = SystemColors.WindowText
        Else
            nd.BackColor = SystemColors.Highlight
            nd.ForeColor = SystemColors.Window
        End If
    End Sub

    Public Function GetSelectedItemCount() As Integer
        ' Counts highlighted or selected ITEM nodes using the same traversal as AllSelectedItem
        ' and AddItemToLayout, so the number matches what AddItemToLayout would collect before
        ' duplicate filtering.
        dragItem_Count = 0
        If appclass.cNowDoc.GetTableType > 0 Then
            GetDragItemCount(comForm.TreeView0.Nodes(0))
        Else
            For i As Integer = 0 To comForm.TreeView0.GetNodeCount(False) - 1
                GetDragItemCount(comForm.TreeView0.Nodes(i))
            Next
        End If

        Return dragItem_Count
    End Function

    Private Sub GetDragItemCount(ByVal nd As TreeNode)
        Dim Tag() As String = Split(nd.Tag, "*@/-*")

        If Tag(0).Equals("ITEM") Then
            If nd.BackColor.Equals(SystemColors.Highlight) Or nd.IsSelected Then
                dragItem_Count = dragItem_Count + 1
            End If
        End If

        For Each ndd As TreeNode In nd.Nodes
            GetDragItemCount(ndd)
        Next
    End Sub

End Class
