' Handles the file work behind a file selection form: finding a tree node by directory id,
' selecting list items, deleting files, showing file details, and opening, saving or running a
' chosen definition file. SelectFile is the main path. It reads the file id and the packed tag
' from TextBox_FileID, uses comType to choose open, save or run, and picks the single or multi
' variant from tag field 5 or from comMulti. The form closes only when that variant returns True;
' otherwise it is shown again with OK enabled. The open and run variants load through
' fileCtrl.FileCtrl or fileCtrl.MsfFileRead, then update appclass.cNowDoc or appclass.cMDoc, and
' undo their changes when loading fails. comCopyArea is a shared clipboard: the cut and copy
' handlers fill it, and CheckPaste_File tests it before a paste.
Imports System.IO
Imports ImageComboBoxControl

#Region "クラス定義"
Partial Public Class FileSelectDialog
    Inherits System.Windows.Forms.Form

#Region "クラス定義"

#End Region

#Region "ディレクトリサーチ"
    ''' <summary>
    ''' Walks nd and every node below it, depth first. Each node whose Tag(2) equals dirId is
    ''' written to searchDir, so the last match in visit order wins. If nothing matches, searchDir
    ''' keeps whatever value it had before the call.
    ''' </summary>
    Private Sub DirectorySearch(ByVal dirId As String, ByVal nd As System.Windows.Forms.TreeNode)
        ' 再帰して全てのノードをトラバース
        Dim ndd As System.Windows.Forms.TreeNode
        ' Placeholder nodes carry the plain string "DUMMY" as their Tag instead of an indexable
        ' tag, so they are never matched. Their children are still visited by the loop below.
        If ("DUMMY".Equals(nd.Tag) = False) Then
            If (dirId.Equals(nd.Tag(2))) Then
                searchDir = nd
            End If
        End If

        For Each ndd In nd.Nodes
            DirectorySearch(dirId, ndd)
        Next
    End Sub

    ''' <summary>
    ''' Exposes the node found by DirectorySearch. Setting it to Nothing before a search lets a
    ''' caller tell "no match" apart from a result left over from an earlier search.
    ''' </summary>
    Public Property searchDirectory() As TreeNode
        Get
            Return searchDir
        End Get
        Set(ByVal value As TreeNode)
            searchDir = value
        End Set
    End Property
#End Region

#Region "ListView 全選択"
    ''' <summary>
    ''' Selects every item in ListView1, one at a time.
    ''' </summary>
    Private Sub ListViewItemAllSelect()
        Dim Item As ListViewItem
        For Each Item In ListView1.Items
            Item.Selected = True
        Next
    End Sub
#End Region

