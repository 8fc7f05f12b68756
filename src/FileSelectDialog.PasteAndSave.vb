' This partial form class pastes copied files into the selected tree directory, shows the selected
' directory in the status bar, re-selects a remembered start directory in the public or private
' tree, and saves the current definition or multi-file under the title typed in the dialog. Paste
' reads a shared copy area whose slots hold a kind flag, a cut/copy mode and a packed entry list.
' SetStatusbarValue stores the directory path in StatusStrip_Label2.Tag, and both save functions
' build the saved file name from that Tag, so it must have run for the chosen node before a save.
' Each save function takes a snapshot of the document's name, ID and description first, and puts
' them back when the save fails or throws.
Partial Public Class FileSelectDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless the copy area has entries, a node is selected and slot 0 is "F". Slot 3
    ''' is split into entries by "*@/-*-*" and each entry into fields by "*@/-*". For example,
    ''' "a*@/-*b*@/-*-*c*@/-*d" yields the entries "a*@/-*b" and "c*@/-*d". A move then receives
    ''' fields (b, a) and (d, c), while a copy receives only b and d.
    ''' </summary>
    Private Sub Paste(ByVal tv As TreeView)
        Dim Lists() As String
        Dim l_list() As String
        Dim x As Integer
        Dim i As Integer
        Dim currentDir As TreeNode

        If GetCopyAreaa.Count < 1 Then
            Exit Sub
        End If

        'Public領域で貼り付け処理をする
        If tv.SelectedNode Is Nothing = True Then
            Exit Sub
        End If

        currentDir = tv.SelectedNode

        If ("F").Equals(GetCopyAreaa(0)) Then

            'File Move or Copy
            If "CUT".Equals(GetCopyAreaa(1)) Then
                ' With CUT, each entry is moved and the copy area is cleared, so the same cut
                ' cannot be pasted twice.
                Lists = Split(CStr(GetCopyAreaa(3)), "*@/-*-*")
                For x = 0 To UBound(Lists)
                    l_list = Split(Lists(x), "*@/-*")
                    ' The destination is taken from the selected node's Tag, which holds a string
                    ' array.
                    fileCtrl.FileMove(GetDirectoryInfo(2, CType(currentDir.Tag, String())), l_list(1), l_list(0))
                Next
                ClearCopyArea()
            Else
                ' Any mode other than CUT copies each entry and keeps the copy area, so the same
                ' copy can be pasted again elsewhere.
                Lists = Split(CStr(GetCopyAreaa(3)), "*@/-*-*")
                For i = 0 To UBound(Lists)
                    l_list = Split(Lists(i), "*@/-*")
                    fileCtrl.FileCopy(GetDirectoryInfo(2, CType(currentDir.Tag, String())), l_list(1))
                Next
            End If

            '再描画を強制します
            tv.SelectedNode = Nothing
            ' Setting SelectedNode to Nothing first turns this assignment into a real selection
            ' change, so the selection handlers run again and show the pasted contents. Assigning
            ' the same node twice in a row would raise no change.
            tv.SelectedNode = currentDir
            tv.Focus()
        End If
    End Sub

    ''' <summary>
    ''' id 1 marks a private-tree node. Label1 gets a message built from the node and the list view,
    ''' and Label2 shows the node text. Label2's Tag receives the path that the save functions
    ''' prepend to the title.
    ''' </summary>
    Private Sub SetStatusbarValue(ByVal id As Integer, ByVal node As TreeNode)
        '選択されているディレクトリのパス文字列をステータスバーに表示
        StatusStrip_Label1.Text = fileCtrl.CreateStatusBarMsg(node, Me.ListView1)
        StatusStrip_Label2.Text = node.Text
        '現在開いているディレクトリのパス文字列をTag値にセット
        If node.Parent Is Nothing = True Then
            ' The root node maps to "/".
            StatusStrip_Label2.Tag = "/"

        Else
            Dim l_rootLength As Integer = 0
            ' Mid is 1-based, so starting one past the root text's length skips the root name and
            ' keeps the separator after it. With root "Root" (length 4), Mid starts at 5, and a
            ' FullPath of "Root", separator, "A" gives the separator followed by "A". The length
            ' argument exceeds what remains, so Mid simply returns the rest.
            l_rootLength = node.TreeView.Nodes(0).Text.Length + 1
            StatusStrip_Label2.Tag = Mid(node.FullPath, l_rootLength, CInt(node.FullPath.Length() - 1))
        End If

        If id = 1 Then
            ' The "user ID:" prefix matches the form that ReconstructionDirectory tests for to
            ' recognise a personal folder.
            StatusStrip_Label2.Tag = appclass.cSub.PassUserID + ":" & StatusStrip_Label2.Tag
        End If

        ' Element 2 of the node's Tag array is shown as the directory ID. The Tag of the ID box
        ' holds the full chain of IDs.
        TextBox_DirID.Text = CStr(node.Tag(2))

        TextBox_DirID.Tag = GetDirFullpath(node)
    End Sub
    ''' <summary>
    ''' Prepends each ancestor's Tag(2) value, skipping any ancestor whose Tag(0) is "/". For node
    ''' "c" under "b" under such a root, the result is "b/c/". Without a node the result is "/". A
    ''' node with no parent returns its own Tag(2) with no trailing slash, because the slash is
    ''' appended only inside the parent branch.
    ''' </summary>
    Private Function GetDirFullpath(ByVal node As TreeNode) As String
        Dim l_dir As String = "/"
        If node Is Nothing = False Then
            l_dir = CStr(node.Tag(2))
            Dim l_node As TreeNode = node.Parent
            If l_node IsNot Nothing Then
                While l_node Is Nothing = False
                    If "/".Equals(l_node.Tag(0).ToString) = False Then
                        '概念でないならそのまま結合（rootは除く）
                        l_dir = CStr(l_node.Tag(2) & "/" & l_dir)
                    End If
                    l_node = l_node.Parent
                End While
                l_dir = l_dir + "/"
            End If
        End If
        Return l_dir
    End Function

    ''' <summary>
    ''' Chooses a start directory: the current document's path when the dialog adds a new file,
    ''' otherwise the saved user root when UserDirectorySave is 1. It then walks the matching tree
    ''' down that path, one segment at a time.
    ''' </summary>
    Private Sub ReconstructionDirectory()

        'フォルダ名
        Dim l_DirName As String = ""

        '定義保存ダイアログから起動された場合
        If comType = ADD_NEW_FILE Then
            l_DirName = appclass.cNowDoc.GetTeiFilePath
        Else
            If cClientSettings.Instance.UserDirectorySave = 1 Then
                l_DirName = cClientSettings.Instance.UserDirectoryRoot
            End If
        End If

        Dim l_notFound As Boolean

        If l_DirName.Length > 0 Then
            Dim l_tv As TreeView = Nothing '検索先TreeView
            Dim l_rootname As String = "" 'PrivetTreeにて単独のNode検索のためroot名を保持

            ' Drops the last character, which is expected to be a trailing separator.
            l_DirName = Strings.Left(l_DirName, l_DirName.Length - 1)
            ' A path that begins with the user ID and a colon is personal. It is searched in the
            ' private tree only when the express-mode check is false and the system flag is set.
            ' Otherwise the public root is expanded and the search stops.
            If (appclass.cSub.PassUserID + ":").Equals(Strings.Left(l_DirName, appclass.cSub.PassUserID.Length + 1)) = True Then
                '個人フォルダ
                If appclass.cSub.IsDatalizerExpress Then
                    l_notFound = True
                'PrivateTreeに追加されているかどうか
                ElseIf appclass.cSub.GetDatalizerSystemPara(APPLIC_INI_PARAFLAG_1) = True Then
                    l_tv = TreeView_Private
                    ' Private-tree names carry the "user ID:/" prefix, so each segment is searched
                    ' with that prefix.
                    l_rootname = appclass.cSub.PassUserID + ":/"

                Else
                    l_notFound = True
                End If
                If l_notFound Then
                    TreeView_Public.Nodes(0).Expand()
                    Exit Sub
                End If
            Else
                '共同
                l_tv = TreeView_Public
                l_rootname = ""
            End If
            ' The search always starts from the tree's first root node.
            l_tv.Focus()
            l_tv.SelectedNode = l_tv.Nodes(0)
            searchDir = Nothing
            Dim x As Integer
            ' Empty segments, such as the one before a leading "/", are skipped. DirectorySearch
            ' reports a hit through the shared searchDir field, so the field is cleared around
            ' each step. A segment that is not found leaves the selection unchanged, and the next
            ' segment is searched from the same node.
            Dim l_dirCol() As String = Split(l_DirName, "/", -1)
            For x = 0 To l_dirCol.Length - 1
                If l_dirCol(x).Length < 1 Then
                    Continue For
                End If

                Call DirectorySearch(l_rootname + l_dirCol(x), l_tv.SelectedNode)
                If searchDir IsNot Nothing Then
                    l_tv.SelectedNode = searchDir
                    searchDir = Nothing
                End If
            Next
        Else
            'Selected default condition
            TreeView_Public.Nodes(0).Expand()
        End If

    End Sub

    ''' <summary>
    ''' When adding a new file, editing the name so that it no longer matches the selected item
    ''' deselects that item. The save then resolves the ID by title instead of by selection.
    ''' </summary>
    Private Sub TextBox_DefinitionName_TextChanged(sender As Object, e As EventArgs) Handles TextBox_DefinitionName.TextChanged
        '定義フォルダ
        If comType = ADD_NEW_FILE Then
            If ListView1.SelectedItems.Count > 0 Then
                If TextBox_DefinitionName.Text.Equals(ListView1.SelectedItems(0).SubItems(0).Text) = False Then
                    ListView1.SelectedItems(0).Selected = False
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns False without touching the document when the title is empty or CheckInputString1
    ''' rejects it.
    ''' </summary>
    Private Function FileSave2() As Boolean
        '退避
        Dim nowTire As String = appclass.cNowDoc.GetTeiFileName
        Dim nowID As String = appclass.cNowDoc.GetFileId
        Dim nowExplanation As String = appclass.cNowDoc.GetFormatFileDescription
        Try

            Dim l_fileID As String

            Dim l_newTitle As String = Me.TextBox_DefinitionName.Text
            Dim l_newExplanation As String = Me.TextBox_Explanation.Text

            If l_newTitle.Length < 1 Then
                Exit Function
            End If

            If appclass.frmUtility.CheckInputString1(1, l_newTitle) = True Then
                Exit Function
            End If

            Dim l_item As ListViewItem = Nothing
            Dim l_listCount As Integer = 0
            ' Counts the items whose first column equals the title and keeps the first match.
            ' Among duplicates, an item carrying the current ID wins and ends the scan, so the
            ' count stops at that point.
            For Each l_chk As ListViewItem In Me.ListView1.Items
                If l_newTitle.Equals(l_chk.SubItems(0).Text) = True Then
                    l_listCount = l_listCount + 1
                    If l_listCount = 1 Then
                        l_item = l_chk
                    ElseIf l_listCount > 1 Then
                        '同じタイトルの場合
                        If nowID.Equals(l_chk.SubItems(1).Text) = True Then
                            l_item = l_chk
                            Exit For
                        End If
                    End If
                End If
            Next

            ' A selected item overrides title matching. With several matches, the chosen item is
            ' selected and scrolled to the top.
            If Me.ListView1.SelectedItems.Count() < 1 Then
                Select Case l_listCount
                    Case 0
                        'Titleが一致しない
                        l_fileID = ""

                    Case 1
                        'Titleは一致するがIDが異なる
                        l_fileID = l_item.SubItems(1).Text

                    Case Else
                        l_fileID = l_item.SubItems(1).Text
                        'キー
                        l_item.Selected = True
                        Me.ListView1.TopItem = l_item
                End Select
            Else
                l_fileID = Me.ListView1.SelectedItems(0).SubItems(1).Text
            End If

            ' Only an ID that differs from the current one is checked, and a True result aborts
            ' the save.
            If l_fileID.Equals(nowID) = False Then
                If appclass.cSub.DocumentFileIDCheck(1, l_fileID) = True Then
                    Return False
                End If
            End If

            Dim l_flgOverwriteSave As Boolean = False 'OverWrite OK:True,OverWrite CANSEL:False

            '追加前に同名があればXMLを上書きし、名称は変更しない
            If l_fileID.Length > 0 Then
                '同名ファイル存在
                Dim l_res As Integer = MsgBox(l_newTitle + " " + appclass.cSub.GetDrsumString("MSG_073"), MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
                If l_res = MsgBoxResult.Ok Then
                    'フォーマットファイル定義用のIDはExpressでは変わる事なく固定されている
                    appclass.cNowDoc.SetFileId(l_fileID)
                    appclass.cNowDoc.SetTeiLastUser("")
                    appclass.cNowDoc.SetTeiLastTime("")
                Else
                    Return False
                End If
            End If

            ' The file name is the status-bar Tag plus "/" plus the title. For example, Tag "/A"
            ' and title "T" give "/A/T".
            Dim l_filename As String = CStr(StatusStrip_Label2.Tag & "/" & l_newTitle)
            appclass.cNowDoc.SetTeiFileName(l_filename)
            appclass.cNowDoc.SetFormatFileDescription(l_newExplanation)

            ' Output mode 1 saves through FileCtrl mode 4; every other mode uses mode 2.
            If appclass.cNowDoc.GetViewParamOutMode = 1 Then
                'Export用にする
                l_flgOverwriteSave = fileCtrl.FileCtrl(Me, 4, l_filename, l_fileID)
            Else
                l_flgOverwriteSave = fileCtrl.FileCtrl(Me, 2, l_filename, l_fileID) '2=上書き（定義ファイル）
            End If

            If l_flgOverwriteSave = True Then
                'FILE名称変更 
                If nowTire.Equals(l_newTitle) = False Then
                    Call appclass.cmdbarCtl.DefinitionList()
                End If
                'Form名称追加
                If appclass.frmLayoutDialog IsNot Nothing Then
                    ' The active layout tab is renamed to the title and keyed by the document's ID
                    ' after the save.
                    appclass.frmLayoutDialog.TabControl1.SelectedTab.Text = l_newTitle
                    appclass.frmLayoutDialog.TabControl1.SelectedTab.Name = appclass.cNowDoc.GetFileId
                End If

                '修正したのがマルチファイルの一つだったら ※FIXED 2005.03.15
                If appclass.cMDoc.DefinfileToMultiFileCheck(1, nowID) >= 0 Then
                    For i As Integer = 0 To appclass.cMDoc.GetMultiInfoFileListCount - 1
                        Dim l_define As CommonTypeDef.MultiFileListInfo = appclass.cMDoc.GetMultiInfoFileList(i)
                        If l_define.FileName.Equals(nowID) = True Then
                            l_define.FilePath = appclass.cNowDoc.GetTeiFilePath
                            l_define.FileName = appclass.cNowDoc.GetFileId
                            l_define.FileFullPath = l_define.FilePath + l_define.FileName
                            l_define.ModefiedTimeStamp = appclass.cNowDoc.GetTeiLastTime
                            appclass.cMDoc.SetMultiInfoFileList(i, l_define)
                        End If
                    Next
                End If
                CommonFileSaved = True
            Else
                '元に戻す
                appclass.cNowDoc.SetTeiFileName(nowTire)
                appclass.cNowDoc.SetFileId(nowID)
                appclass.cNowDoc.SetFormatFileDescription(nowExplanation)
            End If
            '---------------------------------------------------

            Return l_flgOverwriteSave

        Catch ex As Exception
            appclass.cNowDoc.SetTeiFileName(nowTire)
            appclass.cNowDoc.SetFileId(nowID)
            appclass.cNowDoc.SetFormatFileDescription(nowExplanation)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Follows the same title and ID resolution as FileSave2, but works on the multi-file document,
    ''' skips the ID check and saves through MsfFileRead mode 2.
    ''' </summary>
    Private Function FileSaveMaruti2() As Boolean
        '退避
        Dim nowTire As String = appclass.cMDoc.GetMultiInfoFileName
        Dim nowID As String = appclass.cMDoc.GetMultiInfoFileId
        Dim nowExplanation As String = appclass.cMDoc.GetMultiInfoTitle
        Try

            Dim l_newTitle As String = Me.TextBox_DefinitionName.Text
            Dim l_newExplanation As String = Me.TextBox_Explanation.Text


            If l_newTitle.Length < 1 Then
                Exit Function
            End If

            If appclass.frmUtility.CheckInputString1(1, l_newTitle) = True Then
                Exit Function
            End If

            Dim l_item As ListViewItem = Nothing
            Dim l_listCount As Integer = 0
            For Each l_chk As ListViewItem In Me.ListView1.Items
                If l_newTitle.Equals(l_chk.SubItems(0).Text) = True Then
                    l_listCount = l_listCount + 1
                    If l_listCount = 1 Then
                        l_item = l_chk
                    ElseIf l_listCount > 1 Then
                        '同じタイトルの場合
                        If nowID.Equals(l_chk.SubItems(1).Text) = True Then
                            l_item = l_chk
                            Exit For
                        End If
                    End If
                End If
            Next

            Dim l_fileID As String

            If Me.ListView1.SelectedItems.Count() < 1 Then
                Select Case l_listCount
                    Case 0
                        'Titleが一致しない
                        l_fileID = ""

                    Case 1
                        'Titleは一致するがIDが異なる
                        l_fileID = l_item.SubItems(1).Text

                    Case Else
                        l_fileID = l_item.SubItems(1).Text
                        'キー
                        l_item.Selected = True
                End Select
            Else
                l_fileID = Me.ListView1.SelectedItems(0).SubItems(1).Text
            End If

            '追加前に同名があればXMLを上書きし、名称は変更しない
            If l_fileID.Length > 0 Then
                '同名ファイル存在
                Dim l_res As Integer = MsgBox(l_newTitle + " " + appclass.cSub.GetDrsumString("MSG_073"), MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
                If l_res = MsgBoxResult.Ok Then
                    'フォーマットファイル定義用のIDはExpressでは変わる事なく固定されている
                    appclass.cMDoc.SetMultiInfoFileId(l_fileID)
                    appclass.cMDoc.SetMultiInfoModifiedUser("")
                    appclass.cMDoc.SetMultiInfoModefiedTimeStamp("")
                Else
                    Return False
                End If
            End If
            Dim l_filename As String = CStr(StatusStrip_Label2.Tag & "/" & l_newTitle)
            appclass.cMDoc.SetMultiInfoFileName(l_filename)
            appclass.cMDoc.SetMultiInfoTitle(l_newExplanation)

            Dim l_flgOverwriteSave As Boolean

            l_flgOverwriteSave = fileCtrl.MsfFileRead(Me, 2, l_filename, l_fileID) '2=上書き（定義ファイル）

            If l_flgOverwriteSave = True Then
                'Maruti名称変更
                If nowTire.Equals(l_newTitle) = False Then
                    If appclass.frmMultiLayout IsNot Nothing Then
                        ' After a rename, the multi layout title is updated and DialogResult is
                        ' set to OK, which closes the dialog when it is shown modally.
                        appclass.frmMultiLayout.SetDialogTitle(appclass.cMDoc.GetMultiInfoFileName)
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                End If
                CommonFileSaved = True
            Else
                '元に戻す
                appclass.cMDoc.SetMultiInfoFileName(nowTire)
                appclass.cMDoc.SetMultiInfoFileId(nowID)
                appclass.cMDoc.SetMultiInfoTitle(nowExplanation)
            End If
            '---------------------------------------------------

            Return l_flgOverwriteSave

        Catch ex As Exception
            ' Any exception restores the snapshot and reports failure.
            appclass.cMDoc.SetMultiInfoFileName(nowTire)
            appclass.cMDoc.SetMultiInfoFileId(nowID)
            appclass.cMDoc.SetMultiInfoTitle(nowExplanation)
            Return False
        End Try
    End Function

End Class
