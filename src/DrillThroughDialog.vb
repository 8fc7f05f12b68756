' A dialog for choosing which fields, in which order and with which sort direction, a
' drill-through detail sheet or CSV export shows. On load it fills the field list from the
' document's Meisai state, restoring a saved DrillThroughInfo when its DthType is non-zero and
' otherwise starting from the document's drill-through column ids with every column unsorted. The
' user edits the list by drag and drop, context menu, keys and double-click; OK and CSV then
' serialize the list back into Meisai state and into wthroughinfo before asking cSub to build the
' output. Load marks the document not busy and Closing marks it busy again and clears the
' application's reference to this form.
Option Explicit On

Imports System.Resources
Imports System.Windows.Forms
Imports System.Collections
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Partial Public Class DrillThroughDialog
    Inherits System.Windows.Forms.Form

#Region " フィールド "
    ''' <summary>
    ''' Shared add-in object used for resource strings, sort marks, field lookups through cNowDoc
    ''' and the final display or export call.
    ''' </summary>
    Private AppClass As AddinDatalizerClass

    ''' <summary>
    ''' Document whose Meisai and drill-through settings this dialog reads on load and writes on OK
    ''' or CSV.
    ''' </summary>
    Private DocClass As Document
    ' ドラッグ中のアイテム
    Private lastListViewItem As ListViewItem = Nothing
    ''' <summary>
    ''' Saved drill-through settings read in Load; OK and CSV update it, and its DthSearch holds the
    ''' search condition carried from the last saved run.
    ''' </summary>
    Private wthroughinfo As CommonTypeDef.DrillThroughInfo

#End Region