#Region "ListView 全解除"
    ''' <summary>
    ''' Clears the selection of every item in ListView1.
    ''' </summary>
    Private Sub ListViewItemAllRelease()
        Dim Item As ListViewItem
        For Each Item In ListView1.Items
            Item.Selected = False
        Next
    End Sub
#End Region

#Region "ListView 反転"
    ''' <summary>
    ''' Flips each item's selection separately. For example, if A is selected and B is not,
    ''' afterwards A is unselected and B is selected.
    ''' </summary>
    Private Sub ListViewItemAllReversal()
        Dim Item As ListViewItem
        For Each Item In ListView1.Items
            If Item.Selected = True Then
                Item.Selected = False
            Else
                Item.Selected = True
            End If
        Next
    End Sub
#End Region

#Region "選択ファイル削除"
    ''' <summary>
    ''' fileCtrl does the deletion, working on the list view's selection. The name and description
    ''' boxes are cleared afterwards whether or not anything was deleted.
    ''' </summary>
    Private Sub FileDelete()
        fileCtrl.FileDelete(Me, ListView1)
        TextBox_Explanation.Clear()
        TextBox_DefinitionName.Clear()
    End Sub
#End Region

#Region "ファイルインフォメーション表示処理"
    'ファイルインフォメーションダイアログを表示
    Private Sub FileInfo()
        Dim item As ListViewItem
        Dim str As String
        Dim tagStr() As String
        Dim fileDialog As FileInfoDialog

        str = String.Empty
        ' Only the first selected item is shown. With no selection, the method does nothing.
        If (ListView1.SelectedItems.Count < 1) Then
            Exit Sub
        End If

        'ファイルインフォメーションモードのフォルダTagパックデータは
        'protectedFlag, fileid, link_doc_no, OpenCount, lastOpenUser, lastOpenTime, format_file_descriprion
        item = ListView1.SelectedItems(0)
        ' The item's Tag is one string of fields joined by "*@/-*". Splitting it gives the array
        ' that FileInfoDialog receives, in the field order listed above.
        tagStr = Split(item.Tag, "*@/-*")
        ' StatusStrip_Label2.Tag is the same value that FileSave puts in front of "/" and the
        ' definition name when it builds the saved file name.
        str = StatusStrip_Label2.Tag

        fileDialog = New FileInfoDialog(appclass, str, tagStr)
        ' Using disposes the modal dialog once ShowDialog returns.
        Using fileDialog
            fileDialog.ShowDialog()
        End Using
    End Sub
#End Region

#Region "ListView ソート設定"
    Private Sub SetListViewSorter()
        ' A new comparer is built on every call, with both columns compared as strings, and is
        ' then attached as the list's sorter.
        listViewItemSorter = New ListViewItemComparer
        listViewItemSorter.ColumnModes = New ListViewItemComparer.ComparerMode() {ListViewItemComparer.ComparerMode.String, ListViewItemComparer.ComparerMode.String}
        ListView1.ListViewItemSorter = listViewItemSorter
    End Sub
#End Region

#Region "ファイル選択処理"
    ''' <summary>
    ''' The normal OK path. refer = False opens the file itself, not a reference copy.
    ''' </summary>
    Private Sub SelectFile()
        SelectFile(False)
    End Sub
    Private Sub SelectFile(ByVal refer As Boolean)
        Dim bRet As Boolean
        Dim definitionName As String
        Dim teiFileName As String
        Dim tagStr() As String

        definitionName = String.Empty
        teiFileName = String.Empty

        Try
            ' An empty definition name means nothing was chosen. The method returns before the OK
            ' button is disabled, so no state needs restoring.
            If (TextBox_DefinitionName.Text.Length < 1) Then
                Exit Sub
            End If
            ' OK stays disabled while the operation runs, so a second click cannot start it again.
            ' Every failure path below turns it back on.
            Button_OK.Enabled = False
            definitionName = TextBox_DefinitionName.Text
            teiFileName = TextBox_FileID.Text
            ' TextBox_FileID.Tag holds the packed tag of the chosen file. Field 5 equal to "1"
            ' marks a multi file, the same test CheckCopyArea_MultiFile uses.
            tagStr = Split(TextBox_FileID.Tag, "*@/-*")

            ' For a comType that matches none of the three cases, bRet stays False and the form
            ' stays open.
            Select Case comType
                'ファイルオープン
                Case GROUP_APPROPRIATE_FILE
                    If (tagStr(5) = "1") Then
                        'マルチファイルオープン
                        bRet = FileOpenMaruti(teiFileName, refer)
                    Else
                        bRet = FileOpen(teiFileName, refer)
                    End If

                    'ファイルセーブ
                Case ADD_NEW_FILE
                    ' Saving picks its variant from the form's comMulti flag, not from the file
                    ' tag used by open and run.
                    If (comMulti = True) Then
                        'マルチファイルモードでセーブ
                        bRet = FileSaveMaruti2()
                    Else
                        bRet = FileSave2()
                    End If

                    'ファイル実行
                Case GROUP_DEPOSIT_FILE
                    ' comMode 2 sends the definition to browser output. The form is hidden first
                    ' and is shown again below if the call returns False.
                    If (comMode = 2) Then
                        'ブラウザ出力
                        Me.Visible = False
                        bRet = appclass.cmdutil.WebDefinitionExcute(teiFileName, definitionName, comOutput)
                    ElseIf (tagStr(5) = "1") Then
                        'マルチファイル実行
                        bRet = FileExeMaruti(teiFileName)
                    Else
                        bRet = FileExe(teiFileName)
                    End If
            End Select

            ' On success, the remembered root is set before closing. If UserDirectorySave is 0 it
            ' is cleared; otherwise it is set to TextBox_DirID.Tag.
            If (bRet = True) Then
                'ファイル保存処理(データベース書き込み処理失敗時の選択ファイルパス保存処理)を
                '行わな処理が抜けた為、いつでも保存できるように修正
                If (cClientSettings.Instance.UserDirectorySave = 0) Then
                    'ユーザー定義を記憶しない
                    cClientSettings.Instance.UserDirectoryRoot = String.Empty
                Else
                    'ユーザー定義を記憶する
                    cClientSettings.Instance.UserDirectoryRoot = TextBox_DirID.Tag
                End If
                Me.Close()

            Else
                ' The run paths may have hidden the form, so it is shown again before the user
                ' retries.
                If (Me.Visible = False) Then Me.Visible = True
                Button_OK.Enabled = True
            End If
            ' The command bar state is refreshed after both success and failure, but it is skipped
            ' when an exception reaches the Catch.
            appclass.cmdbarCtl.DesignStateChange()

        Catch ex As Exception
            ' Any exception is swallowed here. The user only sees the form come back with OK
            ' enabled.
            If (Me.Visible = False) Then Me.Visible = True
            Button_OK.Enabled = True
        End Try
    End Sub
#End Region

