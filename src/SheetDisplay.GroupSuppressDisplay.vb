' Collapses runs of repeated item names in the displayed table into merged blocks. It works first
' down the vertical axis and then across the horizontal one. For each level it walks one column
' (vertical) or one row (horizontal), starting from the start cell, and compares each cell's text
' with the previous cell. It also checks the merge area of the neighbouring level. While a run of
' equal items lasts, vDispAbleFlag is set and VRowStart holds where the run began. When the run
' ends, ListUpdateCellMerge receives the run on forward walks and ListUpdateCellMerge1 receives it
' on backward walks. DisplayCancelPro is polled on every cell, and it can end the method at any
' point.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class SheetDisplay
	Implements System.IDisposable
	
	'項目名表示メソッド
	Private Sub GroupSuppressDisplay()

        ' KcStartCol is the column of the current vertical level and KcStartRow the row of the
        ' current horizontal level, both 1-based from the start cell. Each pass copies one into
        ' the other after advancing, so from the second level on KcStartRow - 1 and KcStartCol - 1
        ' name the same neighbouring level.
        Dim KcStartRow, KcStartCol As Integer
        Dim vOldText, OldCellRange As String
        Dim vDispAbleFlag As Boolean
        Dim StartCol, StartRow As Integer
        Dim KitenCellAdd As String
        Dim RowLoop, ColLoop, DspRows, DspCols, VRowSum As Integer
        Dim VLoop, KeyValue As Integer
        Dim VMoveBasyo As String
        ' Holds the parts of a merge address split on ":". "C5:C8" gives two entries and "C5"
        ' gives one, so UBound tells a multi-cell merge from a single cell.
        Dim PreKoumokuAdd() As String
        Dim VRowStart, VGokei, VLevel As Integer
        Dim vCell2 As Excel.Range
        Dim vCell As Excel.Range
        Dim vOldCell As Excel.Range
        Dim OldCell As Excel.Range
        Dim NewCell As Excel.Range
        Dim OldText As String
        Dim PreOldText As String
        Dim MergeAdd As String
        vMoveBasyo = ""
        ' Every Cells(row, col) call below indexes relative to this range, so Cells(1, 1) is the
        ' start cell itself and row and column numbers here are offsets from it, not sheet
        ' coordinates.
        KitenCellAdd = DocClass.GetStartkiten

        Dim ColOffset, RowOffset As Integer

        ''レコード数分繰り返す

        '縦軸
        If DocClass.GetJigenSuu(1) = 0 Then GoTo PROCBREAK
        ' A zero value walks the rows top to bottom and merges through ListUpdateCellMerge. Any
        ' other value walks bottom to top from the last display row and merges through
        ' ListUpdateCellMerge1, with neighbouring control data read at VLoop + 1 instead of VLoop
        ' - 1.
        If DocClass.GetSyuukeiGSortCId1 = 0 Then
            PreKoumokuAdd = Split("", ":")
            If DocClass.GetSyuukeiLayout = 1 Then
                ' StartRow is the row whose text seeds the comparison; data rows follow it. For
                ' example, with GetJigenJituDispSuu(2) = 3 it is 3 + GetJigenJituDispSuu(4) + 1
                ' for layout 1. Otherwise it is 5 when GetSpaceRowDelete is 0 and 4 when it is
                ' not, so one extra row is skipped unless space rows are deleted.
                StartRow = DocClass.GetJigenJituDispSuu(2) + DocClass.GetJigenJituDispSuu(4) + 1
            Else
                If DocClass.GetSpaceRowDelete = 0 Then
                    StartRow = DocClass.GetJigenJituDispSuu(2) + 1 + 1
                Else
                    StartRow = DocClass.GetJigenJituDispSuu(2) + 1
                End If
            End If
            KcStartRow = 1
            KcStartCol = 1

            ' VLevel is raised for each level whose GetMdiActionStatus is 1; VRowStart takes it to
            ' index GetSortId, then holds the first row of the current run, from StartRow on.
            VLevel = -1
            RowLoop = 0
            ColOffset = 0
            RowOffset = 0

            ' One iteration per vertical dimension. RowLoop counts every iteration, while
            ' KcStartCol advances only for levels that pass the first GetSortId test. So RowLoop
            ' and the processed column can drift apart.
            For ColLoop = 0 To DocClass.GetJigenSuu(1) - 1
                vDispAbleFlag = False

                '項目数に集計数を加えた数まで繰り返す

                If DocClass.GetMdiActionStatus(4, RowLoop, 1) = 1 Then VLevel = VLevel + 1
                VRowStart = VLevel
                ' Progress runs from 70 toward 95 across both axes. With GetJigenSuu(1) = 2,
                ' GetJigenSuu(2) = 2 and VRowStart = 1, it is 70 + 25 / 4 * 1 = 76.25. The /
                ' operator divides in floating point before any conversion on assignment.
                shprogressCount = 70 + 25 / (DocClass.GetJigenSuu(1) + DocClass.GetJigenSuu(2)) * VRowStart

                ' Only a level with GetSortId(1, 1, ...) = 0 takes a column. Among those, only a
                ' level with GetSortId(1, 4, ...) = 1 is scanned for merges. The others still
                ' advance KcStartCol below without touching any cell.
                If DocClass.GetSortId(1, 1, VRowStart) = 0 Then
                    If DocClass.GetSortId(1, 4, VRowStart) = 1 Then

                        StartCol = KcStartCol

                        ' CellOffset takes its arguments ByVal, so it cannot change StartRow or
                        ' StartCol.
                        CellOffset(StartRow, StartCol)

                        ' Reads the text at StartRow in this level's column. OldText therefore
                        ' starts as that cell's text, and the first data row is compared against
                        ' it.
                        vCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(StartRow, StartCol)

                        OldText = vCell.Text
                        vOldText = OldText

                        'ベース行「」項目名セル

                        CellOffset(StartRow, StartCol)

                        vCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(StartRow, StartCol)

                        ' The first processed column has no neighbouring level to its left. From
                        ' the second column on, the merge area of the column to the left is read
                        ' so runs can be cut where that area changes.
                        If KcStartRow <> 1 Then

                            vCell2 = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(StartRow, KcStartRow - 1)
                            vCell2 = vCell2.MergeArea
                            ' Address(False, False) returns a relative A1 sheet address of the
                            ' whole merge area, such as "B5:B8". OldCellRange keeps it as a string
                            ' so later rows can detect that they fall into a different merged
                            ' block.
                            MergeAdd = vCell2.Address(False, False, Excel.XlReferenceStyle.xlA1)

                            OldCellRange = MergeAdd

                            PreKoumokuAdd = Split(MergeAdd, ":")

                            vCell2 = Nothing
                            ' Range on the active sheet with the first address part gives the
                            ' top-left cell of the merge area. That cell carries the merged text,
                            ' so PreOldText holds the left column's text for this block.
                            vCell2 = ThisApplication.ActiveSheet.Range(PreKoumokuAdd(0))
                            PreOldText = vCell2.Text
                            vCell2 = Nothing

                        End If


                        VRowSum = StartRow
                        VRowStart = StartRow
                        ' Scans the data rows below StartRow down to the last display row. With
                        ' StartRow = 4 and GetDspGyoSuu = 20 it visits rows 5 through 20. If
                        ' GetDspGyoSuu is not above StartRow, the body never runs.
                        For DspRows = (VRowSum + 1) To DocClass.GetDspGyoSuu

                            ' Cancelling returns at once. Any run still open is not passed to
                            ' ListUpdateCellMerge, and the horizontal axis is not processed.
                            If DisplayCancelPro() Then Exit Sub
                            CellOffset(DspRows, StartCol)


                            vCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(DspRows, StartCol)

                            CellOffset(DspRows, StartCol)

                            vCell2 = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(DspRows, StartCol)

                            If KcStartRow <> 1 Then

                                vCell2 = Nothing

                                CellOffset(DspRows, KcStartRow - 1)

                                ' Re-reads the left column's merge area for this row. vCell2 ends
                                ' up as that area's top-left cell, so its text equals PreOldText
                                ' while the row stays inside the same left-hand block.
                                vCell2 = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(DspRows, KcStartRow - 1)

                                vCell2 = vCell2.MergeArea
                                MergeAdd = vCell2.Address(False, False, Excel.XlReferenceStyle.xlA1)

                                PreKoumokuAdd = Split(MergeAdd, ":")

                                vCell2 = Nothing
                                vOldCell = Nothing

                                CellOffset(DspRows, KcStartRow - 1)

                                vOldCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(DspRows, KcStartRow - 1)
                                vOldCell = vOldCell.MergeArea
                                vOldCell = ThisApplication.ActiveSheet.Range(PreKoumokuAdd(0))
                                vCell2 = vOldCell
                                vOldCell = Nothing

                                '同じ項目まとめきり
                                If OldCellRange.Equals(MergeAdd) = False Then
                                    ' A different merge address to the left ends the current run
                                    ' even when this column's text is unchanged. This keeps a
                                    ' merge here from spanning two blocks of the column to its
                                    ' left. The new run then starts at this row.
                                    OldCellRange = MergeAdd

                                    If vDispAbleFlag = True Then
                                        ListUpdateCellMerge(1, KitenCellAdd, StartCol, DspRows, VRowStart)
                                        vDispAbleFlag = False
                                    End If
                                    VRowStart = DspRows

                                End If

                            End If

                            NewCell = vCell

                            ' NewCell.Row is the sheet row, not the start-relative offset used
                            ' with Cells, so the start address goes along with it. Whatever
                            ' KeyValue holds after GetDispListIndexId is kept in VLoop and used as
                            ' the index into GetControlData.
                            KeyValue = NewCell.Row
                            cSub.GetDispListIndexId(1, KeyValue, DocClass.GetStartkiten)
                            VLoop = KeyValue

                            ' A negative control value sends the row through the subtotal branch;
                            ' zero or positive values go through the ordinary text comparison.
                            KeyValue = DocClass.GetControlData(1, KeyValue)

                            '小計行処理を行う場合
                            If KeyValue < 0 Then
                                ' Multiplication binds tighter than integer division, so this
                                ' evaluates to (KeyValue * -10) \ 10, the negated value. For
                                ' KeyValue = -3, VGokei becomes 30 \ 10 - 1 = 2, so levels with
                                ' RowLoop 0 and 1 handle the row in the branch below, and deeper
                                ' levels fall to the Else that keeps the run open. A value of -99
                                ' always takes the branch.
                                VGokei = KeyValue * -10 \ 10
                                VGokei = VGokei - 1

                                'シートの集計数を加えた数まで繰り返す
                                '小計列
                                If RowLoop < VGokei Or KeyValue = -99 Then
                                    '直近の集計一致時
                                    If KeyValue.Equals(DocClass.GetControlData(1, VLoop - 1)) = True Then
                                        ' The previous entry having the same negative value keeps
                                        ' the run open. Otherwise any open run is closed and a new
                                        ' one starts at this row.
                                        vDispAbleFlag = True
                                    Else
                                        If vDispAbleFlag = True Then
                                            ' vCell and NewCell are the same cell here. This
                                            ' copies the current subtotal cell onto the row just
                                            ' above it before the run ending there is merged.
                                            vCell.Copy(NewCell.Offset(-1, 0))
                                            ListUpdateCellMerge(1, KitenCellAdd, StartCol, DspRows, VRowStart)
                                            vDispAbleFlag = False
                                        End If
                                        VRowStart = DspRows
                                    End If

                                    ' OldText, PreOldText and OldCell move forward only when this
                                    ' level handles the subtotal row. When the row is passed to
                                    ' the Else, they keep the values from the last handled row.
                                    OldText = CStr(NewCell.Text)
                                    PreOldText = vCell2.Text
                                    OldCell = NewCell
                                Else
                                    ' For levels at or beyond VGokei the subtotal row is treated
                                    ' as part of the current run, so it does not break the block.
                                    vDispAbleFlag = True
                                End If

                                '通常の項目行
                            Else 'シートの集計数を加えた数まで繰り返す

                                '同じ項目の場合
                                If OldText.Equals(NewCell.Text) = True Then
                                    '小計行非表示以外の場合
                                    If Left(OldText, 1).Equals("#") = False Or _
                                        Right(OldText, 1).Equals("#") = False Then


                                        '直近の集計一致時
                                        If DocClass.GetControlData(1, VLoop - 1) > 0 Then
                                            ' This point is reached only when the text repeats and
                                            ' does not both start and end with "#". "#A#" or a
                                            ' lone "#" is skipped, while "#A" passes. The entry
                                            ' before this row must also have a positive control
                                            ' value.
                                            If KcStartRow <> 1 Then
                                                '左隣が同じ場合
                                                If PreOldText = vCell2.Text Then
                                                    '同一項目複数ある場合
                                                    If UBound(PreKoumokuAdd) <> 0 Then
                                                        ' UBound(PreKoumokuAdd) <> 0 means the left column's
                                                        ' merge area spans more than one cell, for example
                                                        ' "B5:B8". A repeat beside a single unmerged left
                                                        ' cell is not joined.
                                                        vDispAbleFlag = True
                                                    End If
                                                End If
                                            Else
                                                ' In the first processed column there is no left
                                                ' neighbour to check, so equal text with a positive
                                                ' preceding control value is enough to extend the
                                                ' run.
                                                vDispAbleFlag = True
                                            End If

                                        End If
                                    End If


                                Else
                                    If vDispAbleFlag = True Then '項目行のCellAddも取って置く
                                        ' A text change closes any open run, passing the run start
                                        ' and the row where the new text appears. The new text
                                        ' then starts its own run.
                                        ListUpdateCellMerge(1, KitenCellAdd, StartCol, DspRows, VRowStart)
                                        vDispAbleFlag = False
                                    End If
                                    VRowStart = DspRows
                                End If

                                ' OldText moves forward on every ordinary row, so each row is
                                ' compared only with the one directly above it.
                                OldText = CStr(NewCell.Text)
                                PreOldText = vCell2.Text
                                OldCell = vCell
                            End If

                            ' Releasing the Range references each row keeps COM objects from
                            ' piling up across the scan.
                            vCell = Nothing
                            vCell2 = Nothing

                        Next DspRows
                    End If
                    ' The next level's column is one to the right. KcStartRow follows it so that
                    ' KcStartRow - 1 names this column when the next level looks left.
                    KcStartCol = KcStartCol + 1
                    KcStartRow = KcStartCol
                End If

                ' RowLoop advances for every dimension, including those skipped above, so it stays
                ' aligned with the GetMdiActionStatus index and the subtotal depth test.
                RowLoop = RowLoop + 1

            ' Flushes the run still open after each level. After the For loop DspRows is one
            ' past GetDspGyoSuu, for example 21 after 5 To 20.
            If vDispAbleFlag = True Then
                ListUpdateCellMerge(1, KitenCellAdd, StartCol, DspRows, VRowStart) '項目行のCellAddも取って置く
            End If
            Next ColLoop
        Else

            ' Same setup as the forward walk. StartRow is derived identically, but the scan below
            ' runs upward and closes runs through ListUpdateCellMerge1.
            PreKoumokuAdd = Split("", ":")
            If DocClass.GetSyuukeiLayout = 1 Then
                StartRow = DocClass.GetJigenJituDispSuu(2) + DocClass.GetJigenJituDispSuu(4) + 1
            Else
                If DocClass.GetSpaceRowDelete = 0 Then
                    StartRow = DocClass.GetJigenJituDispSuu(2) + 1 + 1
                Else
                    StartRow = DocClass.GetJigenJituDispSuu(2) + 1
                End If
            End If
            KcStartRow = 1
            KcStartCol = 1

            VLevel = -1
            RowLoop = 0
            ColOffset = 0
            RowOffset = 0


            For ColLoop = 0 To DocClass.GetJigenSuu(1) - 1

                '並び順集計数を超えていない場合
                vDispAbleFlag = False

                '項目数に集計数を加えた数まで繰り返す

                If DocClass.GetMdiActionStatus(4, RowLoop, 1) = 1 Then VLevel = VLevel + 1
                VRowStart = VLevel

                shprogressCount = 70 + 25 / (DocClass.GetJigenSuu(1) + DocClass.GetJigenSuu(2)) * VRowStart

                If DocClass.GetSortId(1, 1, VRowStart) = 0 Then


                    If DocClass.GetSortId(1, 4, VRowStart) = 1 Then

                        StartCol = KcStartCol

                        CellOffset(StartRow, StartCol)


                        vCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(StartRow, StartCol)

                        OldText = vCell.Text
                        vOldText = OldText

                        'ベース行「」項目名セル
                        CellOffset(StartRow, StartCol)


                        vCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(StartRow, StartCol)


                        If KcStartRow <> 1 Then

                            ' KcStartCol - 1 is used here where the forward walk uses KcStartRow -
                            ' 1. After the first level the two values are equal, so both name the
                            ' column to the left.
                            CellOffset(StartRow, KcStartCol - 1)


                            vCell2 = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(StartRow, KcStartCol - 1)
                            vCell2 = vCell2.MergeArea
                            MergeAdd = vCell2.Address(False, False, Excel.XlReferenceStyle.xlA1)

                            OldCellRange = MergeAdd

                            PreKoumokuAdd = Split(MergeAdd, ":")

                            vCell2 = Nothing
                            vCell2 = ThisApplication.ActiveSheet.Range(PreKoumokuAdd(0))
                            PreOldText = vCell2.Text
                            vCell2 = Nothing

                        End If


                        VRowSum = DocClass.GetDspGyoSuu
                        VRowStart = VRowSum
                        ' Walks from the last display row up to StartRow inclusive. For example,
                        ' 20 To 4 Step -1 visits 17 rows. The first row compared is the bottom
                        ' one, against the text read from StartRow.
                        For DspRows = (VRowSum) To StartRow Step -1

                            '中止処理
                            If DisplayCancelPro() Then Exit Sub
                            CellOffset(DspRows, StartCol)

                            vCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(DspRows, StartCol)

                            CellOffset(DspRows, StartCol)


                            vCell2 = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(DspRows, StartCol)

                            If KcStartRow <> 1 Then
                                vCell2 = Nothing

                                vCell2 = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(DspRows, KcStartCol - 1)
                                vCell2 = vCell2.MergeArea
                                MergeAdd = vCell2.Address(False, False, Excel.XlReferenceStyle.xlA1)

                                PreKoumokuAdd = Split(MergeAdd, ":")

                                vCell2 = Nothing
                                vOldCell = Nothing


                                vOldCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(DspRows, KcStartCol - 1)
                                vOldCell = vOldCell.MergeArea
                                vOldCell = ThisApplication.ActiveSheet.Range(PreKoumokuAdd(0))
                                vCell2 = vOldCell
                                vOldCell = Nothing

                                '同じ項目まとめきり
                                If OldCellRange.Equals(MergeAdd) = False Then
                                    OldCellRange = MergeAdd

                                    If vDispAbleFlag = True Then
                                        ListUpdateCellMerge1(1, KitenCellAdd, StartCol, DspRows, VRowStart)
                                        vDispAbleFlag = False
                                    End If
                                    VRowStart = DspRows
                                End If

                            End If
                            NewCell = vCell

                            KeyValue = NewCell.Row
                            cSub.GetDispListIndexId(1, KeyValue, DocClass.GetStartkiten)
                            VLoop = KeyValue

                            ' In this upward walk the previously visited row is the one below, so
                            ' neighbouring control data is read at VLoop + 1.
                            KeyValue = DocClass.GetControlData(1, KeyValue)

                            '小計行処理を行う場合
                            If KeyValue < 0 Then
                                VGokei = KeyValue * -10 \ 10
                                VGokei = VGokei - 1

                                'シートの集計数を加えた数まで繰り返す
                                '小計列
                                If RowLoop < VGokei Or KeyValue = -99 Then
                                    '直近の集計一致時
                                    If KeyValue.Equals(DocClass.GetControlData(1, VLoop + 1)) = True Then
                                        vDispAbleFlag = True
                                    Else
                                        If vDispAbleFlag = True Then
                                            ' NewCell.Offset(1, 0) is the row below, which this
                                            ' upward walk visited just before. The subtotal cell
                                            ' is copied there before the run is closed.
                                            vCell.Copy(NewCell.Offset(1, 0))

                                            ListUpdateCellMerge1(1, KitenCellAdd, StartCol, DspRows, VRowStart)
                                            vDispAbleFlag = False
                                        End If
                                        VRowStart = DspRows
                                    End If

                                    OldText = CStr(NewCell.Text)
                                    PreOldText = vCell2.Text
                                    OldCell = NewCell
                                Else
                                    vDispAbleFlag = True
                                End If

                                '通常の項目行
                            Else 'シートの集計数を加えた数まで繰り返す


                                '同じ項目の場合
                                If OldText.Equals(NewCell.Text) = True Then

                                    '小計行非表示以外の場合
                                    If Left(OldText, 1).Equals("#") = False Or _
                                        Right(OldText, 1).Equals("#") = False Then

                                        '直近の集計一致時
                                        If DocClass.GetControlData(1, VLoop + 1) > 0 Then
                                            If KcStartRow <> 1 Then
                                                '左隣が同じ場合
                                                If PreOldText.Equals(vCell2.Text) = True Then
                                                    '同一項目複数ある場合
                                                    If UBound(PreKoumokuAdd) <> 0 Then
                                                        vDispAbleFlag = True
                                                    End If
                                                End If
                                            Else
                                                vDispAbleFlag = True
                                            End If
                                        End If
                                    End If


                                Else
                                    If vDispAbleFlag = True Then
                                        ListUpdateCellMerge1(1, KitenCellAdd, StartCol, DspRows, VRowStart) '項目行のCellAddも取って置く
                                        vDispAbleFlag = False
                                    End If
                                    VRowStart = DspRows

                                End If

                                OldText = CStr(NewCell.Text)
                                PreOldText = vCell2.Text
                                OldCell = vCell
                            End If

                            vCell = Nothing
                            vCell2 = Nothing


                        Next DspRows
                    End If
                    KcStartCol = KcStartCol + 1
                    KcStartRow = KcStartCol
                End If

                RowLoop = RowLoop + 1

            ' After a Step -1 loop, DspRows is one below StartRow, for example 3 after 20 To 4.
            ' That value is passed when a run is still open at the top.
            If vDispAbleFlag = True Then
                ListUpdateCellMerge1(1, KitenCellAdd, StartCol, DspRows, VRowStart) '項目行のCellAddも取って置く
            End If
            Next ColLoop
        End If

