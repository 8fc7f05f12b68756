' Runs a file-selection form that shows a public and a private directory tree beside one shared
' file list. Tree selection, expansion, label edits and drag-and-drop all call into fileCtrl to
' list, build, move, copy and rename directories and files. List selection copies fields of each
' item's separator-joined Tag into the name, ID and explanation boxes. Checks through
' cSub.OperationControlGroup enable or disable menus, drag effects and edits. The
' "PUBLIC"/"PRIVATE" tree tags and comPrivateID, all set in InitializeCtrl, are read by the drag
' and key handlers, so InitializeCtrl must run before those events; InitializeLoad then builds the
' root directories and fills the text boxes according to comType.
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO

Imports System.IO
Imports Commons
Partial Public Class FileSelectDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The dialog's type (comType): 0 open, 1 save, 2 open and run.
    ''' </summary>
    Public Enum enumkbn
        kbn_kaku = 0
        kbn_hoz = 1
        kbn_jik = 2
    End Enum

    ''' <summary>
    ''' Shorthand for appclass.cSub, so the handlers below can write cSub.OperationControlGroup,
    ''' cSub.PassUserID and similar calls without the appclass prefix.
    ''' </summary>
    Private ReadOnly Property cSub() As CommonSub
        Get
            Return appclass.cSub
        End Get
    End Property

#Region "TreeView Event"

    ''' <summary>
    ''' Decides the drop effect over the public tree. Tree nodes are accepted as Move or Copy only
    ''' when they come from outside the private tree and the user holds public-file permission.
    ''' Selected list items are accepted as Copy or Move depending on the source directory, the item
    ''' flags and the Ctrl key. Any other data is refused.
    ''' </summary>
    Private Sub TreeView_Public_DragOver(ByVal sender As System.Object, _
                                         ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView_Public.DragOver

        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            Dim tn As TreeNode
            tn = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)


            ' The tree tags are set in InitializeCtrl, so a folder node dragged out of the private
            ' tree can never be dropped onto the public one.
            If ("PRIVATE".Equals(tn.TreeView.Tag)) Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            '公用文件操作权限
            If Not cSub.OperationControlGroup(GROUP_PUBLIC_FILE) Then
                ' Without public-file permission no folder may be dropped here, even one that
                ' comes from the public tree itself.
                e.Effect = DragDropEffects.None
                Exit Sub
            Else
                e.Effect = DragDropEffects.Move Or DragDropEffects.Copy
            End If

        ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then

            Dim collection As ListView.SelectedListViewItemCollection
            collection = CType(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)

            ' The flag is only looked for when the current directory is private. For example, with
            ' PassUserID "ABC", comPrivateID is "ABC:", so a DirID of "ABC:/docs" is scanned and
            ' "/docs" is not.
            Dim readOnlyFlag As Boolean = False

            If (InStr(Me.TextBox_DirID.Text, Me.comPrivateID) > 0) Then
                For Each lvi As ListViewItem In collection
                    ' Tag fields are joined with my_Separate. Field 5 must exist, so every list
                    ' item's Tag needs at least six fields or indexing throws here.
                    Dim strRecord() As String = Split(lvi.Tag, my_Separate)
                    If ("1".Equals(strRecord(5))) Then
                        readOnlyFlag = True
                        Exit For
                    End If
                Next
            End If

            ' If any dragged private item has field 5 set to "1", the drop is forced to Copy
            ' whatever keys are held, so such files are never moved into the public tree.
            If readOnlyFlag Then
                e.Effect = DragDropEffects.Copy
            Else
                ' The Ctrl bits of KeyState pick Copy, otherwise Move. DragDrop later reads
                ' e.Effect to choose between FileCopy and FileMove, so this choice decides what
                ' the drop does.
                If ((e.KeyState And CTRL_MASK) = CTRL_MASK) Then
                    e.Effect = DragDropEffects.Copy
                Else
                    e.Effect = DragDropEffects.Move
                End If
            End If

        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Carries out a drop on the public tree: it either moves a whole directory node, or copies or
    ''' moves each dragged list item into the directory under the cursor.
    ''' </summary>
    Private Sub TreeView1_DragDrop(ByVal sender As System.Object, _
                                   ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView_Public.DragDrop

        Dim p As System.Drawing.Point = Me.TreeView_Public.PointToClient(Cursor.Position)
        ' The drop point comes from the cursor position converted to tree coordinates, because
        ' DragEventArgs gives screen coordinates.
        Dim targetNode As TreeNode = Me.TreeView_Public.GetNodeAt(p.X, p.Y)

        ' A drop on empty space below the nodes targets the root node, Nodes(0), so the drop
        ' always has a directory to go to.
        If targetNode Is Nothing Then
            targetNode = Me.TreeView_Public.Nodes(0)
        End If

        If e.Data.GetDataPresent(GetType(TreeNode)) Then

            Dim moveNode As TreeNode
            moveNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)

            ' Dropping a folder onto itself does nothing.
            If (moveNode Is targetNode) Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            '循环结构 If TargetNode EQ moveNode Then
            Dim pNode As TreeNode
            ' Walks up from the target's parents. If the dragged node is one of them, the drop
            ' would put a folder inside its own subtree and is refused. For example, dragging A
            ' onto A/B/C finds parents B and then A, and stops.
            pNode = targetNode.Parent
            While Not pNode Is Nothing
                If (pNode Is moveNode) Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                pNode = pNode.Parent
            End While

            '移动到另一个目录下

            If Me.fileCtrl.DirectoryMove(moveNode.Tag(2), targetNode.Tag(2)) = 0 Then '成功时
                ' DirectoryMove returning 0 counts as success. Only then is the node detached and
                ' the target selected and expanded; on any other result the tree is left
                ' unchanged.
                moveNode.Remove()
                Me.TreeView_Public.Focus()
                Me.TreeView_Public.SelectedNode = targetNode
                Me.TreeView_Public.SelectedNode.Expand()
            End If

        ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then

            Dim collection As ListView.SelectedListViewItemCollection
            collection = CType(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)

            ' Each selected item is handled on its own, so a failure on one file does not stop the
            ' others.
            For Each lvi As ListViewItem In collection
                Dim strRecord() As String = Split(lvi.Tag, my_Separate)

                ' In DragDrop, e.Effect still holds the effect chosen in the last DragOver, so the
                ' Ctrl key and field 5 decide here between copying and moving.
                If e.Effect = DragDropEffects.Copy Then
                    Me.fileCtrl.FileCopy(GetDirectoryInfo(2, targetNode.Tag), _
                                         GetFileInfo(OBJ_TYPE_PRIVATE, lvi.Tag))
                Else
                    ' FileMove returning False counts as success, and only then is the item taken
                    ' out of the list. Items whose move returns True stay visible.
                    If Not Me.fileCtrl.FileMove(GetDirectoryInfo(2, targetNode.Tag), _
                                                GetFileInfo(OBJ_TYPE_PRIVATE, lvi.Tag), _
                                                GetFileInfo(OBJ_TYPE_PUBLIC, lvi.Tag)) Then
                        lvi.Remove()
                    End If
                End If
            Next

            ' Clearing the selection first means that setting targetNode counts as a change, so
            ' selection events fire even when the target was already selected.
            Me.TreeView_Public.SelectedNode = Nothing
            Me.TreeView_Public.SelectedNode = targetNode
            Me.TreeView_Public.Focus()
        End If
    End Sub

    '公用 文件夹的 GotFocus
    Private Sub TreeView_Public_GotFocus(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles TreeView_Public.GotFocus
        ' Any exception during the focus switch is swallowed, so a tree without nodes or a failing
        ' status call cannot break the focus change.
        Try
            ' Only one tree is shown as active at a time: the other tree loses its selection and
            ' is greyed, and this one gets the normal window colour.
            Me.TreeView_Private.SelectedNode = Nothing
            Me.TreeView_Private.BackColor = System.Drawing.SystemColors.Control

            Me.TreeView_Public.BackColor = System.Drawing.SystemColors.Window

            ' When no public folder is selected, the dialog shows the public root: the list is
            ' emptied and the path is set to "/". Because "/" lacks comPrivateID, the drag and F5
            ' checks then treat the current directory as public.
            If Me.TreeView_Public.SelectedNode Is Nothing Then
                Me.ListView1.Items.Clear()

                Me.StatusStrip_Label2.Tag = "/"
                Me.TextBox_DirID.Text = "/"

                Me.StatusStrip_Label1.Text = Me.fileCtrl.CreateStatusBarMsg(Nothing, Nothing)
                Me.StatusStrip_Label2.Text = Me.TreeView_Public.Nodes(0).Text
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' On a right click, selects the node under the cursor, enables the folder menu entries that
    ''' apply to it, shows the public folder menu and clears the file detail boxes.
    ''' </summary>
    Private Sub TreeView1_MouseUp(ByVal sender As System.Object, _
                                  ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView_Public.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Right Then


            Dim p As System.Drawing.Point = Me.TreeView_Public.PointToClient(Cursor.Position)
            Dim tn As TreeNode = Me.TreeView_Public.GetNodeAt(p.X, p.Y)
            If tn Is Nothing Then
                Exit Sub
            End If

            Me.TreeView_Public.SelectedNode = tn
            ' The root node cannot be renamed, deleted or given rights; child folders can.
            If tn.Parent Is Nothing Then
                Me.ContextMenu_Dir_ReName.Enabled = False
                Me.ContextMenu_Dir_Del.Enabled = False
                Me.ContextMenu_Dir_Privilege.Enabled = False
            Else
                Me.ContextMenu_Dir_ReName.Enabled = True
                Me.ContextMenu_Dir_Del.Enabled = True
                Me.ContextMenu_Dir_Privilege.Enabled = True
            End If

            ' This permission check runs after the root check, so without public-file permission
            ' it overrides the enabling done above and also blocks adding folders.
            If Not cSub.OperationControlGroup(GROUP_PUBLIC_FILE) Then

                Me.ContextMenu_Dir_Add.Enabled = False
                Me.ContextMenu_Dir_ReName.Enabled = False
                Me.ContextMenu_Dir_Del.Enabled = False
                Me.ContextMenu_Dir_Privilege.Enabled = False
            End If

            ' Paste is offered only when CheckPaste_File reports something that can be pasted into
            ' the public side.
            If Me.CheckPaste_File(OBJ_TYPE_PUBLIC) Then
                Me.ContextMenu_Dir_Paste.Enabled = True
            Else
                Me.ContextMenu_Dir_Paste.Enabled = False
            End If

            Me.ContextMenu_Dir_Public.Show(Me.TreeView_Public, p)

            ' The file detail boxes are cleared because a folder, not a file, is now the focus.
            Me.TextBox_DefinitionName.Clear()
            Me.TextBox_FileID.Clear()
            Me.TextBox_Explanation.Clear()

        End If
    End Sub

    '私有 treeView的 label 的编辑完成以後
    Private Sub TreeView_Private_AfterLabelEdit(ByVal sender As Object, _
                                                ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView_Private.AfterLabelEdit

        ' A Nothing label means the edit was cancelled or left unchanged, so nothing is renamed.
        If e.Label Is Nothing Then
            Exit Sub
        End If

        ' DirectoryRename returning True counts as failure here. CancelEdit puts the old text
        ' back, and only on a False result are the node text and status bar updated.
        If Me.fileCtrl.DirectoryRename(1, e.Label, e.Node.Tag(2)) Then
            e.CancelEdit = True
        Else
            e.Node.Text = e.Label
            Me.SetStatusbarValue(OBJ_TYPE_PRIVATE, e.Node)
        End If
    End Sub

    '私有 treeView的 AfterSelect
    Private Sub TreeView_Private_AfterSelect(ByVal sender As System.Object, _
                                             ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView_Private.AfterSelect

        ' Refreshes the file list and status bar for the newly selected private folder.
        Me.SetListViewSorter()

        ' For GROUP_APPROPRIATE_FILE and GROUP_DEPOSIT_FILE the detail boxes are cleared on each
        ' folder change. For ADD_NEW_FILE they are kept, so a name typed for saving survives
        ' browsing to another folder.
        Select Case Me.comType
            Case GROUP_APPROPRIATE_FILE, GROUP_DEPOSIT_FILE
                '上传/更新的时候根据需要舍弃文件名和文件Id
                Me.TextBox_DefinitionName.Clear()
                Me.TextBox_FileID.Clear()
                Me.TextBox_Explanation.Clear()

        End Select

        Me.ListView1.EndUpdate()

        ' Fills ListView1 with the selected folder's files, using the dialog's type, multi flag
        ' and mode.
        Me.fileCtrl.CreateDirectoryFileList1(Me, Me.TreeView_Private, Me.ListView1, e.Node, Me.comType, Me.comMulti, Me.comMode)

        Me.SetStatusbarValue(OBJ_TYPE_PRIVATE, e.Node)

    End Sub

    ''' <summary>
    ''' Builds a private node's child folders when it expands.
    ''' </summary>
    Private Sub TreeView_Private_BeforeExpand(ByVal sender As System.Object, _
                                              ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView_Private.BeforeExpand

        '检索的时候不用生成目录结构
        If searchDir Is Nothing Then
            ' While searchDir is set the tree holds search results, so the child directory
            ' structure is not generated then.
            Me.fileCtrl.CreateDirectory(Me, Me.TreeView_Private, e.Node, Me.comMode)
        End If
    End Sub

    ''' <summary>
    ''' Handles drops on the private tree the same way as on the public one: the root is the
    ''' fallback target, self drops and drops into a folder's own subtree are refused, and e.Effect
    ''' picks copy or move.
    ''' </summary>
    Private Sub TreeView_Private_DragDrop(ByVal sender As System.Object, _
                                          ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView_Private.DragDrop

        Dim p As System.Drawing.Point = Me.TreeView_Private.PointToClient(Cursor.Position)
        Dim targetNode As TreeNode = Me.TreeView_Private.GetNodeAt(p.X, p.Y)
        If targetNode Is Nothing Then
            targetNode = Me.TreeView_Private.Nodes(0)
        End If

        If e.Data.GetDataPresent(GetType(TreeNode)) Then

            Dim moveNode As TreeNode
            moveNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)


            ' Dropping a folder onto itself does nothing.
            If (moveNode Is targetNode) Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            Dim pNode As TreeNode
            ' Climbs from the target's parent to the root; meeting the dragged node means the drop
            ' is into its own subtree, which is refused.
            pNode = targetNode.Parent
            While Not pNode Is Nothing
                If (pNode Is moveNode) Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                pNode = pNode.Parent
            End While

            '移动到另一个目录下
            If Me.fileCtrl.DirectoryMove(moveNode.Tag(2), targetNode.Tag(2)) = 0 Then '成功时
                ' Only a DirectoryMove result of 0 changes the tree; otherwise the node stays
                ' where it was.
                moveNode.Remove()
                Me.TreeView_Private.Focus()
                Me.TreeView_Private.SelectedNode = targetNode
                Me.TreeView_Private.SelectedNode.Expand()
            End If

        ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then

            Dim collection As ListView.SelectedListViewItemCollection
            collection = CType(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)

            For Each lvi As ListViewItem In collection

                ' e.Effect here is the last value set in TreeView_Private_DragOver.
                If e.Effect = DragDropEffects.Copy Then
                    Me.fileCtrl.FileCopy(GetDirectoryInfo(2, targetNode.Tag), _
                                         GetFileInfo(OBJ_TYPE_PRIVATE, lvi.Tag))
                Else
                    ' A False result from FileMove counts as success and removes the item from the
                    ' list.
                    If Not Me.fileCtrl.FileMove(GetDirectoryInfo(2, targetNode.Tag), _
                                                GetFileInfo(OBJ_TYPE_PRIVATE, lvi.Tag), _
                                                GetFileInfo(OBJ_TYPE_PUBLIC, lvi.Tag)) Then
                        lvi.Remove()
                    End If
                End If
            Next
            ' Resetting to Nothing first forces selection events to fire even if targetNode was
            ' already selected.
            Me.TreeView_Private.SelectedNode = Nothing
            Me.TreeView_Private.SelectedNode = targetNode
            Me.TreeView_Private.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Sets the drop effect over the private tree. Folder nodes from the public tree are refused.
    ''' List items from a private directory follow the Ctrl key, and items from the public side can
    ''' only be copied.
    ''' </summary>
    Private Sub TreeView_Private_DragOver(ByVal sender As System.Object, _
                                  ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView_Private.DragOver

        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            Dim tn As TreeNode
            tn = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)

            ' The public tree's "PUBLIC" tag, set in InitializeCtrl, blocks dragging public
            ' folders into the private tree.
            If ("PUBLIC".Equals(tn.TreeView.Tag)) Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            e.Effect = DragDropEffects.Move Or DragDropEffects.Copy

        ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then

            ' A DirID containing comPrivateID means the items come from the private side. Items
            ' from anywhere else get Copy only, so public files are never moved into the private
            ' tree by a drag.
            If (InStr(Me.TextBox_DirID.Text, Me.comPrivateID) > 0) Then

                If ((e.KeyState And CTRL_MASK) = CTRL_MASK) Then
                    e.Effect = DragDropEffects.Copy
                Else
                    e.Effect = DragDropEffects.Move
                End If

            Else
                e.Effect = DragDropEffects.Copy
            End If

        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the public GotFocus handler: the public tree is greyed and loses its selection, and
    ''' any exception is swallowed.
    ''' </summary>
    Private Sub TreeView_Private_GotFocus(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) Handles TreeView_Private.GotFocus
        Try
            Me.TreeView_Public.SelectedNode = Nothing
            Me.TreeView_Public.BackColor = System.Drawing.SystemColors.Control

            Me.TreeView_Private.BackColor = System.Drawing.SystemColors.Window

            If Me.TreeView_Private.SelectedNode Is Nothing Then
                Me.ListView1.Items.Clear()

                ' The private root path is PassUserID followed by ":/", which contains
                ' comPrivateID, so later drag and F5 checks recognise the current directory as
                ' private.
                Me.StatusStrip_Label2.Tag = cSub.PassUserID & ":/"
                Me.TextBox_DirID.Text = cSub.PassUserID & ":/"

                Me.StatusStrip_Label1.Text = Me.fileCtrl.CreateStatusBarMsg(Nothing, Nothing)
                Me.StatusStrip_Label2.Text = Me.TreeView_Private.Nodes(0).Text
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts a drag of a private folder with the left button, selecting it first so the tree shows
    ''' which folder is moving.
    ''' </summary>
    Private Sub TreeView_Private_ItemDrag(ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView_Private.ItemDrag

        If e.Button = Windows.Forms.MouseButtons.Left Then
            '将选择的节点设置为 Selected 。
            Dim moveNode As TreeNode
            moveNode = DirectCast(e.Item, TreeNode)

            Me.TreeView_Private.SelectedNode = moveNode

            ' The root is dragged with DragDropEffects.None allowed, so no drop target can accept
            ' it and the root can never be moved.
            If moveNode.Parent Is Nothing Then '父节点
                Me.DoDragDrop(moveNode, DragDropEffects.None)
            Else
                Me.DoDragDrop(moveNode, DragDropEffects.Move)
            End If

        End If
    End Sub

    ''' <summary>
    ''' On a right click, selects the private node under the cursor and shows the private folder
    ''' menu, with rename and delete disabled for the root.
    ''' </summary>
    Private Sub TreeView_Private_MouseUp(ByVal sender As System.Object, _
                            ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView_Private.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim p As System.Drawing.Point = Me.TreeView_Private.PointToClient(Cursor.Position)
            Dim tn As TreeNode = Me.TreeView_Private.GetNodeAt(p.X, p.Y)
            If tn Is Nothing Then
                Exit Sub
            End If

            Me.TreeView_Private.SelectedNode = tn
            If tn.Parent Is Nothing Then
                Me.ContextMenu_Dir_Private_Rename.Enabled = False
                Me.ContextMenu_Dir_Private_Delete.Enabled = False
            Else
                Me.ContextMenu_Dir_Private_Rename.Enabled = True
                Me.ContextMenu_Dir_Private_Delete.Enabled = True
            End If

            ' Paste is enabled only when CheckPaste_File reports content that can be pasted into
            ' the private side.
            If Me.CheckPaste_File(OBJ_TYPE_PRIVATE) Then
                Me.ContextMenu_Dir_Private_Paste.Enabled = True
            Else
                Me.ContextMenu_Dir_Private_Paste.Enabled = False
            End If

            Me.ContextMenu_Dir_Private.Show(Me.TreeView_Private, p)

            ' Clears the file detail boxes because a folder is now the focus.
            Me.TextBox_DefinitionName.Clear()
            Me.TextBox_FileID.Clear()
            Me.TextBox_Explanation.Clear()
        End If
    End Sub

#End Region

#Region "ListView Event"

    '文件名修改以后
    Private Sub ListView1_AfterLabelEdit(ByVal sender As System.Object, _
                                         ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles ListView1.AfterLabelEdit

        ' A Nothing label means the user cancelled or made no change.
        If e.Label Is Nothing Then
            Exit Sub
        End If

        Dim dirList As ListView = CType(sender, ListView)
        ' The edited item is taken as the first selected one, which assumes the label being edited
        ' belongs to a selected item.
        Dim lv As ListViewItem = dirList.SelectedItems(0)

        ' FileRename returning False counts as success; on True the edit is cancelled and the old
        ' label comes back.
        If Not Me.fileCtrl.FileRename(e.Label, lv) Then


            Dim lvtagdata() As String = Split(lv.Tag, my_Separate)
            If lvtagdata.Length < 1 Then
                Exit Sub
            End If
            ' Only field 0, the name, is replaced. The fields are joined back with the same
            ' separator, so the ID, explanation and flag fields keep their positions.
            lvtagdata(0) = e.Label

            lv.Tag = String.Join(my_Separate, lvtagdata)

            ' The tooltip is rebuilt from the updated fields so it shows the new name.
            lv.ToolTipText = Me.fileCtrl.CreateFileTooltlp(lvtagdata)

            Me.TextBox_DefinitionName.Text = e.Label


        Else
            e.CancelEdit = True
        End If
    End Sub

    ''' <summary>
    ''' Starts a drag of all selected list items with the left button.
    ''' </summary>
    Private Sub ListView1_ItemDrag(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag


        If e.Button = Windows.Forms.MouseButtons.Left Then
            '这里用sender和 e.item 都可以 
            Dim moveNodes As ListView.SelectedListViewItemCollection
            ' The whole SelectedItems collection is the drag data, which is the type the tree drop
            ' handlers test for with GetDataPresent. Both Copy and Move are offered so each
            ' DragOver can pick either one.
            moveNodes = Me.ListView1.SelectedItems

            '复制和移动的时候设置这二个输入值
            Me.DoDragDrop(moveNodes, DragDropEffects.Copy Or DragDropEffects.Move)
        End If
    End Sub

    '按项目排序的时候
    Private Sub ListView1_ColumnClick(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.ColumnClickEventArgs)

        ' This handler is attached with AddHandler in InitializeCtrl rather than Handles. It tells
        ' the shared sorter which column to use and then sorts.
        listViewItemSorter.Column = e.Column
        Me.ListView1.Sort()
    End Sub

    '双击LISTVIEW
    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles ListView1.DoubleClick

        ' The item under the cursor is used, so a double click on empty space does nothing.
        Dim p As System.Drawing.Point = Me.ListView1.PointToClient(Cursor.Position)
        Dim lvi As ListViewItem = Me.ListView1.GetItemAt(p.X, p.Y)
        If Not lvi Is Nothing Then

            '“OpenRun” method && "teniRun" method
            If Not Me.Button_OK.Enabled Then
                ' When the OK button is disabled, double-clicking does not select a file either.
                Exit Sub
            End If

            ' Fields 0, 1 and 6 go to the name, ID and explanation boxes, and the whole Tag is
            ' kept on TextBox_FileID.Tag. The boxes are filled before SelectFile is called.
            Dim strRecord() As String = Split(lvi.Tag, my_Separate)
            Me.TextBox_FileID.Text = strRecord(1)
            Me.TextBox_FileID.Tag = lvi.Tag


            Me.TextBox_DefinitionName.Text = strRecord(0)

            Me.StatusStrip_Label1.Text = strRecord(0)

            Me.TextBox_Explanation.Text = strRecord(6)
            Me.CheckBox_NewSave.Enabled = True


            '选择文件后退出处理
            SelectFile()

        End If
    End Sub

    '按键发生（CTRL + A ===>　全部选择，CTRL + I　===>　反选，CTRL + R　===> 全部解除，DEL key 删除）
    Private Sub ListView1_KeyDown(ByVal sender As System.Object, _
                                  ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown

        ' = binds tighter than And, so each test reads Control And (KeyCode = key). Each shortcut
        ' exits so that only one action runs per key press.
        If e.Control And e.KeyCode = Keys.A Then
            Me.ListViewItemAllSelect()
            Exit Sub

        End If

        If e.Control And e.KeyCode = Keys.R Then
            Me.ListViewItemAllRelease()
            Exit Sub
        End If

        If e.Control And e.KeyCode = Keys.I Then
            Me.ListViewItemAllReversal()
            Exit Sub
        End If

        If (e.KeyCode = Keys.Delete) Then
            ' FileDelete runs only when OperationControlGroup(GROUP_DELETE_FILE) is False, the
            ' same result that leaves the delete toolbar button and delete menu item enabled
            ' elsewhere.
            If Not cSub.OperationControlGroup(GROUP_DELETE_FILE) Then


                Me.FileDelete()

            End If
        End If

        ' F5 rebuilds the side the current directory belongs to, judged by whether DirID contains
        ' comPrivateID.
        If (e.KeyCode = Keys.F5) Then
            If (InStr(Me.TextBox_DirID.Text, Me.comPrivateID) > 0) Then
                Me.InitGeneration(OBJ_TYPE_PRIVATE)
            Else
                Me.InitGeneration(OBJ_TYPE_PUBLIC)
            End If
        End If

    End Sub

    '点击项目的时候
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, _
                                               ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        ' With several items selected, only the first one fills the detail boxes; with none
        ' selected, the boxes keep their old values.
        If Me.ListView1.SelectedItems.Count > 0 Then
            Dim lvi As ListViewItem = Me.ListView1.SelectedItems(0)
            ' The Tag must have at least seven fields, because field 6 is read below.
            Dim strRecord() As String = Split(lvi.Tag, my_Separate)
            Me.TextBox_FileID.Text = strRecord(1)
            Me.TextBox_FileID.Tag = lvi.Tag

            Me.TextBox_DefinitionName.Text = strRecord(0)

            Me.StatusStrip_Label1.Text = strRecord(0)

            Me.TextBox_Explanation.Text = strRecord(6)
            Me.CheckBox_NewSave.Enabled = True
        End If

    End Sub

    '右键菜单
    Private Sub ListView1_MouseUp(ByVal sender As System.Object, _
                                  ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp

        ' Builds the file context menu for the right-clicked item: menu entries depend on comType,
        ' field flags, permission, selection count and comMulti.
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim p As System.Drawing.Point = Me.ListView1.PointToClient(Cursor.Position)
            Dim lvi As ListViewItem = Me.ListView1.GetItemAt(p.X, p.Y)

            ' A right click on empty space shows no menu.
            If lvi Is Nothing Then
                Exit Sub
            End If

            ' The flags are read from the item under the cursor, which need not be the first
            ' selected item.
            Dim strRecord() As String = Split(lvi.Tag, my_Separate)


            ' Open, Exe and Select visibility depends on the dialog type. Only
            ' GROUP_APPROPRIATE_FILE shows Open, and only GROUP_DEPOSIT_FILE shows Exe.
            Select Case Me.comType
                Case GROUP_APPROPRIATE_FILE '0
                    Me.ContextStrip_File_Open.Visible = True
                    Me.ContextStrip_File_Exe.Visible = False
                    Me.ContextStrip_File_Select.Visible = False

                Case ADD_NEW_FILE          '1
                    Me.ContextStrip_File_Open.Visible = False
                    Me.ContextStrip_File_Exe.Visible = False
                    Me.ContextStrip_File_Select.Visible = False
                    Me.ContextStrip_File_Separator0.Visible = False
                    Me.ContextStrip_File_Refer.Visible = False

                Case GROUP_DEPOSIT_FILE
                    Me.ContextStrip_File_Open.Visible = False
                    Me.ContextStrip_File_Exe.Visible = True

                    Me.ContextStrip_File_Select.Visible = False
                    Me.ContextStrip_File_Refer.Visible = False
                Case Else
                    Me.ContextStrip_File_Open.Visible = False
                    Me.ContextStrip_File_Exe.Visible = False
                    Me.ContextStrip_File_Select.Visible = False
                    Me.ContextStrip_File_Separator0.Visible = False
                    Me.ContextStrip_File_Refer.Visible = False
            End Select

            ' A "0" in field 8 or field 9 shows the update or delete authority entry as checked;
            ' any other value leaves it unchecked.
            If strRecord(8).Equals("0") Then
                Me.ContextStrip_File_Authtype_Update.Checked = True
            Else
                Me.ContextStrip_File_Authtype_Update.Checked = False
            End If

            If strRecord(9).Equals("0") Then
                Me.ContextStrip_File_Authtype_Delete.Checked = True
            Else
                Me.ContextStrip_File_Authtype_Delete.Checked = False
            End If

            ' Field 5 set to "1" disables Shortcut. It is the same field that forces Copy when
            ' items are dragged to the public tree.
            If strRecord(5).Equals("1") Then
                Me.ContextStrip_File_Shortcut.Enabled = False
            Else
                Me.ContextStrip_File_Shortcut.Enabled = True
            End If

            ' When this returns True, Delete is disabled. Nothing in these handlers enables it
            ' again, so it stays disabled for later menus.
            If cSub.OperationControlGroup(GROUP_DELETE_FILE) Then

                Me.ContextStrip_File_Del.Enabled = False
            End If

            ' With more than one item selected, the per-item entries are disabled and unchecked,
            ' because their flags come from a single item.
            If (Me.ListView1.SelectedItems.Count > 1) Then
                Me.ContextStrip_File_Authtype_Delete.Enabled = False
                Me.ContextStrip_File_Authtype_Update.Enabled = False

                Me.ContextStrip_File_Authtype_Delete.Checked = False
                Me.ContextStrip_File_Authtype_Update.Checked = False

                Me.ContextStrip_File_Shortcut.Enabled = False
                Me.ContextStrip_File_CacheClear.Enabled = False

                '2010/09/06 add start
                Me.ContextStrip_File_Rename.Enabled = False
                Me.ContextStrip_File_Property.Enabled = False
                Me.ContextStrip_File_Refer.Visible = False
                '2010/09/06 add end
            Else
                Me.ContextStrip_File_Authtype_Delete.Enabled = True
                Me.ContextStrip_File_Authtype_Update.Enabled = True

                Me.ContextStrip_File_Shortcut.Enabled = True
                Me.ContextStrip_File_CacheClear.Enabled = True

                '2010/09/06 add start
                Me.ContextStrip_File_Rename.Enabled = True
                Me.ContextStrip_File_Property.Enabled = True
                ' Refer appears only for a single item, when IsDatalizerExpress is False and the
                ' dialog type is GROUP_APPROPRIATE_FILE.
                If (Not cSub.IsDatalizerExpress()) AndAlso Me.comType = GROUP_APPROPRIATE_FILE Then
                    Me.ContextStrip_File_Refer.Visible = True
                End If
                '2010/09/06 add end
            End If


            '2010/09/06 add start
            If Me.comMulti Then
                ' This runs last, so in multi mode Refer is hidden even when the branch above
                ' showed it.
                Me.ContextStrip_File_Refer.Visible = False
            End If
            '2010/09/06 add end

            Me.ContextStrip_File.Show(Me.ListView1, p)
        End If

    End Sub

#End Region

    '初期的时候加载
    Private Sub InitializeCtrl()

        'form 透明度设定
        Call appclass.frmUtility.FormOpacity(Me)

        '窗体的颜色设定
        Call appclass.frmColorSetting.ColorSetting(Me)

        ' ColumnClick is attached here, so sorting by column works only after InitializeCtrl has
        ' run.
        AddHandler Me.ListView1.ColumnClick, AddressOf Me.ListView1_ColumnClick


        '定义名禁止任何操作 “定义名” TEXTBOX
        Me.TextBox_DefinitionName.ContextMenu = New ContextMenu

        ' These tags are what the DragOver handlers compare against, to refuse folders dragged
        ' between the two trees.
        Me.TreeView_Public.Tag = "PUBLIC"
        Me.TreeView_Private.Tag = "PRIVATE"

        '选择入力
        Select Case Me.comType

            ' Each dialog type sets its own title, OK button image and text, and multi-select
            ' mode. The two selection types also make the name and explanation read-only but keep
            ' a white background.
            Case GROUP_APPROPRIATE_FILE
                Me.Text = cSub.GetDrsumString("COMMON_050")
                Me.Button_OK.Image = My.Resources.OpenFolder
                Me.Button_OK.Text = cSub.GetDrsumString("COMMON_053")

                Me.ListView1.MultiSelect = my_True '

                '选择模式下,修改不允许任何操作
                Me.TextBox_Explanation.ReadOnly = True
                Me.TextBox_Explanation.BackColor = SystemColors.Window

                '白色
                Me.TextBox_DefinitionName.ReadOnly = True
                Me.TextBox_DefinitionName.BackColor = SystemColors.Window

            Case ADD_NEW_FILE

                Me.Text = cSub.GetDrsumString("COMMON_051")
                Me.Button_OK.Image = My.Resources.teigi_save
                Me.Button_OK.Text = cSub.GetDrsumString("COMMON_054")
                Me.ListView1.MultiSelect = my_True

                Me.CheckBox_NewSave.Visible = True
            Case GROUP_DEPOSIT_FILE

                '格纳文件的时候的选择处理
                Me.Text = cSub.GetDrsumString("COMMON_052")
                Me.Button_OK.Image = My.Resources.OpenRun
                Me.Button_OK.Text = cSub.GetDrsumString("COMMON_055")
                ' GROUP_DEPOSIT_FILE allows only one selected file and also disables the delete
                ' toolbar button.
                Me.ListView1.MultiSelect = my_False '

                '删除按钮不能使用
                Me.ToolStripButton_Del.Enabled = False

                '动态生成用的
                '选择模式下,修改不允许任何操作
                Me.TextBox_Explanation.ReadOnly = True
                Me.TextBox_Explanation.BackColor = SystemColors.Window

                '白色
                Me.TextBox_DefinitionName.ReadOnly = True
                Me.TextBox_DefinitionName.BackColor = SystemColors.Window
        End Select

        If cSub.IsDatalizerExpress Then  'lit-express
            '文件中的 文件名,修改日期栏设定为0
            Me.ListView1.Columns(1).Width = 0
            ' Zero-width columns hide those fields from the list while the items still carry them.
            Me.ListView1.Columns(3).Width = 0


            ' Setting SplitterDistance to the full height leaves the second panel no room.
            ' Together with hiding the private tree and removing it from the tab order, only the
            ' public tree is shown.
            Me.SplitContainer_Directory.Height = Me.SplitContainer_Directory.Height + 1
            Me.SplitContainer_Directory.SplitterWidth = 1
            Me.SplitContainer_Directory.SplitterDistance = Me.SplitContainer_Directory.Height

            Me.TreeView_Private.TabStop = False

            Me.TreeView_Private.Visible = False


            Me.ContextStrip_File_Separator3.Visible = False
            Me.ContextStrip_File_Shortcut.Visible = False

            Me.ContextStrip_File_CacheClear.Visible = False
            Me.ContextStrip_File_Refer.Visible = False

        Else

            ' The cache-clear entry stays visible only when APPLIC_INI_PARAFLAG_2 is True.
            If Not cSub.GetDatalizerSystemPara(APPLIC_INI_PARAFLAG_2) Then '2009/01/22 add
                Me.ContextStrip_File_CacheClear.Visible = False
            End If

            'lit-server

            Me.ListView1.Columns(3).Width = 80

            ' When APPLIC_INI_PARAFLAG_1 is False the private tree is hidden the same way as in
            ' express mode. InitializeLoad builds the private tree only when this flag is True.
            If Not cSub.GetDatalizerSystemPara(APPLIC_INI_PARAFLAG_1) Then  '（0:使用私有库 1：不使用）
                Me.SplitContainer_Directory.Height = Me.SplitContainer_Directory.Height + 1
                Me.SplitContainer_Directory.SplitterWidth = 1
                Me.SplitContainer_Directory.SplitterDistance = Me.SplitContainer_Directory.Height

                Me.TreeView_Private.TabStop = False

                Me.TreeView_Private.Visible = False
            End If

        End If
        '公用文件 拖出权限 
        If Not cSub.OperationControlGroup(GROUP_PUBLIC_FILE) Then

            ' Without public-file permission, public folder labels cannot be edited.
            Me.TreeView_Public.LabelEdit = False
        End If


        ' The PDF button shows only for GROUP_DEPOSIT_FILE with comMode 2, and only when
        ' OperationControlGroup(14) returns True. In every other case it is hidden and disabled.
        If Me.comType = GROUP_DEPOSIT_FILE AndAlso Me.comMode = 2 Then

            '直接格纳文件的时候的PDF图表

            If cSub.OperationControlGroup(14) Then
                Me.Button_Pdf.Visible = True
                Me.Button_Pdf.Enabled = True
            Else
                Me.Button_Pdf.Visible = False
                Me.Button_Pdf.Enabled = False
            End If

        Else
            Me.Button_Pdf.Visible = False
            Me.Button_Pdf.Enabled = False
        End If

        ' comPrivateID is the prefix that the drag, F5 and DragOver handlers look for in
        ' TextBox_DirID.Text, so those handlers depend on this line having run.
        Me.comPrivateID = cSub.PassUserID & ":" ' 获取当前登录用户ID
        Me.CheckBox_NewSave.Visible = False    '初始化的时候设定不可视

    End Sub

    '初期的时候加载
    Private Sub InitializeLoad()


        ' The same GROUP_DELETE_FILE result that blocks the Delete key also disables the delete
        ' toolbar button.
        If cSub.OperationControlGroup(GROUP_DELETE_FILE) Then '删除按钮不可视
            Me.ToolStripButton_Del.Enabled = False
        End If

        ' The private tree is built only when IsDatalizerExpress is False and
        ' APPLIC_INI_PARAFLAG_1 is True, which matches the cases where InitializeCtrl leaves it
        ' visible.
        If Not cSub.IsDatalizerExpress Then
            '功能选择（0:使用私有库 1：不使用）
            '需要使用私有库的时候生成私有库的树结构
            If cSub.GetDatalizerSystemPara(APPLIC_INI_PARAFLAG_1) Then '（0:使用私有库 1：不使用）

                '私有文件
                Me.fileCtrl.CreateRootDirectory(Me.TreeView_Private)

                ' Lists the private root's files, then clears the selection so the private tree
                ' does not start out highlighted.
                Me.fileCtrl.CreateDirectoryFileList1(Me, _
                                               Me.TreeView_Private, _
                                               Me.ListView1, _
                                               Me.TreeView_Private.Nodes(0), _
                                               Me.comType, Me.comMulti, _
                                               Me.comMode)

                '对树中的选中的节点进行设定，　消除初期的选中Focus项目
                Me.TreeView_Private.SelectedNode = Nothing
            End If

        End If

        '公用文件
        Me.fileCtrl.CreateRootDirectory(Me.TreeView_Public)

        ' The public root is built and listed after the private one, so its listing is the last
        ' one made during load.
        Me.fileCtrl.CreateDirectoryFileList1(Me, _
                                             Me.TreeView_Public, Me.ListView1, _
                                             Me.TreeView_Public.Nodes(0), _
                                             Me.comType, _
                                             Me.comMulti, Me.comMode)

        '选择类型
        Call ReconstructionDirectory()

        Select Case Me.comType

            Case GROUP_APPROPRIATE_FILE

            Case ADD_NEW_FILE         'LIT_NEW_FILE_TOKIHAKU

                ' 复数编集的时候
                If Me.comMulti Then

                    ' In multi mode, an empty multi-info file ID forces "save as new" and locks
                    ' the checkbox, because there is no existing file to overwrite.
                    If appclass.cMDoc.GetMultiInfoFileId.Length < 1 Then
                        Me.CheckBox_NewSave.Checked = True
                        Me.CheckBox_NewSave.Enabled = False
                    End If


                    Me.TextBox_DefinitionName.Text = appclass.cMDoc.GetMultiInfoFileName
                    Me.TextBox_Explanation.Text = appclass.cMDoc.GetMultiInfoTitle
                    Me.TextBox_FileID.Text = appclass.cMDoc.GetMultiInfoFileId

                Else

                    '取消个人文件和保密文件保存在公用库中
                    If InStr(appclass.cNowDoc.GetFileId, my_Separate) <> 0 Then
                        ' A file ID that contains my_Separate also forces "save as new" with the
                        ' checkbox locked.
                        Me.CheckBox_NewSave.Checked = True
                        Me.CheckBox_NewSave.Enabled = False
                    End If

                    Me.TextBox_DefinitionName.Text = appclass.cNowDoc.GetTeiFileName
                    Me.TextBox_Explanation.Text = appclass.cNowDoc.GetFormatFileDescription
                    Me.TextBox_FileID.Text = appclass.cNowDoc.GetFileId
                End If


                '文件名
                Me.TextBox_DefinitionName.SelectAll()
                ' Selecting the whole name and focusing it lets the user type a new name at once.
                Me.TextBox_DefinitionName.Focus()

            Case GROUP_DEPOSIT_FILE

        End Select

    End Sub

End Class
