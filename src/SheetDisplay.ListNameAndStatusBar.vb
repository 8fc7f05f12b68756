' Formats and annotates the report table on the active sheet and relays progress messages. Every
' cell is addressed relative to the anchor range from DocClass.GetStartkiten, where Cells(1,1) is
' the anchor itself. Formatting goes through Select and Selection, so each step moves the user's
' selection. ListNameCenter centers a block and may double-underline a span of headings,
' RankingSortItemDisplay appends a marker to listed cells, CellsFreeze applies freeze panes, and
' the status-bar wrappers forward to cSub.
Imports Datalizer
Imports Microsoft.Office.Interop

Partial Public Class SheetDisplay
    Implements IDisposable

    'グラフメニューの作成
    Private Sub ListNameCenter(ByVal id As Integer, ByVal StartRow As Integer, ByVal StartCol As Integer, ByVal endRow As Integer, ByVal endCol As Integer)
        Dim address As String
        Dim address2 As String ''追加後=================20120530
        Dim boQC As Boolean '結合済みフラグ
        Dim i As Integer
        Dim startkiten As String = DocClass.GetStartkiten()
        Dim rng As Excel.Range
        Dim j As Integer
        Dim dspRow As Integer   ''ジオ高さ追加20120605
        Dim p As Integer
        Dim top As Integer

        '項目の中央 Styleのため
        rng = AppClass.ThisApplication.ActiveSheet.Range(startkiten).Cells(StartRow, StartCol)
        ' Address(False) makes the row relative while the column stays absolute, so two addresses
        ' joined by a colon form one block reference such as $B3:$F9.
        address = rng.Address(False, , Excel.XlReferenceStyle.xlA1) ''追加後=================20120530
        address2 = address
        address2 = address2 + ":"
        rng = Nothing ''追加後=================20120620

        rng = AppClass.ThisApplication.ActiveSheet.Range(startkiten).Cells(endRow, endCol)
        ' Only the end corner passes through LinkSummaryRowColUpdate1, so whatever cell it returns
        ' becomes the bottom-right corner while the start corner stays as given.
        rng = Me.LinkSummaryRowColUpdate1(rng)
        address = rng.Address(False, , Excel.XlReferenceStyle.xlA1) ''追加後=================20120620
        address2 = address2 + address
        rng = Nothing ''追加後=================20120620

        ' Selecting is required because the alignment below is applied to Selection rather than to
        ' a range object.
        AppClass.ThisApplication.ActiveSheet.Range(address2).Select()
        With AppClass.ThisApplication.Selection
            .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            .VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
        End With

        If DocClass.GetBaseEdit() = True Or AppClass.cSub.MultiRunMode = 4 Then
            AppClass.ThisApplication.Selection.Font.ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End If

        ' Only ids up to 2 get the underline; id 1 lays headings along columns and any other id
        ' along rows.
        If id <= 2 Then
            boQC = False
            If DocClass.GetDrillCtl(id) <> 0 Then
                j = 0
                top = -1
                ' top is the count of entries so far whose action status for id + 3 is 1, minus
                ' one, and entries before the first such are skipped. Each later entry whose sort
                ' id at top is 0 advances j. The first of those with a positive dimension control
                ' fixes dspRow and the last sets p, so hits at j = 1 and j = 3 give the span 1..3.
                ' With no hit both stay 0 and only the first heading cell is underlined.
                For i = 0 To DocClass.GetJigenSuu(id) - 1
                    If DocClass.GetMdiActionStatus(id + 3, i, 1) = 1 Then top += 1
                    If top < 0 Then Continue For
                    If DocClass.GetSortId(id, 1, top) = 0 Then
                        If DocClass.GetJigenCtl(id, top) > 0 Then
                            If boQC = True Then
                                p = j
                            Else
                                dspRow = j
                                p = j
                            End If
                            boQC = True
                        End If
                        j = j + 1
                    End If
                Next

                '------------------------------------------------------------------
                If id = 1 Then
                    rng = AppClass.ThisApplication.ActiveSheet.Range(startkiten).Cells(StartRow, StartCol + dspRow)
                Else ' 項目＝２
                    rng = AppClass.ThisApplication.ActiveSheet.Range(startkiten).Cells(StartRow + dspRow, StartCol)
                End If
                address = rng.Address(False, , Excel.XlReferenceStyle.xlA1) ''追加後=================20120530
                address2 = address
                address2 = address2 + ":"
                rng = Nothing ''追加後=================20120620

                If id = 1 Then
                    rng = AppClass.ThisApplication.ActiveSheet.Range(startkiten).Cells(StartRow, StartCol + p)
                Else
                    rng = AppClass.ThisApplication.ActiveSheet.Range(startkiten).Cells(StartRow + p, StartCol)
                End If
                address = rng.Address(False, , Excel.XlReferenceStyle.xlA1) ''追加後=================20120530
                address2 = address2 + address
                rng = Nothing ''追加後=================20120620

                '-------------------------------------------------------------------
                AppClass.ThisApplication.ActiveSheet.Range(address2).Select()

                AppClass.ThisApplication.Selection.Font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleDoubleAccounting
            End If
        End If
    End Sub

    '品目ソートの項目名を表示
    Private Sub RankingSortItemDisplay()
        If DocClass.GetRankSortIndex.Length <> 0 Then
            Dim p As Integer
            Dim i As Integer
            Dim kArray2() As String
            Dim kArray() As String
            ' Entries are colon-separated "column,row" pairs. "3,2:5,1" marks row 2, column 3 and
            ' row 1, column 5, each only if within GetDspRetuSuu columns and GetDspGyoSuu rows.
            ' Entries without a comma are skipped, and a non-numeric part makes CInt throw.
            kArray = Split(DocClass.GetRankSortIndex, ":")
            Dim rng As Excel.Range
            Dim address As String
            For i = 0 To UBound(kArray)
                If kArray(i).Length <> 0 Then
                    p = VBStrings.InStr(kArray(i), ",")
                    If p <> 0 Then
                        kArray2 = Split(kArray(i), ",")
                        p = CInt(kArray2(0)) ''帳票行数
                        If p <= DocClass.GetDspRetuSuu Then
                            p = CInt(kArray2(1))
                            If p <= DocClass.GetDspGyoSuu Then
                                rng = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten)
                                rng = rng.Cells(CInt(kArray2(1)), CInt(kArray2(0)))
                                ' The displayed text, not the underlying value, is read back, so
                                ' the cell ends up holding that text plus the marker, and each
                                ' further call appends another marker.
                                address = CStr(rng.Text)
                                address = address + AppClass.cSub.GetDrsumString("RANSORTINDEX")
                                rng.Value = address
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ' 表行のフリーズをセットする
    Private Sub CellsFreeze(ByVal Id As Integer)
        Dim windowfreez As Boolean
        windowfreez = GetFreezePanes()
        ' Nothing happens unless GetFreezePanes returns True. For Id 1 panes are set only while
        ' WindowFreeze is 0; any other Id always sets them.
        If windowfreez Then
            If Id = 1 Then
                If WindowFreeze = 0 Then
                    SetFreezePanes(Id)
                End If
            Else
                SetFreezePanes(Id)
            End If
        End If
    End Sub

    ' ステータスバーを開始する
    Private Sub StatusBarDisplayStart()
        Me.AppClass.cSub.StatusBarDisplayStart()
    End Sub

    ' ステータスバーに表示する
    Private Sub StatusBarDisplay(ByVal msg As String)
        Me.AppClass.cSub.StatusBarDisplay(msg)
        ' The message is also kept in shRsInpPara4, so the last status text stays available after
        ' the bar is updated.
        Me.shRsInpPara4 = msg
    End Sub

    ' ステータスバー表示を終了する
    Private Sub StatusBarDisplayEnd()
        Me.AppClass.cSub.StatusBarDisplayEnd()
    End Sub

End Class