#Region "ファイルオープン処理"
    ''' <summary>
    ''' Every refusal leaves through Exit Function, which returns the default False: document limit
    ''' reached, duplicate file, or the user declining to discard changes. In multi window mode, a
    ''' file that is already open is only added to the multi list and True is returned without
    ''' loading it again.
    ''' </summary>
    Private Function FileOpen(ByVal fileID As String, ByVal refer As Boolean) As Boolean
        Dim ret As Boolean
        If (TextBox_FileID.Text.Length < 1) Then Exit Function

        'マルチウィンドウモードの場合、連結ファイル情報の追加
        If (comMulti = True) Then
            'マルチウィンドウモードでドキュメントが既定数以上オープンされている時
            If (appclass.cSub.CheckMaxDocumentCount(1)) Then
                Exit Function
            End If
            ' When refer is True the duplicate check is skipped, so a reference copy can be opened
            ' next to an edited copy of the same file.
            If (refer = False) AndAlso appclass.cSub.DocumentFileIDCheck(0, fileID) Then
                'マルチウィンドウモードで既に同一ファイルがオープンされている
                'マルチリスト情報に追加
                appclass.frmMultiLayout.AddMultiFileListInfo(fileID)
                ' comNewTab is set on both branches because DefinitionFileOpen reads it to decide
                ' whether to add a document.
                comNewTab = False
            Else
                comNewTab = True
                ret = DefinitionFileOpen(fileID, refer)
                If (ret = False) Then Return False
                'マルチリスト情報に追加
                appclass.frmMultiLayout.AddMultiFileListInfo(fileID)
            End If
            '既存タブの場合はOK                    
            Return True

            'シングルウィンドウモードの場合
        Else
            ' comNewTab = True opens into a new document. False replaces the current document,
            ' which is why only that branch asks about unsaved changes.
            If (comNewTab = True) Then
                'シングルウィンドウモードでドキュメントが既定数以上オープンされている時
                If (appclass.cSub.CheckMaxDocumentCount(1)) Then
                    Exit Function
                End If
                'シングルウィンドウモードで同じファイルがオープンされている
                If (refer = False) AndAlso appclass.cSub.DocumentFileIDCheck(1, fileID) Then
                    Exit Function
                End If
            Else
                ' Reopening the current file is allowed. The duplicate check runs only for a
                ' different id. Example: if the current document has id A, asking for A skips the
                ' check, while asking for B that is open elsewhere is refused.
                If (fileID.Equals(appclass.cNowDoc.GetFileId()) = False) AndAlso _
                       (refer = False) AndAlso appclass.cSub.DocumentFileIDCheck(1, fileID) Then
                    Exit Function
                Else
                    '「未保存」チェック
                    If (appclass.cNowDoc.GetDocumentSaved()) Then
                        Dim rc As Integer
                        ' GetDocumentSaved returns True for unsaved changes, as FileExe notes.
                        ' DefaultButton2 makes No the default, so pressing Enter keeps the current
                        ' document.
                        rc = MsgBox(appclass.cSub.GetDrsumString("MSG_202"), MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000")) 'いやだ、継続
                        If (rc = MsgBoxResult.No) Then
                            Exit Function
                        End If
                    End If
                End If
            End If
            ret = DefinitionFileOpen(fileID, refer)

        End If
        Return ret
    End Function
    ''' <summary>
    ''' A new document is added only when the current one already has content (GetJigenSuu(0) &gt;
    ''' 0). An empty current document is reused instead. On a failed read, the file id entry is
    ''' removed, and if the document is still empty all utility forms are closed.
    ''' </summary>
    Private Function DefinitionFileOpen(ByVal fileID As String, ByVal refer As Boolean) As Boolean
        Dim ret As Boolean

        If (comNewTab = True) Then
            If (appclass.cNowDoc.GetJigenSuu(0) > 0) Then
                appclass.AddDocument()  'AddDocument内で表の追加(AddCellDocument())も行っている
            End If
        End If
        '時点ファイルコントロール読み込み
        ret = fileCtrl.FileCtrl(Me, 1, String.Empty, fileID)

        ' Mode 1 of FileCtrl is the read mode used by every single-file open and run in this form.
        If ret = True Then
            appclass.cNowDoc.SetViewParamOutMode(comMode)

            ' For a reference open, the file id is rewritten as the DocNo wrapped in "*@/-*", so
            ' it no longer equals the loaded file's id. "_" and a suffix string are added to the
            ' name.
            If (refer = True) Then
                'ファイル参照時はファイルID書き換えてセーブ無効
                appclass.cNowDoc.SetFileId("*@/-*" & appclass.cNowDoc.DocNo & "*@/-*")
                appclass.cNowDoc.SetTeiFileName(appclass.cNowDoc.GetTeiFileName() & "_" & appclass.cSub.GetDrsumString("COMMON_153"))  '(参照)
            End If

            ' FileLoad receives the read result and comNewTab. History is recorded only when
            ' loading also succeeds.
            ret = fileCtrl.FileLoad(ret, comNewTab, True)

            If (ret = True) Then
                'ファイル管理情報に内容追加
                fileCtrl.SetFileControlHistory(True, fileID, appclass.cNowDoc.GetTeiFileName())
            End If
        Else
            ' Undoes the document registration made for the failed read.
            appclass.DeleteDocumentFileId(appclass.cNowDoc.GetFileId())
            If (appclass.cNowDoc.GetJigenSuu(0) < 1) Then
                appclass.frmUtility.AllFormClose(0)
            End If
        End If
        Return ret
    End Function
#End Region

#Region "ファイルセーブ処理"
    'ドキュメント定義テーブル時点名を更新しファイルセーブする関数
    Private Function FileSave(ByVal new_fileid As String) As Boolean
        Try
            ' Returns False before any document field changes when the name is empty or the input
            ' string check reports a problem.
            If (TextBox_DefinitionName.Text.Length < 1) Then Return False

            'Document.Name入力文字列チェック
            If (appclass.frmUtility.CheckInputString1(1, TextBox_DefinitionName.Text) = True) Then Return False

            Dim old_description As String
            Dim old_filename As String
            Dim old_fileid As String
            Dim old_format_file_desc As String

            ' The current name, id and description are saved before anything changes, so the
            ' failure branch below can put all three back.
            old_description = appclass.cNowDoc.GetTeiFileName()
            old_fileid = appclass.cNowDoc.GetFileId()
            old_format_file_desc = appclass.cNowDoc.GetFormatFileDescription()

            Dim fileId As String
            fileId = String.Empty
            ' New Save produces an empty file id, which is passed to FileCtrl for a new file.
            ' Otherwise the passed id is used.
            If (CheckBox_NewSave.Checked = True) Then
                fileId = String.Empty
            Else
                fileId = new_fileid
                ' Ids containing "*@/-*" skip the overwrite question. The question appears only
                ' when the target id differs from the current document's id.
                If (InStr(fileId, "*@/-*") = 0) Then
                    If (old_fileid.Equals(new_fileid) = False And CheckBox_NewSave.Checked = False) Then
                        Dim tagStr() As String
                        tagStr = Split(TextBox_FileID.Tag, "*@/-*")
                        Dim rcode As Integer
                        ' The prompt starts with field 0 of the selected file's tag. Choosing OK
                        ' moves the document to the new id and clears its last user and last time.
                        ' Cancel returns False with nothing changed.
                        rcode = MsgBox(tagStr(0) & " " & appclass.cSub.GetDrsumString("MSG_073"), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
                        If (rcode = MsgBoxResult.Ok) Then
                            appclass.cNowDoc.SetFileId(new_fileid)
                            appclass.cNowDoc.SetTeiLastUser("")
                            appclass.cNowDoc.SetTeiLastTime("")
                        Else
                            Return False
                        End If
                    End If
                End If
            End If
            Dim filename As String
            ' The stored name is the folder path from StatusStrip_Label2.Tag, then "/", then the
            ' entered name.
            filename = StatusStrip_Label2.Tag & "/" & TextBox_DefinitionName.Text
            appclass.cNowDoc.SetTeiFileName(filename)
            appclass.cNowDoc.SetFormatFileDescription(TextBox_Explanation.Text)

            ' ViewParamOutMode 1 saves through FileCtrl mode 4. Any other mode uses mode 2.
            Dim ret As Boolean
            'マトリクスモードでセーブ
            If (appclass.cNowDoc.GetViewParamOutMode() = 1) Then
                '時点ファイルコントロールセーブ
                ret = fileCtrl.FileCtrl(Me, 4, filename, fileId)
                'エントリーモードでセーブ
            Else
                '時点ファイルコントロールセーブ
                ret = fileCtrl.FileCtrl(Me, 2, filename, fileId)
            End If

            If (ret = True) Then
                ' The definition list reloads only when the stored name before saving differs from
                ' the text in the name box.
                If (old_description.Equals(TextBox_DefinitionName.Text) = False) Then
                    '定義ファイルリストをリロード
                    appclass.cmdbarCtl.DefinitionList()
                End If
                ' The layout dialog's selected tab is renamed and given the document's current id
                ' as its Name, which may be the id chosen above.
                If Not appclass.frmLayoutDialog Is Nothing Then
                    appclass.frmLayoutDialog.TabControl1.SelectedTab.Text = TextBox_DefinitionName.Text
                    appclass.frmLayoutDialog.TabControl1.SelectedTab.Name = appclass.cNowDoc.GetFileId()
                End If
               ' Records through the property that a save succeeded. InitGeneration resets this
               ' flag.
               CommonFileSaved = True
            Else
                ' Puts back the three values captured before the save.
                appclass.cNowDoc.SetTeiFileName(old_description)
                appclass.cNowDoc.SetFileId(old_fileid)
                appclass.cNowDoc.SetFormatFileDescription(old_format_file_desc)
            End If
            Return ret

        Catch ex As Exception
            ' Any exception counts as a failed save. No rollback happens here.
            Return False
        End Try

    End Function
#End Region

#Region "ファイル実行処理"
    ''' <summary>
    ''' Follows the single-window open checks, then runs the definition once it is loaded. Unlike
    ''' FileOpen, the duplicate check has no exception for the current file's own id. The definition
    ''' list is reloaded after both success and failure, but not after an early exit.
    ''' </summary>
    Private Function FileExe(ByVal fileID As String) As Boolean
        Dim ret As Boolean
        Dim rc As Integer
        Dim flag As Boolean
        If (TextBox_FileID.Text.Length < 1) Then Exit Function
        If (comNewTab = True) Then
            'シングルウィンドウモードでドキュメントが既定数以上オープンされている時
            If (appclass.cSub.CheckMaxDocumentCount(1)) Then
                Exit Function
            End If
            '同じファイルがオープンされていて既に編集中のものがある場合はエラー
            If (appclass.cSub.DocumentFileIDCheck(1, fileID)) Then
                Exit Function
            End If
            ' As in DefinitionFileOpen, a new document is added only when the current one has
            ' content.
            If (appclass.cNowDoc.GetJigenSuu(0) > 0) Then
                appclass.AddDocument()  'AddDocument内で表の追加も行っている
            End If
            '時点ファイルコントロール読み込み
            ret = fileCtrl.FileCtrl(Me, 1, String.Empty, fileID)
        Else
            '同じファイルがオープンされていて既に編集中のものがある場合はエラー
            If (appclass.cSub.DocumentFileIDCheck(1, fileID)) Then
                Exit Function
            Else
                '「未保存」チェック
                If (appclass.cNowDoc.GetDocumentSaved()) Then 'TRUE=未保存
                    rc = MsgBox(appclass.cSub.GetDrsumString("MSG_202"), MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
                    If (rc = MsgBoxResult.No) Then
                        Exit Function
                    End If
                End If
            End If
            '時点ファイルコントロール読み込み
            ret = fileCtrl.FileCtrl(Me, 1, String.Empty, fileID)
        End If
        ' On success the form is hidden before DefinitionExcute(1, 1) runs. SelectFile shows it
        ' again if the result is False.
        If (ret = True) Then
            flag = True
            'フォームを消す
            Me.Visible = False
            'プレビュー出力
            appclass.cNowDoc.SetViewParamOutMode(comMode)
            appclass.cmdutil.DefinitionExcute(1, 1)
            'ファイル管理情報に内容追加
            fileCtrl.SetFileControlHistory(True, fileID, appclass.cNowDoc.GetTeiFileName())
        Else
            ' A failed read resets the current document instead of deleting it, unlike
            ' DefinitionFileOpen.
            appclass.cNowDoc.Document_Initialize()
        End If
        '定義ファイルリストをリロード
        appclass.cmdbarCtl.DefinitionList()
        Return ret
    End Function
#End Region

#Region "マルチファイルオープン処理"
    ''' <summary>
    ''' Only one multi layout entry is in use at a time: an existing one must close successfully
    ''' before a new entry is added. If MultieFileClose returns False, the function returns False
    ''' and nothing is loaded.
    ''' </summary>
    Private Function FileOpenMaruti(ByVal fileID As String, ByVal refer As Boolean) As Boolean
        Dim ret As Boolean
        'マルチファイルレイアウト情報作成
        If (appclass.cMDoc.GetMultiInfoCount() < 1) Then
            '新規
            appclass.cMDoc.AddMultiInfo()

        Else
            'マルチファイルクローズ
            If appclass.mLayoutUtility.MultieFileClose() = False Then
                Exit Function
            End If

            '現在のマルチレイアウト情報作成
            appclass.cMDoc.AddMultiInfo()
        End If
        '時点ファイルコントロール読み込み
        ret = fileCtrl.MsfFileRead(Me, 1, String.Empty, fileID)

        ' Every step below runs only after MsfFileRead mode 1 succeeds. The failure branch deletes
        ' the entry added above.
        If (ret = True) Then
            'ウィンドウ描画モード
            appclass.cMDoc.SetMultViewParamOutMode(comMode)

            ' A reference open blanks the multi file id, where the single-file path wraps the
            ' DocNo in separators, and adds a suffix to the name.
            If (refer = True) Then
                'ファイル参照時はマルチファイルID書き換えてセーブ無効
                appclass.cMDoc.SetMultiInfoFileId("")
                appclass.cMDoc.SetMultiInfoFileName(appclass.cMDoc.GetMultiInfoFileName & "_" & appclass.cSub.GetDrsumString("COMMON_153"))  '(参照)
            End If

            '参照モードでマルチファイル読み込み
            appclass.cMDoc.MultiLinkFileOpen(1)
            ' The multi layout dialog is shown before Reload is called on appclass.frmMultiLayout.
            appclass.frmUtility.MultiLayoutDialogShow()  'frmMultiLayoutをリロード
            appclass.frmMultiLayout.Reload()
            appclass.cmdbarCtl.DesignMsfStateChange()
        Else
            appclass.cMDoc.DeleteMultiInfo()
        End If
        Return ret
    End Function
#End Region

#Region "マルチファイルセーブ処理"
    'ドキュメント定義テーブル時点名を更新しファイルセーブする関数
    Private Function FileSaveMaruti(ByVal new_fileid As String) As Boolean
        ' Follows the same steps as FileSave, but on appclass.cMDoc. Note that old_filename holds
        ' the multi file id and old_fileid holds the title; the rollback below restores them in
        ' that pairing.
        If (TextBox_DefinitionName.Text.Length < 1) Then Return False

        'Document.Name入力文字列チェック
        If (appclass.frmUtility.CheckInputString1(1, TextBox_DefinitionName.Text) = True) Then
            Return False
        End If

        Dim old_description As String
        Dim old_filename As String
        Dim old_fileid As String

        old_description = appclass.cMDoc.GetMultiInfoFileName
        old_filename = appclass.cMDoc.GetMultiInfoFileId
        old_fileid = appclass.cMDoc.GetMultiInfoTitle

        Dim fileId As String
        fileId = String.Empty
        If (CheckBox_NewSave.Checked = True) Then
            fileId = String.Empty
        Else
            fileId = new_fileid
            ' As in FileSave, ids containing "*@/-*" skip the overwrite question.
            If (InStr(fileId, "*@/-*") = 0) Then
                If (old_filename.Equals(new_fileid) = False And CheckBox_NewSave.Checked = False) Then
                    Dim tagStr() As String
                    tagStr = Split(TextBox_FileID.Tag, "*@/-*")
                    Dim rcode As Integer
                    rcode = MsgBox(tagStr(0) & " " & appclass.cSub.GetDrsumString("MSG_073"), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
                    If (rcode = MsgBoxResult.Ok) Then
                        appclass.cMDoc.SetMultiInfoFileId(new_fileid)
                        appclass.cMDoc.SetMultiInfoModifiedUser("")
                        appclass.cMDoc.SetMultiInfoModefiedTimeStamp("")
                    Else
                        Return False
                    End If
                End If
            End If
        End If
        Dim filename As String
        filename = StatusStrip_Label2.Tag & "/" & TextBox_DefinitionName.Text
        appclass.cMDoc.SetMultiInfoFileName(filename)
        appclass.cMDoc.SetMultiInfoTitle(TextBox_Explanation.Text)

        'マルチファイルセーブ
        Dim ret As Boolean
        ' MsfFileRead mode 2 is the save mode. Mode 1 is the read used by the open and run
        ' variants.
        ret = fileCtrl.MsfFileRead(Me, 2, filename, fileId)

        If (ret = True) Then
            If (old_description.Equals(TextBox_DefinitionName.Text) = False) Then
                If Not appclass.frmMultiLayout Is Nothing Then
                    appclass.frmMultiLayout.SetDialogTitle(appclass.cMDoc.GetMultiInfoFileName)
                    ' Setting DialogResult on a modal form closes it. That happens only when the
                    ' name changed and the multi layout form exists.
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK  'モーダル状態のoncloseイベントに委ねる
                End If
            End If
           CommonFileSaved = True
        Else
            ' Puts back the name, id and title captured before the save.
            appclass.cMDoc.SetMultiInfoFileName(old_description)
            appclass.cMDoc.SetMultiInfoFileId(old_filename)
            appclass.cMDoc.SetMultiInfoTitle(old_fileid)
        End If
        Return ret
    End Function
#End Region

#Region "マルチファイル実行処理"
    ''' <summary>
    ''' Like FileOpenMaruti, but after the read succeeds it builds the link sheet, hides the form
    ''' and runs the multi document instead of showing the layout dialog.
    ''' </summary>
    Private Function FileExeMaruti(ByVal fileId As String) As Boolean
        '既存のマルチ連結ファイルがある場合は既存ファイルをクローズ
        Dim ret As Boolean
        If (appclass.cMDoc.GetMultiInfoCount() < 1) Then
            'マルチファイルレイアウト の新規作成
            appclass.cMDoc.AddMultiInfo()
        Else
            'マルチファイルクローズ
            If appclass.mLayoutUtility.MultieFileClose() = False Then
                Exit Function
            End If
            '新規レイアウト情報追加
            appclass.cMDoc.AddMultiInfo()
        End If

        '時点ファイルコントロール読み込み
        ret = fileCtrl.MsfFileRead(Me, 1, String.Empty, fileId)

        ' A failed read deletes the layout entry added above, so no half-built entry is left.
        If (ret = True) Then
            'マルチファイルレイアウトシートを作成し読み込んだファイルをセル式に登録
            appclass.cMDoc.MultiLinkFileOpen(1)
            appclass.cmdbarCtl.DesignMsfStateChange()
            'フォームを消す
            Me.Visible = False
            'マルチファイル印刷
            appclass.cMDoc.MultiDocumentRun()
        Else
            'マルチファイルレイアウト情報クリア
            appclass.cMDoc.DeleteMultiInfo()
        End If
        Return ret
    End Function
#End Region

#Region "Publicプロパティ"
#End Region

#Region "初期化処理"
    ''' <summary>
    ''' id selects the public or private tree: OBJ_TYPE_PUBLIC picks the public one, any other value
    ''' the private one. The method resets the saved flag, empties the list and installs a new
    ''' sorter.
    ''' </summary>
    Private Sub InitGeneration(ByVal id As Integer)
        Dim item As TreeNode
        Dim tree As TreeView
        If (id = OBJ_TYPE_PUBLIC) Then
            tree = Me.TreeView_Public
        Else
            tree = Me.TreeView_Private
        End If
        comSaved = False

        ListView1.Items.Clear()
        '初期化
        SetListViewSorter()

        ' Clearing the selection and then setting the same node again makes the tree raise its
        ' selection events for that node, which assigning the same node directly would not.
        If (tree.SelectedNode Is Nothing = False) Then
            item = tree.SelectedNode
            tree.SelectedNode = Nothing
            tree.SelectedNode = item
        End If
    End Sub
#End Region

#Region "初期化処理2"
    Private Sub InitGeneration2(ByVal id As Integer)
    End Sub
#End Region

#Region "ListView1スタイル変更"
    ''' <summary>
    ''' All five menu checks are cleared first, so exactly one ends up checked. Ids 0 to 3 map to
    ''' SmallIcon, Tile, LargeIcon and List. Any other id, for example 7, gives Details.
    ''' </summary>
    Private Sub ChangeListViewStyle(ByVal id As Integer)
        ToolMenuItem_SmallIcon.Checked = False
        ToolMenuItem_Tile.Checked = False
        ToolMenuItem_LargeIcon.Checked = False
        ToolMenuItem_List.Checked = False
        ToolMenuItem_Details.Checked = False
        Select Case id
            Case 0
                'SmallIcon
                ListView1.View = View.SmallIcon
                ToolMenuItem_SmallIcon.Checked = True
            Case 1
                'Tile
                ListView1.View = View.Tile
                ToolMenuItem_Tile.Checked = True
            Case 2
                'LargeIcon
                ListView1.View = View.LargeIcon
                ToolMenuItem_LargeIcon.Checked = True
            Case 3
                'List
                ListView1.View = View.List
                ToolMenuItem_List.Checked = True
            Case Else
                'Details
                ListView1.View = View.Details
                ToolMenuItem_Details.Checked = True
        End Select
    End Sub
#End Region

#Region "ディレクトリアイコン表示処理"
    ''' <summary>
    ''' Works only on the selected node of the public tree. An empty type stores the authority
    ''' result in Tag(3); any other type stores it in Tag(4). Exceptions are ignored.
    ''' </summary>
    Private Sub DirectoryPrivilegeSetting(ByVal type As String)
        Dim item As TreeNode
        Dim tree As TreeView
        Dim dir_auth As String
        Try
            'パブリックディレクトリ選択処理
            If (TreeView_Public.SelectedNode Is Nothing = False) Then
                dir_auth = String.Empty
                item = TreeView_Public.SelectedNode

                If (type.Length < 1) Then
                    dir_auth = fileCtrl.DirectoryAuthority(type, item.Tag(2), item.Tag(3))
                    item.Tag(3) = dir_auth
                Else
                    dir_auth = fileCtrl.DirectoryAuthority(type, item.Tag(2), item.Tag(4))
                    item.Tag(4) = dir_auth
                End If
                '限定公開・非公開ディレクトリが設定されている場合は鍵付きフォルダアイコンを表示
                If (item.Tag(3).ToString.Length < 1) Then
                    If (item.Tag(4).ToString.Length < 1) Then
                        item.ImageIndex = 0
                        item.SelectedImageIndex = 1
                    Else
                        item.ImageIndex = 4
                        item.SelectedImageIndex = 5
                    End If
                Else
                    item.ImageIndex = 4
                    item.SelectedImageIndex = 5
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "ファイルコピー領域用パブリックメソッド"
    ''' <summary>
    ''' Set by a successful FileSave or FileSaveMaruti and cleared by InitGeneration, so callers can
    ''' tell whether this form saved anything.
    ''' </summary>
    Public Property CommonFileSaved() As Boolean
        Get
            Return comSaved
        End Get
        Set(ByVal value As Boolean)
            comSaved = value
        End Set
    End Property

    Private Sub ContextStrip_File_CacheClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_File_CacheClear.Click
        Dim item As ListViewItem
        Dim fileId As String
        If (ListView1.SelectedItems.Count < 1) Then Exit Sub
        item = ListView1.SelectedItems(0)
        ' Column 1 of the first selected item is used as the file id whose cache is cleared. Other
        ' selected items are ignored.
        fileId = item.SubItems(1).Text
        fileCtrl.CacheClear(fileId)
    End Sub

    Private Sub ContextMenu_Dir_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Dir_Paste.Click
        ' Both paste handlers share Paste and differ only in which tree is the target.
        Paste(TreeView_Public)
    End Sub
    Private Sub ContextMenu_Dir_Private_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Dir_Private_Paste.Click
        Paste(TreeView_Private)
    End Sub

    Private Sub ContextStrip_File_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_File_Cut.Click
        ' Cut and copy record the whole current selection. The recorded operation type is what
        ' CheckPaste_File later tests.
        SetCopyArea("F", "CUT", ListView1.SelectedItems)
    End Sub

    Private Sub ContextStrip_File_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_File_Copy.Click
        SetCopyArea("F", "COPY", ListView1.SelectedItems)
    End Sub

    ''' <summary>
    ''' Returns the shared list itself, so later changes to comCopyArea are visible through it.
    ''' </summary>
    Private Function GetCopyAreaa() As ArrayList
        Return comCopyArea
    End Function

    'Kind:種別 (F:ファイル D:ディレクトリ)
    'Type: CUT(切り取り線)
    'Obj:(Object) ディレクトリ->TreeNode  ファイル->ListViewItem
    Private Sub SetCopyArea(ByVal kind As String, ByVal type As String, ByVal obj As Object)
        Dim nowId As String
        Dim fileData As String
        Dim item As ListViewItem
        Dim node As TreeNode
        nowId = String.Empty
        fileData = String.Empty
        ' File tags are joined with "*@/-*-*" between records. Example: tags T1 and T2 give
        ' "T1*@/-*-*T2". CheckCopyArea_MultiFile splits on that marker first, then splits each
        ' record on "*@/-*".
        If ("F".Equals(kind)) Then
            For Each item In obj
                If (fileData.Length < 1) Then
                    fileData = item.Tag
                Else
                    fileData += "*@/-*-*" & item.Tag
                End If
            Next
        Else
            ' For a directory, obj is a TreeNode and its Tag is stored as the data.
            node = obj
            fileData = node.Tag
        End If
        '-チェック対象取得---------------------------------------------------
        'アクティブidがプライベートidか調べ取得
        If (VBStrings.InStr(Me.TextBox_DirID.Text, comPrivateID) > 0) Then
            nowId = "1"
        Else
            nowId = "0"
        End If
        '-----------------------------------------------------------------
        'コピー領域の設定
        comCopyArea.Clear()
        comCopyArea.Add(kind)
        comCopyArea.Add(type)
        comCopyArea.Add(nowId)
        comCopyArea.Add(fileData)
    End Sub

    ''' <summary>
    ''' Emptying the list makes both paste checks return False until new data is stored.
    ''' </summary>
    Private Sub ClearCopyArea()
        comCopyArea.Clear()
    End Sub

    'コピー領域からコメント取り出し
    'id: 0（ファイル情報（ファイルパス））
    '   1　（編集中のドキュメントの時点の定義情報）
    'data: フォルダもしくはファイルの時点のインフォメーション情報
    Private Function GetFileInfo(ByVal id As Integer, ByVal data As String) As String
        ' Splits data on "*@/-*". Id 0 returns field 0 and id 1 returns field 1. Any other id
        ' returns an empty string.
        Dim info As String
        Dim tagStr() As String
        info = String.Empty
        tagStr = Split(data, "*@/-*")
        Select Case id
            Case 0
                info = tagStr(0)
            Case 1
                info = tagStr(1)
        End Select
        Return info
    End Function

    ''' <summary>
    ''' Only id 2 returns a value, data(2). Any other id returns an empty string.
    ''' </summary>
    Private Function GetDirectoryInfo(ByVal id As Integer, ByVal data() As String) As String
        Dim info As String
        info = String.Empty
        Select Case id
            Case 2
                info = data(2)
        End Select
        Return info
    End Function

    ''' <summary>
    ''' Returns True as soon as any stored file record has field 5 equal to "1". Directory entries,
    ''' an empty area, or no match fall through to the default False.
    ''' </summary>
    Private Function CheckCopyArea_MultiFile() As Boolean
        Dim tagStr() As String
        Dim check() As String
        If (comCopyArea.Count < 1) Then Return False
        If ("F".Equals(comCopyArea(0))) Then
            tagStr = Split(comCopyArea(3), "*@/-*-*")
            For i As Integer = 0 To UBound(tagStr)
                check = Split(tagStr(i), "*@/-*")
                If (check(5) = "1") Then
                    Return True
                End If
            Next
        End If
    End Function
    'CommonCopyAreaの判定
    '    id:0 (public)
    '        id:1 (private)
    Private Function CheckPaste_File(ByVal id As Integer) As Boolean
        ' Public target: accepts anything from public; from private it accepts copies, and cuts
        ' only when no multi files are included. Private target: accepts anything from private;
        ' from public it accepts only copies. Example: cutting a multi file from private into
        ' public returns False.
        Dim ret As Boolean
        ret = False
        If (comCopyArea.Count < 1) Then Return False
        If (id = OBJ_TYPE_PUBLIC) Then
            If ("0").Equals(GetCopyAreaa()(2)) Then ret = True
            If ("1").Equals(GetCopyAreaa()(2)) Then
                If ("CUT").Equals(GetCopyAreaa()(1)) Then
                    If (CheckCopyArea_MultiFile() = False) Then
                        ret = True
                    End If
                Else
                    ret = True
                End If
            End If
        Else
            If ("1").Equals(GetCopyAreaa()(2)) Then ret = True
            If ("0").Equals(GetCopyAreaa()(2)) Then
                If ("COPY").Equals(GetCopyAreaa()(1)) Then ret = True
            End If
        End If
        Return ret
    End Function
#End Region

End Class
#End Region
