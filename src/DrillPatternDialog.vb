' Implements a dialog for building named drill patterns, each an ordered list of items kept as
' parallel comma-joined name and id strings. On load it copies the document's groups into the
' working structure wgroupinfo; Add, Edit and Delete change only that copy and the pattern list
' (ListView8), and OK writes the copy back to the document. The editing list (ListView9) is filled
' by drag and drop, either by reordering its own rows or by receiving comma-separated strings from
' elsewhere. Opening the form disables the layout dialog's drill-pattern button and closing
' re-enables it, so the two event handlers must stay paired.
Option Explicit On


Public Class DrillPatternDialog
    ''' <summary>
    ''' Application object that supplies the current document (cNowDoc), message strings (cSub),
    ''' form helpers and the other open forms this dialog updates.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Working copy of the drill groups; GroupCount entries at the start of DrillList are live, and
    ''' ListView8 rows are kept in the same order as those entries.
    ''' </summary>
    Private wgroupinfo As CommonTypeDef.DrillGroupInfo

    'Constructor
    Public Sub New(ByVal app As AddinDatalizerClass)
        MyBase.New()
        ' フォームデザイナの Windows フォームのサポートに必要です。
        InitializeComponent()

        Me.appclass = app
        ' Applies the shared form opacity setting before the form is shown.
        Me.appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub fDrillPattern_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初期化
        Call InitializeCtrl()

        ' Controls and the linked forms are set up before data is loaded, so the default pattern
        ' name is computed from the groups just read.
        Call InitializeLoad()
    End Sub
    'Form_closing
    '--------------------------------------------------------------------
    ' 内容 : フォームの Closing イベント
    '--------------------------------------------------------------------
    Private Sub fDrillPattern_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Undoes InitializeCtrl: the command bar gets 1 here against 0 on open, and the layout
        ' dialog's button and check state are restored.
        Me.appclass.cmdbarCtl.DrillPattern(1)
        If Not (Me.appclass.frmLayoutDialog Is Nothing) Then
            Me.appclass.frmLayoutDialog.ToolStrip_DrillPattern.Enabled = True
            Me.appclass.frmLayoutDialog.Display_DrillPattern.Checked = False
        End If
        ' Clears the application's reference so it knows this dialog is no longer open.
        Me.appclass.frmDrillPattern = Nothing
    End Sub
#Region " 操作 ... Button "
    '登録(Button_Ok)
    '--------------------------------------------------------------------
    ' 内容 : DrillPattern
    '   内容
    '   Delete Pattern Name　Button_Del
    '   Add Pattern　Button_Add
    '   Edit Pattern　Button_Edit
    '   OK　Ok
    '   Cancel　Close
    '--------------------------------------------------------------------
    '' Ok
    Private Sub Button_Ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim index As Integer

        ' Replaces the document's whole group list with the working copy rather than merging, so
        ' deletions made in the dialog take effect; the dialog stays open afterwards.
        Me.appclass.cNowDoc.ClearDrillGroupListData()
        For index = 0 To wgroupinfo.GroupCount - 1
            Me.appclass.cNowDoc.AddDrillGroupListData(wgroupinfo.DrillList(index))
        Next
        ' Called after all groups are re-added so the document can refresh group ids against the
        ' new list.
        Me.appclass.cNowDoc.DrillGroupIdUpdate()
    End Sub
    '閉じる(Button_Close)
    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub
    '追加(Button_Add)
    '--------------------------------------------------------------------
    ' 内容 : Pattern追加
    '--------------------------------------------------------------------
    Private Sub Button_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Add.Click
        Dim wflag As Boolean
        Dim index As Integer
        Dim msg1 As String
        Dim msg2 As String

        Dim ID As String
        Dim List As String
        ' A pattern needs a name and at least one item; otherwise a warning message is shown and
        ' nothing changes.
        If (Me.TextBox1.Text.Length <> 0) And (Me.ListView9.Items.Count <> 0) Then
            wflag = True
            ' Duplicate names are found with String.Equals, so the match is exact and
            ' case-sensitive.
            For index = 0 To wgroupinfo.GroupCount - 1
                If Me.TextBox1.Text.Equals(wgroupinfo.DrillList(index).GroupName) Then
                    wflag = False
                    Exit For
                End If
            Next
            If wflag Then
                List = ""
                ID = ""
                ' Joins column 0 (names) and column 1 (ids) in row order; rows ("A","12") and
                ' ("B","15") give List "A,B" and ID "12,15". Edit later splits both strings by
                ' position, so their element counts must match.
                For index = 0 To Me.ListView9.Items.Count - 1
                    If (List.Length <> 0) Then
                        List = List & ","
                    End If
                    List = List & Me.ListView9.Items(index).SubItems(0).Text
                    If (ID.Length <> 0) Then
                        ID = ID & ","
                    End If
                    ID = ID & Me.ListView9.Items(index).SubItems(1).Text
                Next
                '登録
                index = wgroupinfo.GroupCount
                ' DrillList was sized with ReDim (32), so indexes 0 to 32 are usable; when full,
                ' the add is dropped without a message and the editing area is left as it was.
                If index > UBound(wgroupinfo.DrillList) Then
                    Exit Sub
                End If
                wgroupinfo.GroupCount = wgroupinfo.GroupCount + 1
                wgroupinfo.DrillList(index).GroupName = Me.TextBox1.Text
                wgroupinfo.DrillList(index).GroupList = List
                wgroupinfo.DrillList(index).GroupListId = ID

                Me.ListView8.Items.Add(Me.TextBox1.Text)
                Me.ListView9.Items.Clear()
                Me.TextBox1.Clear()

                ' Re-enables OK, which Edit disables while a group is taken out for editing.
                Me.Button_Ok.Enabled = True
                ' Proposes the next unused default name so another pattern can be added straight
                ' away.
                Me.TextBox1.Text = GetGroupName()
            Else
                msg1 = Me.appclass.cSub.GetDrsumString("MSG_069")
                msg2 = Me.appclass.cSub.GetDrsumString("MSG_070")
                MsgBox(msg1 & Me.TextBox1.Text & msg2, MsgBoxStyle.Exclamation, Me.appclass.cSub.GetDrsumString("MSG_000"))
            End If
        Else
            MsgBox(Me.appclass.cSub.GetDrsumString("MSG_071"), MsgBoxStyle.Exclamation, Me.appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub
    '編集(Button_Edit)
    '--------------------------------------------------------------------
    ' 内容 : Pattern編集
    '--------------------------------------------------------------------
    Private Sub Button_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Edit.Click
        GroupEdit()
    End Sub

    '削除(Button_Del)
    '--------------------------------------------------------------------
    ' 内容 : Pattern名削除
    '--------------------------------------------------------------------
    Private Sub Button_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Del.Click
        GroupDelete()
    End Sub
    '作成(Button_Crear)
    '--------------------------------------------------------------------
    ' 内容 : 作成クリア
    '--------------------------------------------------------------------
    Private Sub Button_Crear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Crear.Click
        ' Only resets the editing area; the working group list is untouched.
        Me.ListView9.Items.Clear()
        Me.TextBox1.Clear()
        Me.TextBox1.Focus()
    End Sub
    '上へ(Button_Up)
    '--------------------------------------------------------------------
    ' 内容 : アイテム 上へ
    '--------------------------------------------------------------------
    Private Sub Button_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Up.Click
        If Me.ListView9.SelectedItems.Count > 0 Then
            ' Moves only the first selected row, even when several are selected.
            UpListViewItem(Me.ListView9.SelectedItems(0))
        End If
    End Sub
    '下へ(Button_Down)
    '--------------------------------------------------------------------
    ' 内容 : アイテム 下へ
    '--------------------------------------------------------------------
    Private Sub Button_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Down.Click
        If Me.ListView9.SelectedItems.Count > 0 Then
            DownListViewItem(Me.ListView9.SelectedItems(0))
        End If
    End Sub
#End Region
#Region " 操作 ... ListView "
    'ドラッグ処理の設定 (ItemDrag)
    '--------------------------------------------------------------------
    ' 内容 : ドラッグ処理開始
    '--------------------------------------------------------------------
    ' ListViewItem をドラッグしたときの処理
    Private Sub ListView_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) _
            Handles ListView9.ItemDrag
        Dim wlist As ListView = CType(sender, ListView)

        ' Only a left-button drag starts; with two or more rows selected the whole selection
        ' collection is the payload, otherwise the single dragged item.
        If e.Button = MouseButtons.Left Then
            'マウスの左ボタンが押されていれば、
            '選択されたアイテムが複数の時、選択されたアイテムすべてを移動可能にする
            If wlist.SelectedItems.Count >= 2 Then
                Me.DoDragDrop(wlist.SelectedItems, DragDropEffects.Copy Or DragDropEffects.Move)
            Else
                Me.DoDragDrop(e.Item, DragDropEffects.Copy Or DragDropEffects.Move)
            End If
        End If
    End Sub
    'ドラック処理の許可(DragEnter)
    '--------------------------------------------------------------------
    ' 内容 : ドラック処理の許可
    '--------------------------------------------------------------------
    Private Sub ListView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
            Handles ListView9.DragEnter
        '移動以外（コピーとリンク）を禁止する
        If (e.Data.GetDataPresent(GetType(System.Windows.Forms.ListViewItem))) Then
            e.Effect = DragDropEffects.Move
        ElseIf (e.Data.GetDataPresent(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection))) Then
            e.Effect = DragDropEffects.Move
        ElseIf (e.Data.GetDataPresent(GetType(System.Collections.ArrayList))) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    'ドロップ処理(DragDrop)
    '--------------------------------------------------------------------
    ' 内容 : ドロップ処理
    '--------------------------------------------------------------------
    Private Sub ListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
            Handles ListView9.DragDrop
        Dim indexCount As Integer
        Dim targetIndex As Integer
        Dim wlist As ListView = CType(sender, ListView)
        'ドラッグアンドドロップ中のアイテム
        Dim wlvi As System.Windows.Forms.ListViewItem
        ' Drops of rows are accepted only when their source list view has the same Name as the
        ' target, so rows can only be reordered within this list.
        If (e.Data.GetDataPresent(GetType(System.Windows.Forms.ListViewItem))) Then
            Dim lvi As ListViewItem = _
                CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
            '違うリストビューのアイテムの時はドラッグアンドドロップの許可しない
            If lvi.ListView.Name <> wlist.Name Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
        ElseIf (e.Data.GetDataPresent(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection))) Then
            Dim c As ListView.SelectedListViewItemCollection = _
                CType(e.Data.GetData(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection)), _
                      ListView.SelectedListViewItemCollection)
            '違うリストビューのアイテムの時はドラッグアンドドロップの許可しない
            If (c(0).ListView.Name <> wlist.Name) Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
        End If
        Try
            indexCount = wlist.Items.Count
            'ドロップされたマウスカーソルする座標を取得
            Dim p As Point = wlist.PointToClient(Cursor.Position)
            'ドロップしたアイテムからインデックスを取得する
            wlvi = wlist.GetItemAt(p.X, p.Y)
            ' Insertion point: before the row under the cursor, or at the end when dropped on
            ' empty space; when the list is empty targetIndex keeps its default of 0.
            If indexCount > 0 Then
                If Not (IsNothing(wlvi)) Then
                    targetIndex = wlvi.Index      'ItemAt.Index
                Else
                    targetIndex = wlist.Items.Count
                End If
            End If
            '単一のデータの時
            If (e.Data.GetDataPresent(GetType(System.Windows.Forms.ListViewItem))) Then
                Dim singleLVI As ListViewItem = _
                    CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
                '新しいリストビューアイテムの作成
                wlvi = New System.Windows.Forms.ListViewItem(singleLVI.SubItems(0).Text, 0)
                '挿入値追加
                wlist.Items.Insert(targetIndex, wlvi)
                wlvi.SubItems.Add(singleLVI.SubItems(1).Text)
                wlvi.SubItems.Add(singleLVI.SubItems(2).Text)
                wlvi.SubItems.Add(singleLVI.SubItems(3).Text)
                ' The row icon is chosen from the column 2 text through GetTypeImageIndex.
                wlvi.ImageIndex = Me.appclass.frmUtility.GetTypeImageIndex(singleLVI.SubItems(2).Text)
                singleLVI.Remove()
            ElseIf (e.Data.GetDataPresent(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection))) Then
                '複数のデータの時     '複数データが選択
                Dim sendItems As ListView.SelectedListViewItemCollection = _
                    CType(e.Data.GetData(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection)), _
                          ListView.SelectedListViewItemCollection)
                Dim i As Integer
                ' Inserts in reverse at the same index so the selection keeps its order: selected
                ' A, B dropped at 0 insert B at 0, then A at 0, giving A, B.
                For i = sendItems.Count - 1 To 0 Step -1
                    wlvi = New System.Windows.Forms.ListViewItem(sendItems(i).SubItems(0).Text, 0)
                    wlist.Items.Insert(targetIndex, wlvi)
                    wlvi.SubItems.Add(sendItems(i).SubItems(1).Text)
                    wlvi.SubItems.Add(sendItems(i).SubItems(2).Text)
                    wlvi.SubItems.Add(sendItems(i).SubItems(3).Text)
                    wlvi.ImageIndex = Me.appclass.frmUtility.GetTypeImageIndex(sendItems(i).SubItems(2).Text)
                Next i
                'ドロップ元（から選択されていたアイテムの削除
                For i = wlist.Items.Count - 1 To 0 Step -1
                    If wlist.Items(i).Selected Then
                        wlist.Items.RemoveAt(i)
                    End If
                Next i
            End If
            If (e.Data.GetDataPresent(GetType(System.Collections.ArrayList))) Then

                ' Each string is comma-separated; field 1 is turned into an id with GetJigenId,
                ' field 2 becomes the row text, field 3 the column-2 value (also used for the
                ' icon), field 4 the last column. DragItemCheck first drops entries this list
                ' cannot take.
                Dim wdata As System.Collections.ArrayList = DragItemCheck(CType(e.Data.GetData(GetType(System.Collections.ArrayList)), System.Collections.ArrayList))

                ' If every entry was filtered out, the drop is refused.
                If wdata.Count < 1 Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                Dim index As Integer
                Dim Id As Integer
                ' Reverse order again, so entries appear in their original order at the insertion
                ' point.
                For index = wdata.Count - 1 To 0 Step -1
                    Dim Data() As String = Split(CStr(wdata(index)), ",")
                    Id = Me.appclass.cNowDoc.GetJigenId(0, CInt(Data(1)))
                    wlvi = New System.Windows.Forms.ListViewItem(Data(2), 0)
                    wlist.Items.Insert(targetIndex, wlvi)
                    wlvi.SubItems.Add(CStr(Id))
                    wlvi.SubItems.Add(Data(3))
                    wlvi.ImageIndex = Me.appclass.frmUtility.GetTypeImageIndex(Data(3))
                    wlvi.SubItems.Add(Data(4))
                Next index
            End If
        Catch ex As Exception
            ' Any failure during the drop, including a non-numeric id in CInt, is reported in a
            ' message box and the list is left in whatever state it had reached.
            MsgBox("Error: " & ex.Source & Environment.NewLine & ex.Message & Environment.NewLine & ex.TargetSite.Name, _
                   MsgBoxStyle.Critical, Me.appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

    '--------------------------------------------------------------------
    ' 内容 : ContextMenu表示 (MouseUp)
    '--------------------------------------------------------------------
    Private Sub ListView9_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles ListView9.MouseUp
        ' The context menu appears only for a right-click over an item, at the cursor position.
        If e.Button = MouseButtons.Right Then
            Dim item As ListViewItem
            Dim p As Point = ListView9.PointToClient(Cursor.Position)
            item = ListView9.GetItemAt(p.X, p.Y)
            If Not (IsNothing(item)) Then
                ContextMenu1.Show(ListView9, p)
            End If
        End If
    End Sub
    '--------------------------------------------------------------------
    ' 内容 : キーボードイベント
    '              del   :アイテム削除
    '          ctrl + a   :すべて選択
    '          ctrl + i   :選択反転
    '--------------------------------------------------------------------
    'キーの処理を設定する (KeyDown)
    Private Sub ListView9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles ListView9.KeyDown
        Dim wList As ListView = CType(sender, ListView)
        'DELキーの処理
        If e.KeyCode = Keys.Delete Then
            'アイテム削除
            ItemListDelete()
        End If
        'ctrl+A
        Dim lvitem As ListViewItem

        If (e.Control = True) And (e.KeyCode = Keys.A) Then
            '全選択
            For Each lvitem In wList.Items
                lvitem.Selected = True
            Next
        ElseIf (e.Control = True) And (e.KeyCode = Keys.R) Then
            '選択解除
            For Each lvitem In wList.Items
                lvitem.Selected = False
            Next
        ElseIf (e.Control = True) And (e.KeyCode = Keys.I) Then
            '選択反転
            For Each lvitem In wList.Items
                If (lvitem.Selected = True) Then
                    lvitem.Selected = False
                Else
                    lvitem.Selected = True
                End If
            Next
        ElseIf (e.Control = True) And (e.KeyCode = Keys.Up) Then
            'Up
            If wList.FocusedItem Is Nothing Then
            Else
                lvitem = wList.FocusedItem
                '上へ移動
                UpListViewItem(lvitem)
            End If
        ElseIf (e.Control = True) And (e.KeyCode = Keys.Down) Then
            'Down
            If wList.FocusedItem Is Nothing Then
            Else
                lvitem = wList.FocusedItem
                DownListViewItem(lvitem)
            End If
        End If
    End Sub
    'キーの処理を設定する (KeyDown)
    Private Sub ListView8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView8.KeyDown
        'DELキーの処理
        If e.KeyCode = Keys.Delete Then
            ' Delete in the pattern list goes through GroupDelete, so it asks for confirmation
            ' first.
            GroupDelete()
        End If
    End Sub
    '--------------------------------------------------------------------
    ' 内容 : ContextMenu表示 (MouseUp)
    '--------------------------------------------------------------------
    Private Sub ListView8_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView8.MouseUp
        If e.Button = MouseButtons.Right Then	'マウスの右ボタンがクリックされた時
            Dim item As ListViewItem
            Dim p As Point = ListView8.PointToClient(Cursor.Position)
            item = ListView8.GetItemAt(p.X, p.Y)
            ' Shows the pattern menu only when the right-click is over a pattern row.
            If Not item Is Nothing Then
                ContextMenu2.Show(ListView8, p)
            End If
        End If
    End Sub

#End Region
#Region " Privateメソッド ("
    '初期化処理(Initialize)
    '--------------------------------------------------------------------
    ' 内容 : 初期化処理
    '--------------------------------------------------------------------
    Private Sub InitializeCtrl()
        ' Applies colors and sets the command bar state that the Closing handler later reverses
        ' with value 1.
        Me.appclass.frmColorSetting.ColorSetting(Me)
        Me.appclass.cmdbarCtl.DrillPattern(0)
        ' The layout dialog may not be open, so it is only updated when present.
        If Not (Me.appclass.frmLayoutDialog Is Nothing) Then
            Me.appclass.frmLayoutDialog.ToolStrip_DrillPattern.Enabled = False
            Me.appclass.frmLayoutDialog.Display_DrillPattern.Checked = True
        End If
        ' An empty menu replaces the text box's default edit menu, so a right-click there shows no
        ' items.
        Me.TextBox1.ContextMenu = New System.Windows.Forms.ContextMenu
    End Sub
    '初期設定処理(InitializeLoad)
    '--------------------------------------------------------------------
    ' 内容 : 初期設定処理
    '--------------------------------------------------------------------
    Private Sub InitializeLoad()
        Dim index As Integer
        Dim Value As String
        ' Resets the working copy before loading so the document's groups fill it from index 0.
        wgroupinfo.GroupCount = 0
        ReDim wgroupinfo.DrillList(32)
        For index = 0 To 31
            wgroupinfo.DrillList(index).GroupName = ""
            wgroupinfo.DrillList(index).GroupList = ""
        Next
        ' The document's count becomes the working count, and each group is copied into the
        ' matching slot.
        wgroupinfo.GroupCount = Me.appclass.cNowDoc.GetDrillGroupCount()
        For index = 0 To wgroupinfo.GroupCount - 1
            wgroupinfo.DrillList(index) = Me.appclass.cNowDoc.GetDrillGroupListData(index)
        Next
        ' ListView8 rows are added in array order, so a row's Index equals its DrillList index;
        ' Delete and Edit depend on this.
        Me.ListView8.Items.Clear()
        For index = 0 To wgroupinfo.GroupCount - 1
            Value = wgroupinfo.DrillList(index).GroupName
            Me.ListView8.Items.Add(Value)
        Next
        '新規Pattern Name作成
        Me.TextBox1.Text = GetGroupName()
    End Sub
    '--------------------------------------------------------------------
    ' 内容 : Drag ItemDataCheck
    '--------------------------------------------------------------------
    Private Function DragItemCheck(ByVal arrayData As System.Collections.ArrayList) As System.Collections.ArrayList
        Dim index As Integer
        Dim wflag As Boolean
        Dim wDexUnit As Integer
        Dim JigenId As Integer
        Dim wList As ListView
        Dim ReturnData As System.Collections.ArrayList
        Dim overFlag As Boolean

        wList = Me.ListView9
        ReturnData = New System.Collections.ArrayList
        ReturnData.Clear()
        overFlag = False

        ' Keeps only entries that are allowed and not already present; each is checked by
        ' converting field 1 with GetJigenId.
        For index = 0 To arrayData.Count - 1
            wflag = False
            Dim wdata() As String = Split(CStr(arrayData(index)), ",")
            JigenId = Me.appclass.cNowDoc.GetJigenId(0, CInt(wdata(1)))

            ' Entries for which CheckExItem is true are dropped and flagged so a single
            ' information message is shown after the loop, however many there were.
            If Me.appclass.frmUtility.CheckExItem(JigenId) = True Then
                wflag = True
                overFlag = True
            Else
                'targetDataのなか自分がいるかチェック
                For index2 As Integer = 0 To wList.Items.Count - 1
                    wDexUnit = CInt(wList.Items(index2).SubItems(1).Text)
                    If (wDexUnit = JigenId) Then
                        wflag = True
                        Exit For
                    End If
                Next index2
            End If
            If wflag = False Then
                ' Splitting and re-joining with the same separator yields the original string, so
                ' kept entries reach the caller unchanged.
                ReturnData.Add(String.Join(",", wdata))
            End If
        Next

        If overFlag = True Then
            MsgBox(Me.appclass.cSub.GetDrsumString("MSG_199"), MsgBoxStyle.Information, Me.appclass.cSub.GetDrsumString("MSG_000"))
        End If

        ' May be empty; the caller refuses the drop in that case.
        Return ReturnData

    End Function
    '--------------------------------------------------------------------
    ' 内容 : GroupDeleteDisplay
    '--------------------------------------------------------------------
    Private Sub GroupDeleteDisplay(ByVal index As Integer)

        Dim i As Integer

        ' Shifts later entries down one slot over the deleted one; with three groups and index 0,
        ' slot 1 moves to 0 and slot 2 to 1, and the count becomes 2.
        For i = index To wgroupinfo.GroupCount - 2
            wgroupinfo.DrillList(i).GroupName = wgroupinfo.DrillList(i + 1).GroupName
            wgroupinfo.DrillList(i).GroupList = wgroupinfo.DrillList(i + 1).GroupList
            wgroupinfo.DrillList(i).GroupListId = wgroupinfo.DrillList(i + 1).GroupListId
        Next
        i = wgroupinfo.GroupCount - 1
        wgroupinfo.GroupCount = i
        ' The freed last slot has its name and list blanked so it does not reappear as a live
        ' group.
        wgroupinfo.DrillList(i).GroupList = ""
        wgroupinfo.DrillList(i).GroupName = ""

        ' Rebuilds the pattern list from the array instead of removing one row, keeping row
        ' indexes equal to array indexes.
        Me.ListView8.Items.Clear()           'リストクリア

        For i = 0 To wgroupinfo.GroupCount - 1
            Me.ListView8.Items.Add(wgroupinfo.DrillList(i).GroupName)
        Next
    End Sub

#End Region
#Region " ListView Menu表示("
    '---------------------------------------------------------------------
    ' 内容 : コンテキストメニューから削除を選択された場合,反応 (Click)
    '---------------------------------------------------------------------
    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        'アイテム削除
        ItemListDelete()
    End Sub
    '--------------------------------------------------------------------
    ' 内容 : コンテキストメニューから全選択された場合,反応 (Click)
    '--------------------------------------------------------------------
    Private Sub ContextMenu2_AllSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu2_AllSelect.Click
        ' Acts on the editing list ListView9 whatever the menu's name.
        Dim wList As ListView = Me.ListView9
        Dim lvitem As ListViewItem
        '全選択
        For Each lvitem In wList.Items
            lvitem.Selected = True
        Next
    End Sub
    'アイテムを１つ上へ移動する
    Private Sub UpListViewItem(ByVal lvi As ListViewItem)
        '一番上ならば、なにもしない
        Dim idx As Integer = lvi.Index
        ' The top row cannot move up.
        If idx = 0 Then
            Exit Sub
        End If
        Try
            ' Moves by inserting a clone and removing the original: a row at index 3 gets its
            ' clone at 2, the original shifts to 4 and is removed, leaving the clone at 2. Any
            ' exception is swallowed and the list is left as is.
            Dim lvi2 As ListViewItem = CType(lvi.Clone(), _
                                             System.Windows.Forms.ListViewItem)
            Me.ListView9.Items.Insert(idx - 1, lvi2)
            lvi.Remove()
            ' Selecting, focusing and giving the list focus lets repeated Ctrl+Up or button
            ' presses keep moving the same row.
            lvi2.Selected = True
            lvi2.Focused = True
            Me.ListView9.Focus()
        Catch ex As Exception
        End Try
    End Sub
    'アイテムを１つ下へ移動する
    Private Sub DownListViewItem(ByVal lvi As ListViewItem)
        '一番下ならば、なにもしない
        Dim idx As Integer = lvi.Index
        ' The bottom row cannot move down.
        If idx = Me.ListView9.Items.Count - 1 Then
            Exit Sub
        End If
        Try
            Dim lvi2 As ListViewItem = CType(lvi.Clone(), _
                                             System.Windows.Forms.ListViewItem)
            ' Inserts at idx + 2 because the original still sits at idx; in a list of four, a row
            ' at 1 gets its clone at 3, and removing the original leaves the clone at 2.
            Me.ListView9.Items.Insert(idx + 2, lvi2)
            lvi.Remove()
            lvi2.Selected = True
            lvi2.Focused = True
            Me.ListView9.Focus()
        Catch ex As Exception
        End Try
    End Sub
    'ItemList削除
    Private Sub ItemListDelete()
        Dim Loop1 As Integer
        If Me.ListView9.SelectedItems.Count > 0 Then
            ' Walks backwards so each removal does not shift the rows still to be checked.
            For Loop1 = Me.ListView9.Items.Count - 1 To 0 Step -1
                If Me.ListView9.Items(Loop1).Selected = True Then
                    Me.ListView9.Items.RemoveAt(Loop1)              'アイテム削除
                End If
            Next Loop1
        End If
    End Sub
    '---------------------------------------------------------------------
    ' 内容 : コンテキストメニューから編集を選択された場合,反応 (Click)
    '---------------------------------------------------------------------
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        GroupEdit()
    End Sub
    '---------------------------------------------------------------------
    ' 内容 : コンテキストメニューから削除を選択された場合,反応 (Click)
    '---------------------------------------------------------------------
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        GroupDelete()
    End Sub
    '---------------------------------------------------------------------
    ' 内容 : GroupDelete
    '---------------------------------------------------------------------
    Private Sub GroupDelete()
        Dim item As ListViewItem
        Dim ans As Integer
        Dim str As String

        ' Only the first selected pattern is handled; nothing happens without a selection.
        If Me.ListView8.SelectedItems.Count < 1 Then
            Exit Sub
        End If
        item = Me.ListView8.SelectedItems(0)
        str = item.Text
        ' The confirmation defaults to No through DefaultButton2, so Enter does not delete;
        ' deleting changes only the working copy until OK.
        ans = MsgBox("'" & str & "' " & appclass.cSub.GetDrsumString("MSG_056"), _
                     MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
        If ans = MsgBoxResult.Yes Then
            GroupDeleteDisplay(item.Index)
        End If
    End Sub
    '---------------------------------------------------------------------
    ' 内容 : Edit
    '---------------------------------------------------------------------
    Private Sub GroupEdit()
        If Me.ListView8.SelectedItems.Count < 1 Then
            Exit Sub
        End If
        Dim item As ListViewItem = Me.ListView8.SelectedItems(0)
        Dim ans As Integer

        Dim wflag As Boolean

        wflag = True
        ' Loading a pattern replaces what is being built, so when the editing list has rows the
        ' user must confirm, and No cancels the edit.
        If Me.ListView9.Items.Count <> 0 Then
            Dim msg1 As String = Me.appclass.cSub.GetDrsumString("MSG_072")
            Dim msg2 As String = Me.appclass.cSub.GetDrsumString("MSG_073")
            ans = MsgBox(msg1 & Me.TextBox1.Text & msg2, MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Me.appclass.cSub.GetDrsumString("MSG_000"))
            If ans = MsgBoxResult.No Then
                wflag = False
            End If
        End If
        If wflag Then
            Dim Index As Integer
            Dim wStr As String
            Dim wStr2 As String

            Dim lvi As System.Windows.Forms.ListViewItem
            Dim namLine2() As String
            Dim idLine2() As String

            Index = item.Index
            Me.TextBox1.Text = wgroupinfo.DrillList(Index).GroupName
            ' Names and ids are split by position, so both strings must contain the same number of
            ' elements.
            namLine2 = Split(wgroupinfo.DrillList(Index).GroupList, ",")
            idLine2 = Split(wgroupinfo.DrillList(Index).GroupListId, ",")
            Me.ListView9.Items.Clear()
            For Index = 0 To UBound(namLine2)
                wStr = namLine2(Index)
                wStr2 = idLine2(Index)
                lvi = New System.Windows.Forms.ListViewItem(wStr, 0)
                Me.ListView9.Items.Add(lvi)
                lvi.SubItems.Add(wStr2)
                ' Columns 2 and 3 are not stored with the group; they are looked up again from the
                ' document by id through GetJigenKata2 and GetJigenRel2.
                lvi.SubItems.Add(Me.appclass.cNowDoc.GetJigenKata2(CInt(wStr2)))
                lvi.SubItems.Add(Me.appclass.cNowDoc.GetJigenRel2(CInt(wStr2)))
                lvi.ImageIndex = Me.appclass.frmUtility.GetTypeImageIndex(Me.appclass.cNowDoc.GetJigenKata2(CInt(wStr2)))
            Next
            '削除
            GroupDeleteDisplay(item.Index)
            ' OK stays disabled until Add puts the edited pattern back, so the document is not
            ' written while that group is missing.
            Me.Button_Ok.Enabled = False
        End If

    End Sub
    '--------------------------------------------------------------------
    ' 内容 : PatternName Get
    '--------------------------------------------------------------------
    Private Function GetGroupName() As String
        Dim index As Integer
        Dim wflag As Boolean

        Dim Iwork As Integer = 1
        Dim brName As String = "DrillPattern"

        ' Finds the smallest n from 1 for which "DrillPattern" followed by n is unused: with
        ' DrillPattern1 and DrillPattern2 present it returns DrillPattern3, and with only
        ' DrillPattern2 present it returns DrillPattern1.
        Do
            wflag = False
            For index = 0 To wgroupinfo.GroupCount - 1
                If wgroupinfo.DrillList(index).GroupName.Equals(brName & CStr(Iwork)) Then
                    wflag = True
                    Exit For
                End If
            Next
            If wflag = False Then
                Exit Do
            End If
            Iwork = Iwork + 1
        Loop

        Return brName & CStr(Iwork)
    End Function

#End Region
End Class
