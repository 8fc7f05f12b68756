''' <summary>
''' Rearranges the table's fields for the item list: fields are put in order and gathered into
''' named groups. OK stores the arrangement (GetItemsGroupItem/GetItemsGroupList, read by
''' ItemListUtility.CreateItemListDatlizer) and reloads the item list.
''' Fields move by drag and drop (onto a group to put them in it) or with Up and Down; group names
''' are edited in place.
''' </summary>
Public Class ItemListRearrangementDialog
    Private appclass As AddinDatalizerClass

    Public Sub New(ByVal app As AddinDatalizerClass)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    ''' <summary>
    ''' Group nodes have no Tag; field nodes hold the field id as text.
    ''' </summary>
    Private Sub ItemListRearrangementDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim groups() As String = Split(appclass.cNowDoc.GetItemsGroupList, "*@/-*")
        Dim placed As New ArrayList
        Dim d() As String
        Dim nd As TreeNode

        appclass.frmColorSetting.ColorSetting(Me)
        TreeView1.BeginUpdate()
        TreeView1.Nodes.Clear()
        ' Entries as ItemListUtility reads them: "F:id:id..." for fields outside groups and
        ' "G:group index:id,id..." for a group.
        For Each entry As String In Split(appclass.cNowDoc.GetItemsGroupItem, "*@/-*")
            If entry.Length < 1 Then Continue For
            d = Split(entry, ":")
            If d(0).Equals("F") Then
                For i As Integer = 1 To UBound(d)
                    TreeView1.Nodes.Add(CreateItemNode(d(i)))
                    placed.Add(d(i))
                Next
            ElseIf d.Length > 2 AndAlso CInt(d(1)) < groups.Length Then
                nd = TreeView1.Nodes.Add(Split(groups(CInt(d(1))), ":")(1))
                For Each id As String In Split(d(2), ",")
                    If id.Length > 0 Then
                        nd.Nodes.Add(CreateItemNode(id))
                        placed.Add(id)
                    End If
                Next
            End If
        Next
        ' Fields not yet arranged follow at the top level.
        For i As Integer = 0 To appclass.cNowDoc.GetJigenSuu(0) - 1
            Dim id As String = CStr(appclass.cNowDoc.GetJigenId(0, i))
            If Not placed.Contains(id) Then
                TreeView1.Nodes.Add(CreateItemNode(id))
            End If
        Next
        TreeView1.ExpandAll()
        TreeView1.EndUpdate()
    End Sub

    Private Function CreateItemNode(ByVal id As String) As TreeNode
        Dim nd As New TreeNode(Split(appclass.cNowDoc.GetJigen2(CInt(id)), vbTab)(0))
        nd.Tag = id
        Return nd
    End Function

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim items As String = ""
        Dim groups As String = ""
        Dim ids As String
        Dim n As Integer = 0

        ' Each loose field is its own "F:id" entry, and a group is "G:index:id,id:" with an empty
        ' fourth field; DocumentEx, which maps the ids when a definition is reloaded, reads the id
        ' list from field 1 of two-field entries and from field 2 of longer ones. Empty groups are
        ' not stored.
        For Each nd As TreeNode In TreeView1.Nodes
            If nd.Tag IsNot Nothing Then
                items = AddEntry(items, "F:" & CStr(nd.Tag))
            ElseIf nd.Nodes.Count > 0 Then
                ids = ""
                For Each child As TreeNode In nd.Nodes
                    If ids.Length > 0 Then ids = ids & ","
                    ids = ids & CStr(child.Tag)
                Next
                items = AddEntry(items, "G:" & n & ":" & ids & ":")
                groups = AddEntry(groups, n & ":" & nd.Text)
                n = n + 1
            End If
        Next
        appclass.cNowDoc.SetItemsGroupItem(items)
        appclass.cNowDoc.SetItemsGroupList(groups)
        appclass.frmUtility.ItemListDialogReload()
        Me.Close()
    End Sub

    Private Function AddEntry(ByVal list As String, ByVal entry As String) As String
        If list.Length > 0 Then
            Return list & "*@/-*" & entry
        End If
        Return entry
    End Function

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    Private Sub Button_NewGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_NewGroup.Click
        Dim nd As TreeNode = TreeView1.Nodes.Add(appclass.cSub.GetDrsumString("COMMON_167"))
        TreeView1.SelectedNode = nd
        nd.BeginEdit()
    End Sub

    ''' <summary>
    ''' Removing a group leaves its fields at the group's place.
    ''' </summary>
    Private Sub Button_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Delete.Click
        Dim nd As TreeNode = TreeView1.SelectedNode
        If nd Is Nothing OrElse nd.Tag IsNot Nothing Then Exit Sub
        Dim pos As Integer = nd.Index
        While nd.Nodes.Count > 0
            Dim child As TreeNode = nd.Nodes(nd.Nodes.Count - 1)
            child.Remove()
            TreeView1.Nodes.Insert(pos + 1, child)
        End While
        nd.Remove()
    End Sub

    Private Sub Button_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Up.Click
        MoveNode(-1)
    End Sub

    Private Sub Button_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Down.Click
        MoveNode(1)
    End Sub

    Private Sub MoveNode(ByVal dir As Integer)
        Dim nd As TreeNode = TreeView1.SelectedNode
        If nd Is Nothing Then Exit Sub
        Dim nodes As TreeNodeCollection = TreeView1.Nodes
        If nd.Parent IsNot Nothing Then nodes = nd.Parent.Nodes
        Dim i As Integer = nd.Index + dir
        If i < 0 OrElse i >= nodes.Count Then Exit Sub
        nd.Remove()
        nodes.Insert(i, nd)
        TreeView1.SelectedNode = nd
    End Sub

    ''' <summary>
    ''' Only group names can be edited, and not to an empty name.
    ''' </summary>
    Private Sub TreeView1_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.BeforeLabelEdit
        If e.Node.Tag IsNot Nothing Then e.CancelEdit = True
    End Sub

    Private Sub TreeView1_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit
        ' A ":" would split the stored group entry, so names cannot hold one.
        If e.Label IsNot Nothing AndAlso (e.Label.Length = 0 OrElse e.Label.Contains(":")) Then e.CancelEdit = True
    End Sub

    Private Sub TreeView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView1.ItemDrag
        ' Only fields are dragged; groups move with Up and Down.
        If CType(e.Item, TreeNode).Tag IsNot Nothing Then
            TreeView1.DoDragDrop(e.Item, DragDropEffects.Move)
        End If
    End Sub

    Private Sub TreeView1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragOver
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' Dropped on a group, a field goes to the end of it; on a field, just before that field;
    ''' on empty space, to the end of the top level.
    ''' </summary>
    Private Sub TreeView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop
        Dim nd As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        Dim target As TreeNode = TreeView1.GetNodeAt(TreeView1.PointToClient(New Point(e.X, e.Y)))
        If nd Is Nothing OrElse nd Is target Then Exit Sub
        nd.Remove()
        If target Is Nothing Then
            TreeView1.Nodes.Add(nd)
        ElseIf target.Tag Is Nothing Then
            target.Nodes.Add(nd)
            target.Expand()
        ElseIf target.Parent Is Nothing Then
            TreeView1.Nodes.Insert(target.Index, nd)
        Else
            target.Parent.Nodes.Insert(target.Index, nd)
        End If
        TreeView1.SelectedNode = nd
    End Sub
End Class