#Region " Winapi "
    ''' <summary>
    ''' Scroll bar selectors for GetScrollPos: 0 is the horizontal bar, 1 the vertical.
    ''' </summary>
    Private Const SB_HOZ As Integer = &H0
    Private Const SB_VRT As Integer = &H1
    'Win32API
    Public Declare Function GetScrollPos Lib "User32" (ByVal hWnd As IntPtr, ByVal nbar As Short) As Integer
#End Region
    ''----------------------------------------------------------------------
    '' <機能説明>
    ''     コンストラクタ
    '' <戻り値>
    ''     なし
    ''----------------------------------------------------------------------
    Public Sub New(ByVal app As AddinDatalizerClass, ByVal doc As Document)
        ' InitializeComponent must run before FormOpacity, which works on the form's created
        ' controls; DocClass is set afterwards, before Load can use it.
        MyBase.New()

        MyClass.AppClass = app
        '
        ' この呼び出しは Windows フォーム デザイナで必要です。
        '
        InitializeComponent()

        AppClass.frmUtility.FormOpacity(Me)

        'オブジェクトクラスの設定
        DocClass = doc

    End Sub

    ''----------------------------------------------------------------------
    '' <機能説明>
    ''     フォームロードイベント処理
    '' <引数>
    ''     sender -  Object 発生元
    ''     e      -  EventArgs イベント
    '' <戻り値>
    ''     なし
    ''----------------------------------------------------------------------
    Private Sub fDrillThrough_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        'カラーの設定
        AppClass.frmColorSetting.ColorSetting(Me)

        ' レイアウトダイアログを閉じる。
        AppClass.frmUtility.LayoutDialogClose()
        ' プロパティダイアログを閉じる。
        AppClass.frmUtility.PropertyDialogClose()
        'テーブル項目選択ダイアログを表示
        If AppClass.frmItemListDialog IsNot Nothing Then
            AppClass.frmUtility.ItemListDialogShow()
        End If

        ' Paired with SetDispBusy(True) in the Closing handler.
        DocClass.SetDispBusy(False)
        'ListViewの設定
        With Me.fDrillThrough_ListView9
            ' Column 0 shows the field name and column 1 the sort mark that the double-click
            ' handler cycles.
            .Columns(0).Text = AppClass.cSub.GetDrsumString("COMMON_021")
            .Columns(1).Text = AppClass.cSub.GetDrsumString("COMMON_014")
            .View = View.Details
            .SmallImageList = Me.ImageList1

            ' Express mode shows no headers and collapses the sort column to zero width, so sort
            ' marks can be neither seen nor changed; Resize repeats these same widths.
            If AppClass.cSub.IsDatalizerExpress Then
                .HeaderStyle = ColumnHeaderStyle.None
                .Columns(0).Width = .Width - 18
                .Columns(1).Width = 0
            Else
                .HeaderStyle = ColumnHeaderStyle.Nonclickable
                .Columns(0).Width = .Width - 68
                .Columns(1).Width = 50
            End If
        End With
        ' An empty ContextMenu replaces the text box's default edit menu, so right-clicking it
        ' shows nothing.
        TextBox1.ContextMenu = New ContextMenu

        ' Meisai state is reset first so that nothing from an earlier run survives when no
        ' drill-through settings are saved.
        DocClass.SetMeisaiType(0)                                   '(0)タイプ
        DocClass.SetMeisaiColumnList("")                            '前回選択されていたタイプ
        DocClass.SetMeisaiFilePath("")                              'ファイルパス
        DocClass.SetMeisaiColumnJCnt(0)                             'ジャンプ件数
        DocClass.SetMeisaiColumnTCnt(0)                             'タイトル件数
        DocClass.SetMeisaiColumnName("")
        DocClass.SetMeisaiSortInfo("")

        wthroughinfo = DocClass.GetDrillThroughInfo()
        ' A non-zero DthType means settings were saved by an earlier OK or CSV with CheckBox1
        ' checked; they are copied back into Meisai state and CheckBox1 is ticked.
        If wthroughinfo.DthType <> 0 Then
            '情報が残っている場合
            Me.CheckBox1.Checked = True
            Me.TextBox1.Text = wthroughinfo.DthSheetName                            'シート名
            DocClass.SetMeisaiColumnList(wthroughinfo.DthColumnList)
            DocClass.SetMeisaiColumnJCnt(wthroughinfo.DthColumnJCnt)                'ジャンプ件数
            DocClass.SetMeisaiColumnTCnt(wthroughinfo.DthColumnTCnt)                '名称件数
            DocClass.SetMeisaiColumnName(wthroughinfo.DthColumnName)                '(2)時点項目名称
            DocClass.SetMeisaiFilePath(wthroughinfo.DthFilePath)                    'ファイルパス
            DocClass.SetMeisaiSheetName(wthroughinfo.DthSheetName)                  'シート名
            DocClass.SetMeisaiSortInfo(wthroughinfo.DthSortInfo)                    'ソート順
        Else
            Dim idarray() As String
            ' タイトルと合わせるために、一旦配列で持ち合わせる
            Dim delm As Integer
            Dim index As Integer
            Dim ccc As String = ""

            ' Column lists hold a count first and then field ids, so splitting "2,5,8" gives the
            ' count 2 and the ids 5 and 8.
            DocClass.SetMeisaiColumnList(DocClass.DrillThroughColumnId(AppClass.cSub.InpPara1))
            idarray = Split(DocClass.GetMeisaiColumnList, ",")
            ' The sort string copies the leading count and appends ",2" (unsorted) once per id, so
            ' "2,5,8" yields "2,2,2"; matching lengths are what CreateListView requires before it
            ' builds any row.
            ccc = idarray(0)
            For delm = 1 To UBound(idarray)
                ccc = ccc & ",2"
            Next
            DocClass.SetMeisaiSortInfo(ccc)
            ' The default detail sheet name is the displayed sheet name plus a resource suffix.
            TextBox1.Text = DocClass.GetDspSheetName & AppClass.cSub.GetDrsumString("COMMON_045")
        End If

        ' CheckBox2 starts ticked only when restored settings carry a search condition; with
        ' CheckBox1 clear it stays disabled, as CheckBox1_CheckedChanged also enforces.
        If Me.CheckBox1.Checked Then
            If wthroughinfo.DthSearch.Length > 0 Then
                Me.CheckBox2.Checked = True
            Else
                Me.CheckBox2.Checked = False
            End If
        Else
            Me.CheckBox2.Enabled = False
        End If

        ' ListView作成
        CreateListView()

    End Sub 'fDrillThrough_Load

    ''----------------------------------------------------------------------
    '' <機能説明>
    ''     フォームクローズイベント処理
    '' <引数>
    ''     sender -  Object 発生元
    ''     e      -  CancelEventArgs イベント
    '' <戻り値>
    ''     なし
    ''----------------------------------------------------------------------
    Private Sub fDrillThrough_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Setting the application's form reference to Nothing releases this dialog once it closes.
        DocClass.SetDispBusy(True)

        AppClass.frmDrillThrough = Nothing

    End Sub

    ''----------------------------------------------------------------------
    '' <機能説明>
    ''     フォームのサイズ変更イベント処理
    '' <引数>
    ''     sender -  Object 発生元
    ''     e      -  EventArgs イベント
    '' <戻り値>
    ''     なし
    ''----------------------------------------------------------------------
    Private Sub fDrillThrough_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Resize can fire during InitializeComponent before the list exists, hence the Nothing
        ' check.
        If Not fDrillThrough_ListView9 Is Nothing Then
            With Me.fDrillThrough_ListView9
                If AppClass.cSub.IsDatalizerExpress Then
                    .HeaderStyle = ColumnHeaderStyle.None
                    .Columns(0).Width = .Width - 18
                    .Columns(1).Width = 0
                Else
                    .HeaderStyle = ColumnHeaderStyle.Nonclickable
                    .Columns(0).Width = .Width - 68
                    .Columns(1).Width = 50
                End If
            End With
        End If
    End Sub

    ''----------------------------------------------------------------------
    '' <機能説明>
    ''     OKボタン押下処理
    '' <引数>
    ''     sender -  Object 発生元
    ''     e      -  EventArgs イベント
    '' <戻り値>
    ''     なし
    ''----------------------------------------------------------------------
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Submit.Click

        ' OK handler: validates the sheet name, serializes the list into Meisai state, stores or
        ' temporarily lends the drill-through settings, then displays the detail sheet.
        Dim wDetailFlg As Boolean = False
        Dim cnt As Integer
        Dim sortInfoStr As String
        Dim wSaveSheetName As String
        Dim meisaiExec As Boolean
        ' ListView取得
        With Me.fDrillThrough_ListView9
            wDetailFlg = False
            ' An empty list or empty sheet name shows a warning and skips everything below,
            ' leaving the dialog open.
            If .Items.Count <> 0 And TextBox1.Text.Length <> 0 Then
                '詳細シートのチェック
                meisaiExec = AppClass.cSub.SheetNameCheck(1, TextBox1.Text)
                If meisaiExec Then
                    ' Meisai type 1 is also what gets stored as DthType, which is what makes Load
                    ' restore these settings next time.
                    DocClass.SetMeisaiType(1)                               '表示処理"1"
                    wDetailFlg = True
                End If
            Else
                MsgBox(AppClass.cSub.GetDrsumString("MSG_051"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
            End If

            If wDetailFlg = True Then
                DocClass.SetMeisaiColumnJCnt(0)                         '設定なし"0"
                ' The list is rebuilt from the rows: for three rows tagged 12, 7, 9 marked
                ' ascending, none and descending this gives column list "3,12,7,9", sort info
                ' "3,0,2,1" and the three names joined by tabs.
                DocClass.SetMeisaiColumnTCnt(.Items.Count)              '設定件数
                Dim wTempStr As String = CStr(DocClass.GetMeisaiColumnTCnt)
                sortInfoStr = wTempStr
                Dim buf As String = ""
                '合計件数分設定
                For cnt = 0 To .Items.Count - 1
                    wTempStr = wTempStr & "," & .Items.Item(cnt).Tag
                    Select Case .Items.Item(cnt).SubItems(1).Text
                        ' Marks map back to the codes GetSortMarkCode reads: SortMarkCode(0) is 0,
                        ' SortMarkCode(1) is 1, anything else, such as "-", is 2.
                        Case AppClass.cSub.SortMarkCode(0)
                            sortInfoStr = sortInfoStr & ",0"
                        Case AppClass.cSub.SortMarkCode(1)
                            sortInfoStr = sortInfoStr & ",1"
                        Case Else
                            sortInfoStr = sortInfoStr & ",2"
                    End Select
                    If buf.Length <> 0 Then
                        buf = buf & vbTab
                    End If
                    buf = buf & .Items.Item(cnt).Text
                Next
                DocClass.SetMeisaiColumnList(wTempStr)                  '表示項目ID
                DocClass.SetMeisaiColumnName(buf)                       '表示項目名
                DocClass.SetMeisaiSortInfo(sortInfoStr)                 'ソート順
                DocClass.SetMeisaiSheetName(TextBox1.Text)              '詳細シート

                ' 条件を保存する
                wTempStr = wthroughinfo.DthSearch
                ' The previous search is taken out and cleared; it is written back only when both
                ' check boxes are ticked, so an unticked CheckBox2 drops the saved condition.
                wthroughinfo.DthSearch = ""
                If Me.CheckBox1.Checked Then
                    If Me.CheckBox2.Checked Then
                        If wTempStr.Length <> 0 Then
                            DocClass.SetMeisaiSearch(wTempStr)
                        End If
                        ' Stored from the document rather than the local copy, so it also holds
                        ' whatever search the document already had when the saved one was empty.
                        wthroughinfo.DthSearch = DocClass.GetMeisaiSearch
                    End If
                End If
                'ドリルスルー設定保存領域へ保存
                wthroughinfo.DthType = DocClass.GetMeisaiType
                wthroughinfo.DthColumnList = DocClass.GetMeisaiColumnList
                wthroughinfo.DthColumnJCnt = DocClass.GetMeisaiColumnJCnt
                wthroughinfo.DthColumnTCnt = DocClass.GetMeisaiColumnTCnt
                wthroughinfo.DthColumnName = DocClass.GetMeisaiColumnName
                wthroughinfo.DthFilePath = DocClass.GetMeisaiFilePath
                wthroughinfo.DthSheetName = DocClass.GetMeisaiSheetName
                wthroughinfo.DthSortInfo = DocClass.GetMeisaiSortInfo

                ' With CheckBox1 ticked the settings are kept on the document for the next load;
                ' otherwise they go to the DBI slot and the persistent settings are reset, so the
                ' next Load starts from defaults.
                If Me.CheckBox1.Checked Then
                    DocClass.SetDrillThroughInfo(wthroughinfo)
                Else
                    ' Without CheckBox1 the current document search still travels with the DBI
                    ' copy used for this one display.
                    wthroughinfo.DthSearch = DocClass.GetMeisaiSearch
                    DocClass.SetDrillThroughInfoDBI(wthroughinfo)
                    DocClass.SetDrillThroughInfoReset()

                End If
                Dim keepStartkiten As Boolean
                ' When the client setting is 1, the Startkiten value is set to "$A2" only for this
                ' display call; the old value and the document's saved flag are restored
                ' afterwards so the temporary change does not show up as an edit.
                If cClientSettings.Instance.SysDrillThroughDispPosition = 1 Then
                    keepStartkiten = DocClass.GetDocumentSaved()
                    wSaveSheetName = DocClass.GetStartkiten
                    DocClass.SetStartkiten("$A2")
                End If
                'シート選択処理
                AppClass.cSub.NowDocSheetActivate()
                ' Builds the detail output from the Meisai state set above; the Csvsave path calls
                ' the same method with other arguments.
                AppClass.cSub.DrillThroughSheetDisplayPro(1, DocClass, 3)
                If cClientSettings.Instance.SysDrillThroughDispPosition = 1 Then
                    DocClass.SetStartkiten(wSaveSheetName)
                    DocClass.SetDocumentSaved(keepStartkiten)
                End If
                If Me.CheckBox1.Checked = False Then
                    ' The DBI copy lives only for this single display and is cleared once it
                    ' finishes.
                    DocClass.SetDrillThroughInfoDBIReset()
                End If
            End If
        End With


    End Sub

    ''----------------------------------------------------------------------
    '' <機能説明>
    ''     CSV出力ボタン押下処理
    '' <引数>
    ''     sender -  Object 発生元
    ''     e      -  EventArgs イベント
    '' <戻り値>
    ''     なし
    ''----------------------------------------------------------------------
    Private Sub Button_Csv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Csv.Click

        ' ＣＳＶ出力処理
        Csvsave()

    End Sub


    ''' <summary>
    ''' Cancel only closes the form; Meisai changes already made by earlier OK or CSV runs remain on
    ''' the document.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reset rebuilds the list from current Meisai state, which is the loaded state or whatever the
    ''' last OK or CSV wrote.
    ''' </summary>
    Private Sub ToolStrip_Reset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip_Reset.Click
        CreateListView()
    End Sub

    Private Sub ToolStrip_AllItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip_AllItem.Click
        SetAllItem()
    End Sub

    ''' <summary>
    ''' Clearing leaves an empty list, which OK and CSV reject with a message.
    ''' </summary>
    Private Sub ToolStrip_Clear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip_Clear.Click
        fDrillThrough_ListView9.Items.Clear()
    End Sub

    ''' <summary>
    ''' Double-click cycles the sort mark of the clicked row, or of every selected row when several
    ''' are selected, when the click lands in the sort column.
    ''' </summary>
    Private Sub fDrillThrough_ListView9_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fDrillThrough_ListView9.DoubleClick
        Dim aa(6) As Integer
        Dim lvw As ListView
        lvw = sender
        ' スクロールMAX値を取得
        Dim p As Point = lvw.PointToClient(Cursor.Position)
        Dim listitem As ListViewItem
        listitem = lvw.GetItemAt(p.X, p.Y) ' マウスのあるアイテム情報
        Dim scrHi As Integer
        If IsNothing(listitem) Then
            Exit Sub
        End If
        ' The horizontal scroll offset is added to the client X so the test works in list
        ' coordinates; with columns of 200 and 50 and scroll offset 30, a click at X 190 gives
        ' 220, which lies between 200 and 250 and so hits the sort column.
        scrHi = GetScrollPos(lvw.Handle, SB_HOZ)
        '===縮小表示の項目を選択項目に含めないための処理 ===
        Dim wSelectNum As Integer
        wSelectNum = scrHi + p.X
        aa(0) = lvw.Columns(0).Width
        aa(1) = aa(0) + lvw.Columns(1).Width

        ' In Express mode the sort column has zero width, so sort marks are never changed there.
        If AppClass.cSub.IsDatalizerExpress = False Then
            '2行目は昇順・降順をチェックしている
            If (aa(0) < wSelectNum) And (wSelectNum < aa(1)) Then
                'まず、選択されているものが単一かどうかをチェック（aaの"1"は追加や削除などの操作ではないということ）
                If lvw.SelectedItems.Count > 1 Then
                    ' With several rows selected, the next mark is chosen from the clicked row and
                    ' applied to all selected rows, so rows with mixed marks all end on the same
                    ' one.
                    Select Case listitem.SubItems(1).Text '押されたリストのコード
                        Case AppClass.cSub.SortMarkCode(0) '押されたリストのコードが昇順マークの時
                            For i As Integer = 0 To lvw.Items.Count - 1 '選択されているすべてのものがクリックされる
                                If lvw.Items(i).Selected = True Then
                                    lvw.Items(i).SubItems(1).Text = AppClass.cSub.SortMarkCode(1)
                                End If
                            Next
                        Case AppClass.cSub.SortMarkCode(1) '押されたリストのコードが降順マークの時
                            For i As Integer = 0 To lvw.Items.Count - 1 '選択されているすべてのものがクリックされる
                                If lvw.Items(i).Selected = True Then
                                    lvw.Items(i).SubItems(1).Text = "-"
                                End If
                            Next
                        Case Else '押されたリストのコードが何もないとき
                            For i As Integer = 0 To lvw.Items.Count - 1 '選択されているすべてのものがクリックされる
                                If lvw.Items(i).Selected = True Then
                                    lvw.Items(i).SubItems(1).Text = AppClass.cSub.SortMarkCode(0)
                                End If
                            Next
                    End Select
                Else
                    ' Cycle order: SortMarkCode(0), then SortMarkCode(1), then "-", then back to
                    ' SortMarkCode(0); these are the marks OK and CSV turn into codes 0, 1 and 2.
                    Select Case listitem.SubItems(1).Text '選択されたリストのコード
                        Case AppClass.cSub.SortMarkCode(0)
                            listitem.SubItems(1).Text = AppClass.cSub.SortMarkCode(1)
                        Case AppClass.cSub.SortMarkCode(1)
                            listitem.SubItems(1).Text = "-"
                        Case Else
                            listitem.SubItems(1).Text = AppClass.cSub.SortMarkCode(0)
                    End Select
                End If
            End If
        End If
    End Sub 'fDrillThrough_ListView9_DoubleClick

#Region " ListView Drag & Drop "
    ''----------------------------------------------------------------------
    '' <機能説明>
    ''     リストのドラッグドロップ用ハンドラ
    '' <引数>
    ''     sender -  Object 発生元
    ''     e      -  ItemDragEventArgs イベント
    '' <戻り値>
    ''     なし
    ''----------------------------------------------------------------------
    Private Sub ListView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles fDrillThrough_ListView9.ItemDrag

        ' Dragging with the left button starts a move inside the list; the payload is the
        ' selection collection for two or more rows and the single item otherwise, and DragDrop
        ' tells the two apart by type.
        Dim lView As ListView = CType(sender, ListView)

        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            ' ドラッグを開始する 
            ' ComboBox の Items のドラッグを許可する
            If (lView.SelectedItems.Count >= 2) Then
                Me.DoDragDrop(lView.SelectedItems, DragDropEffects.Copy Or DragDropEffects.Move)

            Else
                Me.DoDragDrop(e.Item, DragDropEffects.Copy Or DragDropEffects.Move)
            End If
        End If


    End Sub

    ''----------------------------------------------------------------------
    '' <機能説明>
    ''     リストへのドラッグドロップ用ハンドラ
    '' <引数>
    ''     sender -  Object 発生元
    ''     e      -  DragEventArgs イベント
    '' <戻り値>
    ''     なし
    ''----------------------------------------------------------------------
    Private Sub ListView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fDrillThrough_ListView9.DragEnter
        ' In-list payloads get Move and ArrayList payloads from other controls get Copy; any other
        ' data is refused.
        Dim lArrayList As New ArrayList

        If (e.Data.GetDataPresent(GetType(ListViewItem))) Then
            e.Effect = DragDropEffects.Move
        ElseIf (e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection))) Then
            e.Effect = DragDropEffects.Move
        ElseIf (e.Data.GetDataPresent(GetType(ArrayList))) Then
            e.Effect = DragDropEffects.Copy

        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub 'fDrillThrough_Box_DragEnter

    ''----------------------------------------------------------------------
    '' <機能説明>
    ''     リストへのドラッグドロップ用ハンドラ
    '' <引数>
    ''     sender -  Object 発生元
    ''     e      -  DragEventArgs イベント
    '' <戻り値>
    ''     なし
    ''----------------------------------------------------------------------
    Private Sub ListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fDrillThrough_ListView9.DragDrop
        ' Handles both reordering within the list and adding fields dropped as an ArrayList of
        ' comma-separated strings.
        Dim dropIndex As Integer
        Dim i As Integer
        Dim jj As Integer
        Dim wJigen As Integer
        Dim dropList As System.Collections.ArrayList
        Dim arrayData() As String
        Dim wStr As String
        Dim id As Integer
        Dim wTooltip As String
        Dim wToolTipBuf As String
        Dim lvw As ListView
        Dim dragItem As ListViewItem
        Dim listitemcol As ListView.SelectedListViewItemCollection
        Dim selectListItem As ListViewItem

        lvw = sender

        ' Items whose ListView name differs from this one are refused, so only rows of this list
        ' can be moved here.
        If e.Data.GetDataPresent(GetType(ListViewItem)) Then
            dragItem = e.Data.GetData(GetType(ListViewItem))
            ' ドロップ先と違うコントロールのデータの時
            If dragItem.ListView.Name <> lvw.Name Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
        ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
            listitemcol = e.Data.GetData(GetType(ListView.SelectedListViewItemCollection))
            ' ドロップ先と違うコントロールのデータの時
            If listitemcol(0).ListView.Name <> lvw.Name Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
        End If

        Try
            Dim itemCount As Integer

            ' 挿入ポイントの取得
            itemCount = lvw.Items.Count
            Dim p As Point = lvw.PointToClient(Cursor.Position)
            Dim listitem As ListViewItem
            listitem = lvw.GetItemAt(p.X, p.Y) '
            ' The drop goes before the row under the cursor or after the last row when there is
            ' none; on an empty list dropIndex keeps its default 0.
            If itemCount > 0 Then
                If Not IsNothing(listitem) Then
                    ' 挿入ポイントはドロップ座標の項目（のインデックス）
                    dropIndex = listitem.Index
                Else
                    ' マウスの下 ＝ 項目無し ＝ 末尾へ追加
                    dropIndex = lvw.Items.Count
                End If
            End If

            ' 項目だけを移動する
            If e.Data.GetDataPresent(GetType(ListViewItem)) Then
                Dim item As ListViewItem = e.Data.GetData(GetType(ListViewItem))

                ' The clone is inserted before the original is removed, so the row exists
                ' throughout the move.
                Dim newItem As ListViewItem = item.Clone
                lvw.Items.Insert(dropIndex, newItem)

                item.Remove()
            ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
                Dim items As ListView.SelectedListViewItemCollection = e.Data.GetData(GetType(ListView.SelectedListViewItemCollection))

                ' Each pass moves items(0) because removing a row from the list also drops it from
                ' the selected collection; dropIndex becomes the new row's index plus one so the
                ' moved rows keep their relative order.
                For i = 0 To items.Count - 1
                    ' 挿入
                    Dim newItem As ListViewItem = items(0).Clone
                    lvw.Items.Insert(dropIndex, newItem)
                    ' ドラッグしてきたコントロールから削除
                    items(0).Remove()
                    dropIndex = newItem.Index + 1
                Next
            End If

            If e.Data.GetDataPresent(GetType(ArrayList)) Then
                wTooltip = String.Empty
                'ツリービューから移されてきたデータ取得
                dropList = CType(e.Data.GetData( _
                                      GetType(ArrayList)), ArrayList)
                ' Fields rejected by CheckExItem or already in the list are removed first; if none
                ' remain the drop does nothing.
                dropList = DragItemCheck(dropList)
                If dropList.Count < 1 Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If

                'ドロップ処理
                For jj = dropList.Count - 1 To 0 Step -1
                    arrayData = Split(dropList(jj), ",")

                    selectListItem = Nothing
                    ' Field 5 of each entry is parsed as the field id that becomes the row's Tag;
                    ' a non-numeric value throws, and the Catch below ends the drop silently with
                    ' the rows inserted so far.
                    id = Integer.Parse(arrayData(5))
                    selectListItem = New ListViewItem(AppClass.cNowDoc.GetJigen2(id))

                    ' New fields start unsorted, shown as "-".
                    selectListItem.SubItems.Add(GetSortMarkCode("2"))
                    selectListItem.ImageIndex = AppClass.frmUtility.GetTypeImageIndex(AppClass.cNowDoc.GetJigenKata2(id))

                    wToolTipBuf = selectListItem.SubItems(0).Text & " (" & AppClass.cNowDoc.GetJigenRel2(id) & ")" & System.Environment.NewLine
                    wToolTipBuf = wToolTipBuf & AppClass.cSub.GetDrsumString("COMMON_010") & ": " & AppClass.cNowDoc.GetJigenKata2(id)
                    selectListItem.ToolTipText = wToolTipBuf
                    selectListItem.Tag = id
                    lvw.Items.Insert(dropIndex, selectListItem)

                Next jj
            End If
        Catch ex As Exception

        End Try

    End Sub 'fDrillThrough_Box_DragDrop

    ''' <summary>
    ''' A right-click opens the context menu, enabling Up and Down only where a move is possible;
    ''' over empty space only Reset stays enabled.
    ''' </summary>
    Private Sub ListView_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fDrillThrough_ListView9.MouseUp

        Dim lvw As ListView = sender
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim p As Point = lvw.PointToClient(Cursor.Position)
            Dim listitem As ListViewItem
            listitem = lvw.GetItemAt(p.X, p.Y)
            If Not IsNothing(listitem) Then
                Menu1_Del.Enabled = True
                If listitem.Index = 0 Then
                    Menu1_Up.Enabled = False
                Else
                    Menu1_Up.Enabled = True
                End If
                If listitem.Index = lvw.Items.Count - 1 Then
                    Menu1_Down.Enabled = False
                Else
                    Menu1_Down.Enabled = True
                End If
                Menu1_AllSelect.Enabled = True
                Menu1_Reset.Enabled = True
                Me.ContextMenu1.Show(lvw, p)
            Else
                Menu1_Del.Enabled = False
                Menu1_Up.Enabled = False
                Menu1_Down.Enabled = False
                Menu1_AllSelect.Enabled = False
                Menu1_Reset.Enabled = True
                Me.ContextMenu1.Show(lvw, p)
            End If
        End If
    End Sub

    Private Sub ListView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fDrillThrough_ListView9.KeyDown
        Dim lView As ListView = sender

        ' アイテムがないときは何もしない
        If lView.Items.Count < 1 Then
            Exit Sub
        End If

        If (e.KeyCode = Keys.Delete) Then
            Menu1_Del_Click(sender, e)
        ElseIf e.Control And e.KeyCode = Keys.A Then
            For Each item As ListViewItem In lView.Items  '「全て選択」
                item.Selected = True
            Next
        ElseIf e.Control And e.KeyCode = Keys.R Then
            For Each item As ListViewItem In lView.Items  '「選択解除」
                item.Selected = False
            Next
        ElseIf e.Control And e.KeyCode = Keys.I Then '「選択反転」
            For Each item As ListViewItem In lView.Items
                If item.Selected = True Then
                    item.Selected = False
                Else
                    item.Selected = True
                End If
            Next
        ElseIf e.Control And e.KeyCode = Keys.Up Then
            UpDownListViewItem(lView, 0)
        ElseIf e.Control And e.KeyCode = Keys.Down Then
            UpDownListViewItem(lView, 1)
        ElseIf e.Control And e.KeyCode = Keys.Q Then
            SetAllItem()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected rows and then reselects the focused row so keyboard work can continue.
    ''' </summary>
    Private Sub Menu1_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu1_Del.Click
        Dim result As Integer
        Dim cnt As Integer

        With fDrillThrough_ListView9
            Try
                If .SelectedItems.Count < 1 Then
                    Exit Sub
                End If
                result = .Items.Count

                If .SelectedItems.Count >= 2 Then
                    ' Walking from the end keeps the indexes of rows not yet visited valid while
                    ' rows are removed.
                    For jj As Integer = .Items.Count - 1 To 0 Step -1

                        If .Items(jj).Selected = True Then
                            .Items.RemoveAt(jj)
                        End If
                    Next jj
                Else
                    .Items.RemoveAt(.SelectedItems.Item(0).Index)
                End If
                ' Any exception in removal or reselection, including one raised here, is caught
                ' and discarded by the Catch below.
                If .Items.Count > 0 Then
                    cnt = .FocusedItem.Index
                    .Items.Item(cnt).Selected = True
                End If
            Catch ex As Exception
            End Try
        End With
    End Sub

    Private Sub Menu1_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu1_Up.Click
        UpDownListViewItem(fDrillThrough_ListView9, 0)
    End Sub

    Private Sub Menu1_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu1_Down.Click
        UpDownListViewItem(fDrillThrough_ListView9, 1)
    End Sub

    Private Sub Menu1_AllSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu1_AllSelect.Click

        With fDrillThrough_ListView9
            For Each Item As ListViewItem In .Items  '「全て選択」
                Item.Selected = True
            Next
        End With

    End Sub

    Private Sub Menu1_Reset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu1_Reset.Click
        ' ListView作成
        CreateListView()

    End Sub

    ''' <summary>
    ''' Moves the single selected row one place: id 0 moves up and id 1 moves down; with no
    ''' selection or several selected rows nothing happens.
    ''' </summary>
    Private Sub UpDownListViewItem(ByVal lv As ListView, ByVal id As Integer)

        Dim index As Integer
        Dim item As ListViewItem
        Dim newitem As ListViewItem
        Dim itemcount As Integer = lv.Items.Count
        Dim insertindex As Integer
        ' 選択アイテムなので通常はありえない
        If lv.SelectedItems.Count < 1 Then
            Exit Sub
        End If
        ' 複数選択時
        If lv.SelectedItems.Count >= 2 Then
            Exit Sub
        End If
        index = lv.SelectedItems.Item(0).Index
        ' 移動先の決定
        If id = 0 Then
            If index < 1 Then
                Exit Sub
            Else
                insertindex = index - 1
            End If
        Else
            If index = itemcount - 1 Then
                Exit Sub
            Else
                ' The clone goes in before the original is removed: moving row 3 down inserts at
                ' 5, and after row 3 is removed the clone sits at 4; moving up inserts at 2, the
                ' original shifts to 4 and is removed, leaving the clone at 2.
                insertindex = index + 2
            End If
        End If

        item = lv.Items.Item(index)
        newitem = item.Clone
        lv.Items.Insert(insertindex, newitem)
        ' Focus and selection move to the clone so repeated Ctrl+Up or Ctrl+Down keeps moving the
        ' same field.
        newitem.Focused = True
        newitem.Selected = True
        item.Remove()
    End Sub

