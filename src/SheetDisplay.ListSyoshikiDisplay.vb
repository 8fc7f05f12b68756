' Applies per-item formatting, or registers item patterns, across a report block on the active
' Excel sheet. Every target cell is found by offsetting from the anchor range GetStartkiten.
' ListSyoshikiDisplay works in phases: C-axis headers, Y-axis headers, detail items, and, when
' Para is 0, extra passes over rows and columns with negative list numbers plus column-width
' fitting. Each cell offset becomes an A1 address that goes, with an item index, to
' ListJigenSyoshikiDisplay when Para is 0 and to ItemPatternDisplay otherwise. Each item loop
' checks DisplayCancelPro, and a True result returns from the routine, skipping all later phases.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Partial Public Class SheetDisplay
    Implements IDisposable
#Region "一覧表示処理関連"

    '一覧表示処理
    Private Sub ListSyoshikiDisplay(ByVal Para As Integer)
        ' Start_y holds the column offset (C axis) or row offset (Y axis) where a header block
        ' begins. It is reused later for the first detail group position and for the anchor's
        ' sheet row.
        Dim Start_y As Integer
        Dim shiteikiten As String
        Dim CGX As Integer
        ' Format digit id passed to the detail calls. It may be reduced from GetSyoShikiKetaId,
        ' and it is recomputed before the list-number passes.
        Dim ShoshikiKeta As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim maxKeta As Integer
        ' Starts at -2, meaning no column-width step. The two multi-row detail branches set it to
        ' -1 and raise it to the largest GetSyoShikiKeta2 they meet, which selects AutoFit or a
        ' fixed ColumnWidth at the end.
        Dim belowLine As Integer
        Dim shoshikiTemp As Excel.Range
        belowLine = -2
        'C指定時
        If DocClass.GetCSyoshikiAll = True Then
            'C軸の時
            If DocClass.GetJigenJituDispSuu(2) <> 0 Then
                ' Example with GetJigenJituDispSuu(1)=3 and (5)=2: layout 1 gives 2,
                ' SpaceRowDelete 0 gives 3, otherwise 4.
                If DocClass.GetSyuukeiLayout = 1 Then
                    Start_y = DocClass.GetJigenJituDispSuu(1) - 1
                ElseIf DocClass.GetSpaceRowDelete = 0 Then
                    Start_y = DocClass.GetJigenJituDispSuu(1)
                Else
                    Start_y = DocClass.GetJigenJituDispSuu(1) + DocClass.GetJigenJituDispSuu(5) - 1
                End If
                ' Under layout 1 with a first count of 0, the value would be -1. Clamping keeps
                ' the Cells column index at 1 or more.
                If Start_y < 0 Then Start_y = 0
                ' Cells on a Range is 1-based and relative to its top-left cell, so this is
                ' Start_y columns right of the anchor on the anchor's row. Address(False) makes
                ' the row relative and keeps the column absolute, so anchor B2 with Start_y 4
                ' gives "$F2".
                shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, 1 + Start_y)
                shiteikiten = shoshikiTemp.Address(False)
                shoshikiTemp = Nothing
                If Para = 0 Then
                    ' When all C items share one format, a single call with the fixed arguments 9
                    ' and -5 at the first header cell covers them.
                    ListJigenSyoshikiDisplay(9, -5, shiteikiten, 1, 1, 0)
                Else
                    ItemPatternDisplay(9, -5, shiteikiten)
                End If
            End If
        Else
            ' CGX counts only the C items actually placed, so placed items fill consecutive rows
            ' down from the anchor even when some items are skipped.
            CGX = 0
            '軸の間隔
            If DocClass.GetSyuukeiLayout = 1 Then
                '縦軸を集計する場合
                Start_y = DocClass.GetJigenJituDispSuu(1) - 1
            ElseIf DocClass.GetSpaceRowDelete() = 0 Then
                Start_y = DocClass.GetJigenJituDispSuu(1)
            Else
                Start_y = DocClass.GetJigenJituDispSuu(1) + DocClass.GetJigenJituDispSuu(5) - 1
            End If
            If Start_y < 0 Then Start_y = 0
            ' j counts positions for which GetMdiActionStatus(5, CGX, 1) returns 1. Starting at -1
            ' makes the first hit index 0, and j selects both the GetSortId entry and the item
            ' index.
            j = -1
            For k = 0 To DocClass.GetJigenSuu(2) - 1
                ' A cancel returns from the whole routine, so the progress marker and all later
                ' phases are skipped.
                If DisplayCancelPro() Then Return

                If DocClass.GetMdiActionStatus(5, CGX, 1) = 1 Then
                    j = j + 1
                End If
                ' Only items whose sort id is 0 get a cell. Skipped items leave CGX unchanged, so
                ' the next status lookup uses the same position.
                If DocClass.GetSortId(2, 1, j) = 0 Then
                    shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + CGX, 1 + Start_y)
                    shiteikiten = shoshikiTemp.Address(False)
                    shoshikiTemp = Nothing
                    If Para = 0 Then
                        ' C-axis item indices sit 64 above the Y-axis indices (GetJigenTotal + j),
                        ' and detail indices start at GetJigenTotal + 128. For example,
                        ' GetJigenTotal 10 with j 2 gives 76.
                        ListJigenSyoshikiDisplay(2, DocClass.GetJigenTotal + 64 + j, shiteikiten, 1, 1, 0)
                    Else
                        ItemPatternDisplay(2, DocClass.GetJigenTotal + 64 + j, shiteikiten)
                    End If
                    CGX = CGX + 1
                End If
            Next k
        End If
        ' Progress marker once the C-axis phase is finished; it is only set when formatting.
        If Para = 0 Then shprogressCount = 55
        'Ｙ軸表示
        If DocClass.GetJSyoshikiAll = True Then
            '上記動作を行う
            If DocClass.GetJigenJituDispSuu(1) <> 0 Then
                ' Mirrors the C-axis start rules but uses the second count, plus the fourth count
                ' under layout 1. For example, (2)=2 and (4)=3 under layout 1 give 4.
                If DocClass.GetSyuukeiLayout = 1 Then
                    '横軸を集計する場合
                    Start_y = DocClass.GetJigenJituDispSuu(2) + DocClass.GetJigenJituDispSuu(4) - 1
                ElseIf DocClass.GetSpaceRowDelete() = 0 Then
                    Start_y = DocClass.GetJigenJituDispSuu(2)
                Else
                    Start_y = DocClass.GetJigenJituDispSuu(2) - 1
                End If
                ' Row offset Start_y in the anchor's column, so anchor B2 with Start_y 4 gives
                ' "$B6".
                shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + Start_y, 1)
                shiteikiten = shoshikiTemp.Address(False)
                shoshikiTemp = Nothing
                If Para = 0 Then
                    ListJigenSyoshikiDisplay(8, -1, shiteikiten, 1, 1, 0)
                Else
                    ItemPatternDisplay(8, -1, shiteikiten)
                End If
            End If
        Else
            ' Y items run across columns. CGX is the column offset of the next placed item, and j
            ' counts hits of GetMdiActionStatus(4, ...).
            CGX = 0
            If DocClass.GetSyuukeiLayout = 1 Then
                '横軸を集計する場合
                Start_y = DocClass.GetJigenJituDispSuu(2) + DocClass.GetJigenJituDispSuu(4) - 1
            ElseIf DocClass.GetSpaceRowDelete() = 0 Then
                Start_y = DocClass.GetJigenJituDispSuu(2)
            Else
                Start_y = DocClass.GetJigenJituDispSuu(2) - 1
            End If
            j = -1
            For k = 0 To DocClass.GetJigenSuu(1) - 1
                If DisplayCancelPro() Then Return
                If DocClass.GetMdiActionStatus(4, CGX, 1) = 1 Then
                    j = j + 1
                End If
                ' Same sort-id-0 filter as the C axis, using the Y-axis table.
                If DocClass.GetSortId(1, 1, j) = 0 Then
                    shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + Start_y, 1 + CGX)
                    shiteikiten = shoshikiTemp.Address(False)
                    shoshikiTemp = Nothing
                    If Para = 0 Then
                        ' Y-axis indices are GetJigenTotal + j, below the C-axis block.
                        ListJigenSyoshikiDisplay(1, DocClass.GetJigenTotal + j, shiteikiten, 1, 1, 0)
                    Else
                        ItemPatternDisplay(1, DocClass.GetJigenTotal + j, shiteikiten)
                    End If
                    CGX = CGX + 1
                End If
            Next
        End If
        ' Progress marker after the Y-axis phase.
        If Para = 0 Then shprogressCount = 60
        '明細表示
        ShoshikiKeta = DocClass.GetSyoShikiKetaId
        ' Digit id 3 falls back to 1 unless GetGSyoshiki is True. The reduced value feeds the
        ' detail calls and gates the column-width step.
        If ShoshikiKeta = 3 Then
            If DocClass.GetGSyoshiki() = False Then ShoshikiKeta = 1
        End If
        ' Here j and CGX already include the +1, so Cells(j, CGX) is the same first detail cell
        ' that the other branches reach with Cells(1 + count, 1 + count).
        If DocClass.GetSSyoshikiAll = True Then
            '上記動作を行う
            j = DocClass.GetJigenJituDispSuu(2) + 1
            CGX = DocClass.GetJigenJituDispSuu(1) + 1
            ' Under layout 1 with no Y-axis columns, the detail block starts one column further
            ' right.
            If DocClass.GetJigenJituDispSuu(1) = 0 Then
                If DocClass.GetSyuukeiLayout = 1 Then
                    '縦軸を集計する場合
                    CGX = CGX + 1
                End If
            End If
            If Para = 0 Then
                shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(j, CGX)
                shiteikiten = shoshikiTemp.Address(False)
                ListJigenSyoshikiDisplay(7, -2, shiteikiten, ShoshikiKeta, 1, 0)
            Else
                ' For item patterns under layout 0 without SpaceRowDelete, the target moves one
                ' row down.
                If DocClass.GetSyuukeiLayout = 0 Then
                    If DocClass.GetSpaceRowDelete() = 0 Then
                        j = j + 1
                    Else
                        If DocClass.GetJigenJituDispSuu(1) <> 0 Then
                        End If
                    End If
                End If
                shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(j, CGX)
                shiteikiten = shoshikiTemp.Address(False)
                ItemPatternDisplay(7, -2, shiteikiten)
            End If
            shoshikiTemp = Nothing
        Else
            ' Chooses the detail layout. The fourth count is the row step of a detail group and
            ' the fifth count is its column step; each is either at most 1 or larger.
            If DocClass.GetJigenJituDispSuu(4) <= 1 Then
                If DocClass.GetJigenJituDispSuu(5) <= 1 Then
                    '2011-06-09ここから
                    '縦、横一列ずつの帳票のとき
                    For i = 0 To DocClass.GetJigenSuu(3) - 1
                        If DisplayCancelPro() Then Return
                        ' Items with sort id 1 are skipped. Every remaining item targets the same
                        ' first detail cell because j and CGX are reset on each pass, so the
                        ' item-pattern row shift never accumulates.
                        If DocClass.GetSortId(3, 2, i) <> 1 Then
                            j = DocClass.GetJigenJituDispSuu(2)
                            CGX = DocClass.GetJigenJituDispSuu(1)
                            If DocClass.GetJigenJituDispSuu(1) = 0 Then
                                If DocClass.GetSyuukeiLayout = 1 Then
                                    '縦軸を集計する場合
                                    CGX = CGX + 1
                                End If
                            End If
                            If Para = 0 Then
                                shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + j, 1 + CGX)
                                shiteikiten = shoshikiTemp.Address(False)
                                ListJigenSyoshikiDisplay(7, DocClass.GetJigenTotal + 64 + 64 + i, shiteikiten, ShoshikiKeta, 1, 0)
                            Else
                                If DocClass.GetSyuukeiLayout = 0 Then
                                    If DocClass.GetSpaceRowDelete() = 0 Then
                                        j = j + 1
                                    Else
                                        If DocClass.GetJigenJituDispSuu(1) <> 0 Then
                                        End If
                                    End If
                                End If
                                shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + j, 1 + CGX)
                                shiteikiten = shoshikiTemp.Address(False)
                                ItemPatternDisplay(7, DocClass.GetJigenTotal + 64 + 64 + i, shiteikiten)
                            End If
                            shoshikiTemp = Nothing
                        End If
                    Next i
                    '2011-06-09ここまで
                Else
                    '縦軸複数列横一列の帳票の時
                    j = DocClass.GetJigenJituDispSuu(1)
                    ' j is a column offset here, moved right by one under layout 1 when there are
                    ' no Y-axis columns.
                    If DocClass.GetJigenJituDispSuu(1) = 0 Then
                        If DocClass.GetSyuukeiLayout = 1 Then
                            '縦軸を集計する場合
                            j = j + 1
                        End If
                    End If
                    ' CGX is the row offset of the detail row. Under layout 0 it moves down one
                    ' when there are no Y-axis columns and no SpaceRowDelete.
                    CGX = DocClass.GetJigenJituDispSuu(2)
                    If DocClass.GetSyuukeiLayout = 0 Then
                        If DocClass.GetJigenJituDispSuu(1) = 0 Then
                            If DocClass.GetSpaceRowDelete() = 0 Then
                                CGX = CGX + 1
                            End If
                        End If
                    End If
                    ' Start_y remembers the first column group, so only that group registers
                    ' patterns when not aggregating.
                    Start_y = j
                    ' Walks column groups of width GetJigenJituDispSuu(5), and places items whose
                    ' GetSyuukeiDY equals k at offset k. For example, start 2, width 3 and 7
                    ' display columns give groups at 2 and 5, and column 7 is skipped.
                    Do While j < DocClass.GetDspRetuSuu
                        For k = 0 To DocClass.GetJigenJituDispSuu(5) - 1
                            For i = 0 To DocClass.GetJigenSuu(3) - 1
                                If DisplayCancelPro() Then Return
                                If DocClass.GetSyuukeiDY(i) = k Then
                                    ' Cells past the last display column are skipped, so a partial
                                    ' final group only receives the offsets that fit.
                                    If j + k < DocClass.GetDspRetuSuu Then
                                        shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + CGX, 1 + j + k)
                                        shiteikiten = shoshikiTemp.Address(False)
                                        If Para = 0 Then
                                            ListJigenSyoshikiDisplay(11, DocClass.GetJigenTotal + 64 + 64 + i, shiteikiten, ShoshikiKeta, 1, 0)
                                        Else
                                            ' Under layout 1, every group registers with pattern
                                            ' kind 1.
                                            If DocClass.GetSyuukeiLayout = 1 Then
                                                ItemPatternDisplay(1, DocClass.GetJigenTotal + 64 + 64 + i, shiteikiten)
                                            Else
                                                '集計しない場合は1列目のみアイテムパターンを登録する
                                                If j < Start_y + DocClass.GetJigenJituDispSuu(5) Then
                                                    ItemPatternDisplay(3, DocClass.GetJigenTotal + 64 + 64 + i, shiteikiten)
                                                End If
                                            End If
                                        End If
                                        shoshikiTemp = Nothing
                                    End If
                                End If
                            Next i
                        Next k
                        j = j + DocClass.GetJigenJituDispSuu(5)
                    Loop
                End If
            ElseIf DocClass.GetJigenJituDispSuu(5) <= 1 Then
                '横軸複数行縦一列の帳票の時
                belowLine = -1
                ' Under layout 1, rows start at the second count. Otherwise rule lines are drawn
                ' first (Para 0 only), and rows start one lower unless SpaceRowDelete is above 0.
                If DocClass.GetSyuukeiLayout = 1 Then
                    j = DocClass.GetJigenJituDispSuu(2)
                Else
                    If Para = 0 Then SyuukeiListKeisenDisplay(2)
                    j = DocClass.GetJigenJituDispSuu(2) + 1
                    If DocClass.GetSpaceRowDelete() > 0 Then
                        j = j - 1
                    End If
                End If
                CGX = DocClass.GetJigenJituDispSuu(1)
                If DocClass.GetJigenJituDispSuu(1) = 0 Then
                    If DocClass.GetSyuukeiLayout = 1 Then
                        '縦軸を集計する場合
                        CGX = CGX + 1
                    End If
                End If
                ' First row group, used below to limit pattern registration under layout 1.
                Start_y = j
                ' Walks row groups of height GetJigenJituDispSuu(4), placing items whose
                ' GetSyuukeiDX equals k. For example, start 3, height 2 and 8 display rows give
                ' groups at 3, 5 and 7, and row 8 is skipped.
                Do While j < DocClass.GetDspGyoSuu
                    For k = 0 To DocClass.GetJigenJituDispSuu(4) - 1
                        For i = 0 To DocClass.GetJigenSuu(3) - 1
                            If DisplayCancelPro() Then Return
                            If DocClass.GetSyuukeiDX(i) = k Then
                                If j + k < DocClass.GetDspGyoSuu Then
                                    shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + j + k, 1 + CGX)
                                    shiteikiten = shoshikiTemp.Address(False)
                                    If Para = 0 Then
                                        ListJigenSyoshikiDisplay(5, DocClass.GetJigenTotal + 64 + 64 + i, shiteikiten, ShoshikiKeta, 1, 0)
                                        ' Keeps the largest GetSyoShikiKeta2 among placed items
                                        ' and ignores -1. If every item gives -1, belowLine stays
                                        ' -1 and the columns are AutoFit later.
                                        If DocClass.GetSyoShikiKeta2(DocClass.GetJigenTotal + 64 + 64 + i) <> -1 Then
                                            If belowLine < DocClass.GetSyoShikiKeta2(DocClass.GetJigenTotal + 64 + 64 + i) Then
                                                belowLine = DocClass.GetSyoShikiKeta2(DocClass.GetJigenTotal + 64 + 64 + i)
                                            End If
                                        End If
                                    Else
                                        ' Layout 1 registers only the first row group with kind 5.
                                        ' Layout 0 registers every group with kind 4.
                                        If DocClass.GetSyuukeiLayout = 1 Then
                                            If j < Start_y + DocClass.GetJigenJituDispSuu(4) Then
                                                ItemPatternDisplay(5, DocClass.GetJigenTotal + 64 + 64 + i, shiteikiten)
                                            End If
                                        Else
                                            ItemPatternDisplay(4, DocClass.GetJigenTotal + 64 + 64 + i, shiteikiten)
                                        End If
                                    End If
                                    shoshikiTemp = Nothing
                                End If
                            End If
                        Next i
                    Next k
                    j = j + DocClass.GetJigenJituDispSuu(4)
                Loop
            Else
                '縦軸複数行横軸複数列の帳票の時
                belowLine = -1
                ' j is the column offset of the current column group; CGX below is the starting
                ' row offset.
                j = DocClass.GetJigenJituDispSuu(1)
                If DocClass.GetJigenJituDispSuu(1) = 0 Then
                    If DocClass.GetSyuukeiLayout = 1 Then
                        '縦軸を集計する場合
                        j = j + 1
                    End If
                End If
                ' Draws rule lines of kind 1 under layout 1 and kind 2 otherwise, before any
                ' detail cell is formatted.
                If DocClass.GetSyuukeiLayout = 1 Then
                    If Para = 0 Then SyuukeiListKeisenDisplay(1)
                    CGX = DocClass.GetJigenJituDispSuu(2)
                Else
                    If Para = 0 Then SyuukeiListKeisenDisplay(2)
                    CGX = DocClass.GetJigenJituDispSuu(2) + 1
                    If DocClass.GetSpaceRowDelete() > 0 Then
                        CGX = CGX - 1
                    End If
                End If
                Start_y = j
                Do While j < DocClass.GetDspRetuSuu
                    For i = 0 To DocClass.GetJigenSuu(3) - 1
                        If Para = 0 Then
                            ' VB's / is floating-point division, so 4 detail items give 62.5. The
                            ' same value is set on every iteration.
                            shprogressCount = 60 + 10 / DocClass.GetJigenSuu(3)
                        End If
                        If DocClass.GetSortId(3, 2, i) <> 1 Then
                            ' The bounds are evaluated once. k steps down in row-group strides
                            ' from 0 to DspGyoSuu - CGX - (4). For example, 10 rows, CGX 2 and
                            ' stride 2 give k = 0, 2, 4, 6.
                            For k = 0 To DocClass.GetDspGyoSuu - CGX - DocClass.GetJigenJituDispSuu(4) Step DocClass.GetJigenJituDispSuu(4)
                                If DisplayCancelPro() Then Return
                                If DocClass.GetSortId(3, 2, i) <> 1 AndAlso j + DocClass.GetSyuukeiDY(i) < DocClass.GetDspRetuSuu Then
                                    ' The row is CGX + GetSyuukeiDX(i) + k and the column is j +
                                    ' GetSyuukeiDY(i), so each item keeps its position inside
                                    ' every repeated group.
                                    shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + CGX + DocClass.GetSyuukeiDX(i) + k, 1 + j + DocClass.GetSyuukeiDY(i))
                                    shiteikiten = shoshikiTemp.Address(False)
                                    shoshikiTemp = Nothing
                                    If Para = 0 Then
                                        ListJigenSyoshikiDisplay(6, DocClass.GetJigenTotal + 64 + 64 + i, shiteikiten, ShoshikiKeta, 1, 0)
                                        If DocClass.GetSyoShikiKeta2(DocClass.GetJigenTotal + 64 + 64 + i) <> -1 Then
                                            If belowLine < DocClass.GetSyoShikiKeta2(DocClass.GetJigenTotal + 64 + 64 + i) Then
                                                belowLine = DocClass.GetSyoShikiKeta2(DocClass.GetJigenTotal + 64 + 64 + i)
                                            End If
                                        End If
                                    Else
                                        ' Under layout 1, patterns are registered only for the
                                        ' first row group (k below the stride). Otherwise they are
                                        ' registered only for the first column group.
                                        If DocClass.GetSyuukeiLayout = 1 Then
                                            If k < DocClass.GetJigenJituDispSuu(4) Then
                                                ItemPatternDisplay(6, DocClass.GetJigenTotal + 64 + 64 + i, shiteikiten)
                                            End If
                                        Else
                                            If j < Start_y + DocClass.GetJigenJituDispSuu(5) Then
                                                ItemPatternDisplay(6, DocClass.GetJigenTotal + 64 + 64 + i, shiteikiten)
                                            End If
                                        End If
                                    End If
                                End If
                            Next k
                        End If
                    Next i
                    ' Moves to the next column group.
                    j = j + DocClass.GetJigenJituDispSuu(5)
                Loop
            End If
            '階層軸作成処理
            If Para = 0 Then
                ' Runs only when one of the two multi-row branches ran (belowLine is no longer -2)
                ' and the effective digit id is 1. The span from the first detail cell to
                ' GetEndkiten is then AutoFit or given the largest width found.
                If DocClass.GetSyoShikiKetaId <> 5 Then
                    If belowLine <> -2 And ShoshikiKeta = 1 Then
                        j = DocClass.GetJigenJituDispSuu(2) + 1
                        CGX = DocClass.GetJigenJituDispSuu(1) + 1
                        shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(j, CGX)
                        shiteikiten = shoshikiTemp.Address(False)
                        ' Builds a range reference such as "$C4:" followed by GetEndkiten.
                        shiteikiten = shiteikiten + ":"
                        shiteikiten = shiteikiten & DocClass.GetEndkiten
                        shoshikiTemp = Nothing
                        ' Selecting on ActiveSheet lets Selection act on that span, and it leaves
                        ' the span selected.
                        AppClass.ThisApplication.ActiveSheet.Range(shiteikiten).Select()
                        If belowLine = -1 Then
                            AppClass.ThisApplication.Selection.Columns.AutoFit()
                        Else
                            AppClass.ThisApplication.Selection.ColumnWidth = belowLine
                        End If
                    End If
                End If
            End If
        End If
        If Para = 0 Then
            ' Recomputed from GetSyoShikiKetaId, ignoring the earlier fallback: id 3 maps to 1 and
            ' every other id maps to 2.
            ShoshikiKeta = DocClass.GetSyoShikiKetaId
            If ShoshikiKeta = 3 Then
                ShoshikiKeta = 1
            Else
                ShoshikiKeta = 2
            End If
            If DocClass.GetGSyoshiki() = True Then
                '税込み集計、割戻し集計の場合
                '再表示の決定
                For CGX = 0 To DocClass.GetDspRetuSuu() - 1
                    If DisplayCancelPro() Then Return
                    j = DrGetSheetListNo(2, CGX)
                    If j = -99 Then
                        shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, 1 + CGX)
                        shiteikiten = shoshikiTemp.Address(False)
                        shoshikiTemp = Nothing
                        ListJigenSyoshikiDisplay(4, -3, shiteikiten, 11, 0, 0)
                    End If
                Next CGX
                ' Only the first row with -99 is formatted, because of Exit For. Its argument is
                ' ShoshikiKeta + 10, so 11 or 12.
                For CGX = 0 To DocClass.GetDspGyoSuu() - 1
                    If DisplayCancelPro() Then Return
                    j = DrGetSheetListNo(1, CGX)
                    If j = -99 Then
                        shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + CGX, 1)
                        shiteikiten = shoshikiTemp.Address(False)
                        shoshikiTemp = Nothing
                        ListJigenSyoshikiDisplay(10, -3, shiteikiten, ShoshikiKeta + 10, 0, 0)
                        Exit For
                    End If
                Next CGX
                ' Columns with other negative list numbers get -4. Because -99 is excluded, no
                ' column is formatted by both column passes.
                For CGX = 0 To DocClass.GetDspRetuSuu() - 1
                    If DisplayCancelPro() Then Return
                    j = DrGetSheetListNo(2, CGX)
                    If j < 0 Then
                        If j <> -99 Then
                            shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, 1 + CGX)
                            shiteikiten = shoshikiTemp.Address(False)
                            shoshikiTemp = Nothing
                            ListJigenSyoshikiDisplay(4, -4, shiteikiten, 11, 0, 0)
                        End If
                    End If
                Next CGX
                For CGX = 0 To DocClass.GetDspGyoSuu() - 1
                    If DisplayCancelPro() Then Return
                    j = DrGetSheetListNo(1, CGX)
                    If j < 0 Then
                        If j <> -99 Then
                            shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + CGX, 1)
                            shiteikiten = shoshikiTemp.Address(False)
                            shoshikiTemp = Nothing
                            ' Rows with other negative list numbers use 15 when the id was 3 and
                            ' 12 otherwise.
                            If ShoshikiKeta = 1 Then
                                ListJigenSyoshikiDisplay(3, -4, shiteikiten, 15, 0, 0)
                            Else
                                ListJigenSyoshikiDisplay(3, -4, shiteikiten, 12, 0, 0)
                            End If
                        End If
                    End If
                Next CGX
            End If
        End If
        If Para = 0 Then
            ' Final AutoFit for digit id 4. It runs whichever detail branch was taken.
            If DocClass.GetSyoShikiKetaId <> 5 Then
                ShoshikiKeta = DocClass.GetSyoShikiKetaId
                If ShoshikiKeta = 4 Then
                    shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, 1)
                    ' Start_y now holds the anchor's sheet row, not an offset.
                    Start_y = shoshikiTemp.Row
                    ' Cells(2, 2) is one row down and one column right of GetJigenkiten. Under
                    ' layout 0, Cells(1, 1 - n) then shifts n columns left, where n is the fifth
                    ' count.
                    shoshikiTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetJigenkiten).Cells(2, 2)
                    If DocClass.GetSyuukeiLayout = 0 Then
                        shoshikiTemp = shoshikiTemp.Cells(1, 1 - DocClass.GetJigenJituDispSuu(5))
                    End If
                    maxKeta = shoshikiTemp.Row
                    ' Row distance down to the anchor. Cells(1 - maxKeta, 1) moves up that many
                    ' rows, onto the anchor's row. For example, anchor row 3, GetJigenkiten D6,
                    ' layout 0 and n 2 give E7, then C7, then maxKeta 4, landing on C3.
                    maxKeta = maxKeta - Start_y
                    If DocClass.GetSyuukeiLayout = 0 Then
                        shoshikiTemp = shoshikiTemp.Cells(1 - maxKeta, 1)
                    Else
                        shoshikiTemp = shoshikiTemp.Cells(1 - maxKeta, 1)
                    End If
                    shiteikiten = shoshikiTemp.Address(False)
                    shoshikiTemp = Nothing
                    shiteikiten = shiteikiten + ":"
                    shiteikiten = shiteikiten & DocClass.GetEndkiten
                    ' AutoFits the columns from that cell through GetEndkiten, leaving the span
                    ' selected.
                    AppClass.ThisApplication.ActiveSheet.Range(shiteikiten).Select()
                    AppClass.ThisApplication.Selection.Columns.AutoFit()
                End If
            End If
        End If
    End Sub
#End Region


End Class
