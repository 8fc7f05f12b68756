' Keeps the multi-layout dialog's grids and the shared multi-file model in appclass.cMDoc in step.
' The file grid (DataGridView1) lists layout files, the extraction grid (DataGridView2) lists
' search links built from each file's qualifying FIELD search entries, and DataGrid_JoinField
' lists join fields. Rows carry hidden data in Tag as fields joined by "*@/-*", and
' SetMultiFileListInfo and SetMultiSearchLinkInfo rebuild model records by splitting those Tags,
' so the Tag layout written here and read there must match. Copy, delete and reorder change the
' model and then reload the grids from it, while cell edits reach the model only when the
' Set...Info methods run. loadflag is True while SetDataGridTimeStamp, XmlDocumentLoad and
' AddMultiFileListInfo write cells, and returns to False when they finish.
Imports System.collections
Imports System.Math

Imports System.xml.XPath


Imports System.xml.Serialization
Imports System.io

Partial Public Class MultiLayoutDailog
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------------
    ' FILE情報群 DataGridviewさらに新しいファイルが追加さrtえた場合のタイムスタンプの更新
    '----------------------------------------------------------------------------
    Private Sub SetDataGridTimeStamp()
        ' Assumes grid row i and model entry i describe the same file; a model entry matches a
        ' loaded document when its FileName equals GetTeiFileName plus ".xml".
        loadflag = True
        Dim i As Integer
        Dim j As Integer
        Dim wkDocFileId As String
        Dim wkInfo As CommonTypeDef.MultiFileListInfo
        Dim wkFileId As String

        For i = 0 To appclass.cMDoc.GetMultiInfoFileListCount() - 1
            wkFileId = appclass.cMDoc.GetMultiInfoFileList(i).FileName

            For j = 0 To appclass.GetDocumentCount() - 1
                wkDocFileId = appclass.GetDocument(j).GetTeiFileName() & ".xml"
                If wkFileId.Equals(wkDocFileId) Then
                    ' Cell 4 is compared as text with the document's current last time; only on a
                    ' change is cell 4 updated, cell 5 cleared and the model entry rebuilt from
                    ' the row, so unchanged files keep their cell 5 value.
                    If Not DataGridView1.Rows(i).Cells(4).Value.Equals(appclass.GetDocument(j).GetTeiLastTime.ToString) Then
                        DataGridView1.Rows(i).Cells(4).Value = appclass.GetDocument(j).GetTeiLastTime.ToString
                        DataGridView1.Rows(i).Cells(5).Value = String.Empty
                        wkInfo = SetMultiFileListInfo(i)
                        appclass.cMDoc.SetMultiInfoFileList(i, wkInfo)
                    End If
                End If
            Next j
        Next i

        loadflag = False
    End Sub

    '----------------------------------------------------------------------------
    ' FILE情報群 DataGridviewセットアップ
    '----------------------------------------------------------------------------
    Private Sub XmlDocumentLoad()
        ' Search links are rebuilt from scratch: the extraction grid and every model link are
        ' cleared first, so link numbering restarts at 1.
        loadflag = True
        DataGridView2.Rows.Clear()
        appclass.cMDoc.AllDeleteMultiInfoSearchLink()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ptnarray() As String
        Dim wkDocFileId As String
        Dim wkInfo As CommonTypeDef.MultiFileListInfo
        Dim wkFileId As String
        Dim wkData As CommonTypeDef.MultiSearchLinkInfo
        Dim wkLinkID As String
        Dim linkCount As Integer

        ' Here an entry matches a document by GetFileId, unlike SetDataGridTimeStamp, which
        ' matches on the TEI name plus ".xml".
        For i = 0 To appclass.cMDoc.GetMultiInfoFileListCount() - 1
            wkFileId = appclass.cMDoc.GetMultiInfoFileList(i).FileName

            For j = 0 To appclass.GetDocumentCount() - 1
                wkDocFileId = appclass.GetDocument(j).GetFileId()

                If wkFileId.Equals(wkDocFileId) Then
                    DataGridView1.Rows(i).Cells(1).Value = appclass.GetDocument(j).GetTeiFileName
                    DataGridView1.Rows(i).Cells(2).Value = appclass.GetDocument(j).GetDspSheetName
                    DataGridView1.Rows(i).Cells(3).Value = appclass.GetDocument(j).MultiConvertDispCells()
                    DataGridView1.Rows(i).Cells(4).Value = appclass.GetDocument(j).GetTeiLastTime
                    DataGridView1.Rows(i).Cells(5).Value = String.Empty
                    ' Tag holds the path, the file id, and the path joined with the file id, in
                    ' the order SetMultiFileListInfo splits back into FilePath, FileName and
                    ' FileFullPath.
                    DataGridView1.Rows(i).Tag = appclass.GetDocument(j).GetTeiFilePath & "*@/-*" & appclass.GetDocument(j).GetFileId() & "*@/-*" & appclass.GetDocument(j).GetTeiFilePath & appclass.GetDocument(j).GetFileId()
                    ' The model entry is rebuilt from the row just filled, so the model picks up
                    ' the document's current sheet, cells and time.
                    wkInfo = SetMultiFileListInfo(i)
                    appclass.cMDoc.SetMultiInfoFileList(i, wkInfo)
                    ArraySearch = appclass.GetDocument(j).GetSearchDataList()
                    For k = 0 To ArraySearch.Count - 1
                        ' Each search entry splits on the system delimiter and must yield at least
                        ' 12 fields, since fields 0, 2, 7, 9 and 11 are read; only FIELD entries
                        ' with field 7 "1" and field 11 "0" become links.
                        ptnarray = Split(ArraySearch(k), appclass.cSub.GetSystemCondDelmit)
                        If ptnarray(0).Equals("FIELD") And ptnarray(7).Equals("1") And ptnarray(11).Equals("0") Then
                            wkData.DataPattern = String.Empty
                            ' FileId is the file's 1-based grid position and Id a running count
                            ' over all files; e.g. the third qualifying entry overall, found at
                            ' search index k = 4 of the second file, gets FileId 2, Id 3, SearchId
                            ' "Q5" and SearchNumber 4.
                            wkData.FileId = i + 1
                            wkData.Hidden = "false"
                            wkData.Id = linkCount + 1
                            wkData.LinkId = String.Empty
                            wkData.SearchId = "Q" & k + 1
                            wkData.Title = String.Empty
                            wkData.ItemId = ptnarray(2)
                            wkData.SearchNumber = k
                            wkData.Comment = ptnarray(9)
                            appclass.cMDoc.SetMultiInfoSearchLink(999, wkData)
                            DataGridView2.Rows.Add()
                            ' The shown link ID reads like "2-Q5[...]", the bracket holding
                            ' GetJigen2 of the item id; cell 1 shows "ms" plus Id, the same form
                            ' the link combo items use.
                            wkLinkID = wkData.FileId & "-" & wkData.SearchId & "[" & appclass.GetDocument(j).GetJigen2(wkData.ItemId) & "]"
                            DataGridView2.Rows(linkCount).Cells(0).Value = wkLinkID
                            DataGridView2.Rows(linkCount).Cells(1).Value = "ms" & wkData.Id
                            DataGridView2.Rows(linkCount).Cells(2).Value = wkData.Title
                            DataGridView2.Rows(linkCount).Cells(3).Value = wkData.Hidden
                            DataGridView2.Rows(linkCount).Cells(4).Value = wkData.LinkId
                            DataGridView2.Rows(linkCount).Cells(5).Value = wkData.Comment
                            ' The Tag stores the ten link fields in the fixed order that
                            ' SetMultiSearchLinkInfo reads back by index 0 to 9.
                            DataGridView2.Rows(linkCount).Tag = wkData.DataPattern & "*@/-*" & _
                                    wkData.FileId & "*@/-*" & _
                                    wkData.Hidden & "*@/-*" & _
                                    wkData.Id & "*@/-*" & _
                                    wkData.LinkId & "*@/-*" & _
                                    wkData.SearchId & "*@/-*" & _
                                    wkData.Title & "*@/-*" & _
                                    wkData.ItemId & "*@/-*" & _
                                    wkData.SearchNumber & "*@/-*" & _
                                    wkData.Comment
                            linkCount = linkCount + 1
                        End If
                    Next
                End If
            Next
        Next

        'オブジェクトアイテムコンボボックス
        CreateObjectItemComboBox()

        ' The combo was rebuilt above after all links exist, so it lists every Id. A mask of 0
        ' ends here; a mask of 1 recomputes the join fields only while the JOIN_SUM action is
        ' chosen; other mask values skip the join step and just reset loadflag.
        If appclass.cSub.JoinFieldPostCalcMask = 0 Then
            loadflag = False
            Exit Sub
        End If

        If appclass.cSub.JoinFieldPostCalcMask = 1 Then
            If RadioButton_ActionType_JoinSum.Checked = True Then
                appclass.cMDoc.AllClearMultiJoinFieldPostCalc()
                appclass.mLayoutUtility.JoinFiled()
                MsfDocumentLoad_JoinField()
            End If
        End If

        loadflag = False
    End Sub

    '----------------------------------------------------------------------------
    ' FILE情報群 選択Fileを削除
    '----------------------------------------------------------------------------
    Private Sub SelectFileDelete()
        If DataGridView1.SelectedRows.Count < 1 Then
            Exit Sub
        End If

        Dim strArray() As String
        Dim filename As String
        ' Only the first selected row's file name (Tag field 1) is checked with
        ' DocumentFileIDCheck; if that check fails nothing is deleted.
        strArray = Split(DataGridView1.Rows(DataGridView1.SelectedRows(0).Index).Tag, "*@/-*")
        filename = strArray(1)

        If Not appclass.cSub.DocumentFileIDCheck(0, filename) Then
            Exit Sub
        End If

        Dim row As DataGridViewRow
        Dim selrow As Integer

        For Each row In DataGridView1.SelectedRows
            ' The index is taken before Remove because a row removed from the grid reports Index
            ' -1; the same index then selects the model entry, which relies on grid and model
            ' having the same order.
            selrow = row.Index
            DataGridView1.Rows.Remove(row)
            LinkTeigiClose(appclass.cMDoc.GetMultiInfoFileList(selrow).FileName)
            appclass.cMDoc.DeleteMultiInfoFileList(selrow)
        Next row

        ' The grids and status bar are rebuilt from the model once all selected rows are gone.
        MsfDocumentLoad_FileInfo()
        SetStatusBar()
        MsfDocumentLoad_Extraction()
        ChangeToolBarStatus()
    End Sub

    '----------------------------------------------------------------------------
    ' FILE情報群 選択Fileをコピー
    '----------------------------------------------------------------------------
    Private Sub SelectFileCopy()
        If DataGridView1.SelectedRows.Count < 1 Then
            Exit Sub
        End If

        Dim selrow As Integer

        selrow = DataGridView1.SelectedRows(0).Index

        ' The copy is placed right after the selected entry in the model; the grids are reloaded
        ' before the new row is made current, since row selrow + 1 may not exist in the grid until
        ' then.
        appclass.cMDoc.CopyMultiInfoFileList(selrow, selrow + 1)

        MsfDocumentLoad_FileInfo()
        MsfDocumentLoad_Extraction()

        DataGridView1.CurrentCell = DataGridView1.Rows(selrow + 1).Cells(0)
        ChangeToolBarStatus()
    End Sub

    '----------------------------------------------------------------------------
    ' FILE情報群 選択Fileの表示順を上下入替
    '----------------------------------------------------------------------------
    Private Sub SelectFileUpDown(ByVal id As Integer)
        If DataGridView1.SelectedRows.Count < 1 Then
            Exit Sub
        End If

        Dim selrow As Integer
        Dim targetrow As Integer

        selrow = DataGridView1.SelectedRows(0).Index

        ' id 0 moves up and any other value moves down; the first row cannot go up and the last
        ' cannot go down, so those cases do nothing.
        If id = 0 Then
            '上
            If selrow = 0 Then
                Exit Sub
            End If
            targetrow = selrow - 1
        Else
            '下
            If selrow = DataGridView1.Rows.Count - 1 Then
                Exit Sub
            End If
            targetrow = selrow + 1
        End If

        SelectFileMove(selrow, targetrow)

    End Sub

    '----------------------------------------------------------------------------
    ' FILE情報群 選択Fileの順位を指定行へ移動
    '----------------------------------------------------------------------------
    Private Sub SelectFileMove(ByVal ps1 As Integer, ByVal ps2 As Integer)
        If DataGridView1.SelectedRows.Count < 1 Then
            Exit Sub
        End If

        Dim selrow As Integer
        selrow = DataGridView1.SelectedRows(0).Index

        ' The model order changes first and the grids are reloaded from it; the row at ps2 is then
        ' made current so the moved file stays selected.
        appclass.cMDoc.ChangeMultiInfoFileList(ps1, ps2)
        MsfDocumentLoad_FileInfo()
        MsfDocumentLoad_Extraction()

        DataGridView1.CurrentCell = DataGridView1.Rows(ps2).Cells(0)

    End Sub

    '----------------------------------------------------------------------------
    ' 連結選択子表の順番を上下入替
    '----------------------------------------------------------------------------
    Private Sub SelectExtractionUpDown(ByVal id As Integer)
        If DataGridView2.SelectedRows.Count < 1 Then
            Exit Sub
        End If

        Dim selrow As Integer
        Dim targetrow As Integer

        selrow = DataGridView2.SelectedRows(0).Index

        ' Same edge rules as SelectFileUpDown, applied to the extraction grid.
        If id = 0 Then
            '上
            If selrow = 0 Then
                Exit Sub
            End If
            targetrow = selrow - 1
        Else
            '下
            If selrow = DataGridView2.Rows.Count - 1 Then
                Exit Sub
            End If
            targetrow = selrow + 1
        End If

        SelectExtractionMove(selrow, targetrow)

    End Sub

    '----------------------------------------------------------------------------
    ' 連結選択項目の順番を指定行へ移動
    '----------------------------------------------------------------------------
    Private Sub SelectExtractionMove(ByVal ps1 As Integer, ByVal ps2 As Integer)
        If DataGridView2.SelectedRows.Count < 1 Then
            Exit Sub
        End If

        Dim selrow As Integer
        selrow = DataGridView2.SelectedRows(0).Index

        ' Only the extraction grid is reloaded after the model change; the moved link row is then
        ' made current.
        appclass.cMDoc.ChangeMultiInfoSearchLink(ps1, ps2)
        MsfDocumentLoad_Extraction()

        DataGridView2.CurrentCell = DataGridView2.Rows(ps2).Cells(0)

    End Sub

    '----------------------------------------------------------------------------
    ' 項目連結 Moveボタン
    '----------------------------------------------------------------------------
    Private Sub SelectJoinFieldUpDown(ByVal id As Integer)
        If DataGrid_JoinField.SelectedRows.Count < 1 Then
            Exit Sub
        End If

        Dim selrow As Integer
        Dim targetrow As Integer

        selrow = DataGrid_JoinField.SelectedRows(0).Index

        ' Same edge rules as the file and extraction moves, applied to the join field grid.
        If id = 0 Then
            '上
            If selrow = 0 Then
                Exit Sub
            End If
            targetrow = selrow - 1
        Else
            '下
            If selrow = DataGrid_JoinField.Rows.Count - 1 Then
                Exit Sub
            End If
            targetrow = selrow + 1
        End If

        SelectJoinfieldMove(selrow, targetrow)

    End Sub

    Private Sub SelectJoinfieldMove(ByVal ps1 As Integer, ByVal ps2 As Integer)
        If DataGrid_JoinField.SelectedRows.Count < 1 Then
            Exit Sub
        End If

        Dim selrow As Integer
        selrow = DataGrid_JoinField.SelectedRows(0).Index

        ' The join field order changes in the model and the grid is reloaded before row ps2 is
        ' made current.
        appclass.cMDoc.ChangeMultiJoinField(ps1, ps2)
        MsfDocumentLoad_JoinField()

        DataGrid_JoinField.CurrentCell = DataGrid_JoinField.Rows(ps2).Cells(0)

    End Sub


    '----------------------------------------------------------------------------
    ' 複数Layoutファイル情報をシーケンスオブジェクトに一括セット
    '----------------------------------------------------------------------------
    Private Sub SetMultiFileListInfoAll()
        Dim i As Integer
        Dim wkInfo As CommonTypeDef.MultiFileListInfo

        ' Every file entry is rewritten from its grid row; the loop runs over the model count, so
        ' it relies on the grid having at least as many rows.
        For i = 0 To appclass.cMDoc.GetMultiInfoFileListCount() - 1
            wkInfo = SetMultiFileListInfo(i)
            appclass.cMDoc.SetMultiInfoFileList(i, wkInfo)
        Next

        ' Dialog-wide options are stored as codes: the Multi radio gives "MULTI", otherwise
        ' "JOIN_SUM"; index 0 of the public, window frame and exception combos gives "1", any
        ' other index gives "0", "0" and "2" respectively.
        If RadioButton_ActionType_Multi.Checked Then
            appclass.cMDoc.SetMultiInfoActionType("MULTI")
        Else
            appclass.cMDoc.SetMultiInfoActionType("JOIN_SUM")
        End If

        If ComboBox_Public.SelectedIndex = 0 Then
            appclass.cMDoc.SetMultiInfoFileListPublic("1")
        Else
            appclass.cMDoc.SetMultiInfoFileListPublic("0")
        End If

        If ComboBox_WindowFrame.SelectedIndex = 0 Then
            appclass.cMDoc.SetMultiInfoFreezePanes("1")
        Else
            appclass.cMDoc.SetMultiInfoFreezePanes("0")
        End If

        If ComboBox_ExceptionType.SelectedIndex = 0 Then
            appclass.cMDoc.SetMultiInfoExceptionType("1")
        Else
            appclass.cMDoc.SetMultiInfoExceptionType("2")
        End If

        ' AutoRun stores the selected index as text, e.g. index 2 gives "2"; with no selection it
        ' gives "-1".
        appclass.cMDoc.SetMultiInfoAutoRun(CStr(ComboBox_AutoRun.SelectedIndex))

        appclass.cMDoc.SetMultiInfoGroup(TextBox_Group.Text)

    End Sub


    '----------------------------------------------------------------------------
    ' 複数Layoutファイル情報をシーケンスオブジェクトにrowをキーとしてセット
    '----------------------------------------------------------------------------
    Private Function SetMultiFileListInfo(ByVal row As Integer) As CommonTypeDef.MultiFileListInfo
        Dim wkInfo As CommonTypeDef.MultiFileListInfo
        Dim strArray() As String
        ' The Tag must split into at least three fields (path, file name, full path) as written by
        ' XmlDocumentLoad and AddMultiFileListInfo; other values come from cells 0 and 2 to 6,
        ' while the shown name in cell 1 is not stored.
        strArray = Split(DataGridView1.Rows(row).Tag, "*@/-*")
        wkInfo.FileId = DataGridView1.Rows(row).Cells(0).Value
        wkInfo.FilePath = strArray(0)
        wkInfo.FileName = strArray(1)
        wkInfo.FileFullPath = strArray(2)
        wkInfo.SheetName = DataGridView1.Rows(row).Cells(2).Value
        wkInfo.DispCells = DataGridView1.Rows(row).Cells(3).Value
        wkInfo.ModefiedTimeStamp = DataGridView1.Rows(row).Cells(4).Value
        wkInfo.TimeStamp = DataGridView1.Rows(row).Cells(5).Value
        wkInfo.Execute = DataGridView1.Rows(row).Cells(6).Value
        ' SearchData is always left empty here.
        wkInfo.SearchData = String.Empty
        Return wkInfo
    End Function

    '----------------------------------------------------------------------------
    ' 複数Layoutファイル選択子情報をシーケンスオブジェクトに一括セット
    '----------------------------------------------------------------------------
    Private Sub SetMultiSearchLinkInfoAll()
        Dim i As Integer
        Dim wkInfo As CommonTypeDef.MultiSearchLinkInfo

        ' Each row is written at its own index in the model, so grid order becomes link order.
        For i = 0 To DataGridView2.Rows.Count - 1
            wkInfo = SetMultiSearchLinkInfo(i)
            appclass.cMDoc.SetMultiInfoSearchLink(i, wkInfo)
        Next

    End Sub

    '----------------------------------------------------------------------------
    ' 複数Layoutファイル選択子情報をシーケンスオブジェクトにrowをキーとしてセット
    '----------------------------------------------------------------------------
    Private Function SetMultiSearchLinkInfo(ByVal row As Integer) As CommonTypeDef.MultiSearchLinkInfo
        Dim wkInfo As CommonTypeDef.MultiSearchLinkInfo
        Dim strArray() As String
        ' Most fields come from the Tag written when the row was filled, not from the cells; only
        ' LinkId reads the current cell value.
        strArray = Split(DataGridView2.Rows(row).Tag, "*@/-*")
        wkInfo.DataPattern = strArray(0)
        wkInfo.FileId = strArray(1)
        ' Hidden is normalized: only the exact text "true" stays "true", anything else becomes
        ' "false".
        If strArray(2).Equals("true") Then
            wkInfo.Hidden = "true"
        Else
            wkInfo.Hidden = "false"
        End If
        wkInfo.Id = strArray(3)
        ' Tag field 4 only decides whether a link is set; when it is, the value is cell 4 minus
        ' its first two characters, so "ms3" gives "3".
        If strArray(4).Equals("") Then
            wkInfo.LinkId = String.Empty
        Else
            wkInfo.LinkId = VBStrings.Mid(DataGridView2.Rows(row).Cells(4).Value, 3)
        End If
        wkInfo.SearchId = strArray(5)
        wkInfo.Title = strArray(6)
        wkInfo.ItemId = strArray(7)
        wkInfo.SearchNumber = strArray(8)
        wkInfo.Comment = strArray(9)

        Return wkInfo
    End Function

    '----------------------------------------------------------------------------
    ' 新規登録
    '----------------------------------------------------------------------------
    Public Sub AddMultiFileListInfo(ByVal fileId As String)
        loadflag = True

        Dim iPointer As Integer
        Dim i1 As Integer
        ' The current count is both the grid row index of the new file and, plus one, its FileId;
        ' e.g. with two files listed the new row is index 2 with FileId 3.
        iPointer = appclass.cMDoc.GetMultiInfoFileListCount()

        ' The matching document becomes the current document so the cNowDoc reads below describe
        ' it; if no document has this id, cNowDoc is left as it was.
        For i1 = 0 To appclass.GetDocumentCount - 1
            If fileId.Equals(appclass.GetDocument(i1).GetFileId) Then
                appclass.SetNowDocumentObjectDoc(appclass.GetDocument(i1).DocName)
                Exit For
            End If
        Next

        Dim wkInfo As CommonTypeDef.MultiFileListInfo
        wkInfo.FileId = iPointer + 1
        wkInfo.FilePath = appclass.cNowDoc.GetTeiFilePath
        wkInfo.FileName = appclass.cNowDoc.GetFileId
        wkInfo.FileFullPath = wkInfo.FilePath & wkInfo.FileName
        wkInfo.SheetName = appclass.cNowDoc.GetDspSheetName
        wkInfo.DispCells = appclass.cNowDoc.MultiConvertDispCells
        wkInfo.ModefiedTimeStamp = appclass.cNowDoc.GetTeiLastTime
        wkInfo.TimeStamp = String.Empty
        wkInfo.Execute = "1"
        wkInfo.SearchData = String.Empty

        ' Grid rows are added only when the model accepts the entry; the row is then filled by
        ' reading back model entry iPointer, so the entry must land at the end of the list.
        If appclass.cMDoc.SetMultiInfoFileList(999, wkInfo) Then
            'データグリッドに追加
            DataGridView1.Rows.Add()
            DataGridView1.Rows(iPointer).Cells(0).Value = appclass.cMDoc.GetMultiInfoFileList(iPointer).FileId
            DataGridView1.Rows(iPointer).Cells(1).Value = appclass.mLayoutUtility.GetFileName(appclass.cMDoc.GetMultiInfoFileList(iPointer).FileName)
            DataGridView1.Rows(iPointer).Cells(2).Value = appclass.cMDoc.GetMultiInfoFileList(iPointer).SheetName
            DataGridView1.Rows(iPointer).Cells(3).Value = appclass.cMDoc.GetMultiInfoFileList(iPointer).DispCells
            DataGridView1.Rows(iPointer).Cells(4).Value = appclass.cMDoc.GetMultiInfoFileList(iPointer).ModefiedTimeStamp
            DataGridView1.Rows(iPointer).Cells(5).Value = appclass.cMDoc.GetMultiInfoFileList(iPointer).TimeStamp
            DataGridView1.Rows(iPointer).Cells(6).Value = appclass.cMDoc.GetMultiInfoFileList(iPointer).Execute
            ' Same three-field Tag layout as XmlDocumentLoad, read back by SetMultiFileListInfo.
            DataGridView1.Rows(iPointer).Tag = appclass.cMDoc.GetMultiInfoFileList(iPointer).FilePath & "*@/-*" & appclass.cMDoc.GetMultiInfoFileList(iPointer).FileName & "*@/-*" & appclass.cMDoc.GetMultiInfoFileList(iPointer).FileFullPath

            '抽出データ
            Dim wkData As CommonTypeDef.MultiSearchLinkInfo
            Dim wkLinkID As String
            Dim ptnarray() As String
            Dim j As Integer
            Dim SearchNo As Integer
            ArraySearch = appclass.cNowDoc.GetSearchDataList()
            For j = 0 To ArraySearch.Count - 1
                ptnarray = Split(ArraySearch(j), appclass.cSub.GetSystemCondDelmit)
                ' Same qualifying rule as XmlDocumentLoad; new links continue numbering after the
                ' links already in the model, so SearchNo is both the new grid row index and Id
                ' minus one.
                If ptnarray(0).Equals("FIELD") And ptnarray(7).Equals("1") And ptnarray(11).Equals("0") Then
                    SearchNo = appclass.cMDoc.GetMultiInfoSearchLinkCount()
                    wkData.DataPattern = String.Empty
                    wkData.FileId = wkInfo.FileId
                    wkData.Hidden = "false"
                    wkData.Id = SearchNo + 1
                    wkData.LinkId = String.Empty
                    wkData.SearchId = "Q" & j + 1
                    wkData.Title = String.Empty
                    wkData.ItemId = ptnarray(2)
                    wkData.SearchNumber = j
                    wkData.Comment = ptnarray(9)
                    appclass.cMDoc.SetMultiInfoSearchLink(999, wkData)
                    'オブジェクトアイテムコンボボックス
                    CreateObjectItemComboBox()
                    wkLinkID = wkData.FileId & "-" & wkData.SearchId & "[" & appclass.cNowDoc.GetJigen2(wkData.ItemId) & "]"
                    DataGridView2.Rows.Add()
                    DataGridView2.Rows(SearchNo).Cells(0).Value = wkLinkID
                    DataGridView2.Rows(SearchNo).Cells(1).Value = "ms" & appclass.cMDoc.GetMultiInfoSearchLink(SearchNo).Id
                    DataGridView2.Rows(SearchNo).Cells(2).Value = appclass.cMDoc.GetMultiInfoSearchLink(SearchNo).Title
                    ' Hidden shows "false" when it is "false" or empty and "true" otherwise; a row
                    ' with a link Id gets a read-only Hidden cell, a row without one an editable
                    ' cell.
                    If appclass.cMDoc.GetMultiInfoSearchLink(SearchNo).Hidden.Equals("false") _
                        Or appclass.cMDoc.GetMultiInfoSearchLink(SearchNo).Hidden.Length < 1 Then
                        DataGridView2.Rows(SearchNo).Cells(3).Value = "false"
                    Else
                        DataGridView2.Rows(SearchNo).Cells(3).Value = "true"
                    End If
                    If appclass.cMDoc.GetMultiInfoSearchLink(SearchNo).LinkId.Length < 1 Then
                        DataGridView2.Rows(SearchNo).Cells(4).Value = String.Empty
                        DataGridView2.Rows(SearchNo).Cells(3).ReadOnly = False
                    Else
                        DataGridView2.Rows(SearchNo).Cells(4).Value = appclass.cMDoc.GetMultiInfoSearchLink(SearchNo).LinkId
                        DataGridView2.Rows(SearchNo).Cells(3).ReadOnly = True
                    End If
                    DataGridView2.Rows(SearchNo).Cells(5).Value = appclass.cMDoc.GetMultiInfoSearchLink(SearchNo).Comment
                    ' This Tag ends with an extra delimiter, giving an empty eleventh field that
                    ' SetMultiSearchLinkInfo ignores since it reads only fields 0 to 9.
                    DataGridView2.Rows(SearchNo).Tag = wkData.DataPattern & "*@/-*" & _
                            wkData.FileId & "*@/-*" & _
                            wkData.Hidden & "*@/-*" & _
                            wkData.Id & "*@/-*" & _
                            wkData.LinkId & "*@/-*" & _
                            wkData.SearchId & "*@/-*" & _
                            wkData.Title & "*@/-*" & _
                            wkData.ItemId & "*@/-*" & _
                            wkData.SearchNumber & "*@/-*" & _
                            wkData.Comment & "*@/-*"
                End If
            Next
            ' Tab j of the layout dialog is paired with document j; its icon is 0 when
            ' DefinfileToMultiFileCheck returns a negative value for that document, otherwise 1.
            If appclass.frmLayoutDialog IsNot Nothing Then
                For j = 0 To appclass.frmLayoutDialog.TabControl1.TabCount - 1
                    If appclass.cMDoc.DefinfileToMultiFileCheck(1, appclass.GetDocument(j).GetFileId()) < 0 Then
                        appclass.frmLayoutDialog.TabControl1.TabPages(j).ImageIndex = 0
                    Else
                        appclass.frmLayoutDialog.TabControl1.TabPages(j).ImageIndex = 1
                    End If
                Next
            End If
        End If
        loadflag = False
    End Sub

    ' ファイルの選択
    Private Sub MsfFileSelect()
        ' The selection dialog is shown modally and disposed by Using before the toolbar state is
        ' refreshed.
        Using cFileSel As FileSelectDialog = New FileSelectDialog(appclass, 0, False, True, 0)
            cFileSel.ShowDialog()
        End Using
        ChangeToolBarStatus()
    End Sub

    ' FileClose
    Private Sub MsfFileClose()
        ' The save prompt appears only when OperationControlGroup(1) is False and
        ' GetMultiInfoSaved is True; No is the default button.
        If Not appclass.cSub.OperationControlGroup(1) Then
            If appclass.cMDoc.GetMultiInfoSaved Then
                Dim btnC As Integer
                btnC = MsgBox(appclass.cSub.GetDrsumString("MSG_233"), _
                    MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, _
                    appclass.cSub.GetDrsumString("MSG_000"))
                If btnC = MsgBoxResult.Yes Then
                    ' Choosing Yes saves first, and a failed or cancelled save aborts the close;
                    ' choosing No closes without saving.
                    If fileCtrl.MsfFileSaveAs() = False Then
                        Exit Sub
                    End If
                End If

            End If
        End If

        ' Linked definitions are closed and the multi info deleted before the command bar is
        ' refreshed, so it reflects the emptied state.
        appclass.mLayoutUtility.LinkTeigiAllClose()
        appclass.cMDoc.DeleteMultiInfo()
        appclass.cmdbarCtl.DefinitionList()
        appclass.cmdbarCtl.DesignMsfStateChange()
        appclass.cmdbarCtl.DesignStateChange()
        Me.Close()
    End Sub

    '----------------------------------------------------------------------------
    ' オブジェクトアイテムコンボボックスの作成
    '----------------------------------------------------------------------------
    Private Sub CreateObjectItemComboBox()
        Dim i As Integer
        Dim wkvalue As String
        wkvalue = "ms"
        ' Items are an empty first entry, meaning no link, followed by "ms" plus each link Id in
        ' model order.
        Datagrid2_Column_PertinentItem.Items.Clear()
        Datagrid2_Column_PertinentItem.Items.Add(String.Empty)
        For i = 0 To appclass.cMDoc.GetMultiInfoSearchLinkCount - 1
            Datagrid2_Column_PertinentItem.Items.Add(wkvalue & appclass.cMDoc.GetMultiInfoSearchLink(i).Id)
        Next
    End Sub

    '----------------------------------------------------------------------------
    ' オブジェクトアイテムコンボボックスの作成(データグリッドコントロール用)
    '----------------------------------------------------------------------------
    Private Sub CreateObjectItemComboBox2(ByVal rowIndex As Integer, ByVal editCtrl As DataGridViewComboBoxEditingControl)
        Dim i As Integer
        Dim wkvalue As String
        Dim wkText As String
        wkText = "ms"
        ' Same list as CreateObjectItemComboBox, but the row's own "ms" Id from cell 1 is left out
        ' so a row cannot pick itself.
        editCtrl.Items.Clear()
        editCtrl.Items.Add(String.Empty)
        For i = 0 To appclass.cMDoc.GetMultiInfoSearchLinkCount - 1
            wkvalue = wkText & appclass.cMDoc.GetMultiInfoSearchLink(i).Id
            If Not DataGridView2.Rows(rowIndex).Cells(1).Value.Equals(wkvalue) Then
                editCtrl.Items.Add(wkvalue)
            End If
        Next
    End Sub

    '----------------------------------------------------------------------------
    ' 項目連結 Newボタン
    '----------------------------------------------------------------------------
    Private Sub PostCalcEdit()

        If DataGrid_JoinField.SelectedRows.Count < 1 Then
            Exit Sub
        End If

        Dim fieldInfo As CommonTypeDef.JoinFieldInfo
        ' The selected row's Tag holds a JoinFieldInfo; a "postCalcEx" row opens the expansion
        ' dialog for its Id, any other row opens it with an empty Id.
        fieldInfo = DataGrid_JoinField.SelectedRows(0).Tag


        If fieldInfo.Sumtype.Equals("postCalcEx") Then
            appclass.frmUtility.ShowAfterCalcExpansionDialog(1, 1, fieldInfo.Id)

        Else
            appclass.frmUtility.ShowAfterCalcExpansionDialog(1, 0, "")

        End If

        ' Whichever branch ran, the join fields are recomputed and the grid reloaded after the
        ' dialog.
        appclass.mLayoutUtility.JoinFiled()
        MsfDocumentLoad_JoinField()

    End Sub

    '----------------------------------------------------------------------------
    ' 項目連結 Deletedボタン
    '----------------------------------------------------------------------------
    Private Sub PostCalcDelete()

        If DataGrid_JoinField.SelectedRows.Count < 1 Then
            Exit Sub
        End If

        Dim pointer As Integer
        pointer = DataGrid_JoinField.SelectedRows(0).Index
        ' The selected row index is used directly as the model index, so grid and model order must
        ' match.
        appclass.cMDoc.DeleteMultiJoinField(pointer)

        appclass.mLayoutUtility.JoinFiled()
        MsfDocumentLoad_JoinField()

    End Sub

    Public Sub SetGroupList(ByVal value As String)
        ' Text box and model are set together so both hold the same group text.
        TextBox_Group.Text = value
        appclass.cMDoc.SetMultiInfoGroup(value)
    End Sub

    Public Sub SetDspSheetName(ByVal row As Integer, ByVal value As String)
        ' Only the grid cell changes; the model takes the value when SetMultiFileListInfo reads
        ' the row.
        DataGridView1.Rows(row).Cells(2).Value = value
    End Sub

    Public Function GetDspSheetName() As String
        Dim row As Integer
        ' Requires a selected row, since SelectedRows(0) is read; an empty cell gives an empty
        ' string.
        row = DataGridView1.SelectedRows(0).Index
        If DataGridView1.Rows(row).Cells(2).Value Is Nothing Then
            Return String.Empty
        Else
            Return DataGridView1.Rows(row).Cells(2).Value
        End If
    End Function

    Public Sub SetDispCellRange(ByVal row As Integer, ByVal value As String)
        DataGridView1.Rows(row).Cells(3).Value = value
    End Sub

    Public Function GetDispCellRange() As String
        Dim row As Integer
        ' Same as GetDspSheetName but for the display cell range in cell 3.
        row = DataGridView1.SelectedRows(0).Index
        If DataGridView1.Rows(row).Cells(3).Value Is Nothing Then
            Return String.Empty
        Else
            Return DataGridView1.Rows(row).Cells(3).Value
        End If
    End Function

    Public Sub SetDialogTitle(ByVal filename As String)
        ' The title is the ToolBar_030 resource string followed by the file name in brackets, e.g.
        ' " - [a.xml]".
        Me.Text = appclass.cSub.GetDrsumString("ToolBar_030") & " - [" & filename & "]"
    End Sub

    ''' <summary>
    ''' LayoutDialogの表示を切り替える
    ''' </summary>
    ''' <param name="rowIndex"></param>
    ''' <remarks></remarks>
    Private Sub SelectLayoutShow(ByVal rowIndex As Integer)
        Dim strArray() As String
        Dim filename As String
        ' The file name is Tag field 1; the layout dialog is activated and switched to it only
        ' when DocumentFileIDCheck passes.
        strArray = Split(DataGridView1.Rows(rowIndex).Tag, "*@/-*")
        filename = strArray(1)
        If appclass.cSub.DocumentFileIDCheck(0, filename) Then
            appclass.frmUtility.ActiveLayoutDialog()
            appclass.frmUtility.ActiveLayoutChange(filename)
        End If
    End Sub

    Private Sub MsffileExec()
        appclass.mLayoutUtility.MultiRun()
    End Sub

    ''' <summary>
    ''' (1)デフォルト値はOpacity = 1
    ''' (2)透過率1-0.2≦Transparence≦0.9の時
    '''   メニュウのチェックを外しOpacity = 1にする。
    '''   メニュウをチェックしOpacity  = 0.7
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FormTransparence()
        ' Any opacity other than exactly 1 is treated as transparent, so the toggle returns it to
        ' 1.
        If Opacity = 1 Then
            Opacity = 0.7
            ContextStrip_Fileinfo2_Transparence.Checked = True
        Else
            Opacity = 1
            ContextStrip_Fileinfo2_Transparence.Checked = False
        End If
    End Sub

    '----------------------------------------------------------------------------
    ' 専用LayoutファイルPATH表示ラベル設定
    '----------------------------------------------------------------------------
    Private Sub SetStatusBar()
        Dim pathname As String
        ' Tab 0 checks the file grid, tab 1 the extraction grid and any other tab the join field
        ' grid; with a selection the label shows GetXmlFileFileName, which takes no row, otherwise
        ' it is cleared.
        If TabControl1.SelectedIndex = 0 Then
            If DataGridView1.SelectedRows.Count < 1 Then
                pathname = String.Empty
            Else
                pathname = GetXmlFileFileName()
            End If
        ElseIf TabControl1.SelectedIndex = 1 Then
            If DataGridView2.SelectedRows.Count < 1 Then
                pathname = String.Empty
            Else
                pathname = GetXmlFileFileName()
            End If
        Else
            If DataGrid_JoinField.SelectedRows.Count < 1 Then
                pathname = String.Empty
            Else
                pathname = GetXmlFileFileName()
            End If
        End If
        StatusStrip_FileName.Text = pathname
    End Sub

End Class