#End Region

#Region " その他情報取得 "
    ''----------------------------------------------------------------------
    '' <機能説明>
    ''     ListView再作成
    '' <引数>
    ''     なし
    '' <戻り値>
    ''     なし
    ''----------------------------------------------------------------------
    Private Sub CreateListView()
        ' Rebuilds the list from the document's Meisai column list, sort info and names; used by
        ' Load and by both Reset commands.
        Dim id As Integer
        Dim listItem As ListViewItem
        Dim sortInfo() As String
        Dim idArray() As String
        Dim nameArray() As String
        Dim wTooltip As String = String.Empty
        Dim wToolTipBuf As String
        Dim index As Integer
        Dim count As Integer

        Try
            '初期化
            fDrillThrough_ListView9.Items.Clear()

            nameArray = Split(DocClass.GetMeisaiColumnName(), vbTab)
            idArray = Split(DocClass.GetMeisaiColumnList, ",")
            sortInfo = Split(DocClass.GetMeisaiSortInfo, ",")

            ' Both strings begin with the count, so element 0 is skipped and the lengths must
            ' match; on a mismatch, or an exception caught below, the list stays empty.
            If idArray.Length = sortInfo.Length Then
                For count = 1 To UBound(idArray)
                    id = Integer.Parse(idArray(count))
                    listItem = New ListViewItem(AppClass.cNowDoc.GetJigen2(id))

                    ' Each row shows its field text, sort mark, type image and a tooltip with
                    ' relation and type, and keeps the id in Tag; the drop handler and SetAllItem
                    ' build rows the same way.
                    listItem.SubItems.Add(GetSortMarkCode(sortInfo(count)))
                    listItem.ImageIndex = AppClass.frmUtility.GetTypeImageIndex(AppClass.cNowDoc.GetJigenKata2(id))

                    wToolTipBuf = listItem.SubItems(0).Text & " (" & AppClass.cNowDoc.GetJigenRel2(id) & ")" & System.Environment.NewLine
                    wToolTipBuf = wToolTipBuf & AppClass.cSub.GetDrsumString("COMMON_010") & ": " & AppClass.cNowDoc.GetJigenKata2(id)
                    listItem.ToolTipText = wToolTipBuf
                    listItem.Tag = id
                    fDrillThrough_ListView9.Items.Add(listItem)
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Returns the dropped entries that may be added, rejoined unchanged: entries whose id, found
    ''' through field 1, is flagged by CheckExItem or already in the list as a Tag are dropped.
    ''' </summary>
    Private Function DragItemCheck(ByVal arrayData As ArrayList) As ArrayList
        Dim ct As Integer
        Dim ctItem As Integer
        Dim chkItem As Integer
        Dim boolCheck As Boolean
        Dim boolError As Boolean
        Dim lView As ListView = Me.fDrillThrough_ListView9
        Dim resultList As System.Collections.ArrayList = New ArrayList

        resultList.Clear()
        boolError = False
        For i As Integer = 0 To arrayData.Count - 1
            boolCheck = False
            Dim arrayDataBuf() As String = Split(arrayData(i), ",")
            chkItem = AppClass.cNowDoc.GetJigenId(0, CInt(arrayDataBuf(1)))
            If AppClass.frmUtility.CheckExItem(chkItem) Then
                boolCheck = True
                ' Rejections by CheckExItem are gathered so that one message appears after the
                ' loop, however many entries were rejected.
                boolError = True
            Else
                ' フィールド数分以下のフィールドとタイトルを比較
                For ctItem = 0 To lView.Items.Count - 1
                    ' 配列の現在のサブレコードのコントロールID列の値とアイテムのプロパティクラスのコントロールID（Nameに格納している）を比較
                    ct = CType(lView.Items(ctItem).Tag, Integer)
                    If ct = chkItem Then
                        boolCheck = True
                        Exit For
                    End If
                Next ctItem
            End If
            If boolCheck = False Then
                resultList.Add(String.Join(",", arrayDataBuf))
            End If
        Next i
        If boolError Then
            MsgBox(AppClass.cSub.GetDrsumString("MSG_199"), MsgBoxStyle.Information, AppClass.cSub.GetDrsumString("MSG_000"))
        End If
        Return resultList
    End Function


