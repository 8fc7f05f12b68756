Public Class SearchOpenExecDialog
    ''' <summary>
    ''' Owner object through which the dialog reaches the multi-document link list (cMDoc), the open
    ''' documents, the cSub helpers and the shared utility forms.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Holds the search row list of whichever document was last looked up. GetMsfSearchItem and
    ''' SetSearchDocument1 both reassign it, so its contents depend on which of them ran last.
    ''' </summary>
    Private ArraySearch As New ArrayList
    ''' <summary>
    ''' Flat pre-order list of search rows rebuilt from TreeView_Dummy. It is cleared before each
    ''' document's rows are regenerated and then handed to MultiSearchLinkSearchDataSet.
    ''' </summary>
    Private ArraySearchEx As New ArrayList
    ''' <summary>
    ''' Set only by the Exec button, just before Close, so FormClosing can tell a commit from any
    ''' other way of closing.
    ''' </summary>
    Private exceFlag As Boolean
    Private commonNode As TreeNode

    ''' <summary>
    ''' The color and opacity helpers are called after InitializeComponent because they act on
    ''' controls that it creates.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app

        ' Utility
        Call appclass.frmUtility.FormOpacity(Me)
        Call appclass.frmColorSetting.ColorSetting(Me)
    End Sub

    ''' <summary>
    ''' The hidden helper tree is set up before the visible tree is filled from the link list.
    ''' </summary>
    Private Sub SearchOpenExecDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Initialize_Ctrl()
        Call Initialize_Load()
    End Sub

    Private Sub SearchOpenExecDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing by the window box, Esc or anything else but Exec reports Abort, so the caller
        ' can tell no search data was written back.
        If exceFlag = True Then

        Else
            Me.DialogResult = DialogResult.Abort
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from the stored link list, which discards every edit that so far lives
    ''' only in the node tags.
    ''' </summary>
    Private Sub ToolStrip_Return_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Return.Click
        Call Initialize_Load()
    End Sub

    Private Sub ToolStrip_Exec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Exec.Click
        ' Edits are written into each document's search rows first. The flag is set only after
        ' that, so FormClosing sees a completed commit.
        Call SetSearchDocument()
        exceFlag = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same action as a double-click. The right-click handler selects the node under the cursor
    ''' first, so this acts on the node that was clicked.
    ''' </summary>
    Private Sub ContextSearch_Input_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextSearch_Input.Click
        If TreeView_Search.SelectedNode Is Nothing Then
            Exit Sub
        Else
            Call DataInputDialogShow(TreeView_Search.SelectedNode)
        End If
    End Sub

    Private Sub TreeView_Search_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView_Search.AfterSelect
        If (Not e.Node Is Nothing) Then
            ' Element 0 is the link half of the tag. Its tenth field (index 9) is
            ' linkinfo.Comment, as laid out by SetSearchNodeTag.
            Dim sitem() As String = GetSearchNodeTag(e.Node)
            Dim cmt() As String = Split(sitem(0), "*@/-*")
            StatusStrip_Comment.Text = cmt(9)
        Else
            StatusStrip_Comment.Text = String.Empty
        End If
    End Sub

    Private Sub TreeView_Search_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView_Search.DoubleClick
        If TreeView_Search.SelectedNode Is Nothing Then
            Exit Sub
        Else
            Call DataInputDialogShow(TreeView_Search.SelectedNode)
        End If
    End Sub

    Private Sub TreeView_Search_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView_Search.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim ndCurrent As TreeNode   ' 右クリックされた位置にあったノード
            Dim ptCurrent As Point      ' 右クリックされた位置（座標）

            ' 右クリックされた位置にあったノードを取得する
            ptCurrent = TreeView_Search.PointToClient(System.Windows.Forms.Cursor.Position)
            ndCurrent = TreeView_Search.GetNodeAt(ptCurrent.X, ptCurrent.Y)

            ' 右クリックされた位置にノードがある時だけメニューを表示する
            If Not ndCurrent Is Nothing Then
                ' 右クリックされた位置にあったノードを選択状態にする
                TreeView_Search.SelectedNode = ndCurrent
                ' The menu is shown only over a node, so ContextSearch_Input normally finds a
                ' selected node.
                ContextSearch.Show(Me.TreeView_Search, ptCurrent)
            End If
        End If
    End Sub

    Private Sub Initialize_Ctrl()
        ' TreeView_Dummy is never shown. It is used only to rebuild the nested AND/OR/FIELD
        ' structure when writing back.
        TreeView_Dummy.Visible = False
    End Sub

    Private Sub Initialize_Load()
        Call MsfSearchLoad()
    End Sub

    Private Sub MsfSearchLoad()
        ' Clearing first lets Return call this again without duplicating nodes.
        TreeView_Search.Nodes.Clear()
        Dim linkinfo As CommonTypeDef.MultiSearchLinkInfo
        Dim loop1 As Integer
        For loop1 = 0 To appclass.cMDoc.GetMultiInfoSearchLinkCount - 1
            linkinfo = appclass.cMDoc.GetMultiInfoSearchLink(loop1)
            ' A link is shown only when Hidden is exactly "false" (a case-sensitive match) or
            ' empty. Any other value, such as "true", keeps it out of the tree, although
            ' SetSearchDocument1 can still update its row through LinkId.
            If linkinfo.Hidden.Equals("false") Or linkinfo.Hidden.Length < 1 Then
                Call MsfCreateSearchNode(linkinfo)
            End If
        Next loop1
    End Sub

    Private Sub MsfCreateSearchNode(ByVal linkinfo As CommonTypeDef.MultiSearchLinkInfo)

        ' A link with no item id gets no node, since its model and display column cannot be looked
        ' up.
        If linkinfo.ItemId.Length < 1 Then
            Exit Sub
        End If

        ' Any failure, such as a non-numeric ItemId or SearchNumber or a search number past the
        ' end of the document's list, is swallowed, and that link simply gets no node.
        Try
            Dim strModel As String = MsfItemIDtoModel(linkinfo.FileId, CInt(linkinfo.ItemId))
            Dim strIndex As Integer = appclass.frmUtility.GetTypeImageIndex(strModel)

            ' Item half of the tag: 0 operator code, 1 first value, 2 second value, 3 model
            ' string. The model decides the icon and whether CreateDisplayName quotes the values.
            Dim narray(3) As String

            ' Operator and values come from fields 3 to 5 of the document's search row at
            ' SearchNumber, so the node starts out showing what is currently stored.
            Dim iNo() As String = GetMsfSearchItem(linkinfo.FileId, CInt(linkinfo.SearchNumber))
            narray(0) = iNo(0)
            narray(1) = iNo(1)
            narray(2) = iNo(2)
            narray(3) = strModel

            Dim nd As New TreeNode
            nd.ImageIndex = strIndex
            nd.SelectedImageIndex = strIndex
            nd.ToolTipText = linkinfo.Comment
            Call SetSearchNodeTag(nd, linkinfo, narray)
            ' The text is built from the tag, not from linkinfo directly, so the same function can
            ' refresh it after DataInputDialogShow edits the tag.
            nd.Text = CreateDisplayName(CStr(nd.Tag))
            TreeView_Search.Nodes.Add(nd)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds "[column] operator values" from a node tag. With title "Price", model index other
    ''' than 1, code "7" and values 10 and 20, the result is [Price] op "10":"20", where op is
    ''' whatever EnzansiConvert returns for "7".
    ''' </summary>
    Public Function CreateDisplayName(ByVal tag As String) As String
        Dim column As String
        Dim kata As String
        Dim name As String
        Dim type As Integer

        Dim var() As String = Split(tag, "*@/-*-*")
        Dim link() As String = Split(var(0), "*@/-*")
        Dim item() As String = Split(var(1), "*@/-*")

        ' An explicit link title wins. Otherwise the column name is looked up from FileId (link
        ' field 1) and ItemId (link field 7).
        If link(6).Length < 1 Then
            column = MsfItemIDtoName(link(1), CInt(link(7)))
        Else
            column = link(6)
        End If
        kata = appclass.cSub.EnzansiConvert(1, item(0))

        type = appclass.frmUtility.GetTypeImageIndex(item(3))
        Dim temp() As String
        Dim ans As String
        Dim ii As Integer
        Dim namae() As String
        Dim ans2 As String
        Dim ri As Integer
        ' Values are wrapped in double quotes unless the model's image index is 1, in which case
        ' they are shown raw.
        If type <> 1 Then
            ' A value that is already a pair of double quotes is left as it is, so an empty value
            ' is not quoted twice.
            If item(1).Equals("""""") Then
                item(1) = """"""
            Else
                ' The count argument 1 removes only the first ptn marker. The markers below are
                ' removed in every occurrence, and only after quoting.
                If Strings.InStr(item(1), "/@*ptn*-/") > 0 Then
                    item(1) = Replace(item(1), "/@*ptn*-/", "", , 1, vbTextCompare)
                End If
                ' Codes 9 and 10 carry comma-separated lists, and each element is quoted
                ' separately: a,b becomes "a","b". The Left call drops the trailing comma.
                If item(0).Equals("9") Or item(0).Equals("10") Then
                    temp = Split(item(1), ",")
                    ans = String.Empty
                    For ii = 0 To temp.Length - 1
                        ans = ans & """" & temp(ii).ToString & ""","
                    Next ii
                    item(1) = Strings.Left(ans, ans.Length - 1)
                Else
                    item(1) = """" & (item(1)) & """"
                End If

                ' These markers are removed from the first value only. The second value loses just
                ' its first ptn marker.
                If InStr(item(1), "/@*null*-/") <> 0 Then
                    item(1) = Replace(item(1), "/@*null*-/", "", , , vbTextCompare)
                End If
                If InStr(item(1), "/@*column*-/") <> 0 Then
                    item(1) = Replace(item(1), "/@*column*-/", "", , , vbTextCompare)
                End If
                If InStr(item(1), "/@*subquery*-/") <> 0 Then
                    item(1) = Replace(item(1), "/@*subquery*-/", "", , , vbTextCompare)
                End If
                If InStr(item(1), "/@*subqueryany*-/") <> 0 Then
                    item(1) = Replace(item(1), "/@*subqueryany*-/", "", , , vbTextCompare)
                End If
                If InStr(item(1), "/@*subqueryall*-/") <> 0 Then
                    item(1) = Replace(item(1), "/@*subqueryall*-/", "", , , vbTextCompare)
                End If
            End If

            If item(2).Equals("""""") Then
                item(2) = """"""
            Else
                If Strings.InStr(item(2), "/@*ptn*-/") > 0 Then
                    item(2) = Replace(item(2), "/@*ptn*-/", "", , 1, vbTextCompare)
                End If
                If item(0).Equals("9") Or item(0).Equals("10") Then
                    namae = Split(item(2), ",")
                    ans2 = String.Empty
                    For ri = 0 To namae.Length - 1
                        ans2 = ans2 & """" & namae(ri).ToString & ""","
                    Next ri
                    item(2) = Strings.Left(ans2, ans2.Length - 1)
                Else
                    item(2) = """" & (item(2)) & """"
                End If
            End If
        End If

        ' Only codes 7 and 8 show both values, joined by a colon. Every other code shows the first
        ' value alone.
        If item(0).Equals("7") Or item(0).Equals("8") Then
            name = "[" & column & "] " & kata & " " & item(1) & ":" & item(2)
        Else
            name = "[" & column & "] " & kata & " " & item(1)
        End If

        Return name
    End Function

    ''' <summary>
    ''' Maps a link FileId to a file name without extension, finds the open document whose GetFileId
    ''' equals that name, and returns GetJigen2 for the item. Returns an empty string when either
    ''' lookup fails.
    ''' </summary>
    Private Function MsfItemIDtoName(ByVal fileId As String, ByVal itemId As Integer) As String
        Dim fname As String = String.Empty
        Dim name As String = String.Empty

        Dim i As Integer
        For i = 0 To appclass.cMDoc.GetMultiInfoFileListCount - 1
            If fileId.Equals(appclass.cMDoc.GetMultiInfoFileList(i).FileId) Then
                fname = appclass.cMDoc.GetMultiInfoFileList(i).FileName
                fname = System.IO.Path.GetFileNameWithoutExtension(fname)
                Exit For
            End If
        Next

        Dim j As Integer
        For j = 0 To appclass.GetDocumentCount - 1
            If fname.Equals(appclass.GetDocument(j).GetFileId) Then
                name = appclass.GetDocument(j).GetJigen2(itemId)
                Exit For
            End If
        Next

        Return name
    End Function

    ''' <summary>
    ''' Same file lookup as MsfItemIDtoName, except the document is matched on GetTeiFileName rather
    ''' than GetFileId, and the result is GetJigenKata2.
    ''' </summary>
    Private Function MsfItemIDtoModel(ByVal fileId As String, ByVal itemId As Integer) As String
        Dim fname As String = String.Empty
        Dim name As String = String.Empty

        Dim i As Integer
        For i = 0 To appclass.cMDoc.GetMultiInfoFileListCount - 1
            If fileId.Equals(appclass.cMDoc.GetMultiInfoFileList(i).FileId) Then
                fname = appclass.cMDoc.GetMultiInfoFileList(i).FileName
                fname = System.IO.Path.GetFileNameWithoutExtension(fname)
                Exit For
            End If
        Next

        Dim j As Integer
        For j = 0 To appclass.GetDocumentCount - 1
            If fname.Equals(appclass.GetDocument(j).GetTeiFileName) Then
                name = appclass.GetDocument(j).GetJigenKata2(itemId)
                Exit For
            End If
        Next

        Return name
    End Function

    ''' <summary>
    ''' Returns fields 3, 4 and 5 of the document's search row number num, split on the system
    ''' condition delimiter. If no document matches, the three elements stay Nothing.
    ''' </summary>
    Private Function GetMsfSearchItem(ByVal fileId As String, ByVal num As Integer) As String()
        Dim fname As String = String.Empty
        Dim serchdata As String = String.Empty
        Dim sitem() As String
        Dim resdata(2) As String

        Dim i As Integer
        For i = 0 To appclass.cMDoc.GetMultiInfoFileListCount - 1
            If fileId.Equals(appclass.cMDoc.GetMultiInfoFileList(i).FileId) Then
                fname = appclass.cMDoc.GetMultiInfoFileList(i).FileName
                fname = System.IO.Path.GetFileNameWithoutExtension(fname)
                Exit For
            End If
        Next

        Dim j As Integer
        For j = 0 To appclass.GetDocumentCount - 1
            If fname.Equals(appclass.GetDocument(j).GetFileId) Then
                ' Reassigns the class field as a side effect, so ArraySearch now refers to this
                ' document's list.
                ArraySearch = appclass.GetDocument(j).GetSearchDataList()
                sitem = Split(CStr(ArraySearch(num)), appclass.cSub.GetSystemCondDelmit, , CompareMethod.Binary)
                resdata(0) = sitem(3)
                resdata(1) = sitem(4)
                resdata(2) = sitem(5)
                Exit For
            End If
        Next

        Return resdata
    End Function

    ''' <summary>
    ''' Encodes a node as ten link fields joined by "*@/-*", then "*@/-*-*", then the item fields
    ''' joined by "*@/-*". Every reader splits on the longer separator first, then on the shorter
    ''' one.
    ''' </summary>
    Private Sub SetSearchNodeTag(ByVal nd As TreeNode, ByVal linkinfo As CommonTypeDef.MultiSearchLinkInfo, ByVal searchItem() As String)

        Dim var(9) As String
        var(0) = linkinfo.DataPattern
        var(1) = linkinfo.FileId
        var(2) = linkinfo.Hidden
        var(3) = linkinfo.Id
        var(4) = linkinfo.LinkId
        var(5) = linkinfo.SearchId
        var(6) = linkinfo.Title
        var(7) = linkinfo.ItemId
        var(8) = linkinfo.SearchNumber
        ' Index 9 is what the AfterSelect handler shows in the status bar.
        var(9) = linkinfo.Comment

        Dim val1 As String = String.Join("*@/-*", var)
        Dim val2 As String = String.Join("*@/-*", searchItem)

        nd.Tag = val1 & "*@/-*-*" & val2

    End Sub

    Private Function GetSearchNodeTag(ByVal nd As TreeNode) As String()
        Return Split(CStr(nd.Tag), "*@/-*-*")
    End Function

    ''' <summary>
    ''' Writes back the edits once for each file in the multi-document list. The index i is passed
    ''' along as the slot that MultiSearchLinkSearchDataSet fills.
    ''' </summary>
    Private Sub SetSearchDocument()
        Dim i As Integer
        For i = 0 To appclass.cMDoc.GetMultiInfoFileListCount - 1
            SetSearchDocument1(i, appclass.cMDoc.GetMultiInfoFileList(i).FileId, appclass.cMDoc.GetMultiInfoFileList(i).FileName)
        Next
    End Sub

    ''' <summary>
    ''' For one file, copies each node's operator and values into its document's search rows. It
    ''' then rebuilds those rows as a tree, flattens them again and stores them through
    ''' MultiSearchLinkSearchDataSet.
    ''' </summary>
    Private Sub SetSearchDocument1(ByVal num As Integer, ByVal fileID As String, ByVal fileName As String)

        ArraySearch.Clear()
        Dim docFlag As Boolean
        Dim sitem() As String
        Dim linkId As String
        Dim var1() As String
        Dim link1() As String
        Dim item1() As String

        Dim doc As Document = appclass.cNowDoc

        fileName = System.IO.Path.GetFileNameWithoutExtension(fileName)

        Dim i As Integer
        For i = 0 To appclass.GetDocumentCount - 1
            doc = appclass.GetDocument(i)
            ' Every document visited is made current in turn, so after the loop the current
            ' document is the matched one, or the last one when none matches.
            appclass.SetNowDocumentObjectDoc(doc.DocName)

            Dim j As Integer
            ' Documents are matched on GetFileId against the file name without extension, as in
            ' GetMsfSearchItem.
            If fileName.Equals(doc.GetFileId()) Then
                ArraySearch = doc.GetSearchDataList()

                Dim nd As TreeNode
                For Each nd In TreeView_Search.Nodes
                    var1 = Split(CStr(nd.Tag), "*@/-*-*")
                    link1 = Split(var1(0), "*@/-*")
                    item1 = Split(var1(1), "*@/-*")
                    ' First pass: a node belonging to this file overwrites fields 3 to 5 of the
                    ' row at its own SearchNumber (link field 8).
                    If link1(1).Equals(fileID) Then
                        sitem = Split(CStr(ArraySearch(CInt(link1(8)))), appclass.cSub.GetSystemCondDelmit, , CompareMethod.Binary)
                        sitem(3) = item1(0)
                        sitem(4) = item1(1)
                        sitem(5) = item1(2)
                        ArraySearch(CInt(link1(8))) = String.Join(appclass.cSub.GetSystemCondDelmit, sitem)
                    End If
                Next


                ' Second pass: for each link of this file that has a LinkId, the node whose Id
                ' (link field 3) equals that LinkId also copies its values into the linked row at
                ' that link's SearchNumber. This lets one visible node drive hidden rows.
                For j = 0 To appclass.cMDoc.GetMultiInfoSearchLinkCount - 1
                    If appclass.cMDoc.GetMultiInfoSearchLink(j).LinkId.Length > 0 Then
                        If fileID.Equals(appclass.cMDoc.GetMultiInfoSearchLink(j).FileId) Then
                            linkId = appclass.cMDoc.GetMultiInfoSearchLink(j).LinkId
                            For Each nd In TreeView_Search.Nodes
                                var1 = Split(CStr(nd.Tag), "*@/-*-*")
                                link1 = Split(var1(0), "*@/-*")
                                item1 = Split(var1(1), "*@/-*")
                                If link1(3).Equals(linkId) Then
                                    sitem = Split(CStr(ArraySearch(CInt(appclass.cMDoc.GetMultiInfoSearchLink(j).SearchNumber))), appclass.cSub.GetSystemCondDelmit, , CompareMethod.Binary)
                                    sitem(3) = item1(0)
                                    sitem(4) = item1(1)
                                    sitem(5) = item1(2)
                                    ArraySearch(CInt(appclass.cMDoc.GetMultiInfoSearchLink(j).SearchNumber)) = String.Join(appclass.cSub.GetSystemCondDelmit, sitem)
                                End If
                            Next
                        End If
                    End If
                Next

                docFlag = True
                Exit For
            End If
        Next

        ' Nothing is stored when no document matched or the document has no search rows.
        If docFlag = True Then
            If ArraySearch.Count > 0 Then
                Call CreateDummyTreeView(ArraySearch)
                ArraySearchEx.Clear()
                ' Flattening starts at the root's first child, so only that subtree, in pre-order,
                ' ends up in ArraySearchEx.
                Call CreateSearchData(TreeView_Dummy.Nodes.Item(0).FirstNode())
                ' doc still refers to the matched document because the search loop exited on the
                ' match.
                appclass.cMDoc.MultiSearchLinkSearchDataSet(num, doc, ArraySearchEx)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds nesting from flat rows whose field 0 is the kind (AND, OR or FIELD) and whose field
    ''' 1 is the depth, under a SEARCH root tagged with depth 0.
    ''' </summary>
    Private Sub CreateDummyTreeView(ByVal searchData As ArrayList)
        Dim narray(12) As String
        TreeView_Dummy.Nodes.Clear()

        Dim pnode As TreeNode = New TreeNode("SEARCH")
        narray(0) = "SEARCH"
        narray(1) = "0"
        narray(2) = ""
        narray(3) = ""
        narray(4) = ""
        narray(5) = ""
        narray(6) = ""
        narray(7) = ""
        narray(8) = ""
        narray(9) = ""
        narray(10) = ""
        narray(11) = ""
        narray(12) = ""
        pnode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit(), narray)
        TreeView_Dummy.Nodes.Add(pnode)
        Dim cnode As TreeNode
        cnode = TreeView_Dummy.Nodes(0)
        ' level holds the previous row's depth. cnode is the container for new nodes and pnode is
        ' the node added last.
        Dim level As Integer = 1
        Dim item() As String

        Dim i As Integer
        For i = 0 To searchData.Count - 1
            item = Split(CStr(searchData(i)), appclass.cSub.GetSystemCondDelmit, , CompareMethod.Binary)
            ' A deeper row goes under the node added last. For example, after "AND" at 1, a
            ' "FIELD" at 2 goes into that AND.
            If level < Integer.Parse(item(1)) Then
                cnode = pnode
            End If
            ' A shallower row climbs one parent per level. From depth 3 to depth 1 the loop runs
            ' for 2 and 1, so it climbs twice.
            If level > Integer.Parse(item(1)) Then

                Dim loop1 As Integer
                For loop1 = level - 1 To Integer.Parse(item(1)) Step -1
                    cnode = cnode.Parent
                Next loop1

            End If

            ' Only AND, OR and FIELD rows create nodes, and only AND/OR nodes are later used as
            ' containers. A row of any other kind still updates level.
            If item(0).Equals("AND") Or item(0).Equals("OR") Then
                pnode = New TreeNode(item(0))
                pnode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, item)
                cnode.Nodes.Add(pnode)
            End If

            ' The Text is just a readable label. Write-back reads only the Tag.
            If item(0).Equals("FIELD") Then
                pnode = New TreeNode("FIELD")
                pnode.Text = item(3) & " / " & item(4) & " / " & item(5)
                pnode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, item)

                If cnode Is Nothing Then
                    TreeView_Dummy.Nodes.Add(pnode)
                Else
                    cnode.Nodes.Add(pnode)
                End If
            End If
            level = Integer.Parse(item(1))
        Next

        ' The depth and parent-kind fields are recomputed from the built tree, so the stored rows
        ' match the actual nesting.
        Call SetDummyTreeViewTag(TreeView_Dummy.Nodes.Item(0).FirstNode())
    End Sub

    ''' <summary>
    ''' Recomputes field 1 as the depth below the root, the node's level; for example,
    ''' "SEARCH\AND\FIELD" gives 2. Field 6 becomes the parent's kind, or the node's own kind when
    ''' it sits directly under the root.
    ''' </summary>
    Private Sub SetDummyTreeViewTag(ByVal nd1 As TreeNode)
        Try
            Dim nd2 As TreeNode
            Dim seach() As String = Split(CStr(nd1.Tag), appclass.cSub.GetSystemCondDelmit, , CompareMethod.Binary)
            ' The first call always passes a child of the root, so Parent exists. If the root has
            ' no children, nd1 is Nothing and the error is shown in a message box.
            Dim p_seach() As String = Split(CStr(nd1.Parent.Tag), appclass.cSub.GetSystemCondDelmit, , CompareMethod.Binary)

            If p_seach(0).Equals("SEARCH") Then
                seach(1) = CStr(nd1.Level)
                seach(6) = seach(0)
                nd1.Tag = String.Join(appclass.cSub.GetSystemCondDelmit(), seach)
            Else
                seach(1) = CStr(nd1.Level)
                seach(6) = p_seach(0)
                nd1.Tag = String.Join(appclass.cSub.GetSystemCondDelmit(), seach)
            End If
            For Each nd2 In nd1.Nodes
                Call SetDummyTreeViewTag(nd2)
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Pre-order walk that adds every node's tag to ArraySearchEx, so a parent always comes before
    ''' its children.
    ''' </summary>
    Private Sub CreateSearchData(ByVal nd1 As TreeNode)
        Dim seach() As String
        Dim nd2 As TreeNode
        Try
            seach = Split(CStr(nd1.Tag), appclass.cSub.GetSystemCondDelmit, , CompareMethod.Binary)
            ' Empty values are stored as a pair of double quotes, the same form CreateDisplayName
            ' leaves untouched.
            If seach(4).Length < 1 Then
                seach(4) = """"""
            End If
            If seach(5).Length < 1 Then
                seach(5) = """"""
            End If
            ' The normalized tag is written back to the node before it is added, so the list and
            ' the helper tree stay consistent.
            nd1.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, seach)
            ArraySearchEx.Add(nd1.Tag)
            For Each nd2 In nd1.Nodes
                Call CreateSearchData(nd2)
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the condition editor for one node and writes its result back into the node tag only.
    ''' Nothing reaches the documents until Exec.
    ''' </summary>
    Private Sub DataInputDialogShow(ByVal nd As TreeNode)

        ' The editor opens only when at least one of operation control groups 9 and 10 is enabled.
        If appclass.cSub.OperationControlGroup(9) = False And _
           appclass.cSub.OperationControlGroup(10) = False Then
            Exit Sub
        End If

        Dim linkinfo() As String = Split(CStr(nd.Tag), "*@/-*-*")
        Dim link() As String = Split(linkinfo(0), "*@/-*")
        Dim item() As String = Split(linkinfo(1), "*@/-*")
        ' Builds a 13-field row with the item id in field 2 and the operator and values in fields
        ' 3 to 5. It is joined with "*@/-*", not the system delimiter.
        Dim narray(12) As String
        narray(2) = link(7)
        narray(3) = item(0)
        narray(4) = item(1)
        narray(5) = item(2)
        Dim sitem As String = String.Join("*@/-*", narray)

        ' An empty id means the link's file could not be resolved, and the editor is not opened.
        Dim fileID As String = appclass.cMDoc.GetMultiInfoFileListFileId(link(1))
        If fileID.Length < 1 Then
            Exit Sub
        End If

        ' The editor is given this file's document as the current one.
        Call appclass.SetNowDocumentObjectFileId(fileID)

        Dim dialog As New ConditionSettingsDialog(appclass, 2, sitem)

        Try
            ' The dialog's return value is not checked. CommonData is read and applied however the
            ' dialog was closed.
            dialog.ShowDialog()
            Dim data As String = String.Empty
            Dim data1 As String = String.Empty
            Dim data2 As String = String.Empty
            data = dialog.CommonData

            ' Fields 3 to 5 of the returned row replace operator and values. The link half and the
            ' model (item field 3) are kept.
            Dim sval() As String = Split(data, "*@/-*")
            item(0) = sval(3)
            item(1) = sval(4)
            item(2) = sval(5)

            data1 = String.Join("*@/-*", link)
            data2 = String.Join("*@/-*", item)

            nd.Tag = data1 & "*@/-*-*" & data2
            ' The label is refreshed from the new tag so it matches the edited values.
            nd.Text = CreateDisplayName(CStr(nd.Tag))

        Finally
            If Not dialog Is Nothing Then
                dialog.Dispose()
            End If
        End Try


    End Sub

End Class
