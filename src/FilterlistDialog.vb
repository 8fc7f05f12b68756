' Shows the filter patterns of the current document (appclass.cNowDoc) in a grid and lets the user
' add, edit, delete, reorder, enable and select them. Each action writes the change through
' cNowDoc or cmdutil and then calls Reflash, which clears the grid and rebuilds it from the stored
' patterns, so the grid is a fresh view rather than the data itself. Each row's Tag holds the
' tab-split fields of its pattern: field 0 is the id used for updates, field 1 the name, field 2
' the enabled flag and field 8 the selection flag. Closing the dialog rebuilds the layout filter
' combo so it shows these edits.
Imports Microsoft.Office.Interop


Public Class FilterlistDialog
    ''' <summary>
    ''' Owner object that supplies cNowDoc, filterUtility, cmdutil and cSub to every handler here.
    ''' </summary>
    Private appclass As AddinDatalizerClass

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        appclass = app

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub


    ''' <summary>
    '''  ロード
    ''' </summary>
    Private Sub FilterlistDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CreateFilterlist()
    End Sub


    Private Sub FilterlistDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Rebuilds the combo after the dialog closes so additions, deletions and renames made here
        ' are reflected.
        appclass.filterUtility.CreateLayoutFilterCombo()
    End Sub


    Private Sub Button_Up_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Up.Click

        ' Only the first selected row is moved.
        If DataGridView1.SelectedRows.Count > 0 Then
            UpFilterItem(DataGridView1.SelectedRows(0))
        End If

    End Sub

    Private Sub Button_Down_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Down.Click

        If DataGridView1.SelectedRows.Count > 0 Then
            DownFilterItem(DataGridView1.SelectedRows(0))
        End If

    End Sub

    Private Sub ToolButton_New_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolButton_New.Click
        ' Mode 0 opens the setting dialog for a new pattern with an empty id; mode 1 edits the
        ' selected row.
        ShowFilterSettingDialog(0)
    End Sub

    Private Sub ToolButton_Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolButton_Edit.Click
        ShowFilterSettingDialog(1)
    End Sub

    Private Sub ToolButton_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolButton_Delete.Click
        FilterPatternDelete()
    End Sub

    Private Sub ContextMenu_Filterlist_New_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu_Filterlist_New.Click
        ShowFilterSettingDialog(0)
    End Sub

    Private Sub ContextMenu_Filterlist_Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu_Filterlist_Edit.Click
        ShowFilterSettingDialog(1)
    End Sub

    Private Sub ContextMenu_Filterlist_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu_Filterlist_Delete.Click
        FilterPatternDelete()
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If e.RowIndex < 0 Then Return
        ' Column 4 is the enabled checkbox. EditedFormattedValue is read because a checkbox's
        ' Value is not yet committed when CellContentClick fires. FilterPatternEnabled acts on the
        ' selected row, not on e.RowIndex.
        If e.ColumnIndex = 4 Then
            If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue = True Then
                FilterPatternEnabled(True)
            Else
                FilterPatternEnabled(False)
            End If
        End If
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Double-clicking the selection icon in column 0 toggles that row's selection.
        If (e.RowIndex >= 0) And e.ColumnIndex = 0 Then
            FilterPatternSelected(e.RowIndex)
        End If
    End Sub

    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        Dim selectText As String
        Dim filterid As String

        If e.RowIndex < 0 Then Return
        ' During CreateFilterlist, setting cell values raises this event before the row's Tag is
        ' assigned. This guard keeps the rebuild from writing back to the document.
        If DataGridView1.Rows(e.RowIndex).Tag Is Nothing Then Return

        ' Column 1 holds the name, stored as pattern field 1.
        If e.ColumnIndex = 1 Then
            '行番号２列目
            filterid = DataGridView1.Rows(e.RowIndex).Tag(0)
            If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value IsNot Nothing Then
                selectText = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value()
                appclass.cNowDoc.UpdateFilterPattern(filterid, 1, selectText)
            Else
                ' If the cell was cleared to Nothing, the previous name from Tag(1) is written
                ' back, so the stored name is not emptied.
                selectText = DataGridView1.Rows(e.RowIndex).Tag(1)

                appclass.cNowDoc.UpdateFilterPattern(filterid, 1, selectText)
            End If

            Reflash()
        End If
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.Delete Then
            FilterPatternDelete()
        End If
    End Sub

    Private Sub DataGridView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDoubleClick
        If DataGridView1.SelectedRows.Count < 1 Then
            Return
        End If

        ShowFilterSettingDialog(1)
    End Sub


    ''' <summary>
    '''  ファイルリスト(マウスのコンテキストメニュー表示)
    ''' </summary>
    Private Sub DataGridView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' HitTest decides whether the pointer is over a row. Edit and Delete are enabled only
            ' there. A right-click does not change the selection, so they still act on
            ' SelectedRows(0).
            Dim hti As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
            If hti.RowIndex >= 0 Then
                ContextMenu_Filterlist_New.Enabled = True
                ContextMenu_Filterlist_Edit.Enabled = True
                ContextMenu_Filterlist_Delete.Enabled = True
                ContextMenu_Filterlist.Show(DataGridView1, New Point(e.X, e.Y))
            Else
                ContextMenu_Filterlist_New.Enabled = True
                ContextMenu_Filterlist_Edit.Enabled = False
                ContextMenu_Filterlist_Delete.Enabled = False
                ContextMenu_Filterlist.Show(DataGridView1, New Point(e.X, e.Y))
            End If
        End If
    End Sub

    ''' <summary>
    '''  画面更新
    ''' </summary>
    Private Sub Reflash()
        CreateFilterlist()
    End Sub


    ''' <summary>
    '''  フィルターリストの作成
    ''' </summary>
    Private Sub CreateFilterlist()
        Dim ArrayFilters As String
        Dim filterlist() As String
        Dim itemlist() As String
        Dim titlelist() As String
        Dim rowlist() As String
        Dim columnlist() As String

        ArrayFilters = appclass.cNowDoc.GetFilterPattern()
        ' Records are separated by "*@/-*". The loop starts at 1, so element 0 is skipped and
        ' record index maps to grid row index-1. For example, three parts give rows 0 and 1 from
        ' parts 1 and 2.
        filterlist = Split(ArrayFilters, "*@/-*")

        DataGridView1.Rows.Clear()

        For index As Integer = 1 To UBound(filterlist) Step 1
            itemlist = Split(filterlist(index), vbTab)
            ' The returned list's items 1 and 2 are tab-separated row and column settings. They
            ' feed the mode columns below.
            Dim filter As ArrayList = appclass.cNowDoc.GetFilterPatternData(itemlist(0))
            titlelist = Split(filter(0), vbTab)
            rowlist = Split(filter(1), vbTab)
            columnlist = Split(filter(2), vbTab)
            DataGridView1.Rows.Add()
            '00 選択状態
            If "0".Equals(itemlist(8)) Then
                DataGridView1.Rows(index - 1).Cells(0).Value = My.Resources.null
            Else
                DataGridView1.Rows(index - 1).Cells(0).Value = My.Resources.Ok
            End If
            '01 ファイル名
            DataGridView1.Rows(index - 1).Cells(1).Value = itemlist(1)
            '02 先頭行
            If rowlist.Length >= 9 Then
                DataGridView1.Rows(index - 1).Cells(2).Value = appclass.filterUtility.GetFilterMode(rowlist(2) + rowlist(3))
            End If
            '03 先頭列
            If columnlist.Length >= 9 Then
                DataGridView1.Rows(index - 1).Cells(3).Value = appclass.filterUtility.GetFilterMode(columnlist(2) + columnlist(3))
            End If
            '04 使用状況チェックボックス
            If "0".Equals(itemlist(2)) Then
                DataGridView1.Rows(index - 1).Cells(4).Value = False
            Else
                DataGridView1.Rows(index - 1).Cells(4).Value = True
            End If
            '99 ID
            DataGridView1.Rows(index - 1).Tag = itemlist
        Next

        ' Clears the current cell so no cell is left active after the rebuild.
        DataGridView1.CurrentCell = Nothing

    End Sub

    ''' <summary>
    '''  フィルターパターン設定ダイアログ
    ''' </summary>
    Private Sub ShowFilterSettingDialog(ByVal id As Integer)
        ' In edit mode the id comes from the selected row's Tag(0); with no selection nothing
        ' opens. Reflash runs after FilterSetting returns, whatever the user did.
        Dim filterid As String = String.Empty
        If id = 1 Then
            If DataGridView1.SelectedRows.Count < 1 Then
                Return
            End If
            filterid = DataGridView1.SelectedRows(0).Tag(0)
        End If

        appclass.cmdutil.FilterSetting(id, filterid)

        '画面更新
        Reflash()
    End Sub


    ''' <summary>
    '''  フィルタパターンの削除
    ''' </summary>
    Private Sub FilterPatternDelete()
        Dim filterid As String
        Dim message As String

        If DataGridView1.SelectedRows.Count < 1 Then
            Return
        End If

        ' Tag(1), the name, appears in the confirmation; Tag(0), the id, is what gets deleted.
        ' MsgBox returns 1 for OK, and DefaultButton2 makes Cancel the default button.
        filterid = DataGridView1.SelectedRows(0).Tag(1)
        '「○○○○」 の変換表を削除します。  よろしいですか？/変換設定
        If 1 = MsgBox( _
            "'" + filterid + "'" + appclass.cSub.GetDrsumString("MSG_056"), _
                MsgBoxStyle.OkCancel _
                + MsgBoxStyle.Information _
                + MsgBoxStyle.DefaultButton2, _
                appclass.cSub.GetDrsumString("MSG_000") _
                ) Then
            filterid = DataGridView1.SelectedRows(0).Tag(0)
            appclass.cNowDoc.DeleteFilterPattern(filterid)
            Reflash()
        End If
    End Sub


    ''' <summary>
    '''  フィルターリストの選択状態を切り替える
    ''' </summary>
    Private Sub FilterPatternSelected(ByVal index As Integer)
        Dim selected As Integer
        Dim filterid As String
        If DataGridView1.SelectedRows.Count < 1 Then
            Return
        End If
        ' The row comes from the index argument, although some row must also be selected.
        filterid = DataGridView1.Rows(index).Tag(0)

        ' A disabled pattern (field 2 "0") cannot be toggled.
        If DataGridView1.Rows(index).Tag(2).Equals("0") Then
            Return
        End If

        ' Field 8 is flipped: 0 becomes 1, and any nonzero value becomes 0. Integer.Parse throws
        ' if the field is not numeric.
        selected = Integer.Parse(DataGridView1.Rows(index).Tag(8))

        If 0 = selected Then
            selected = 1
        Else
            selected = 0
        End If

        appclass.cNowDoc.SelectFilterPattern(filterid, selected)

        Reflash()
    End Sub


    ''' <summary>
    '''  フィルターリストの使用状況チェックボックス
    ''' </summary>
    Private Sub FilterPatternEnabled(ByVal bool As Boolean)
        Dim enabled As String
        Dim filterid As String
        If DataGridView1.SelectedRows.Count < 1 Then
            Return
        End If
        ' The update uses the selected row's id.
        filterid = DataGridView1.SelectedRows(0).Tag(0)
        If bool = True Then
            enabled = "1"
        Else
            enabled = "0"
        End If
        ' Field 2 is written as "1" or "0". Disabling also clears the selection, which keeps the
        ' rule that only enabled patterns can be selected.
        appclass.cNowDoc.UpdateFilterPattern(filterid, 2, enabled)

        ' 使用をしない場合選択状態を解除する。
        If bool = False Then
            appclass.cNowDoc.SelectFilterPattern(filterid, "0")
        End If
        Reflash()
    End Sub

    ''' <summary>
    '''  選択行を上に移動
    ''' </summary>
    Private Sub UpFilterItem(ByVal dgvr As DataGridViewRow)
        Dim index As Integer = dgvr.Index
        ' The first row cannot move up.
        If index = 0 Then Exit Sub
        Try
            ' Exchanges the stored patterns at positions index-1 and index. After the rebuild, the
            ' moved row is reselected at its new position. For example, index 2 swaps positions 1
            ' and 2 and selects row 1. Any exception is caught and dropped without a message.
            appclass.cNowDoc.ChengeFilterPattern(index - 1, index)
            Reflash()
            DataGridView1.Rows(index - 1).Selected = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    '''  選択行を下に移動
    ''' </summary>
    Private Sub DownFilterItem(ByVal dgvr As DataGridViewRow)
        Dim index As Integer = dgvr.Index
        ' The last row cannot move down.
        If index = DataGridView1.Rows.Count - 1 Then Exit Sub
        Try
            ' Exchanges positions index+1 and index, then reselects the row one place lower.
            ' Exceptions are dropped here as well.
            appclass.cNowDoc.ChengeFilterPattern(index + 1, index)
            Reflash()
            DataGridView1.Rows(index + 1).Selected = True
        Catch ex As Exception
        End Try
    End Sub

End Class