#End Region

#Region " チェックボックスイベント "
    ''----------------------------------------------------------------------
    '' <機能説明>
    ''     活性チェックボックスイベント処理
    '' <引数>
    ''     sender - Object　発生元
    ''     e      - EventArgs イベント
    '' <戻り値>
    ''     なし
    ''----------------------------------------------------------------------
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

        ' The search-condition box only means something when settings are kept, so it is usable
        ' only while CheckBox1 is ticked.
        If CheckBox1.Checked Then
            CheckBox2.Enabled = True
        Else
            CheckBox2.Enabled = False
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Replaces the list with every field from the document that CheckExItem does not flag, all
    ''' unsorted; BeginUpdate and EndUpdate hold repainting until all rows are added.
    ''' </summary>
    Private Sub SetAllItem()
        Dim cid As Integer
        Dim item As ListViewItem
        Dim wTooltip As String = String.Empty
        Dim wToolTipBuf As String
        fDrillThrough_ListView9.BeginUpdate()
        fDrillThrough_ListView9.Items.Clear()
        For i As Integer = 0 To AppClass.cNowDoc.GetJigenTotalEx(3) - 1
            cid = AppClass.cNowDoc.GetJigenId(0, i)
            If AppClass.frmUtility.CheckExItem(cid) = False Then
                item = New ListViewItem(AppClass.cNowDoc.GetJigen2(cid))
                item.SubItems.Add(GetSortMarkCode("2"))
                item.ImageIndex = AppClass.frmUtility.GetTypeImageIndex(AppClass.cNowDoc.GetJigenKata2(cid))
                wToolTipBuf = item.SubItems(0).Text & " (" & AppClass.cNowDoc.GetJigenRel2(cid) & ")" & System.Environment.NewLine
                wToolTipBuf = wToolTipBuf & AppClass.cSub.GetDrsumString("COMMON_010") & ": " & AppClass.cNowDoc.GetJigenKata2(cid)
                item.ToolTipText = wToolTipBuf
                item.Tag = cid
                fDrillThrough_ListView9.Items.Add(item)
            End If
        Next i

        fDrillThrough_ListView9.EndUpdate()
    End Sub