' Reached after the vertical axis, or directly when it has no dimensions.
PROCBREAK:
        ''レコード数分繰り返す

        '横軸
        If DocClass.GetJigenSuu(2) = 0 Then GoTo PROCBREAKR
        ' The horizontal axis mirrors the vertical one with rows and columns exchanged. Each level
        ' is one header row, walked left to right across columns, or right to left when the sort
        ' flag is nonzero.
        If DocClass.GetSyuukeiRSortCId1 = 0 Then
            PreKoumokuAdd = Split("", ":")
            KcStartRow = 1
            KcStartCol = 1

            VLevel = -1
            RowLoop = 0


            For ColLoop = 0 To DocClass.GetJigenSuu(2) - 1

                '並び順集計数を超えていない場合
                vDispAbleFlag = False

                '項目数に集計数を加えた数まで繰り返す

                If DocClass.GetMdiActionStatus(5, RowLoop, 1) = 1 Then VLevel = VLevel + 1
                VRowStart = VLevel

                ' Horizontal progress continues after the vertical share. With both counts 2 and
                ' VRowStart = 0, it is 70 + 25 / 4 * (0 + 2) = 82.5.
                shprogressCount = 70 + 25 / (DocClass.GetJigenSuu(1) + DocClass.GetJigenSuu(2)) * (VRowStart + DocClass.GetJigenSuu(1))

                If DocClass.GetSortId(2, 1, VRowStart) = 0 Then


                    If DocClass.GetSortId(2, 4, VRowStart) = 1 Then

                        If DocClass.GetSyuukeiLayout = 1 Then
                            ' StartCol is the column whose text seeds the comparison. With
                            ' GetJigenJituDispSuu(1) = 3 it is 4 for layout 1 and 5 otherwise.
                            StartCol = DocClass.GetJigenJituDispSuu(1) + 1
                        Else
                            StartCol = DocClass.GetJigenJituDispSuu(1) + 1 + 1
                        End If
                        CellOffset(KcStartRow, StartCol)

                        ' Reads the header row of this level at StartCol. Data columns start one
                        ' to the right.
                        vCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartRow, StartCol)

                        OldText = vCell.Text
                        vOldText = OldText

                        'ベース行「」項目名セル
                        CellOffset(KcStartRow, StartCol)

                        vCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartRow, StartCol)

                        ' From the second level on, the row above this one supplies the merge area
                        ' that cuts runs, just as the left column does on the vertical axis.
                        If KcStartCol <> 1 Then
                            CellOffset(KcStartCol - 1, StartCol)

                            vCell2 = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartCol - 1, StartCol)

                            vCell2 = vCell2.MergeArea
                            MergeAdd = vCell2.Address(False, False, Excel.XlReferenceStyle.xlA1)

                            OldCellRange = MergeAdd

                            PreKoumokuAdd = Split(MergeAdd, ":")

                            vCell2 = Nothing
                            vCell2 = ThisApplication.ActiveSheet.Range(PreKoumokuAdd(0))
                            PreOldText = vCell2.Text
                            vCell2 = Nothing

                        End If

                        VRowSum = StartCol
                        VRowStart = StartCol

                        ' Scans the columns after StartCol through the last display column. If
                        ' GetDspRetuSuu is not above StartCol, nothing runs.
                        For DspCols = (StartCol + 1) To DocClass.GetDspRetuSuu

                            '中止処理
                            If DisplayCancelPro() Then Exit Sub
                            CellOffset(KcStartRow, DspCols)
                            vCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartRow, DspCols)

                            CellOffset(KcStartRow, DspCols)
                            vCell2 = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartRow, DspCols)

                            If KcStartCol <> 1 Then

                                vCell2 = Nothing
                                CellOffset(KcStartCol - 1, DspCols)
                                vCell2 = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartCol - 1, DspCols)
                                vCell2 = vCell2.MergeArea
                                MergeAdd = vCell2.Address(False, False, Excel.XlReferenceStyle.xlA1)

                                PreKoumokuAdd = Split(MergeAdd, ":")

                                vCell2 = Nothing
                                vOldCell = Nothing
                                CellOffset(KcStartCol - 1, DspCols)
                                vOldCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartCol - 1, DspCols)
                                vOldCell = vOldCell.MergeArea
                                vOldCell = ThisApplication.ActiveSheet.Range(PreKoumokuAdd(0))
                                vCell2 = vOldCell
                                vOldCell = Nothing

                                '同じ項目まとめきり
                                If OldCellRange.Equals(MergeAdd) = False Then
                                    OldCellRange = MergeAdd

                                    If vDispAbleFlag = True Then
                                        ' For axis 2 the fixed position passed is the header row
                                        ' KcStartRow and the moving position is the column
                                        ' DspCols. VRowStart here holds a column number.
                                        ListUpdateCellMerge(2, KitenCellAdd, KcStartRow, DspCols, VRowStart)
                                        vDispAbleFlag = False
                                    End If
                                    VRowStart = DspCols
                                End If

                            End If

                            NewCell = vCell
                            ' Column gives the sheet column, mirroring the use of Row on the
                            ' vertical axis, and it is resolved through GetDispListIndexId with
                            ' axis 2.
                            KeyValue = NewCell.Column
                            cSub.GetDispListIndexId(2, KeyValue, DocClass.GetStartkiten)
                            VLoop = KeyValue

                            KeyValue = DocClass.GetControlData(2, KeyValue)

                            '小計行処理を行う場合
                            If KeyValue < 0 Then
                                VGokei = KeyValue * -10 \ 10
                                VGokei = VGokei - 1

                                'シートの集計数を加えた数まで繰り返す
                                '小計列
                                If RowLoop < VGokei Or KeyValue = -99 Then
                                    '直近の集計一致時
                                    If KeyValue.Equals(DocClass.GetControlData(2, VLoop - 1)) = True Then
                                        vDispAbleFlag = True
                                    Else
                                        If vDispAbleFlag = True Then
                                            ' Copies the subtotal cell onto the column just to its
                                            ' left, the one visited before it in this
                                            ' left-to-right walk.
                                            vCell.Copy(NewCell.Offset(0, -1))
                                            ListUpdateCellMerge(2, KitenCellAdd, KcStartRow, DspCols, VRowStart)
                                            vDispAbleFlag = False
                                        End If
                                        VRowStart = DspCols
                                    End If

                                    OldText = CStr(NewCell.Text)
                                    PreOldText = vCell2.Text
                                    OldCell = NewCell
                                Else
                                    vDispAbleFlag = True
                                End If

                                '通常の項目行
                            Else 'シートの集計数を加えた数まで繰り返す

                                '同じ項目の場合
                                If OldText.Equals(NewCell.Text) = True Then
                                    '小計行非表示以外の場合
                                    If Left(OldText, 1).Equals("#") = False Or _
                                        Right(OldText, 1).Equals("#") = False Then


                                        '直近の集計一致時
                                        If DocClass.GetControlData(2, VLoop - 1) > 0 Then
                                            If KcStartCol <> 1 Then
                                                '左隣が同じ場合
                                                If PreOldText.Equals(vCell2.Text) = True Then
                                                    '同一項目複数ある場合
                                                    If UBound(PreKoumokuAdd) <> 0 Then
                                                        vDispAbleFlag = True
                                                    End If
                                                End If
                                            Else
                                                vDispAbleFlag = True
                                            End If

                                        End If
                                    End If

                                Else
                                    If vDispAbleFlag = True Then '項目行のCellAddも取って置く
                                        ListUpdateCellMerge(2, KitenCellAdd, KcStartRow, DspCols, VRowStart)
                                        vDispAbleFlag = False
                                    End If
                                    VRowStart = DspCols
                                End If

                                OldText = CStr(NewCell.Text)
                                PreOldText = vCell2.Text
                                OldCell = vCell
                            End If


                            vCell = Nothing
                            vCell2 = Nothing

                        Next DspCols
                    End If
                    ' The next level is one row further down. KcStartCol follows so that
                    ' KcStartCol - 1 names this row when the next level looks above.
                    KcStartRow = KcStartRow + 1
                    KcStartCol = KcStartRow
                End If

                RowLoop = RowLoop + 1

            If vDispAbleFlag = True Then
                ' KcStartRow has already been advanced when this runs, so KcStartRow - 1 is the
                ' row just scanned. The flag is false for any level that did not scan, so no other
                ' row reaches this call.
                ListUpdateCellMerge(2, KitenCellAdd, KcStartRow - 1, DspCols, VRowStart) '項目行のCellAddも取って置く
            End If
            Next ColLoop
        Else

            ' Setup for the right-to-left horizontal walk. It mirrors the forward one, but runs
            ' are closed through ListUpdateCellMerge1.
            PreKoumokuAdd = Split("", ":")
            KcStartRow = 1
            KcStartCol = 1

            VLevel = -1
            RowLoop = 0


            For ColLoop = 0 To DocClass.GetJigenSuu(2) - 1

                '並び順集計数を超えていない場合
                vDispAbleFlag = False

                '項目数に集計数を加えた数まで繰り返す

                If DocClass.GetMdiActionStatus(5, RowLoop, 1) = 1 Then VLevel = VLevel + 1
                VRowStart = VLevel

                shprogressCount = 70 + 25 / (DocClass.GetJigenSuu(1) + DocClass.GetJigenSuu(2)) * (VRowStart + DocClass.GetJigenSuu(1))

                If DocClass.GetSortId(2, 1, VRowStart) = 0 Then


                    If DocClass.GetSortId(2, 4, VRowStart) = 1 Then

                        If DocClass.GetSyuukeiLayout = 1 Then
                            StartCol = DocClass.GetJigenJituDispSuu(1) + 1
                        Else
                            StartCol = DocClass.GetJigenJituDispSuu(1) + 1 + 1
                        End If

                        CellOffset(KcStartRow, StartCol)
                        vCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartRow, StartCol)

                        OldText = vCell.Text
                        vOldText = OldText

                        'ベース行「」項目名セル

                        CellOffset(KcStartRow, StartCol)
                        vCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartRow, StartCol)

                        If KcStartCol <> 1 Then

                            CellOffset(KcStartCol - 1, StartCol)
                            vCell2 = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartCol - 1, StartCol)


                            vCell2 = vCell2.MergeArea
                            MergeAdd = vCell2.Address(False, False, Excel.XlReferenceStyle.xlA1)

                            OldCellRange = MergeAdd

                            PreKoumokuAdd = Split(MergeAdd, ":")

                            vCell2 = Nothing
                            vCell2 = ThisApplication.ActiveSheet.Range(PreKoumokuAdd(0))
                            PreOldText = vCell2.Text
                            vCell2 = Nothing

                        End If

                        VRowSum = DocClass.GetDspRetuSuu
                        VRowStart = VRowSum

                        ' Walks from the last display column back to StartCol inclusive, so the
                        ' header column itself is compared as the final cell.
                        For DspCols = (VRowSum) To StartCol Step -1

                            If DisplayCancelPro() Then Exit Sub
                            vCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartRow, DspCols)

                            CellOffset(KcStartRow, DspCols)
                            vCell2 = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartRow, DspCols)

                            If KcStartCol <> 1 Then
                                vCell2 = Nothing

                                CellOffset(KcStartCol - 1, DspCols)
                                vCell2 = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartCol - 1, DspCols)


                                vCell2 = vCell2.MergeArea
                                MergeAdd = vCell2.Address(False, False, Excel.XlReferenceStyle.xlA1)

                                PreKoumokuAdd = Split(MergeAdd, ":")

                                vCell2 = Nothing
                                vOldCell = Nothing

                                CellOffset(KcStartCol - 1, DspCols)
                                vOldCell = ThisApplication.ActiveSheet.Range(KitenCellAdd).Cells(KcStartCol - 1, DspCols)

                                vOldCell = vOldCell.MergeArea
                                vOldCell = ThisApplication.ActiveSheet.Range(PreKoumokuAdd(0))
                                vCell2 = vOldCell
                                vOldCell = Nothing

                                '同じ項目まとめきり
                                If OldCellRange.Equals(MergeAdd) = False Then
                                    OldCellRange = MergeAdd

                                    If vDispAbleFlag = True Then
                                        ListUpdateCellMerge1(2, KitenCellAdd, KcStartRow, DspCols, VRowStart)
                                        vDispAbleFlag = False
                                    End If
                                    VRowStart = DspCols
                                End If

                            End If

                            NewCell = vCell
                            KeyValue = NewCell.Column

                            cSub.GetDispListIndexId(2, KeyValue, DocClass.GetStartkiten)
                            VLoop = KeyValue

                            ' In this right-to-left walk the previously visited column is to the
                            ' right, so neighbouring control data is read at VLoop + 1.
                            KeyValue = DocClass.GetControlData(2, KeyValue)

                            '小計行処理を行う場合
                            If KeyValue < 0 Then
                                VGokei = KeyValue * -10 \ 10
                                VGokei = VGokei - 1

                                'シートの集計数を加えた数まで繰り返す
                                '小計列
                                If RowLoop < VGokei Or KeyValue = -99 Then
                                    '直近の集計一致時
                                    If KeyValue.Equals(DocClass.GetControlData(2, VLoop + 1)) = True Then
                                        vDispAbleFlag = True
                                    Else
                                        If vDispAbleFlag = True Then
                                            ' NewCell.Offset(0, 1) is the column to the right,
                                            ' visited just before in this walk. The subtotal cell
                                            ' is copied there before the run is closed.
                                            vCell.Copy(NewCell.Offset(0, 1))
                                            ListUpdateCellMerge1(2, KitenCellAdd, KcStartRow, DspCols, VRowStart)
                                            vDispAbleFlag = False
                                        End If
                                        VRowStart = DspCols
                                    End If

                                    OldText = CStr(NewCell.Text)
                                    PreOldText = vCell2.Text
                                    OldCell = NewCell
                                Else
                                    vDispAbleFlag = True
                                End If

                                '通常の項目行
                            Else 'シートの集計数を加えた数まで繰り返す


                                '同じ項目の場合
                                If OldText.Equals(NewCell.Text) = True Then
                                    '小計行非表示以外の場合
                                    If Left(OldText, 1).Equals("#") = False Or _
                                        Right(OldText, 1).Equals("#") = False Then


                                        '直近の集計一致時
                                        If DocClass.GetControlData(2, VLoop + 1) > 0 Then
                                            If KcStartCol <> 1 Then
                                                '左隣が同じ場合
                                                If PreOldText.Equals(vCell2.Text) = True Then
                                                    '同一項目複数ある場合
                                                    If UBound(PreKoumokuAdd) <> 0 Then
                                                        vDispAbleFlag = True
                                                    End If
                                                End If
                                            Else
                                                vDispAbleFlag = True
                                            End If
                                        End If
                                    End If


                                Else
                                    If vDispAbleFlag = True Then
                                        ListUpdateCellMerge1(2, KitenCellAdd, KcStartRow, DspCols, VRowStart) '項目行のCellAddも取って置く
                                        vDispAbleFlag = False
                                    End If
                                    VRowStart = DspCols

                                End If

                                OldText = CStr(NewCell.Text)
                                PreOldText = vCell2.Text
                                OldCell = vCell
                            End If

                            vCell = Nothing
                            vCell2 = Nothing


                        Next DspCols
                    End If
                    KcStartRow = KcStartRow + 1
                    KcStartCol = KcStartRow
                End If

                RowLoop = RowLoop + 1

            If vDispAbleFlag = True Then
                ' As in the forward horizontal walk, KcStartRow - 1 is the row just scanned.
                ' DspCols is one left of StartCol after the Step -1 loop.
                ListUpdateCellMerge1(2, KitenCellAdd, KcStartRow - 1, DspCols, VRowStart) '項目行のCellAddも取って置く
            End If
            Next ColLoop

        End If
' Reached after the horizontal axis, or directly when it has no dimensions. A cancel returns
' earlier and never reaches this label.
PROCBREAKR:
    End Sub

    ''' <summary>
    ''' Offset of a cell relative to KitenCellAdd before it is addressed. The merge passes above
    ''' address every cell as Cells(row, col) from the start cell and pass their row and column as
    ''' CInt copies, so no offset is applied and nothing is changed here.
    ''' </summary>
    Private Sub CellOffset(ByVal row As Integer, ByVal col As Integer)
    End Sub

End Class
