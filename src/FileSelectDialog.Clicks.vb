Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class FileSelectDialog
    Inherits System.Windows.Forms.Form

    ' --------------------------------------------+
    '  ユーザーズガイドパス
    ' --------------------------------------------+
    Private comUserGuideFullPath As String

    ' --------------------------------------------+
    '  呼び出し元情報
    ' --------------------------------------------+

    ' --------------------------------------------+
    '  機能タイプ
    '  0:保存, 1:開く, 2:検索
    ' --------------------------------------------+

    ' --------------------------------------------+
    '  新規シートモード
    ' --------------------------------------------+

    ' --------------------------------------------+
    '  複数ファイルの選択
    ' --------------------------------------------+

    ' --------------------------------------------+
    '  再グラフ化用のパラメータ
    ' --------------------------------------------+
    Private comGraphParam As String

    ' --------------------------------------------+
    '  起動モード
    ' --------------------------------------------+
    ' 0:通常
    ' 1:テンプレート保存
    ' 2:新規ファイル　
    ' 3:教材
    ' --------------------------------------------+

    ' --------------------------------------------+
    '  出力モード
    ' --------------------------------------------+
    ' 0:通常
    ' 1:PDF
    ' --------------------------------------------+

    ' --------------------------------------------+
    '  個人フォルダのディレクトリ
    '  TreeViewのラベル編集による識別に使う
    ' --------------------------------------------+
    Private comPrivateID As String = String.Empty

    ' --------------------------------------------+
    '  カットされたオブジェクト一覧
    ' --------------------------------------------+
    Private comCutArea As ArrayList

    ' --------------------------------------------+
    '  コピーされたオブジェクト一覧
    ' --------------------------------------------+
    Private comCopyArea As ArrayList = New ArrayList

#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="app"></param>
    ''' <param name="type"></param>
    ''' <param name="newTab"></param>
    ''' <param name="multi"></param>
    ''' <param name="mode"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal app As AddinDatalizerClass, ByVal type As Integer, ByVal newTab As Boolean, _
                   ByVal multi As Boolean, ByVal mode As Integer)
        InitializeComponent()
        ' appclass must be set before FileControl is built from it.
        appclass = app
        fileCtrl = New FileControl(appclass)
        ' type selects the function: 0 save, 1 open, 2 search. mode selects the launch mode: 0
        ' normal, 1 template save, 2 new file, 3 teaching material.
        comType = type
        comNewTab = newTab
        comMulti = multi
        comMode = mode
    End Sub
#End Region

#Region "FileSelectDialog_Load"
    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FileSelectDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                              Handles MyBase.Load
        '初期化
        Call InitializeCtrl()
        '初期表示
        Call InitializeLoad()
    End Sub
#End Region

#Region "決定ボタン"
    ''' <summary>
    ''' OKボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                    Handles Button_OK.Click
        ' OK, open, run and the PDF button all end in SelectFile. Only the PDF button changes
        ' comOutput first.
        Call SelectFile()
    End Sub
#End Region

#Region "PDF出力ボタン押下時の処理を追加"
    ''' <summary>
    ''' PDF出力ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button_Pdf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                    Handles Button_Pdf.Click
        ' The PDF flag is set only for the duration of this SelectFile call and reset afterwards,
        ' so the OK button and the context-menu open still run with normal output (0).
        comOutput = 1
        Call SelectFile()
        comOutput = 0
    End Sub
#End Region

#Region "ファイルダイアログの削除処理"
    ''' <summary>
    ''' ツールバー削除ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ToolStripButton_Del.Click
        ' The toolbar button and the context menu share FileDelete, so both follow the same delete
        ' rules.
        Call FileDelete()
    End Sub
#End Region