#Region "CSV出力"
    ''' <summary>
    ''' CSV export: serializes the list and settings like OK, without the sheet name check, then
    ''' calls the display routine with arguments 0 and 2.
    ''' </summary>
    Private Sub Csvsave()

        Dim wObjMutex As Object = New Object                            ' Mutex用オブジェクト生成
        Dim wDummy001 As Object = New Object                            ' Mutex用オブジェクト生成
        Dim wDummy002 As Object = New Object                            ' Mutex用オブジェクト生成
        Dim wSortStr As Object = New Object                             ' Mutex用オブジェクト生成
        Dim wDetailFlg As Boolean
        Dim wDetailSortInfoStr As String

        Try
            '二重処理抑止
            Button_Submit.Enabled = False   '実行ボタン　使用不可
            Button_Cancel.Enabled = False   'キャンセルボタン　使用不可
            ' ListView取得
            With Me.fDrillThrough_ListView9
                wDetailFlg = False
                ' Only an empty list stops the export, with a warning; the sheet name is stored as
                ' typed, even when empty.
                If .Items.Count <> 0 Then
                    DocClass.SetMeisaiType(1)                               '表示処理"1"
                    wDetailFlg = True              '詳細リスト設定有のフラグをTrueに設定　

                Else
                    MsgBox(AppClass.cSub.GetDrsumString("MSG_011"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                End If

                ''' 詳細ボタン設定チェック
                If wDetailFlg Then

                    DocClass.SetMeisaiColumnJCnt(0)                         '設定なし"0"
                    ' Column list, sort info and names use the same format OK builds, such as
                    ' "3,12,7,9" and "3,0,2,1" for three rows.
                    DocClass.SetMeisaiColumnTCnt(.Items.Count)              '設定件数
                    Dim wTempStr As String = CStr(DocClass.GetMeisaiColumnTCnt)
                    wDetailSortInfoStr = wTempStr
                    Dim buf As String = ""
                    '合計件数分設定
                    For cnt As Integer = 0 To .Items.Count - 1
                        wTempStr = wTempStr & "," & .Items.Item(cnt).Tag
                        Select Case .Items.Item(cnt).SubItems(1).Text
                            Case AppClass.cSub.SortMarkCode(0)
                                wDetailSortInfoStr = wDetailSortInfoStr & ",0"
                            Case AppClass.cSub.SortMarkCode(1)
                                wDetailSortInfoStr = wDetailSortInfoStr & ",1"
                            Case Else
                                wDetailSortInfoStr = wDetailSortInfoStr & ",2"
                        End Select
                        If buf.Length <> 0 Then
                            buf = buf & vbTab
                        End If
                        buf = buf & .Items.Item(cnt).Text
                    Next
                    DocClass.SetMeisaiColumnList(wTempStr)                  '表示項目ID
                    DocClass.SetMeisaiColumnName(buf)                       '表示項目名
                    DocClass.SetMeisaiSortInfo(wDetailSortInfoStr)          'ソート順
                    DocClass.SetMeisaiSheetName(Me.TextBox1.Text)            '詳細シート
                    ' 条件を保存する
                    wTempStr = wthroughinfo.DthSearch
                    wthroughinfo.DthSearch = ""
                    If CheckBox1.Checked Then
                        If CheckBox2.Checked Then
                            If wTempStr.Length <> 0 Then
                                DocClass.SetMeisaiSearch(wTempStr)
                            End If
                            wthroughinfo.DthSearch = DocClass.GetMeisaiSearch
                        End If
                    End If

                    'ドリルスルー設定保存領域へ保存
                    wthroughinfo.DthType = DocClass.GetMeisaiType
                    wthroughinfo.DthColumnList = DocClass.GetMeisaiColumnList
                    wthroughinfo.DthColumnJCnt = DocClass.GetMeisaiColumnJCnt
                    wthroughinfo.DthColumnTCnt = DocClass.GetMeisaiColumnTCnt
                    wthroughinfo.DthColumnName = DocClass.GetMeisaiColumnName
                    wthroughinfo.DthFilePath = DocClass.GetMeisaiFilePath
                    wthroughinfo.DthSheetName = DocClass.GetMeisaiSheetName
                    wthroughinfo.DthSortInfo = DocClass.GetMeisaiSortInfo

                    If CheckBox1.Checked Then
                        DocClass.SetDrillThroughInfo(wthroughinfo)
                    Else
                        wthroughinfo.DthSearch = DocClass.GetMeisaiSearch
                        DocClass.SetDrillThroughInfoDBI(wthroughinfo)
                        DocClass.SetDrillThroughInfoReset()

                    End If

                    '''''''''''''''''''''''''''' ＣＳＶ出力処理
                    AppClass.cSub.DrillThroughSheetDisplayPro(0, DocClass, 2)
                    If CheckBox1.Checked = False Then
                        DocClass.SetDrillThroughInfoDBIReset()
                    End If

                End If      '(8)IF文詳細設定印刷あり
            End With


        Catch wex As Exception
            ' On failure the DBI copy is still cleared when CheckBox1 is clear, as after a
            ' successful export, and the exception text is shown.
            If CheckBox1.Checked = False Then
                DocClass.SetDrillThroughInfoDBIReset()
            End If
            MsgBox(wex.Message, MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
        Finally
            Button_Submit.Enabled = True
            Button_Cancel.Enabled = True

            ' The Excel cursor is set back to the default whether the export succeeded or failed.
            AppClass.ThisApplication.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault        '通常のカーソルに戻す
        End Try
    End Sub 'Csvsave
#End Region

#Region " その他情報取得 "
    ''----------------------------------------------------------------------
    '' <機能説明>
    ''     表示用ソートマーク文字列を設定する
    '' <引数>
    ''     key String ソート順
    '' <戻り値>
    ''      ソートマーク文字列
    ''----------------------------------------------------------------------
    Private Function GetSortMarkCode(ByVal key As String) As String
        ' Turns a stored sort code into a list mark: "0" and "1" give SortMarkCode(0) and (1),
        ' anything else gives "-", the inverse of the mapping OK and CSV use.
        Dim sortMarkCode As String = ""

        Select Case key
            Case "0"
                sortMarkCode = AppClass.cSub.SortMarkCode(0)
            Case "1"
                sortMarkCode = AppClass.cSub.SortMarkCode(1)
            Case Else
                sortMarkCode = "-"
        End Select

        Return sortMarkCode

    End Function


#End Region

End Class
