' Applies the default coloring to the displayed table on the active Excel sheet. It works out cell
' ranges as offsets from the start cell that GetStartkiten returns and turns each into an A1
' address. Each address goes to DocClass.DefultColorStart with a kind number: 4 and 3 for row
' headers, 2 and 1 for column headers, 6 for item names, 8 and 7 for footer lines, and 5 for the
' summary area, processed in that order. Layout counts and flags read from DocClass decide each
' range's size and position. Most loops poll DisplayCancelPro and leave at once, so a cancelled
' run can leave the coloring partly applied.
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.OleDb
Imports Microsoft.Office.Interop.Excel
Imports System.Math
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Datalizer.AppClass
Imports Datalizer.DocClass

Partial Public Class SheetDisplay
    Implements IDisposable

#Region " デフォルト時の項目色付け "
    ''' <summary>
    ''' Every range below is built with Range(start).Cells(row, col), where Cells is 1-based and
    ''' relative to the start cell. Cells(1 + r, 1 + c) therefore means r rows down and c columns
    ''' right of it. Spans are sent as "first:last" address strings.
    ''' </summary>
    Private Sub DefultPatternDisplay()
        Dim mCount As Integer
        Dim kCount As Integer
        Dim i As Integer
        Dim j As Integer
        Dim iEndRetu As Integer
        Dim iEndGyou As Integer
        Dim mAddLoop As Integer

        'デフォルト色付け 行項目
        i = 0
        ' iEndRetu is the column offset from the start cell at which each row header's cells are
        ' read. Example: layout 0 with GetSpaceRowDelete() = 1, GetJigenJituDispSuu(1) = 2 and
        ' GetJigenJituDispSuu(5) = 3 gives 2 + 3 - 1 = 4.
        If GetSyuukeiLayout = 1 Then
            iEndRetu = GetJigenJituDispSuu(1) - 1
        Else
            If GetSpaceRowDelete() = 0 Then
                iEndRetu = GetJigenJituDispSuu(1)
            Else
                iEndRetu = GetJigenJituDispSuu(1) + GetJigenJituDispSuu(5) - 1
            End If
        End If
        ' Layout 1 with GetJigenJituDispSuu(1) = 0 would give -1. Clamping to 0 keeps the offset
        ' on or right of the start column.
        If iEndRetu < 0 Then
            iEndRetu = 0
        End If
        ' Both counters start at -1, so the first status hit brings them to 0 and they can serve
        ' directly as zero-based positions.
        mCount = -1
        kCount = -1
        Dim rng As Excel.Range
        ' mAddLoop only bounds the pass. The sheet row offset is i, which advances only for
        ' entries whose GetSortId is 0, so skipped entries leave no gap in the rows.
        For mAddLoop = 0 To GetJigenSuu(2) - 1
            ' Cancelling returns immediately. Ranges already passed to DefultColorStart stay
            ' colored and the later sections are not run.
            If DisplayCancelPro() = True Then
                Exit Sub
            End If
            ' The status is looked up by i, the count of rows placed so far, not by mAddLoop.
            If GetMdiActionStatus(5, i, 1) = 1 Then
                mCount += 1
            End If
            ' Only entries with GetSortId 0 get a row. kCount then counts the placed rows whose
            ' status is 1 and is passed to DefultColorStart as the position.
            If GetSortId(2, 1, mCount) = 0 Then
                If GetMdiActionStatus(5, i, 1) = 1 Then
                    kCount += 1
                End If
                ' Example: with start cell B3, i = 2 and iEndRetu = 1, Cells(3, 2) is C5.
                rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + i, 1 + iEndRetu)
                ' sendstr starts at 0 and goes into LinkSummaryColUpDate3 with the cell. Whatever
                ' value it holds afterwards is subtracted from iEnd below, only when
                ' cSub.MultiRunMode is 4.
                Dim sendstr As Integer = 0
                rng = LinkSummaryColUpDate3(rng, sendstr)
                Dim mAddress As String
                ' Address(False) makes the row relative and leaves the column absolute (the
                ' default), for example "$C5". Range(mAddress) can then look the same cell up
                ' again.
                mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                Dim iEnd As Integer
                ' The kind 4 span is built only when GetDefultColorCount(4) is non-zero. The
                ' single kind 3 cell further down is colored either way.
                If GetDefultColorCount(4) <> 0 Then
                    ' iEnd is how many columns the span reaches right of its first cell. The first
                    ' value holds for layout 1; the layout 0 cases below replace it.
                    iEnd = GetDspRetuSuu() - GetJigenJituDispSuu(1)
                    If GetSyuukeiLayout() = 0 Then
                        If GetSpaceRowDelete() = 1 Then
                            iEnd = GetDspRetuSuu() - GetJigenJituDispSuu(1) - (GetJigenJituDispSuu(5) - 1)
                            If cSub.MultiRunMode = 4 Then
                                iEnd = iEnd - sendstr
                            End If
                        End If
                        ' When GetJigenJituDispSuu(1) is non-zero, this recomputation replaces the
                        ' value set just above. Example: GetDspRetuSuu() = 10,
                        ' GetJigenJituDispSuu(1) = 2 and GetSpaceRowDelete() = 0 give 10 - 2 - 1 =
                        ' 7.
                        If GetJigenJituDispSuu(1) <> 0 Then
                            If GetSpaceRowDelete() = 0 Then
                                iEnd = GetDspRetuSuu() - GetJigenJituDispSuu(1) - 1
                            Else
                                iEnd = GetDspRetuSuu() - GetJigenJituDispSuu(1) - GetJigenJituDispSuu(5)
                                If cSub.MultiRunMode = 4 Then
                                    iEnd = iEnd - sendstr
                                End If
                            End If
                        End If
                    End If
                    ' With no columns counted in GetJigenJituDispSuu(1), the span is one column
                    ' shorter.
                    If GetJigenJituDispSuu(1) = 0 Then
                        iEnd = iEnd - 1
                    End If
                    ' Cells(1, 1 + iEnd) on the first cell is the span's last cell. With iEnd = 7
                    ' the span covers 8 cells in one row.
                    rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(1, 1 + iEnd)
                    mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)
                    DefultColorStart(1, mAddress, 4, kCount, i)
                End If
                ' The cell is located again from the start point because rng was replaced by the
                ' span's end cell. LinkSummaryColUpDate1 adjusts it before the kind 3 call.
                rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + i, 1 + iEndRetu)
                rng = LinkSummaryColUpDate1(rng)
                mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                DefultColorStart(1, mAddress, 3, kCount, i)

                rng = Nothing
                ' i advances only inside the GetSortId filter, so it also serves as the Index
                ' argument for both calls.
                i = i + 1
            End If
        Next
        'デフォルト色付け 列項目
        j = 0
        ' iEndGyou is the row offset at which each column header's cells are read. Example: layout
        ' 1 with GetJigenJituDispSuu(2) = 2 and GetJigenJituDispSuu(4) = 3 gives 4.
        If GetSyuukeiLayout = 1 Then
            iEndGyou = GetJigenJituDispSuu(2) + GetJigenJituDispSuu(4) - 1
        Else
            If GetSpaceRowDelete() = 0 Then
                iEndGyou = GetJigenJituDispSuu(2)
            Else
                iEndGyou = GetJigenJituDispSuu(2) - 1
            End If
        End If
        mCount = -1
        kCount = -1
        Dim mAdd As Integer
        ' This mirrors the row-header pass with rows and columns swapped. It uses status id 4 and
        ' GetSortId(1, ...), and j is the column offset, advancing only for placed entries.
        For mAdd = 0 To GetJigenSuu(1) - 1
            If DisplayCancelPro() = True Then
                Exit Sub
            End If
            If GetMdiActionStatus(4, j, 1) = 1 Then
                mCount += 1
            End If
            If GetSortId(1, 1, mCount) = 0 Then
                If GetMdiActionStatus(4, j, 1) = 1 Then
                    kCount += 1
                End If
                rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + iEndGyou, 1 + j)
                Dim sendstr As Integer = 0
                rng = LinkSummaryRowUpDate3(rng, sendstr)
                Dim mAddress As String
                mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                Dim iEnd As Integer
                ' Here iEnd is how many rows the vertical span reaches below its first cell.
                ' Example: layout 0, GetSpaceRowDelete() = 0, GetDspGyoSuu() = 20 and
                ' GetJigenJituDispSuu(2) = 3 give 20 - 1 - 3 = 16, a span 17 cells tall.
                If GetDefultColorCount(2) <> 0 Then
                    If GetSyuukeiLayout() = 1 Then
                        iEnd = GetDspGyoSuu() - 1 - GetJigenJituDispSuu(2) - (GetJigenJituDispSuu(4) - 1)
                        ' As in the row pass, the sendstr value returned by LinkSummaryRowUpDate3
                        ' shortens the span only in MultiRunMode 4. Here that applies only in
                        ' layout 1.
                        If cSub.MultiRunMode = 4 Then
                            iEnd = iEnd - sendstr
                        End If
                    Else
                        If GetSpaceRowDelete() = 0 Then
                            iEnd = GetDspGyoSuu() - 1 - GetJigenJituDispSuu(2)
                        Else
                            iEnd = GetDspGyoSuu() - 1 - (GetJigenJituDispSuu(2) - 1)
                        End If
                    End If

                    rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(1 + iEnd, 1)
                    mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)
                    DefultColorStart(1, mAddress, 2, kCount, j)
                End If

                ' The single header cell is located again and adjusted by LinkSummaryRowUpDate1,
                ' then sent as kind 1.
                rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + iEndGyou, 1 + j)
                rng = LinkSummaryRowUpDate1(rng)
                mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                DefultColorStart(1, mAddress, 1, kCount, j)

                rng = Nothing
                j = j + 1
            End If
        Next

        ' Item-name coloring (kind 6) runs only when GetDefultColorCount(6) is non-zero. A value
        ' of 1 or less colors one block; otherwise the shape depends on GetJigenJituDispSuu(4) and
        ' (5).
        Dim iLoop3 As Integer
        Dim i3 As Integer
        Dim iLoop4 As Integer
        Dim iLoop5 As Integer
        '項目名　デフォルト色付け
        If GetDefultColorCount(6) <> 0 Then
            If GetDefultColorCount(6) <= 1 Then
                ' Cells(mCount, kCount) has no extra 1 + here, so the block starts
                ' GetJigenJituDispSuu(2) rows and GetJigenJituDispSuu(1) columns from the start
                ' cell. Example: start A1 with values 2 and 1 gives Cells(3, 2) = B3.
                mCount = GetJigenJituDispSuu(2) + 1
                kCount = GetJigenJituDispSuu(1) + 1
                If GetJigenJituDispSuu(1) = 0 AndAlso GetSyuukeiLayout() = 1 Then
                    kCount = kCount + 1
                End If
                rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(mCount, kCount)
                Dim mAddress As String
                mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                ' The block runs from that cell to the sheet end point that DocClass.GetEndkiten
                ' returns. Position and index are both 0 because it is one block.
                mAddress = mAddress & ":" & DocClass.GetEndkiten()
                DefultColorStart(1, mAddress, 6, 0, 0)
                rng = Nothing
            Else
                ' Four cases follow. With both counts at most 1, whole blocks are colored per
                ' entry. With GetJigenJituDispSuu(5) above 1, column stripes are colored. With
                ' GetJigenJituDispSuu(4) above 1, row stripes are colored. With both above 1,
                ' single cells are colored in a grid.
                If GetJigenJituDispSuu(4) <= 1 Then
                    If GetJigenJituDispSuu(5) <= 1 Then
                        ' Each entry of group 3 not marked 1 by GetSortId(3, 2, ...) gets the same
                        ' block from the item-name corner to the end point. Only the position and
                        ' index passed, both the entry number, differ between calls.
                        For iLoop3 = 0 To GetJigenSuu(3) - 1 Step 1
                            If DisplayCancelPro() = True Then
                                Exit Sub
                            End If
                            If GetSortId(3, 2, iLoop3) <> 1 Then
                                mCount = GetJigenJituDispSuu(2)
                                kCount = GetJigenJituDispSuu(1)
                                If GetJigenJituDispSuu(1) = 0 AndAlso GetSyuukeiLayout() = 1 Then
                                    kCount = kCount + 1
                                End If
                                rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + mCount, 1 + kCount)
                                Dim mAddress As String
                                mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                                mAddress = mAddress & ":" & DocClass.GetEndkiten()
                                DefultColorStart(1, mAddress, 6, iLoop3, iLoop3)
                                rng = Nothing
                            End If
                        Next iLoop3
                    Else
                        ' mCount is the column offset of the current stripe group and mAdd the row
                        ' offset where stripes start. Both gain 1 in the layout-dependent cases
                        ' where the start shifts by one.
                        mCount = GetJigenJituDispSuu(1)
                        If GetJigenJituDispSuu(1) = 0 AndAlso GetSyuukeiLayout() = 1 Then
                            mCount = mCount + 1
                        End If

                        mAdd = GetJigenJituDispSuu(2)
                        If GetSyuukeiLayout() = 0 Then
                            If GetJigenJituDispSuu(1) = 0 Then
                                mAdd = mAdd + 1
                            End If
                        End If

                        ' Columns are walked in groups of GetJigenJituDispSuu(5), which is at
                        ' least 2 in this branch, so the loop always advances. Example: start 1,
                        ' width 3 and GetDspRetuSuu() = 10 give groups at 1, 4 and 7.
                        Do Until mCount >= GetDspRetuSuu()
                            For iLoop4 = 0 To GetJigenJituDispSuu(5) - 1 Step 1
                                For iLoop3 = 0 To GetJigenSuu(3) - 1 Step 1
                                    If DisplayCancelPro() = True Then
                                        Exit Sub
                                    End If
                                    ' An entry is drawn in the slot equal to its GetSyuukeiDY
                                    ' value. The bound check drops slots past the last display
                                    ' column. Example: with GetDspRetuSuu() = 9 and the group at
                                    ' 7, slot 2 (column 9) is skipped.
                                    If GetSyuukeiDY(iLoop3) = iLoop4 AndAlso mCount + iLoop4 < GetDspRetuSuu() Then
                                        rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + mAdd, 1 + mCount + iLoop4)
                                        Dim mAddress As String
                                        mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                                        Dim iEnd As Integer
                                        If GetSyuukeiLayout() = 1 Then
                                            ' The vertical span length is measured from mAdd down
                                            ' to the last display row. In layout 0 it is one row
                                            ' shorter when GetJigenJituDispSuu(1) is 0, matching
                                            ' the one-row-lower start set in mAdd.
                                            iEnd = GetDspGyoSuu() - 1 - GetJigenJituDispSuu(2) - (GetJigenJituDispSuu(4) - 1)
                                        Else
                                            iEnd = GetDspGyoSuu() - 1 - GetJigenJituDispSuu(2)
                                            If GetJigenJituDispSuu(1) = 0 Then
                                                iEnd = iEnd - 1
                                            End If
                                        End If
                                        rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(1 + iEnd, 1)
                                        mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)
                                        DefultColorStart(1, mAddress, 6, iLoop3, iLoop3)
                                        rng = Nothing
                                    End If
                                Next iLoop3
                            Next iLoop4
                            mCount = mCount + GetJigenJituDispSuu(5)
                        Loop
                    End If
                Else
                    ' Row-stripe case: mCount is now a row offset, stepping by
                    ' GetJigenJituDispSuu(4), and mAdd is the column where each horizontal span
                    ' starts.
                    If GetJigenJituDispSuu(5) <= 1 Then
                        If GetSyuukeiLayout() = 1 Then
                            mCount = GetJigenJituDispSuu(2)
                        Else
                            mCount = GetJigenJituDispSuu(2) + 1
                        End If
                        mAdd = GetJigenJituDispSuu(1)
                        If GetJigenJituDispSuu(1) = 0 Then
                            If GetSyuukeiLayout() = 1 Then
                                mAdd = mAdd + 1
                            End If
                        End If

                        Do Until mCount >= GetDspGyoSuu()
                            For iLoop4 = 0 To GetJigenJituDispSuu(4) - 1 Step 1
                                For iLoop3 = 0 To GetJigenSuu(3) - 1 Step 1
                                    If DisplayCancelPro() = True Then
                                        Exit Sub
                                    End If
                                    ' Rows are matched by GetSyuukeiDX, and the bound keeps slots
                                    ' above GetDspGyoSuu().
                                    If GetSyuukeiDX(iLoop3) = iLoop4 AndAlso mCount + iLoop4 < GetDspGyoSuu() Then
                                        rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + mCount + iLoop4, 1 + mAdd)
                                        Dim mAddress As String
                                        mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                                        Dim iEnd As Integer
                                        ' The span ends on the last display column. Example:
                                        ' GetDspRetuSuu() = 10 and GetJigenJituDispSuu(1) = 2 give
                                        ' iEnd = 7, so Cells(1, 8) makes a span 8 cells wide. When
                                        ' the count is 0, the extra -1 offsets the start that mAdd
                                        ' moved one column right in layout 1.
                                        iEnd = GetDspRetuSuu - GetJigenJituDispSuu(1)
                                        If GetJigenJituDispSuu(1) = 0 Then
                                            iEnd = iEnd - 1
                                        End If
                                        iEnd = iEnd - 1
                                        rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(1, 1 + iEnd)
                                        mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)
                                        DefultColorStart(1, mAddress, 6, iLoop3, iLoop3)
                                        rng = Nothing
                                    End If
                                Next iLoop3
                            Next iLoop4
                            mCount = mCount + GetJigenJituDispSuu(4)
                        Loop
                    Else
                        ' Grid case: mCount steps through column groups of GetJigenJituDispSuu(5),
                        ' and mAdd is the first row offset of the grid.
                        mCount = GetJigenJituDispSuu(1)
                        If GetJigenJituDispSuu(1) = 0 AndAlso GetSyuukeiLayout() = 1 Then
                            mCount = mCount + 1
                        End If
                        If GetSyuukeiLayout() = 1 Then
                            mAdd = GetJigenJituDispSuu(2)
                        Else
                            mAdd = GetJigenJituDispSuu(2) + 1
                        End If
                        Do Until mCount >= GetDspRetuSuu()
                            For iLoop4 = 0 To GetJigenSuu(3) - 1 Step 1
                                If GetSortId(3, 2, iLoop4) <> 1 Then
                                    ' iLoop3 is the row offset of each row group. Example:
                                    ' GetDspGyoSuu() = 12, mAdd = 2 and GetJigenJituDispSuu(4) = 2
                                    ' give 0, 2, 4, 6 and 8, the last being the highest group that
                                    ' still fits whole.
                                    For iLoop3 = 0 To GetDspGyoSuu() - mAdd - GetJigenJituDispSuu(4) Step GetJigenJituDispSuu(4)
                                        If DisplayCancelPro() = True Then
                                            Exit Sub
                                        End If
                                        If GetSortId(3, 2, iLoop4) <> 1 Then
                                            ' The entry's cell within each group is fixed by its
                                            ' GetSyuukeiDX row and GetSyuukeiDY column, so one
                                            ' entry is colored once per group.
                                            rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + mAdd + GetSyuukeiDX(iLoop4) + iLoop3, 1 + mCount + GetSyuukeiDY(iLoop4))
                                            Dim mAddress As String
                                            mAddress = rng.Address(False, , XlReferenceStyle.xlA1)

                                            rng = Nothing
                                            DefultColorStart(1, mAddress, 6, iLoop4, iLoop4)

                                        End If
                                    Next iLoop3
                                End If
                            Next iLoop4
                            mCount = mCount + GetJigenJituDispSuu(5)
                        Loop

                    End If
                End If
            End If
        End If

        'フッター上 デフォルト色付け
        Dim irCount As Integer
        Dim icCount As Integer
        ' Footer lines are found through DrGetSheetListNo: -99 marks kind 8 lines and other
        ' negative values kind 7 lines. The two tests never match the same line, so both kinds can
        ' be applied in one run.
        If GetDefultColorCount(7) = 0 And GetDefultColorCount(8) = 0 Then
        Else
            If GetDefultColorCount(8) <> 0 Then 'フッター上　縦複数のとき
                ' Each display column whose DrGetSheetListNo(2, ...) is -99 is colored from row
                ' offset 0 to GetDspGyoSuu() - 1, the full display height.
                For iLoop3 = 0 To GetDspRetuSuu - 1 Step 1
                    If DisplayCancelPro() = True Then
                        Exit Sub
                    End If
                    mCount = DrGetSheetListNo(2, iLoop3)
                    If mCount = -99 Then
                        rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1, 1 + iLoop3)
                        Dim mAddress As String
                        mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                        Dim rngra As Integer
                        rngra = GetDspGyoSuu() - 1
                        rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(1 + rngra, 1)
                        mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)
                        rng = Nothing
                        DefultColorStart(1, mAddress, 8, 0, 0)
                    End If
                Next iLoop3
                ' For rows, only the first row found with -99 is colored; Exit For stops the
                ' search.
                For iLoop3 = 0 To GetDspGyoSuu - 1 Step 1
                    If DisplayCancelPro() = True Then
                        Exit Sub
                    End If
                    mCount = DrGetSheetListNo(1, iLoop3)
                    If mCount = -99 Then
                        ' When GetJigenJituDispSuu(1) is 0, the band starts in the second column
                        ' and the end offset is one smaller, so both branches end on the same last
                        ' display column.
                        If GetJigenJituDispSuu(1) = 0 Then
                            rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + iLoop3, 2)
                        Else
                            rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + iLoop3, 1)
                        End If
                        Dim mAddress As String
                        mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                        Dim rngra As Integer
                        rngra = GetDspRetuSuu - 1
                        If GetJigenJituDispSuu(1) = 0 Then
                            ' The band is GetJigenJituDispSuu(4) rows tall, counted from the row
                            ' where the -99 was found.
                            rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(1 + GetJigenJituDispSuu(4) - 1, 1 + rngra - 1)
                        Else
                            rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(1 + GetJigenJituDispSuu(4) - 1, 1 + rngra)
                        End If
                        mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)
                        rng = Nothing
                        rng = Nothing
                        DefultColorStart(1, mAddress, 8, 0, 0)
                        Exit For
                    End If
                Next iLoop3
            End If
            If GetDefultColorCount(7) <> 0 Then 'フッター上
                For iLoop3 = 0 To GetDspRetuSuu - 1 Step 1
                    If DisplayCancelPro() = True Then
                        Exit Sub
                    End If

                    mCount = DrGetSheetListNo(2, iLoop3)
                    ' Kind 7 takes every negative value except -99. Each matching column is
                    ' colored over the full display height, like the kind 8 columns.
                    If mCount < 0 AndAlso mCount <> -99 Then
                        rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1, 1 + iLoop3)
                        Dim mAddress As String
                        mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                        Dim rngra As Integer
                        rngra = GetDspGyoSuu() - 1
                        rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(1 + rngra, 1)
                        mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)
                        rng = Nothing
                        DefultColorStart(1, mAddress, 7, 0, 0)
                    End If
                Next iLoop3
                ' Unlike the kind 8 row search, every matching row is colored and each band is a
                ' single row tall.
                For iLoop3 = 0 To GetDspGyoSuu - 1 Step 1
                    If DisplayCancelPro() = True Then
                        Exit Sub
                    End If
                    mCount = DrGetSheetListNo(1, iLoop3)
                    If mCount < 0 AndAlso mCount <> -99 Then
                        If GetJigenJituDispSuu(1) = 0 Then
                            rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + iLoop3, 2)
                        Else
                            rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + iLoop3, 1)
                        End If
                        Dim mAddress As String
                        mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                        Dim rngra As Integer
                        rngra = GetDspRetuSuu - 1
                        If GetJigenJituDispSuu(1) = 0 Then
                            rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(1, 1 + rngra - 1)
                        Else
                            rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(1, 1 + rngra)
                        End If
                        mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)
                        rng = Nothing
                        DefultColorStart(1, mAddress, 7, 0, 0)
                    End If
                Next iLoop3
            End If
        End If

        '集計　デフォルト色付け
        If GetDefultColorCount(5) <= 1 Then
            ' The block starts GetJigenJituDispSuu(2) rows and GetJigenJituDispSuu(1) columns from
            ' the start cell. It moves one column right when GetJigenJituDispSuu(1) is 0 in layout
            ' 1. In layout 0 without space-row deletion it moves one row down.
            mCount = GetJigenJituDispSuu(2) + 1
            kCount = GetJigenJituDispSuu(1) + 1
            If GetJigenJituDispSuu(1) = 0 AndAlso GetSyuukeiLayout() = 1 Then
                kCount = kCount + 1
            End If
            If GetSyuukeiLayout() = 0 Then
                If GetSpaceRowDelete() = 0 Then
                    mCount = mCount + 1
                End If
            End If
            rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(mCount, kCount)
            Dim mAddress As String
            mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
            ' Layout 1: the block is GetJigenJituDispSuu(4) rows tall and GetDspRetuSuu() minus
            ' the larger of GetJigenJituDispSuu(1) and 1 columns wide. Example: 10 display columns
            ' with GetJigenJituDispSuu(1) = 0 give width 9, starting one column in. The end cell
            ' is adjusted by LinkSummaryRowUpDate1.
            If GetSyuukeiLayout() = 1 Then
                iEndRetu = GetDspRetuSuu()
                iEndGyou = GetJigenJituDispSuu(1)
                If iEndGyou = 0 Then
                    iEndGyou = 1
                End If
                iEndRetu = iEndRetu - iEndGyou
                iEndGyou = GetJigenJituDispSuu(4)

                rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(iEndGyou, iEndRetu)
                rng = LinkSummaryRowUpDate1(rng)
                mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)
            Else
                ' In this branch iEndRetu holds a row count and iEndGyou a column count, the
                ' reverse of their names elsewhere. The block is GetJigenJituDispSuu(5) columns
                ' wide, and its end cell is adjusted by LinkSummaryRowColUpdate1.
                iEndRetu = GetDspGyoSuu()
                If GetSpaceRowDelete() = 0 Then
                    iEndGyou = GetJigenJituDispSuu(2) + 1
                Else
                    iEndGyou = GetJigenJituDispSuu(2)
                End If
                iEndRetu = iEndRetu - iEndGyou
                iEndGyou = GetJigenJituDispSuu(5)
                rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(iEndRetu, iEndGyou)
                rng = LinkSummaryRowColUpdate1(rng)
                mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)
            End If

            DefultColorStart(1, mAddress, 5, 0, 0)
            rng = Nothing
        Else
            If GetJigenJituDispSuu(4) <= 1 Then
                If GetJigenJituDispSuu(5) <= 1 Then
                    ' Same block as above for each unsorted group-3 entry, but its end cell is not
                    ' adjusted by a link-summary call. In layout 0 the start always moves one row
                    ' down, whatever GetSpaceRowDelete() returns. The entry number goes in as the
                    ' position with index 0.
                    For iLoop3 = 0 To GetJigenSuu(3) - 1 Step 1
                        If DisplayCancelPro() = True Then
                            Exit Sub
                        End If
                        If GetSortId(3, 2, iLoop3) <> 1 Then
                            mCount = GetJigenJituDispSuu(2)
                            kCount = GetJigenJituDispSuu(1)
                            If GetJigenJituDispSuu(1) = 0 AndAlso GetSyuukeiLayout() = 1 Then
                                kCount = kCount + 1
                            End If
                            If GetSyuukeiLayout() = 0 Then
                                mCount = mCount + 1
                            End If
                            rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + mCount, 1 + kCount)
                            Dim mAddress As String
                            mAddress = rng.Address(False, , XlReferenceStyle.xlA1)

                            If GetSyuukeiLayout() = 1 Then
                                iEndRetu = GetDspRetuSuu()
                                iEndGyou = GetJigenJituDispSuu(1)
                                If iEndGyou = 0 Then
                                    iEndGyou = 1
                                End If
                                iEndRetu = iEndRetu - iEndGyou
                                iEndGyou = GetJigenJituDispSuu(4)
                                rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(iEndGyou, iEndRetu)
                                mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)
                            Else
                                iEndRetu = GetDspGyoSuu
                                iEndGyou = GetJigenJituDispSuu(2) + 1
                                iEndRetu = iEndRetu - iEndGyou
                                iEndGyou = GetJigenJituDispSuu(5)
                                rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(iEndRetu, iEndGyou)
                                mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)
                            End If
                            DefultColorStart(1, mAddress, 5, iLoop3, 0)
                            rng = Nothing
                        End If
                    Next iLoop3
                Else
                    mCount = GetJigenJituDispSuu(1)
                    If GetJigenJituDispSuu(1) = 0 AndAlso GetSyuukeiLayout() = 1 Then
                        mCount = mCount + 1
                    End If

                    mAdd = GetJigenJituDispSuu(2)
                    If GetSyuukeiLayout() = 0 Then
                        If GetJigenJituDispSuu(1) = 0 Then
                            mAdd = mAdd + 1
                        End If
                    End If

                    ' Column-stripe case for the summary: single cells on row mAdd, not vertical
                    ' spans. In layout 0, only the group whose offset is below
                    ' GetJigenJituDispSuu(5) is colored. Example: start 1 with width 3 colors the
                    ' group at 1 but not the one at 4.
                    Do Until mCount >= GetDspRetuSuu()
                        For iLoop4 = 0 To GetJigenJituDispSuu(5) - 1 Step 1
                            For iLoop3 = 0 To GetJigenSuu(3) - 1 Step 1
                                If DisplayCancelPro() = True Then
                                    Exit Sub
                                End If
                                If GetSyuukeiDY(iLoop3) = iLoop4 AndAlso mCount + iLoop4 < GetDspRetuSuu() Then
                                    rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + mAdd, 1 + mCount + iLoop4)
                                    Dim mAddress As String
                                    mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                                    If GetSyuukeiLayout() = 1 Then
                                        DefultColorStart(1, mAddress, 5, iLoop3, iLoop3)
                                    Else
                                        If mCount < GetJigenJituDispSuu(5) Then
                                            DefultColorStart(1, mAddress, 5, iLoop3, iLoop3)
                                        End If
                                    End If
                                    rng = Nothing
                                End If
                            Next iLoop3
                        Next iLoop4
                        mCount = mCount + GetJigenJituDispSuu(5)
                    Loop
                End If
            Else
                If GetJigenJituDispSuu(5) <= 1 Then
                    If GetSyuukeiLayout() = 1 Then
                        mCount = GetJigenJituDispSuu(2)
                    Else
                        mCount = GetJigenJituDispSuu(2) + 1
                    End If
                    mAdd = GetJigenJituDispSuu(1)
                    If GetJigenJituDispSuu(1) = 0 Then
                        If GetSyuukeiLayout() = 1 Then
                            mAdd = mAdd + 1
                        End If
                    End If
                    Do Until mCount >= GetDspGyoSuu()
                        For iLoop4 = 0 To GetJigenJituDispSuu(4) - 1 Step 1
                            For iLoop3 = 0 To GetJigenSuu(3) - 1 Step 1
                                If DisplayCancelPro() = True Then
                                    Exit Sub
                                End If
                                ' Row-stripe case: in layout 1, only groups starting below row
                                ' offset GetJigenJituDispSuu(4) are colored, each as a span across
                                ' to the last display column. In layout 0, every group is colored
                                ' as single cells.
                                If GetSyuukeiDX(iLoop3) = iLoop4 AndAlso mCount + iLoop4 < GetDspGyoSuu() Then
                                    rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + mCount + iLoop4, 1 + mAdd)
                                    Dim mAddress As String
                                    mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                                    If GetSyuukeiLayout() = 1 Then
                                        If mCount < GetJigenJituDispSuu(4) Then
                                            ' The span end uses the same arithmetic as the
                                            ' item-name row stripes: GetDspRetuSuu() minus
                                            ' GetJigenJituDispSuu(1) minus 1, with one more
                                            ' subtracted when that count is 0.
                                            iEndRetu = GetDspRetuSuu - GetJigenJituDispSuu(1)
                                            If GetJigenJituDispSuu(1) = 0 Then
                                                iEndRetu = iEndRetu - 1
                                            End If
                                            iEndRetu = iEndRetu - 1
                                            rng = ThisApplication.ActiveSheet.Range(mAddress).Cells(1, 1 + iEndRetu)
                                            mAddress = mAddress & ":" & rng.Address(False, , XlReferenceStyle.xlA1)

                                            DefultColorStart(1, mAddress, 5, iLoop3, iLoop3)
                                        End If
                                    Else
                                        DefultColorStart(1, mAddress, 5, iLoop3, iLoop3)
                                    End If
                                    rng = Nothing
                                End If
                            Next iLoop3
                        Next iLoop4
                        mCount = mCount + GetJigenJituDispSuu(4)
                    Loop
                Else
                    mCount = GetJigenJituDispSuu(1)
                    If GetJigenJituDispSuu(1) = 0 AndAlso GetSyuukeiLayout() = 1 Then
                        mCount = mCount + 1
                    End If
                    If GetSyuukeiLayout() = 1 Then
                        mAdd = GetJigenJituDispSuu(2)
                    Else
                        mAdd = GetJigenJituDispSuu(2) + 1
                    End If
                    Do Until mCount >= GetDspRetuSuu()
                        For iLoop4 = 0 To GetJigenSuu(3) - 1 Step 1
                            If GetSortId(3, 2, iLoop4) <> 1 Then
                                ' Grid case: cells are placed as in the item-name grid. In layout
                                ' 1, only the first row group (iLoop3 below
                                ' GetJigenJituDispSuu(4)) is colored; in layout 0, only the first
                                ' column group is.
                                For iLoop3 = 0 To GetDspGyoSuu() - mAdd - GetJigenJituDispSuu(4) Step GetJigenJituDispSuu(4)
                                    If DisplayCancelPro() = True Then
                                        Exit Sub
                                    End If
                                    If GetSortId(3, 2, iLoop4) <> 1 Then
                                        rng = ThisApplication.ActiveSheet.Range(GetStartkiten()).Cells(1 + mAdd + GetSyuukeiDX(iLoop4) + iLoop3, 1 + mCount + GetSyuukeiDY(iLoop4))
                                        Dim mAddress As String
                                        mAddress = rng.Address(False, , XlReferenceStyle.xlA1)
                                        rng = Nothing
                                        If GetSyuukeiLayout() = 1 Then
                                            If iLoop3 < GetJigenJituDispSuu(4) Then
                                                DefultColorStart(1, mAddress, 5, iLoop4, iLoop4)
                                            End If
                                        Else
                                            If mCount < GetJigenJituDispSuu(5) Then
                                                DefultColorStart(1, mAddress, 5, iLoop4, iLoop4)
                                            End If
                                        End If
                                    End If
                                Next iLoop3
                            End If
                        Next iLoop4
                        mCount = mCount + GetJigenJituDispSuu(5)
                    Loop
                End If
            End If
        End If

    End Sub
#End Region

#Region " 呼び出し先の転送 "
    ' This file, SheetDisplay.GroupSuppressDisplay.vb, .DispSheetCellsClear.vb and
    ' .SpecialPatternHederFormat.vb call these without their owner; they go to AppClass and
    ' DocClass.
    Private ReadOnly Property ThisApplication() As Microsoft.Office.Interop.Excel.Application
        Get
            ' Every Range lookup in this class goes through ActiveSheet of this application
            ' object, so the coloring lands on whatever sheet is active when DefultPatternDisplay
            ' runs.
            Return AppClass.ThisApplication
        End Get
    End Property

    Private ReadOnly Property cSub() As CommonSub
        Get
            ' In this file only MultiRunMode is read from it, to shorten header spans when it
            ' equals 4.
            Return AppClass.cSub
        End Get
    End Property

    Private Function GetJigenJituDispSuu(ByVal id As Integer) As Integer
        Return DocClass.GetJigenJituDispSuu(id)
    End Function

    Private Function GetSyuukeiLayout() As Integer
        Return DocClass.GetSyuukeiLayout()
    End Function

    ''' <summary>
    ''' All calls in this file pass 1 as Id and an A1 address or "first:last" span as Cname. Sid is
    ''' the kind number, 1 to 8, and Pos and Index are the counters or entry numbers worked out by
    ''' the caller.
    ''' </summary>
    Private Sub DefultColorStart(ByVal Id As Integer, ByVal Cname As String, ByVal Sid As Integer, ByVal Pos As Integer, ByVal Index As Integer)
        DocClass.DefultColorStart(Id, Cname, Sid, Pos, Index)
    End Sub

    Private Function GetStartkiten() As String
        Return DocClass.GetStartkiten()
    End Function

    ''' <summary>
    ''' The display column count, used as the right bound of spans and stripe loops. GetDspGyoSuu
    ''' below plays the same part for rows.
    ''' </summary>
    Private Function GetDspRetuSuu() As Integer
        Return DocClass.GetDspRetuSuu()
    End Function

    Private Function GetDspGyoSuu() As Integer
        Return DocClass.GetDspGyoSuu()
    End Function

    ''' <summary>
    ''' Group ids 1, 2 and 3 size the column-header, row-header and item-name/summary loops
    ''' respectively.
    ''' </summary>
    Private Function GetJigenSuu(ByVal id As Integer) As Integer
        Return DocClass.GetJigenSuu(id)
    End Function

    Private Function GetDefultColorCount(ByVal Id As Integer) As Integer
        Return DocClass.GetDefultColorCount(Id)
    End Function

    ''' <summary>
    ''' In this file kind 1 entries are placed when the result is 0, and kind 2 entries of group 3
    ''' are skipped when it is 1.
    ''' </summary>
    Private Function GetSortId(ByVal id As Integer, ByVal kind As Integer, ByVal pos As Integer) As Integer
        Return DocClass.GetSortId(id, kind, pos)
    End Function

    Private Function GetSpaceRowDelete() As Integer
        Return DocClass.GetSpaceRowDelete()
    End Function

    ''' <summary>
    ''' Called with ids 4 and 5 and Sts 1. A result of 1 advances the position counters in the
    ''' header passes.
    ''' </summary>
    Private Function GetMdiActionStatus(ByVal Id As Integer, ByVal Pos As Integer, ByVal Sts As Integer) As Integer
        Return DocClass.GetMdiActionStatus(Id, Pos, Sts)
    End Function

    ''' <summary>
    ''' Gives an entry's row slot within a row group; GetSyuukeiDY gives its column slot within a
    ''' column group. Stripe passes match these against the slot index.
    ''' </summary>
    Private Function GetSyuukeiDX(ByVal pos As Integer) As Integer
        Return DocClass.GetSyuukeiDX(pos)
    End Function

    Private Function GetSyuukeiDY(ByVal pos As Integer) As Integer
        Return DocClass.GetSyuukeiDY(pos)
    End Function
#End Region

End Class