#Region "ファイルダイアログのリスト表示種類"
    ''' <summary>
    ''' 並べて表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStripMenuItem_Title_Click(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) _
                Handles ToolMenuItem_SmallIcon.Click
        ' The numbers 0 to 4 passed to ChangeListViewStyle stand for small icon, tile, large icon,
        ' list and details, in that order.
        Call ChangeListViewStyle(0)
    End Sub

    ''' <summary>
    ''' タイル
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolMenuItem_Tile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ToolMenuItem_Tile.Click
        Call ChangeListViewStyle(1)
    End Sub

    ''' <summary>
    ''' アイコン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolMenuItem_LargeIcon_Click(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
                Handles ToolMenuItem_LargeIcon.Click
        Call ChangeListViewStyle(2)
    End Sub

    ''' <summary>
    ''' 一覧
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolMenuItem_List_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ToolMenuItem_List.Click
        Call ChangeListViewStyle(3)
    End Sub

    ''' <summary>
    ''' 詳細
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolMenuItem_Details_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ToolMenuItem_Details.Click
        Call ChangeListViewStyle(4)
    End Sub
#End Region

#Region "ファイルダイアログの右クリックメニュー"
    ''' <summary>
    ''' 開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip1_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextStrip_File_Open.Click
        Call SelectFile()
    End Sub

    ''' <summary>
    ''' 実行
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip1_Exe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextStrip_File_Exe.Click
        Call SelectFile()
    End Sub

    ''' <summary>
    ''' 名前の変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip_File_Rename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextStrip_File_Rename.Click
        ' ファイル名編集モード
        ListView1.SelectedItems(0).BeginEdit()
    End Sub

    ''' <summary>
    ''' 削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip1_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextStrip_File_Del.Click
        Call FileDelete()
    End Sub

    ''' <summary>
    ''' プロパティ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip1_Property_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextStrip_File_Property.Click
        Call FileInfo()
    End Sub

    ''' <summary>
    ''' ショートカット実行
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip_File_Shortcut_Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextStrip_File_Shortcut_Run.Click

        ' Every shortcut and flag handler below reads SelectedItems(0), so it must return when
        ' nothing is selected.
        If (ListView1.SelectedItems.Count < 1) Then Exit Sub

        ' The item tag holds its fields joined by "*@/-*". Only fields 0 and 1 are read here, and
        ' they are passed to CreateShortcut in reverse order. A tag with fewer than two fields
        ' throws here.
        Dim wTags As String() = Split(CStr(ListView1.SelectedItems(0).Tag), "*@/-*")

        ' ショートカットをデスクトップ上に作成
        appclass.cmdutil.CreateShortcut(1, wTags(1), wTags(0))

    End Sub

    ''' <summary>
    ''' ショートカットコピー
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip_File_Shortcut_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextStrip_File_Shortcut_Copy.Click

        If (ListView1.SelectedItems.Count < 1) Then Exit Sub

        ' This reads the same tag layout as the run action. Only the first argument differs: 2
        ' here and 1 there.
        Dim wTags As String() = Split(CStr(ListView1.SelectedItems(0).Tag), "*@/-*")

        ' ショートカットをコピー
        appclass.cmdutil.CreateShortcut(2, wTags(1), wTags(0))

    End Sub

    ''' <summary>
    ''' 公開/非公開
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip_File_Authtype_Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextStrip_File_Authtype_Update.Click

        If (ListView1.SelectedItems.Count < 1) Then Exit Sub

        ' This handler reads field 8 and field 1 of the split tag.
        Dim wTags As String() = Split(CStr(ListView1.SelectedItems(0).Tag), "*@/-*")

        Dim wOldState As Integer
        ' Sends the opposite of the item's current public flag in field 8 of the tag. "0" becomes
        ' 1, and any other value, including "1", becomes 0. So each click toggles the flag.
        If wTags(8).Equals("0") Then
            wOldState = 1
        Else
            wOldState = 0
        End If

        ' The second argument picks the flag being changed. It is 0 here for public/private, and
        ' the display toggle below passes 1. The flag is written before the rebuild so the
        ' refreshed list shows the new state.
        fileCtrl.FileAuthority(wTags(1), 0, wOldState)

        ' If the current folder ID contains the private folder ID, the private side is rebuilt
        ' with 1. Otherwise the public side is rebuilt with 0.
        If VBStrings.InStr(Me.TextBox_DirID.Text, comPrivateID) > 0 Then
            Call InitGeneration(OBJ_TYPE_PRIVATE)
        Else
            Call InitGeneration(OBJ_TYPE_PUBLIC)
        End If

    End Sub

    ''' <summary>
    ''' 表示有効・無効
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip_File_Authtype_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextStrip_File_Authtype_Delete.Click

        If (ListView1.SelectedItems.Count < 1) Then Exit Sub

        ' This handler reads field 9 and field 1 of the split tag.
        Dim wTags As String() = Split(CStr(ListView1.SelectedItems(0).Tag), "*@/-*")

        Dim wOldState As Integer
        ' This has the same inversion as the public toggle, but it reads field 9 of the tag. The
        ' tag must therefore carry at least ten fields.
        If wTags(9).Equals("0") Then
            wOldState = 1
        Else
            wOldState = 0
        End If

        ' 表示データで更新
        fileCtrl.FileAuthority(wTags(1), 1, wOldState)

        ' This refreshes whichever tree holds the current folder, the same way as after the public
        ' toggle.
        If VBStrings.InStr(Me.TextBox_DirID.Text, comPrivateID) > 0 Then
            Call InitGeneration(OBJ_TYPE_PRIVATE)
        Else
            Call InitGeneration(OBJ_TYPE_PUBLIC)
        End If

    End Sub

    ''' <summary>
    ''' 資料に表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip_File_Refer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextStrip_File_Refer.Click
        ' This is the one caller that passes True to SelectFile, which makes it the
        ' display-in-document variant of open.
        Call SelectFile(True)
    End Sub
#End Region

#Region "ディレクトリダイアログの右クリックメニュー"
    ''' <summary>
    ''' 新規フォルダ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip_Directory_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextMenu_Dir_Add.Click

        ' The menu can open with no node selected, so the add is skipped then.
        If TreeView_Public.SelectedNode IsNot Nothing Then
            fileCtrl.DirectoryAdd(TreeView_Public.SelectedNode)
        End If

    End Sub

    ''' <summary>
    ''' 名称の変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip_Directory_ReName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextMenu_Dir_ReName.Click

        TreeView_Public.SelectedNode.BeginEdit()

    End Sub

    ''' <summary>
    ''' 削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextStrip_Directory_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextMenu_Dir_Del.Click

        ' The delete is skipped when no public node is selected.
        If TreeView_Public.SelectedNode IsNot Nothing Then
            fileCtrl.DirectoryDelete(TreeView_Public.SelectedNode)
        End If

    End Sub

    ''' <summary>
    ''' 利用者権限
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextMenu_Dir_Privilege_Use_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextMenu_Dir_Privilege_Use.Click

        ' An empty string sets user rights, and "WRITE" sets creator rights.
        Call DirectoryPrivilegeSetting("")

    End Sub

    ''' <summary>
    ''' 作成者権限
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextMenu_Dir_Privilege_Write_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextMenu_Dir_Privilege_Write.Click

        Call DirectoryPrivilegeSetting("WRITE")

    End Sub

    ''' <summary>
    ''' 新規フォルダ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextMenu_Dir_Private_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextMenu_Dir_Private_Add.Click

        ' The add is skipped when no private node is selected.
        If TreeView_Private.SelectedNode IsNot Nothing Then
            fileCtrl.DirectoryAdd(TreeView_Private.SelectedNode)
        End If

    End Sub

    ''' <summary>
    ''' 名称の変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextMenu_Dir_Private_Rename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextMenu_Dir_Private_Rename.Click

        TreeView_Private.SelectedNode.BeginEdit()

    End Sub

    ''' <summary>
    ''' 削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextMenu_Dir_Private_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ContextMenu_Dir_Private_Delete.Click

        ' The delete is skipped when no private node is selected.
        If TreeView_Private.SelectedNode IsNot Nothing Then
            fileCtrl.DirectoryDelete(TreeView_Private.SelectedNode)
        End If

    End Sub
#End Region

#Region "公開フォルダのディレクトリ関連の処理"
    ''' <summary>
    ''' ディレクトリ名称の変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView1_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) _
                Handles TreeView_Public.AfterLabelEdit

        ' 名称が変更されていない
        If IsNothing(e.Label) Then Exit Sub

        ' e.Label is Nothing when editing ended without a change, which is handled by the check
        ' above. Past that point it holds the new text.
        Dim newName As String = e.Label

        ' 名称の変更
        If fileCtrl.DirectoryRename(0, newName, CStr(e.Node.Tag(2))) Then
            ' 変更キャンセル
            e.CancelEdit = True
            ' A True result from DirectoryRename cancels the edit, and the node keeps its old
            ' label. Nothing else changes, and the status bar is left as it was.
            Exit Sub
        End If

        ' Inside AfterLabelEdit the node still shows the old text. Setting it here lets
        ' SetStatusbarValue see the new name straight away.
        e.Node.Text = e.Label

        '   ステータスバー更新
        Call SetStatusbarValue(OBJ_TYPE_PUBLIC, e.Node)

    End Sub

    ''' <summary>
    ''' ディレクトリ選択
    ''' </summary>
    ''' <param name="sender"> 内部処理用 </param>
    ''' <param name="e"> 内部処理用 </param>
    ''' <remarks></remarks>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) _
                Handles TreeView_Public.AfterSelect
        ' The sorter is set before the list is rebuilt, so the new items come in already ordered.
        Call SetListViewSorter()

        ' 保存タイプの時
        If comType = GROUP_APPROPRIATE_FILE OrElse comType = GROUP_DEPOSIT_FILE Then
            ' 資料の定義名称と資料ID,説明文を空にする
            Me.TextBox_DefinitionName.Clear()
            ' For open (0) and run (2) the entered definition name, file ID and explanation are
            ' cleared, so values from the previous folder do not carry over.
            TextBox_FileID.Clear()
            TextBox_Explanation.Clear()
        End If

        ' ListView1の更新を終了する
        ' ファイル一覧の再生成
        Me.ListView1.EndUpdate()
        ' The type, multi-select flag and launch mode are passed through, so the file list is
        ' built for the way the dialog was opened.
        Call fileCtrl.CreateDirectoryFileList1(Me, Me.TreeView_Public, Me.ListView1, e.Node, comType, comMulti, comMode)

        ' ステータスバー更新（ディレクトリ作成）
        Call SetStatusbarValue(OBJ_TYPE_PUBLIC, e.Node)
    End Sub

    ''' <summary>
    ''' ディレクトリ展開処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, _
                                       ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) _
                Handles TreeView_Public.BeforeExpand
        ' Child folders are built on expand only while searchDir is Nothing. While it is set,
        ' expanding leaves the existing nodes as they are.
        If searchDir Is Nothing Then
            ' ディレクトリの生成
            Call fileCtrl.CreateDirectory(Me, Me.TreeView_Public, e.Node, comMode)
        End If
    End Sub
#End Region

#Region "公開フォルダのドラッグアンドドロップ処理"
    ''' <summary>
    ''' ドラッグアンドドロップでのノードの移動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) _
            Handles TreeView_Public.ItemDrag

        ' 左クリックされた場合
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A node without a parent is a root folder. It starts its drag with
            ' DragDropEffects.None so it can never be moved. Every other node allows Move.
            Dim selectedNode As TreeNode

            ' ドラッグされたノードを取得
            selectedNode = DirectCast(e.Item, TreeNode)

            ' The dragged node is made the selected node first, so code acting on SelectedNode
            ' during or after the drop uses this node.
            TreeView_Public.SelectedNode = selectedNode
            ' ドラッグ開始
            ' UDフォルダのルートディレクトリは移動不可
            If selectedNode.Parent Is Nothing Then
                ' ドラッグ
                Me.DoDragDrop(selectedNode, DragDropEffects.None)
            Else
                ' ドラッグ
                Me.DoDragDrop(selectedNode, DragDropEffects.Move)
            End If
        End If
    End Sub
#End Region

End Class
