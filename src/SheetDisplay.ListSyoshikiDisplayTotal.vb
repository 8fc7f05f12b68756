' Applies the subtotal and total cell formats to the list table on the active sheet, then for one
' format setting auto-fits the table's columns. ListSyoshikiDisplayTotal walks the column headers
' and row headers from the start anchor and reads each line's list number through
' DrGetSheetListNo. For total lines (-99) and grouped subtotal lines (other negative numbers) it
' passes the line's header cell address to ListJigenSyoshikiDisplay with style codes. Before
' formatting, merged header cells may be unmerged through CellMergeCellsCtl; their addresses are
' kept in a comma-separated list so the same helper can merge them back. A cancel check before
' each line can end the work early.
Option Strict Off
Option Explicit On 

Imports System.Reflection
Imports Microsoft.Office.Interop

Partial Public Class SheetDisplay
    Implements IDisposable

#Region "各シート・セルへの表示処理"


    ''' <summary>
    ''' Runs four passes while the total-format flag is on: total columns, the first total row,
    ''' subtotal columns, then subtotal rows. Each pass starts with an empty pending address list.
    ''' The auto-fit step at the end runs whatever that flag is.
    ''' </summary>
    Private Sub ListSyoshikiDisplayTotal()

        ' cntColRow holds the comma-separated merged addresses waiting to be merged again.
        ' auxCount counts total columns in the first pass; in the subtotal passes it holds the
        ' list number of the group whose cells are pending.
        Dim auxCount As Integer, cntColRow As String, strAdr As String

        ' SheetNo is reused as a list number, a loop index and a header offset. kCell keeps the
        ' header level where the pending cells or the walk stopped.
        Dim BCnt As Integer, k As Integer, j As Integer, kCell As Integer, SheetNo As Integer, aCell() As String
        Dim rangeBuff As Excel.Range

        If DocClass.GetGSyoshiki() Then

            auxCount = 0

            cntColRow = ""
            ' First pass, over the displayed columns.
            For k = 0 To DocClass.GetDspRetuSuu - 1
                If DisplayCancelPro() = True Then Exit Sub
                'シートテーブルの項目取り込み
                SheetNo = DrGetSheetListNo(2, k)

                If SheetNo = -99 Then
                    ' Merge areas are gathered only for the first total column. The walk goes down
                    ' the header levels and stops at the first level that is a single cell: if
                    ' levels 0 and 1 are merged and level 2 is not, two addresses are kept and
                    ' kCell becomes 2.
                    If auxCount = 0 Then
                        For j = 0 To DocClass.GetJigenJituDispSuu(2) - 1
                            '項目取込
                            rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + j, 1 + k).MergeArea

                            ' RowAbsolute False with ColumnAbsolute left at its default gives a
                            ' form like "$C3", or "$C3:$E3" for a merged area. A colon therefore
                            ' means the cell belongs to a merge.
                            strAdr = rangeBuff.Address(False, Missing.Value, Excel.XlReferenceStyle.xlA1)
                            If InStr(strAdr, ":") = 0 Then
                                kCell = j
                                Exit For
                            Else
                                If cntColRow.Length <> 0 Then
                                    cntColRow &= ","
                                End If
                                cntColRow &= strAdr
                            End If

                        Next
                    End If
                    ' The total-column format is always applied from the top header cell of that
                    ' column.
                    rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, 1 + k)

                    strAdr = rangeBuff.Address(False, Missing.Value, Excel.XlReferenceStyle.xlA1)

                    ' 表示
                    ListJigenSyoshikiDisplay(4, -3, strAdr, 1, 0, 0)
                    auxCount += 1
                End If
            Next

            ' The gathered areas are merged again only when two or more total columns were seen.
            If auxCount > 1 Then
                If cntColRow.Length <> 0 Then
                    aCell = Split(cntColRow, ",")
                    For SheetNo = 0 To UBound(aCell) '最後まで繰り返し
                        'ｱｸﾃｨﾌﾞｾﾙ連結
                        CellMergeCellsCtl(True, aCell(SheetNo))
                    Next
                End If
            End If

            rangeBuff = Nothing

            ' Format setting 3 gives style argument 1 and every other setting gives 2; the same
            ' rule is applied again before the subtotal-row pass.
            BCnt = DocClass.GetSyoShikiKetaId()
            If BCnt = 3 Then
                BCnt = 1
            Else
                BCnt = 2
            End If

            cntColRow = ""
            ' Second pass, over rows. Because of the Exit For below, only the first total row is
            ' handled.
            For k = 0 To DocClass.GetDspGyoSuu - 1
                If DisplayCancelPro() = True Then Exit Sub
                'シートテーブルの項目取り込み
                SheetNo = DrGetSheetListNo(1, k)

                If SheetNo = -99 Then
                    ' For a row, the header levels run across columns, so j moves right instead of
                    ' down.
                    For j = 0 To DocClass.GetJigenJituDispSuu(1) - 1
                        '項目取込
                        rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + k, 1 + j).MergeArea

                        strAdr = rangeBuff.Address(False, Missing.Value, Excel.XlReferenceStyle.xlA1)
                        If InStr(strAdr, ":") = 0 Then
                            Exit For
                        Else
                            If cntColRow.Length <> 0 Then
                                cntColRow &= ","
                            End If
                            cntColRow &= strAdr
                        End If
                    Next

                    ' The total-row format starts at the row's first header column.
                    rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + k, 1)

                    strAdr = rangeBuff.Address(False, Missing.Value, Excel.XlReferenceStyle.xlA1)

                    ' 表示
                    ListJigenSyoshikiDisplay(10, -3, strAdr, BCnt, 0, 0)
                    Exit For
                End If
            Next

            ' Merge areas gathered for the total row are always merged back, with no count
            ' condition as in the column pass.
            If cntColRow.Length <> 0 Then
                aCell = Split(cntColRow, ",")
                For SheetNo = 0 To UBound(aCell) '最後まで繰り返し
                    'ｱｸﾃｨﾌﾞｾﾙ連結
                    CellMergeCellsCtl(True, aCell(SheetNo))
                Next
            End If
            rangeBuff = Nothing

            '-------------------------------------------------------

            cntColRow = "" : auxCount = 0
            ' Third pass, over columns, for subtotal lines.
            For k = 0 To DocClass.GetDspRetuSuu - 1
                If DisplayCancelPro() = True Then Exit Sub
                'シートテーブルの項目取り込み
                SheetNo = DrGetSheetListNo(2, k)

                If SheetNo < 0 Then
                    ' A negative number other than -99 marks a subtotal column; the number
                    ' identifies its group, so neighbouring columns with the same number belong
                    ' together.
                    If SheetNo <> -99 Then
                        ' 项目开始列
                        If DocClass.GetGroupSup() Then
                            ' When a column of another group starts, the previous group's unmerged
                            ' cells are merged back and the pending list is cleared.
                            If auxCount <> SheetNo AndAlso cntColRow.Length <> 0 Then
                                aCell = Split(cntColRow, ",")
                                For SheetNo = 0 To UBound(aCell)
                                    If aCell(SheetNo).Length <> 0 Then
                                        'ｱｸﾃｨﾌﾞｾﾙ連結
                                        CellMergeCellsCtl(True, aCell(SheetNo))
                                    End If
                                Next
                                cntColRow = "" : auxCount = 0
                            End If
                            SheetNo = Math.Abs(SheetNo)

                            '項目展開数
                            SheetNo = DocClass.GetJigenJituDispSuu(2)

                            For j = 0 To DocClass.GetJigenJituDispSuu(2) - 1
                                '項目取込
                                rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + j, 1 + k).MergeArea

                                strAdr = rangeBuff.Address(False, Missing.Value, Excel.XlReferenceStyle.xlA1)

                                If InStr(strAdr, ":") = 0 Then
                                    Exit For
                                Else

                                    ' A GetSyuukeiRSortCId1 of 0 takes the first cell of the
                                    ' merged area and any other value takes the last, so for
                                    ' "$C2:$E2" the check looks at column C or E.
                                    If DocClass.GetSyuukeiRSortCId1 = 0 Then
                                        rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(Left(strAdr, InStr(strAdr, ":") - 1))
                                    Else
                                        rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(Mid(strAdr, InStr(strAdr, ":") + 1))
                                    End If
                                    SheetNo = rangeBuff.Column
                                    ' SheetNo now holds the worksheet column of that end cell and
                                    ' goes with the anchor to GetDispListIndexId. It is then used
                                    ' as the list position in the comparison below.
                                    AppClass.cSub.GetDispListIndexId(2, SheetNo, DocClass.GetStartkiten)
                                    ' 如果表示
                                    If DrGetSheetListNo(2, k) = DrGetSheetListNo(2, SheetNo) AndAlso DrGetSheetListNo(2, k) = DrGetSheetListNo(2, k + 1) Then
                                        auxCount = DrGetSheetListNo(2, k)

                                        'ｱｸﾃｨﾌﾞｾﾙ連結
                                        CellMergeCellsCtl(False, strAdr)

                                        If cntColRow.Length <> 0 Then
                                            cntColRow &= ","
                                        Else
                                            ' kCell records the first header level unmerged for
                                            ' this group and becomes the row offset of the format.
                                            kCell = j
                                        End If

                                        cntColRow &= strAdr
                                    End If
                                End If
                            Next
                        Else
                            SheetNo = 0 : j = 0
                        End If

                        ' With pending cells the format starts at kCell. Otherwise it starts at j:
                        ' the level where a single cell was met, the level count if the loop ran
                        ' to its end, or 0 when grouping is off.
                        If cntColRow.Length <> 0 Then
                            SheetNo = kCell
                        Else
                            SheetNo = j
                        End If

                        ' The address is taken before the format call because
                        ' ListJigenSyoshikiDisplay works from an address string.
                        rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + SheetNo, 1 + k)

                        strAdr = rangeBuff.Address(False, Missing.Value, Excel.XlReferenceStyle.xlA1)
                        rangeBuff = Nothing

                        ' 表示
                        ListJigenSyoshikiDisplay(4, -4, strAdr, 1, 0, SheetNo)

                    End If

                    ' 項目終了列
                ElseIf cntColRow.Length <> 0 Then
                    ' An ordinary (non-negative) column ends the current group, so its pending
                    ' cells are merged back.
                    aCell = Split(cntColRow, ",")
                    For SheetNo = 0 To UBound(aCell)
                        'ｱｸﾃｨﾌﾞｾﾙ連結
                        If aCell(SheetNo).Length <> 0 Then
                            CellMergeCellsCtl(True, aCell(SheetNo))
                        End If
                    Next
                    cntColRow = "" : auxCount = 0
                End If
            Next

            ' A group that reaches the last column has no later column to close it, so it is
            ' merged back here.
            If cntColRow.Length <> 0 Then
                aCell = Split(cntColRow, ",")
                For SheetNo = 0 To UBound(aCell)
                    'ｱｸﾃｨﾌﾞｾﾙ連結
                    CellMergeCellsCtl(True, aCell(SheetNo))
                Next
            End If

            '-------------------------------------------------------

            BCnt = DocClass.GetSyoShikiKetaId()
            If BCnt = 3 Then
                BCnt = 1
            Else
                BCnt = 2
            End If

            cntColRow = "" : auxCount = 0
            ' Fourth pass, over rows. It mirrors the column pass, but uses GetSyuukeiGSortCId1,
            ' row numbers and header columns.
            For k = 0 To DocClass.GetDspGyoSuu - 1
                If DisplayCancelPro() = True Then Exit Sub
                'シートテーブルの項目取り込み
                SheetNo = DrGetSheetListNo(1, k)

                If SheetNo < 0 Then
                    If SheetNo <> -99 Then
                        ' 项目开始列
                        If DocClass.GetGroupSup() Then
                            If auxCount <> SheetNo AndAlso cntColRow.Length <> 0 Then
                                aCell = Split(cntColRow, ",")
                                For SheetNo = 0 To UBound(aCell)
                                    If aCell(SheetNo).Length <> 0 Then
                                        'ｱｸﾃｨﾌﾞｾﾙ連結
                                        CellMergeCellsCtl(True, aCell(SheetNo))
                                    End If
                                Next
                                cntColRow = "" : auxCount = 0
                            End If
                            SheetNo = Math.Abs(SheetNo)

                            '項目展開数
                            SheetNo = DocClass.GetJigenJituDispSuu(1)

                            For j = 0 To DocClass.GetJigenJituDispSuu(1) - 1
                                '項目取込
                                rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + k, 1 + j).MergeArea

                                strAdr = rangeBuff.Address(False, Missing.Value, Excel.XlReferenceStyle.xlA1)

                                If InStr(strAdr, ":") = 0 Then
                                    Exit For
                                Else

                                    ' 小計は最後の場合
                                    If DocClass.GetSyuukeiGSortCId1 = 0 Then
                                        rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(Left(strAdr, InStr(strAdr, ":") - 1))
                                    Else
                                        rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(Mid(strAdr, InStr(strAdr, ":") + 1))
                                    End If
                                    ' For rows, the row of the chosen end cell is the position
                                    ' checked against this row's list number.
                                    SheetNo = rangeBuff.Row
                                    AppClass.cSub.GetDispListIndexId(1, SheetNo, DocClass.GetStartkiten)
                                    ' 如果表示
                                    If DrGetSheetListNo(1, k) = DrGetSheetListNo(1, SheetNo) AndAlso DrGetSheetListNo(1, k) = DrGetSheetListNo(1, k + 1) Then
                                        auxCount = DrGetSheetListNo(1, k)

                                        'ｱｸﾃｨﾌﾞｾﾙ連結
                                        CellMergeCellsCtl(False, strAdr)

                                        If cntColRow.Length <> 0 Then
                                            cntColRow &= ","
                                        Else
                                            kCell = j
                                        End If

                                        cntColRow &= strAdr
                                    End If
                                End If
                            Next
                        Else
                            SheetNo = 0 : j = 0
                        End If

                        If cntColRow.Length <> 0 Then
                            SheetNo = kCell
                        Else
                            SheetNo = j
                        End If

                        rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + k, 1 + SheetNo)

                        strAdr = rangeBuff.Address(False, Missing.Value, Excel.XlReferenceStyle.xlA1)
                        rangeBuff = Nothing

                        ' 表示
                        If BCnt = 1 Then
                            ' Setting 3 (BCnt 1) formats subtotal rows with style 5; every other
                            ' setting uses style 2.
                            ListJigenSyoshikiDisplay(3, -4, strAdr, 5, 0, SheetNo)
                        Else
                            ListJigenSyoshikiDisplay(3, -4, strAdr, 2, 0, SheetNo)
                        End If
                    End If
                ElseIf cntColRow.Length <> 0 Then
                    aCell = Split(cntColRow, ",")
                    For SheetNo = 0 To UBound(aCell)
                        'ｱｸﾃｨﾌﾞｾﾙ連結
                        If aCell(SheetNo).Length <> 0 Then
                            CellMergeCellsCtl(True, aCell(SheetNo))
                        End If
                    Next
                    cntColRow = "" : auxCount = 0
                End If
            Next

            If cntColRow.Length <> 0 Then
                aCell = Split(cntColRow, ",")
                For SheetNo = 0 To UBound(aCell)
                    'ｱｸﾃｨﾌﾞｾﾙ連結
                    CellMergeCellsCtl(True, aCell(SheetNo))
                Next
            End If

        End If

        ' Only format setting 4 reaches the auto-fit; any other value leaves the sheet as it is
        ' here.
        If DocClass.GetSyoShikiKetaId() <> 5 Then
            BCnt = DocClass.GetSyoShikiKetaId()
            If BCnt = 4 Then
                '小計行を追加

                rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, 1)

                'テーブルの先頭位置記憶
                j = rangeBuff.Row
                ' Cells(2,2) is one row below and one column to the right of the dimension anchor.
                rangeBuff = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetJigenkiten).Cells(2, 2)

                If DocClass.GetSyuukeiLayout = 0 Then
                    ' Cells(1, 1 - n) moves n columns left. With layout 0, the range therefore
                    ' begins n columns further left, where n is the count for dimension 5.
                    rangeBuff = rangeBuff.Cells(1, 1 - DocClass.GetJigenJituDispSuu(5))
                End If

                kCell = rangeBuff.Row
                ' Example: the table's top row is 3 and the anchor is D10. Cells(2,2) is E11, so
                ' kCell is 11 - 3 = 8.
                kCell -= j 'テーブルの長さ
                If DocClass.GetSyuukeiLayout = 0 Then
                    ' Both branches move up kCell rows to the table's top row. In the example,
                    ' Cells(-7,1) gives E3; with layout 0 and n = 2 it goes from C11 to C3, and
                    ' the range becomes "$C3:" plus the end anchor.
                    rangeBuff = rangeBuff.Cells(1 - kCell, 1)
                Else
                    rangeBuff = rangeBuff.Cells(1 - kCell, 1)
                End If
                strAdr = rangeBuff.Address(False, Missing.Value, Excel.XlReferenceStyle.xlA1)
                rangeBuff = Nothing

                strAdr &= ":"
                strAdr &= DocClass.GetEndkiten

                ' The range is selected because the auto-fit works on the current Selection; the
                ' old selection is lost.
                AppClass.ThisApplication.ActiveSheet.Range(strAdr).Select()

                AppClass.ThisApplication.Selection.Columns.AutoFit()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Ctl True merges the given address and False unmerges it; an empty address does nothing.
    ''' Alerts are off while MergeCells is set, so Excel's prompt about dropping values when merging
    ''' does not stop the run, and on again afterwards. The range is left selected.
    ''' </summary>
    Private Sub CellMergeCellsCtl(ByVal Ctl As Boolean, ByVal cell As String)
        If cell.Length <> 0 Then
            AppClass.ThisApplication.DisplayAlerts = False

            AppClass.ThisApplication.ActiveSheet.Range(cell).Select()

            AppClass.ThisApplication.Selection.MergeCells = Ctl

            AppClass.ThisApplication.Application.DisplayAlerts = True
        End If
    End Sub

#End Region

End Class
