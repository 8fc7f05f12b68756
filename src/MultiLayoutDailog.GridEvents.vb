' Handles edits, clicks, right-clicks and selection changes on the dialog's three grids: file
' list, search links and join fields. Accepted changes go back to the document held by
' appclass.cMDoc through Get/Set pairs: a record is read by row index, one field is changed, and
' the record is stored again. Reload rebuilds the dialog: InitializeCtrl fills the combo boxes and
' shows or enables menu items, then InitializeLoad fills the grids from the document. Row i of
' each grid stands for entry i of the matching document list, so every handler indexes the
' document directly with e.RowIndex. The shared loadflag is raised while grids are filled, so the
' CellValueChanged handlers do not write those programmatic values back.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Excel

Partial Public Class MultiLayoutDailog
    Inherits System.Windows.Forms.Form

    '' <summary>エラーチェック</summary>
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit

        'ファイル情報
        If e.ColumnIndex = 2 Then
            ' Column 2 is the sheet name. A name rejected here was also refused in
            ' CellValueChanged, so the document still holds the previous name, and the row gets
            ' that name back.
            If appclass.cSub.SheetNameCheck(1, CStr(DataGridView1.Rows(e.RowIndex).Cells(2).Value)) = False Then
                ' The file list record supplies the name that is put back, so the grid row and the
                ' document entry must share the same index.
                DataGridView1.Rows(e.RowIndex).Cells(2).Value = (appclass.cMDoc.GetMultiInfoFileList(e.RowIndex).SheetName)
            End If
        End If


    End Sub


    '' <summary>値変更イベント</summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' The handler stops when there is no application object, when the document has no multi
        ' info, or when the event is for the header row (index -1). GetMultiInfoFileList is
        ' indexed by the row and cannot take a negative index.
        If appclass Is Nothing Then Return
        If appclass.cMDoc.GetMultiInfoCount < 1 Then Return
        If e.RowIndex < 0 Then Return
        ' Filled by a Get, changed in one field, then passed back through SetMultiInfoFileList so
        ' that the document sees the change.
        Dim multiFileInfo As CommonTypeDef.MultiFileListInfo

        ' While the grid is being filled, values come from the document itself, so nothing is
        ' written back.
        If loadflag Then
        Else

            'ファイル情報
            If e.ColumnIndex = 2 Then
                ' An emptied sheet name cell is refilled from the document. Setting the cell
                ' raises this handler again, which now finds the cell equal to the stored name.
                If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing = False Then
                    ' The document is written only when the cell differs from the stored value
                    ' and passes the sheet name check (here without a message: CellEndEdit, raised
                    ' after this event, shows it and puts the stored name back). Re-raised events
                    ' from restoring a cell therefore change nothing.
                    If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.Equals(appclass.cMDoc.GetMultiInfoFileList(e.RowIndex).SheetName) = False And appclass.cSub.SheetNameCheck(0, CStr(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)) Then
                        ' The record is fetched again just before the change, so the fields other
                        ' than SheetName keep their current document values.
                        multiFileInfo = appclass.cMDoc.GetMultiInfoFileList(e.RowIndex)
                        multiFileInfo.SheetName = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                        'テーブル用データの設定
                        appclass.cMDoc.SetMultiInfoFileList(e.RowIndex, multiFileInfo)
                    End If
                Else
                    multiFileInfo = appclass.cMDoc.GetMultiInfoFileList(e.RowIndex)
                    DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = multiFileInfo.SheetName
                End If
            End If

            'ファイル情報
            If e.ColumnIndex = 3 Then
                ' Column 3 holds the display cells text and follows the same pattern as the sheet
                ' name, without a validity check.
                If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing = False Then
                    If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.Equals(appclass.cMDoc.GetMultiInfoFileList(e.RowIndex).DispCells) = False Then
                        multiFileInfo = appclass.cMDoc.GetMultiInfoFileList(e.RowIndex)
                        ' The new text is taken as it is, so any non-empty value the user types
                        ' becomes the stored DispCells.
                        multiFileInfo.DispCells = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                        'テーブル用データの設定
                        appclass.cMDoc.SetMultiInfoFileList(e.RowIndex, multiFileInfo)
                    End If
                Else
                    ' An emptied display cells cell is refilled from the document, as the sheet
                    ' name cell is.
                    DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = appclass.cMDoc.GetMultiInfoFileList(e.RowIndex).DispCells
                End If
            End If


        End If

    End Sub

    '' <summary>右クリック処理</summary>
    Private Sub DataGridView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseUp

        ' Opens one of two context menus on right-click, depending on whether the pointer is over
        ' a row.
        Dim rowIndex As Integer

        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' HitTest returns -1 when the point is on the header or on the empty area below the
            ' rows, and that case opens the second menu.
            rowIndex = DataGridView1.HitTest(e.X, e.Y).RowIndex
            If rowIndex >= 0 Then

                ' Makes the clicked row current before the menu opens, so the row the menu appears
                ' over is the current one.
                DataGridView1.CurrentCell = DataGridView1.Rows(rowIndex).Cells(0)
                ContextStrip_Fileinfo.Show(DataGridView1, New System.Drawing.Point(e.X, e.Y))

            Else

                ContextStrip_Fileinfo2.Show(DataGridView1, New System.Drawing.Point(e.X, e.Y))

            End If

        End If

    End Sub

    ''' <summary>
    ''' Keeps the up and down commands in the toolbar and the context menu in step with the selected
    ''' row's position.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        ' With no selected row, for example while rows are cleared, the buttons keep their
        ' previous state.
        If DataGridView1.SelectedRows.Count < 1 Then Exit Sub
        ' Called on every selection change, before the button states are worked out.
        appclass.cMDoc.SheetDispRangeSelect()

        ' The first row cannot move up. The last row, at index count-1, cannot move down. With a
        ' single row both commands are disabled, and with three rows and index 2 selected only Up
        ' stays enabled.
        If DataGridView1.SelectedRows(0).Index = 0 Then
            ToolStrip_Fileinfo_Up.Enabled = False
            ContextStrip_fileinfo_Up.Enabled = False
        Else
            ToolStrip_Fileinfo_Up.Enabled = True
            ContextStrip_fileinfo_Up.Enabled = True
        End If

        ' Compares against the document's file list count, which works only while the grid has
        ' exactly one row per entry.
        If DataGridView1.SelectedRows(0).Index = appclass.cMDoc.GetMultiInfoFileListCount - 1 Then
            ToolStrip_Fileinfo_Down.Enabled = False
            ContextStrip_fileinfo_Down.Enabled = False
        Else
            ToolStrip_Fileinfo_Down.Enabled = True
            ContextStrip_fileinfo_Down.Enabled = True
        End If


        ' Runs after the buttons are updated, once per accepted selection change.
        SetStatusBar()

    End Sub


    ''' <summary>エラーチェック</summary>
    Private Sub DataGridView2_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick

        ' Column 3 is the hidden checkbox. It is handled on content click to react at once, before
        ' the cell value is committed.
        Dim multiInfoSearchLink As CommonTypeDef.MultiSearchLinkInfo

        ' Clicks on the header row carry index -1 and have no search link to update.
        If e.RowIndex < 0 Then Exit Sub


        '抽出項目
        If e.ColumnIndex = 3 Then
            multiInfoSearchLink = appclass.cMDoc.GetMultiInfoSearchLink(e.RowIndex)
            ' EditedFormattedValue holds the checkbox state as it will be after this click, while
            ' Value still holds the old state. The result is used directly as a condition.
            If DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue Then
                ' Hidden is kept as the strings "true" and "false", the same form
                ' MsfDocumentLoad_Extraction reads back. Hidden rows are drawn in gray.
                multiInfoSearchLink.Hidden = "true"
                DataGridView2.Rows(e.RowIndex).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray
            Else
                multiInfoSearchLink.Hidden = "false"
                DataGridView2.Rows(e.RowIndex).DefaultCellStyle.ForeColor = System.Drawing.Color.Black

            End If
            'テーブル用データの設定
            appclass.cMDoc.SetMultiInfoSearchLink(e.RowIndex, multiInfoSearchLink)
        End If

    End Sub

    ''' <summary>値変更イベント</summary>
    Private Sub DataGridView2_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellValueChanged
        ' Header cells are ignored because every branch below indexes the search link list by row.
        If e.RowIndex < 0 Then Exit Sub


        ' Only the document writes are skipped during loading. The read-only and color logic at
        ' the end of this handler runs in every case.
        If loadflag Then
        Else
            Dim multiInfoSearchLink As CommonTypeDef.MultiSearchLinkInfo
            Dim multiSearchId As String

            '抽出項目
            If e.ColumnIndex = 2 Then
                If DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing = False Then
                    ' Column 2 is the title. It is written only when it differs from the stored
                    ' title, so values echoed back from the document do not cause a second write.
                    If DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.Equals(appclass.cMDoc.GetMultiInfoSearchLink(e.RowIndex).Title) = False Then
                        multiInfoSearchLink = appclass.cMDoc.GetMultiInfoSearchLink(e.RowIndex)
                        multiInfoSearchLink.Title = DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                        'テーブル用データの設定
                        appclass.cMDoc.SetMultiInfoSearchLink(e.RowIndex, multiInfoSearchLink)
                    End If
                Else
                    multiInfoSearchLink = appclass.cMDoc.GetMultiInfoSearchLink(e.RowIndex)
                    ' A cleared title is stored as an empty string. Setting the cell raises this
                    ' handler again, which already stores the empty title before the Set below
                    ' repeats it.
                    DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = String.Empty
                    multiInfoSearchLink.Title = DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    'テーブル用データの設定
                    appclass.cMDoc.SetMultiInfoSearchLink(e.RowIndex, multiInfoSearchLink)
                End If
            End If

            '抽出項目
            If e.ColumnIndex = 3 Then
                ' Column 3 is the hidden flag. CellContentClick may already have stored the same
                ' value, and then the comparison finds them equal and nothing is written.
                If DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.Equals(appclass.cMDoc.GetMultiInfoSearchLink(e.RowIndex).Hidden) = False Then
                    multiInfoSearchLink = appclass.cMDoc.GetMultiInfoSearchLink(e.RowIndex)
                    multiInfoSearchLink.Hidden = DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    'テーブル用データの設定
                    appclass.cMDoc.SetMultiInfoSearchLink(e.RowIndex, multiInfoSearchLink)
                End If
            End If

            '抽出項目
            If e.ColumnIndex = 4 Then
                ' An emptied link cell removes the link by storing an empty LinkId.
                If DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing Then
                    multiInfoSearchLink = appclass.cMDoc.GetMultiInfoSearchLink(e.RowIndex)
                    multiInfoSearchLink.LinkId = String.Empty
                    'テーブル用データの設定
                    appclass.cMDoc.SetMultiInfoSearchLink(e.RowIndex, multiInfoSearchLink)
                Else

                    ' The grid shows link ids with the "ms" prefix (see
                    ' MsfDocumentLoad_Extraction), so the stored id gets the same prefix before
                    ' the two are compared.
                    multiSearchId = "ms" & appclass.cMDoc.GetMultiInfoSearchLink(e.RowIndex).LinkId
                    If DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.Equals(multiSearchId) = False Then
                        multiInfoSearchLink = appclass.cMDoc.GetMultiInfoSearchLink(e.RowIndex)

                        If DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Equals("") Then
                            multiInfoSearchLink.LinkId = String.Empty
                        Else
                            ' Mid from position 3 drops the two-character prefix, so a cell
                            ' holding "ms12" stores LinkId "12".
                            multiInfoSearchLink.LinkId = Mid(DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, 3)
                        End If

                        'テーブル用データの設定
                        appclass.cMDoc.SetMultiInfoSearchLink(e.RowIndex, multiInfoSearchLink)
                    End If
                End If
            End If

            '抽出項目
            If e.ColumnIndex = 5 Then
                ' Column 5 is the comment and follows the same rules as the title, including an
                ' empty string for a cleared cell.
                If DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing = False Then
                    If DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.Equals(appclass.cMDoc.GetMultiInfoSearchLink(e.RowIndex).Comment) = False Then
                        multiInfoSearchLink = appclass.cMDoc.GetMultiInfoSearchLink(e.RowIndex)
                        multiInfoSearchLink.Comment = DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                        'テーブル用データの設定
                        appclass.cMDoc.SetMultiInfoSearchLink(e.RowIndex, multiInfoSearchLink)
                    End If
                Else
                    multiInfoSearchLink = appclass.cMDoc.GetMultiInfoSearchLink(e.RowIndex)
                    DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = String.Empty
                    multiInfoSearchLink.Comment = DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    'テーブル用データの設定
                    appclass.cMDoc.SetMultiInfoSearchLink(e.RowIndex, multiInfoSearchLink)
                End If
            End If


        End If

        ' This part also runs while loading, so rows filled by MsfDocumentLoad_Extraction get
        ' their state here too. A non-empty link cell forces column 3 to "true" and locks it, and
        ' an empty or cleared link cell unlocks it.
        If e.ColumnIndex = 4 Then
            If DataGridView2.Rows(e.RowIndex).Cells(4).Value Is Nothing = False Then
                If DataGridView2.Rows(e.RowIndex).Cells(4).Value.Length > 0 Then
                    ' Setting column 3 raises this handler again for that column, which then
                    ' colors the row gray.
                    DataGridView2.Rows(e.RowIndex).Cells(3).Value = "true"
                    DataGridView2.Rows(e.RowIndex).Cells(3).ReadOnly = True
                Else
                    DataGridView2.Rows(e.RowIndex).Cells(3).ReadOnly = False
                End If
            Else
                DataGridView2.Rows(e.RowIndex).Cells(3).ReadOnly = False
            End If
        End If

        If e.ColumnIndex = 3 Then
            ' The row color follows the column 3 value: gray for "true", black for anything else.
            If DataGridView2.Rows(e.RowIndex).Cells(3).Value.Equals("true") Then
                DataGridView2.Rows(e.RowIndex).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray
            Else
                DataGridView2.Rows(e.RowIndex).DefaultCellStyle.ForeColor = System.Drawing.Color.Black

            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills a combo box editor with the items for its row just before it is shown.
    ''' </summary>
    Private Sub DataGridView2_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView2.EditingControlShowing
        Dim dgvComboBoxEditingControl As DataGridViewComboBoxEditingControl
        Dim selectRowIndex As Integer

        ' TryCast gives Nothing for editors that are not combo boxes, such as text boxes, and
        ' those are left unchanged.
        dgvComboBoxEditingControl = TryCast(e.Control, DataGridViewComboBoxEditingControl)
        If Not dgvComboBoxEditingControl Is Nothing Then

            ' The row is taken from the selection rather than from the edited cell, so the row
            ' being edited is expected to be the selected one.
            selectRowIndex = DataGridView2.SelectedRows(0).Index
            CreateObjectItemComboBox2(selectRowIndex, dgvComboBoxEditingControl)
        End If

    End Sub


    '' <summary>右クリック処理</summary>
    Private Sub DataGridView2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView2.MouseUp

        ' Works like the file list handler but opens the search link menus.
        Dim rowIndex As Integer

        If e.Button = Windows.Forms.MouseButtons.Right Then

            rowIndex = DataGridView2.HitTest(e.X, e.Y).RowIndex
            If rowIndex >= 0 Then

                DataGridView2.CurrentCell = DataGridView2.Rows(rowIndex).Cells(0)
                ContextStrip_Extraction.Show(DataGridView2, New System.Drawing.Point(e.X, e.Y))

            Else

                ContextStrip_Extraction2.Show(DataGridView2, New System.Drawing.Point(e.X, e.Y))

            End If

        End If

    End Sub

    ''' <summary>
    ''' Works like the file list handler, using the search link count and without the sheet range
    ''' selection.
    ''' </summary>
    Private Sub DataGridView2_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView2.SelectionChanged
        If DataGridView2.SelectedRows.Count < 1 Then Exit Sub


        If DataGridView2.SelectedRows(0).Index = 0 Then
            ToolStrip_Extraction_Up.Enabled = False
            ContextStrip_Extraction_Up.Enabled = False
        Else
            ToolStrip_Extraction_Up.Enabled = True
            ContextStrip_Extraction_Up.Enabled = True
        End If


        If DataGridView2.SelectedRows(0).Index = appclass.cMDoc.GetMultiInfoSearchLinkCount - 1 Then
            ToolStrip_Extraction_Down.Enabled = False
            ContextStrip_Extraction_Down.Enabled = False
        Else
            ToolStrip_Extraction_Down.Enabled = True
            ContextStrip_Extraction_Down.Enabled = True
        End If

        SetStatusBar()

    End Sub

    ''' <summary>エラーチェック</summary>
    Private Sub DataGrid_JoinField_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid_JoinField.CellContentClick

        ' Column 2 is the enabled checkbox. As in DataGridView2, EditedFormattedValue gives the
        ' state after the click.
        Dim multiJoinFieldData As CommonTypeDef.JoinFieldInfo

        If e.RowIndex < 0 Then Exit Sub

        If e.ColumnIndex = 2 Then
            multiJoinFieldData = appclass.cMDoc.GetMultiJoinFieldData(e.RowIndex)
            If DataGrid_JoinField.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue Then
                ' Enabled is stored as "1" or "0". MsfDocumentLoad_JoinField puts that string
                ' straight into the checkbox cell.
                multiJoinFieldData.Enabled = "1"
            Else
                multiJoinFieldData.Enabled = "0"
            End If
            'テーブル用データの設定
            appclass.cMDoc.SetMultiJoinFieldData(e.RowIndex, multiJoinFieldData)
        End If

    End Sub


    ''' <summary>値変更イベント</summary>
    Private Sub DataGrid_JoinField_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid_JoinField.CellValueChanged
        Dim joinFieldInfo As CommonTypeDef.JoinFieldInfo

        If e.RowIndex < 0 Then Exit Sub
        ' Unlike DataGridView2, the whole handler is skipped while loading.
        If loadflag Then Exit Sub

        If e.ColumnIndex = 1 Then
            '抽出項目名
            If DataGrid_JoinField.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing = False Then
                ' Column 1 is the display title. A blank title puts the stored title back.
                ' Otherwise the title is taken only when CheckInputDisplayName returns False.
                If DataGrid_JoinField.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.Equals(appclass.cMDoc.GetMultiJoinFieldData(e.RowIndex).Title) = False Then
                    joinFieldInfo = appclass.cMDoc.GetMultiJoinFieldData(e.RowIndex)
                    If appclass.frmUtility.CheckInputBlankDisplayName(1, DataGrid_JoinField.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                        DataGrid_JoinField.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = joinFieldInfo.Title
                    Else
                        If appclass.frmUtility.CheckInputDisplayName(1, DataGrid_JoinField.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = False Then
                            joinFieldInfo.Title = DataGrid_JoinField.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                        End If
                    End If
                    'テーブル用データの設定
                    appclass.cMDoc.SetMultiJoinFieldData(e.RowIndex, joinFieldInfo)
                End If
            Else
                ' The result of the blank check is not used here. The cell is refilled from the
                ' stored title in every case, which raises this handler again with a value equal
                ' to the stored one.
                appclass.frmUtility.CheckInputBlankDisplayName(1, DataGrid_JoinField.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                joinFieldInfo = appclass.cMDoc.GetMultiJoinFieldData(e.RowIndex)
                DataGrid_JoinField.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = joinFieldInfo.Title
            End If

        End If

    End Sub

    '' <summary>右クリック処理</summary>
    Private Sub DataGrid_JoinField_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid_JoinField.MouseUp

        ' Unlike the other two grids, no menu opens when the right-click misses a row.
        Dim rowIndex As Integer

        If e.Button = Windows.Forms.MouseButtons.Right Then

            rowIndex = DataGrid_JoinField.HitTest(e.X, e.Y).RowIndex
            If rowIndex >= 0 Then

                DataGrid_JoinField.CurrentCell = DataGrid_JoinField.Rows(rowIndex).Cells(0)
                ContextStrip_JoinField.Show(DataGrid_JoinField, New System.Drawing.Point(e.X, e.Y))

            End If

        End If

    End Sub

    '' <summary>値選択イベント</summary>
    Private Sub DataGrid_JoinField_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid_JoinField.SelectionChanged
        ' Besides moving rows, decides whether the selected join field can be deleted as a
        ' post-calculation field.
        Dim joinFieldInfo As CommonTypeDef.JoinFieldInfo

        If DataGrid_JoinField.SelectedRows.Count < 1 Then Exit Sub

        If DataGrid_JoinField.SelectedRows(0).Index = 0 Then
            ToolStrip_JoinField_Up.Enabled = False
            ContextStrip_JoinField_Up.Enabled = False
        Else
            ToolStrip_JoinField_Up.Enabled = True
            ContextStrip_JoinField_Up.Enabled = True
        End If

        ' The last row is checked against the document's join field count.
        If DataGrid_JoinField.SelectedRows(0).Index = appclass.cMDoc.GetAllMultiJoinFieldCount - 1 Then
            ToolStrip_JoinField_Down.Enabled = False
            ContextStrip_JoinField_Down.Enabled = False
        Else
            ToolStrip_JoinField_Down.Enabled = True
            ContextStrip_JoinField_Down.Enabled = True
        End If

        ' The Tag holds the JoinFieldInfo stored at load time. A row without one leaves the delete
        ' commands and the status bar as they were.
        If DataGrid_JoinField.SelectedRows(0).Tag Is Nothing Then Exit Sub
        joinFieldInfo = CType(DataGrid_JoinField.SelectedRows(0).Tag, Datalizer.CommonTypeDef.JoinFieldInfo)
        ' Only rows whose Sumtype is "postCalcEx" enable the delete commands.
        If joinFieldInfo.Sumtype.Equals("postCalcEx") Then
            ToolStrip_JoinField_PostCalcDel.Enabled = True
            ContextStrip_JoinField_PostCalcDel.Enabled = True
        Else
            ToolStrip_JoinField_PostCalcDel.Enabled = False
            ContextStrip_JoinField_PostCalcDel.Enabled = False

        End If

        SetStatusBar()

    End Sub


    ''' <summary>
    ''' Controls must be set up before the data is loaded. InitializeLoad sets SelectedIndex on
    ''' combo boxes that only InitializeCtrl fills, and on an empty combo box that setting would
    ''' throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub Reload()

        Call InitializeCtrl()
        Call InitializeLoad()

    End Sub

#Region "初期設定"
    '' <summary>ダイアログのコントロール設定</summary>
    Private Sub InitializeCtrl()

        appclass.cmdbarCtl.multiLayout(0)
        Call SetDialogTitle(appclass.cMDoc.GetMultiInfoFileName())


        ' Each list is cleared before it is filled, so repeated Reload calls do not add items
        ' twice. The order of items matters because MsfDocumentLoad_FileInfo selects entries by
        ' index.
        ComboBox_Public.Items.Clear()
        ComboBox_Public.Items.Add(appclass.cSub.GetDrsumString("COMMON_034"))
        ComboBox_Public.Items.Add(appclass.cSub.GetDrsumString("COMMON_033"))

        ComboBox_WindowFrame.Items.Clear()
        ComboBox_WindowFrame.Items.Add(appclass.cSub.GetDrsumString("COMMON_100"))
        ComboBox_WindowFrame.Items.Add(appclass.cSub.GetDrsumString("COMMON_033"))

        ComboBox_ExceptionType.Items.Clear()
        ComboBox_ExceptionType.Items.Add(appclass.cSub.GetDrsumString("COMMON_098"))
        ComboBox_ExceptionType.Items.Add(appclass.cSub.GetDrsumString("COMMON_099"))

        ComboBox_AutoRun.Items.Clear()
        ComboBox_AutoRun.Items.Add(appclass.cSub.GetDrsumString("PROP_052"))
        ComboBox_AutoRun.Items.Add(appclass.cSub.GetDrsumString("PROP_053"))
        ComboBox_AutoRun.Items.Add(appclass.cSub.GetDrsumString("PROP_054"))

        ' The public setting's label and combo box are hidden here, before SetAuthority runs.
        Label_Public.Visible = False
        ComboBox_Public.Visible = False

        If appclass.cSub.OperationControlGroup(1) = True Then
            Call SetAuthority()
        End If

        ' The web format menu item and its separator are shown only when the output mode is 1.
        If appclass.cMDoc.GetMultViewParamOutMode = 1 Then
            ContextStrip_JoinField_Separator3.Visible = True
            ContextStrip_JoinField_WebFormat.Visible = True
        Else
            ContextStrip_JoinField_Separator3.Visible = False
            ContextStrip_JoinField_WebFormat.Visible = False
        End If

        ' When operation group 14 is False, every PDF output command in the toolbars and context
        ' menus is disabled.
        If appclass.cSub.OperationControlGroup(14) = False Then
            ToolStrip_Fileinfo_PDFOutput.Enabled = False
            ToolStrip_Extraction_PDFOutput.Enabled = False
            ToolStrip_JoinField_PDFOutput.Enabled = False
            ContextStrip_Fileinfo2_PDFoutput.Enabled = False
            ContextStrip_Extraction2_PDFOutput.Enabled = False
        End If

    End Sub

    '' <summary>データ読込み</summary>
    Private Sub InitializeLoad()
        'データ表示
        ComSaveFlag = False
        ' ComSaveFlag is cleared before the grids are refilled.
        Call MsfDocumentLoad()

        Call SetDataGridTimeStamp()

        ' The document is marked unsaved after the grids are filled.
        appclass.cMDoc.SetMultiInfoSaved(False)

        Call ChangeToolBarStatus()

    End Sub

    '' <summary>構造化ドキュメントのデータの読込み</summary>
    Private Sub MsfDocumentLoad()

        ' With no multi info, none of the three grids is cleared or filled.
        If appclass.cMDoc.GetMultiInfoCount < 1 Then
            Exit Sub
        End If

        Call MsfDocumentLoad_FileInfo()
        Call MsfDocumentLoad_Extraction()
        Call MsfDocumentLoad_JoinField()

    End Sub

    ''<summary>ファイル情報の読込み</summary>
    Private Sub MsfDocumentLoad_FileInfo()
        Dim i As Integer

        ' Raised for the whole fill so that CellValueChanged handlers ignore the values set below.
        loadflag = 1

        DataGridView1.Rows.Clear()

        ' An empty action type is treated like "MULTI".
        If appclass.cMDoc.GetMultiInfoActionType.Equals("MULTI") Or appclass.cMDoc.GetMultiInfoActionType.Length < 1 Then
            RadioButton_ActionType_Multi.Checked = True
        Else
            RadioButton_ActionType_JoinSum.Checked = True
        End If


        ' A stored "0" selects the second combo item, and any other value selects the first. The
        ' window frame setting below uses the same mapping.
        If appclass.cMDoc.GetMultiInfoFileListPublic.Equals("0") Then
            ComboBox_Public.SelectedIndex = 1
        Else
            ComboBox_Public.SelectedIndex = 0
        End If

        If appclass.cMDoc.GetMultiInfoFreezePanes.Equals("0") Then
            ComboBox_WindowFrame.SelectedIndex = 1
        Else
            ComboBox_WindowFrame.SelectedIndex = 0
        End If

        ' Only "2" selects the second exception type item. Any other value, including empty,
        ' selects the first.
        If appclass.cMDoc.GetMultiInfoExceptionType.Equals("2") Then
            ComboBox_ExceptionType.SelectedIndex = 1
        Else
            ComboBox_ExceptionType.SelectedIndex = 0
        End If

        ' "0" to "2" map to the same item index. Any other value, such as "5", falls back to index
        ' 0.
        Select Case appclass.cMDoc.GetMultiInfoAutoRun

            Case "0"
                ComboBox_AutoRun.SelectedIndex = 0
            Case "1"
                ComboBox_AutoRun.SelectedIndex = 1
            Case "2"
                ComboBox_AutoRun.SelectedIndex = 2
            Case Else
                ComboBox_AutoRun.SelectedIndex = 0
        End Select


        TextBox_Group.Text = appclass.cMDoc.GetMultiInfoGroup


        '抽出項目

        For i = 0 To appclass.cMDoc.GetMultiInfoFileListCount - 1

            DataGridView1.Rows.Add()

            'ファイル情報
            DataGridView1.Rows(i).Cells(0).Value = appclass.cMDoc.GetMultiInfoFileList(i).FileId
            ' Column 1 shows the name returned by GetFileName for the stored FileName, not the raw
            ' value.
            DataGridView1.Rows(i).Cells(1).Value = appclass.mLayoutUtility.GetFileName(appclass.cMDoc.GetMultiInfoFileList(i).FileName)
            DataGridView1.Rows(i).Cells(2).Value = appclass.cMDoc.GetMultiInfoFileList(i).SheetName
            DataGridView1.Rows(i).Cells(3).Value = appclass.cMDoc.GetMultiInfoFileList(i).DispCells
            DataGridView1.Rows(i).Cells(4).Value = appclass.cMDoc.GetMultiInfoFileList(i).ModefiedTimeStamp
            DataGridView1.Rows(i).Cells(5).Value = appclass.cMDoc.GetMultiInfoFileList(i).TimeStamp
            DataGridView1.Rows(i).Cells(6).Value = appclass.cMDoc.GetMultiInfoFileList(i).Execute
            ' The Tag keeps FilePath, FileName and FileFullPath in that order, joined by the
            ' separator "*@/-*" so that they can be split apart again.
            DataGridView1.Rows(i).Tag = appclass.cMDoc.GetMultiInfoFileList(i).FilePath & "*@/-*" & appclass.cMDoc.GetMultiInfoFileList(i).FileName & "*@/-*" & appclass.cMDoc.GetMultiInfoFileList(i).FileFullPath

        Next i

        loadflag = False

    End Sub

    ''<summary>抽出項目の読込み</summary>
    Private Sub MsfDocumentLoad_Extraction()
        Dim i As Integer
        Dim multiInfoSearchLink As CommonTypeDef.MultiSearchLinkInfo
        ' A VB array declared with bound 9 has ten elements, one for each field stored in the row
        ' Tag below.
        Dim rowData(9) As String
        Dim multiItemId As String = String.Empty

        loadflag = 1

        '抽出項目
        DataGridView2.Rows.Clear()

        ' Builds the object item combo box before the rows are added.
        Call CreateObjectItemComboBox()

        For i = 0 To appclass.cMDoc.GetMultiInfoSearchLinkCount - 1

            multiInfoSearchLink = appclass.cMDoc.GetMultiInfoSearchLink(i)


            ' A search link whose FileId maps to no file id in the file list still gets its row,
            ' as row i must stay link i for the grid's handlers; its name shows as "?????".
            multiItemId = appclass.cMDoc.GetMultiInfoFileListFileId(multiInfoSearchLink.FileId)
            ' The current document object changes only when the file id is found, and GetJigen2
            ' below is called only in that case.
            If multiItemId.Length > 0 Then
                Call appclass.SetNowDocumentObjectFileId(multiItemId)
            End If

            Dim objectData As String = String.Empty

            If multiInfoSearchLink.ItemId.Length > 0 And multiItemId.Length > 0 Then
                ' Shown as FileId-SearchId[name]. For example, FileId "1" and SearchId "3" give
                ' "1-3[" followed by the name and "]".
                objectData = multiInfoSearchLink.FileId & "-" & multiInfoSearchLink.SearchId & "[" & appclass.cNowDoc.GetJigen2(CInt(multiInfoSearchLink.ItemId)) & "]"
            Else
                objectData = multiInfoSearchLink.FileId & "-" & multiInfoSearchLink.SearchId & "[?????]"
            End If

            DataGridView2.Rows.Add()
            DataGridView2.Rows(i).Cells(0).Value = objectData
            DataGridView2.Rows(i).Cells(1).Value = "ms" & multiInfoSearchLink.Id
            DataGridView2.Rows(i).Cells(2).Value = multiInfoSearchLink.Title

            ' Hidden values of "false" or empty show as "false", and any other value shows as
            ' "true".
            If multiInfoSearchLink.Hidden.Equals("false") Or multiInfoSearchLink.Hidden.Length < 1 Then
                DataGridView2.Rows(i).Cells(3).Value = ("false")
            Else
                DataGridView2.Rows(i).Cells(3).Value = "true"
            End If

            If multiInfoSearchLink.LinkId.Length > 0 Then
                ' Setting column 4 raises CellValueChanged, which sets column 3 to "true" and
                ' locks it. The ReadOnly assignment that follows repeats that lock.
                DataGridView2.Rows(i).Cells(4).Value = "ms" & multiInfoSearchLink.LinkId
                DataGridView2.Rows(i).Cells(3).ReadOnly = True
            Else
                DataGridView2.Rows(i).Cells(4).Value = String.Empty

                DataGridView2.Rows(i).Cells(3).ReadOnly = False
            End If


            DataGridView2.Rows(i).Cells(5).Value = multiInfoSearchLink.Comment


            rowData(0) = multiInfoSearchLink.DataPattern
            rowData(1) = multiInfoSearchLink.FileId
            rowData(2) = multiInfoSearchLink.Hidden
            rowData(3) = multiInfoSearchLink.Id
            rowData(4) = multiInfoSearchLink.LinkId
            rowData(5) = multiInfoSearchLink.SearchId
            rowData(6) = multiInfoSearchLink.Title
            rowData(7) = multiInfoSearchLink.ItemId
            rowData(8) = multiInfoSearchLink.SearchNumber
            rowData(9) = multiInfoSearchLink.Comment

            ' The Tag keeps all ten link fields in a fixed order, joined with the same separator
            ' as the file list Tag.
            DataGridView2.Rows(i).Tag = String.Join("*@/-*", rowData)

        Next i

        loadflag = False

    End Sub

    ''<summary>結合フィールドの読込み</summary>
    Private Sub MsfDocumentLoad_JoinField()
        Dim i As Integer
        Dim multiJoinFieldData As CommonTypeDef.JoinFieldInfo
        Dim itemInfo() As String

        ' With a mask of 0, the join field grid is neither cleared nor filled.
        If appclass.cSub.JoinFieldPostCalcMask = 0 Then
            Exit Sub
        End If

        loadflag = 1

        '結合フィールド
        DataGrid_JoinField.Rows.Clear()

        For i = 0 To appclass.cMDoc.GetAllMultiJoinFieldCount - 1

            multiJoinFieldData = appclass.cMDoc.GetMultiJoinFieldData(i)

            DataGrid_JoinField.Rows.Add()

            If multiJoinFieldData.Sumtype.Equals("postCalcEx") Then
                DataGrid_JoinField.Rows(i).Cells(0).Value = "-"
            Else
                ' Only the part of the Id before the first underscore is shown. Id "2_7" with
                ' SrcTitle "Sales" shows "2-[Sales]", and an Id without an underscore shows
                ' "?-[Sales]".
                itemInfo = Split(multiJoinFieldData.Id, "_")
                If itemInfo.Length < 2 Then
                    DataGrid_JoinField.Rows(i).Cells(0).Value = "?-[" & multiJoinFieldData.SrcTitle & "]"
                Else
                    DataGrid_JoinField.Rows(i).Cells(0).Value = itemInfo(0) & "-[" & multiJoinFieldData.SrcTitle & "]"
                End If
            End If

            DataGrid_JoinField.Rows(i).Cells(1).Value = multiJoinFieldData.Title
            DataGrid_JoinField.Rows(i).Cells(2).Value = multiJoinFieldData.Enabled
            ' Column 3 shows the converted display text for the sum type, not the stored Sumtype.
            DataGrid_JoinField.Rows(i).Cells(3).Value = appclass.cSub.JoinFieldListSumTypeDispConvert(multiJoinFieldData.Sumtype, multiJoinFieldData.SrcSumtype)
            ' DataGrid_JoinField_SelectionChanged reads this record back from the Tag.
            DataGrid_JoinField.Rows(i).Tag = multiJoinFieldData

            ' Post-calculation rows with an empty SrcSumtype get their own background color.
            If multiJoinFieldData.Sumtype.Equals("postCalcEx") And multiJoinFieldData.SrcSumtype.Length < 1 Then
                DataGrid_JoinField.Rows(i).DefaultCellStyle.BackColor = System.Drawing.ColorTranslator.FromHtml("#CCFF99")
            End If

        Next i


        ' The flag is lowered only after every row is filled, so later user edits are written to
        ' the document again.
        loadflag = False

    End Sub

#End Region

End Class
