' Applies cell formatting through Excel interop to a special fixed-pattern table whose block is
' anchored at the cell named by DocClass.GetStartkiten. The block has a header row 1 and a row 2,
' with column 1 as the row-label column. The first column whose DocClass.GetControlData(2, J) is
' zero marks the right edge, column J. The method works only when Id is 2 or 3 and
' DocClass.GetSortId(1, 2, 0) is 0. In base-edit mode it sets number formats and a full grid.
' Otherwise it delegates per-range formatting to DocClass.SyoShikiStart2 and ItemPatternStart2 and
' then sizes the columns. Both modes end by styling the header row and the corner cell, and every
' step writes through ThisApplication.Selection, so each Select must come before the property
' writes that follow it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports Office = Microsoft.Office.Core

Partial Public Class SheetDisplay
    Implements System.IDisposable


    '----------------------------------------------------------------------------
    '　処理説明　定型表示(特殊)の外枠処理および色付け
    '----------------------------------------------------------------------------
    Private Sub SpecialPatternHederFormat(ByVal Id As Integer)

        ' C is reused: first it holds each control-data value while columns are counted, then the
        ' displayed row count from GetDspGyoSuu.
        Dim C As Integer
        Dim Synchi1 As String
        ' Set only in the base-edit branch; when True, the header row later gets colour pattern 5
        ' from DefultColorStart.
        Dim KesuFlg As Boolean
        Dim J As Integer
        Dim I As Integer
        Dim M As Integer
        Dim K As Integer
        Dim Range1 As Microsoft.Office.Interop.Excel.Range
        Dim Range2 As Microsoft.Office.Interop.Excel.Range
        ' Decides whether the corner cell (row 2, column 1) gets a solid fill at the end; it is
        ' True in base-edit mode, or otherwise when GetGSyoshiki is False.
        Dim HideFlg As Boolean
        HideFlg = False

        '表(表示順)
        If (Id = 2 Or Id = 3) AndAlso DocClass.GetSortId(1, 2, 0) = 0 Then
            Dim Synchi2 As String

            '        ※特殊定型帳表の外枠表示範囲の変更
            If DocClass.GetBaseEdit Then
                ' Base-edit mode: the code formats and outlines the block itself instead of
                ' calling DocClass's pattern routines.
                Synchi1 = DocClass.GetStartkiten
                Range1 = ThisApplication.ActiveSheet.Range(Synchi1).cells(1, 1)
                J = 1
                ' Counts columns: J stops at the first index whose control data is 0, so nonzero
                ' values at 1..3 give J = 4. The loop has no upper bound and relies on a zero
                ' entry being present.
                Do
                    C = DocClass.GetControlData(2, J)
                    If C = 0 Then
                        Exit Do
                    End If
                    J = J + 1
                Loop
                ' Range2 is row 2, column J of the block. Every path leaves Range2 on this same
                ' cell, because the shared header code after the branches depends on it.
                Range2 = Range1.Cells(2, J)

                Synchi1 = DocClass.GetStartkiten
                Range1 = ThisApplication.ActiveSheet.Range(Synchi1).Cells(2, 1)
                ' Address(False) makes the row relative and keeps the column absolute, so the
                ' strings look like "$C5" and are later used as range text.
                Synchi1 = Range1.Address(False)
                Synchi1 = Synchi1 & ":"
                Synchi1 = Synchi1 & Range2.Address(False)
                Range1 = Nothing

                '            ※一部書式設定
                Call CellFormatDummySet(Synchi1)
                ' The number formats below land on rows 2 only, from column 1 to column J.
                ThisApplication.ActiveSheet.Range(Synchi1).Select()
                '数値書式の設定
                If DocClass.GetSyosuuDisp() = False Then
                    ThisApplication.Selection.NumberFormatLocal = "#,##0_ "
                Else
                    Select Case DocClass.GetSyosuuKeta
                        Case 1
                            If DocClass.GetSyosuuType = 0 Then
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.#_ "
                            ElseIf DocClass.GetSyosuuType = 1 Then
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.?_ "
                            Else
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.0_ "
                            End If
                        Case 2
                            If DocClass.GetSyosuuType = 0 Then
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.##_ "
                            ElseIf DocClass.GetSyosuuType = 1 Then
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.??_ "
                            Else
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.00_ "
                            End If
                        Case 3
                            If DocClass.GetSyosuuType = 0 Then
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.###_ "
                            ElseIf DocClass.GetSyosuuType = 1 Then
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.???_ "
                            Else
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.000_ "
                            End If
                        Case 4
                            If DocClass.GetSyosuuType = 0 Then
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.####_ "
                            ElseIf DocClass.GetSyosuuType = 1 Then
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.????_ "
                            Else
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.0000_ "
                            End If
                        Case 5
                            If DocClass.GetSyosuuType = 0 Then
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.#####_ "
                            ElseIf DocClass.GetSyosuuType = 1 Then
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.?????_ "
                            Else
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.00000_ "
                            End If
                        Case 6
                            If DocClass.GetSyosuuType = 0 Then
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.######_ "
                            ElseIf DocClass.GetSyosuuType = 1 Then
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.??????_ "
                            Else
                                ThisApplication.Selection.NumberFormatLocal = "#,##0.000000_ "
                            End If
                    End Select
                End If


                'ユーザー定義書式
                If DocClass.GetDefultColorCount(8) Then
                    ' Applies user-defined colour pattern 8 to the same row-2 range, but only when
                    ' GetDefultColorCount(8) reports that one exists.
                    DocClass.DefultColorStart(1, Synchi1, 8, 0, 0)
                End If

                '設定位置情報更新
                '            ※一部書式設定
                Synchi1 = DocClass.GetStartkiten
                Range1 = ThisApplication.ActiveSheet.Range(Synchi1).cells(1, 1)
                Synchi1 = Synchi1 & ":"
                Synchi1 = Synchi1 & Range2.Address(False)
                ThisApplication.ActiveSheet.Range(Synchi1).Select()
                '外枠
                ThisApplication.Selection.Borders(XlBordersIndex.xlDiagonalDown).LineStyle = XlLineStyle.xlLineStyleNone
                ThisApplication.Selection.Borders(XlBordersIndex.xlDiagonalUp).LineStyle = XlLineStyle.xlLineStyleNone

                With ThisApplication.Selection.Borders(XlBordersIndex.xlEdgeLeft)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = XlColorIndex.xlColorIndexAutomatic
                End With

                With ThisApplication.Selection.Borders(XlBordersIndex.xlEdgeTop)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = XlColorIndex.xlColorIndexAutomatic
                End With

                With ThisApplication.Selection.Borders(XlBordersIndex.xlEdgeBottom)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = XlColorIndex.xlColorIndexAutomatic
                End With

                With ThisApplication.Selection.Borders(XlBordersIndex.xlEdgeRight)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = XlColorIndex.xlColorIndexAutomatic
                End With

                With ThisApplication.Selection.Borders(XlBordersIndex.xlInsideVertical)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = XlColorIndex.xlColorIndexAutomatic
                End With

                With ThisApplication.Selection.Borders(XlBordersIndex.xlInsideHorizontal)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = XlColorIndex.xlColorIndexAutomatic
                End With
                ' Top alignment is applied to the whole two-row block; the header row is
                ' re-aligned to centre further down.
                ThisApplication.Selection.VerticalAlignment = XlVAlign.xlVAlignTop

                'ヘッダ色設定フラグON
                KesuFlg = True
                HideFlg = True

                'ヘッダ色設定位置情報更新
                C = DocClass.GetDspGyoSuu
                Synchi1 = DocClass.GetStartkiten
                Synchi1 = Synchi1 & ":"
                Synchi1 = Synchi1 + Range2.Cells(C - 1, 1).Address(RowAbsolute:=False)
                ThisApplication.ActiveSheet.Range(Synchi1).Select()
                ThisApplication.Selection.Columns.AutoFit()
            Else
                '処理に変更
                If (DocClass.GetSSyoshikiAll) Then
                    '定型内容(全体)
                    Range1 = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).cells(1, 2)
                    ' Whole-table pattern: Range1 is row 1, column 2. Range2.Cells(2, J - 1)
                    ' counted from column 2 lands on column J, so J = 4 gives Cells(2, 3), which
                    ' is column 4.
                    Range2 = Range1
                    J = 1
                    Do
                        C = DocClass.GetControlData(2, J)
                        If C = 0 Then
                            Exit Do
                        End If
                        J = J + 1
                    Loop

                    Range2 = Range2.Cells(2, J - 1)

                    Synchi1 = Range1.Address(False)
                    Synchi1 = Synchi1 & ":"
                    Synchi1 = Synchi1 & Range2.Address(False)
                    Call CellFormatDummySet(Synchi1)
                    ' SyoShikiStart2 gets both rows of columns 2..J. ItemPatternStart2 then gets
                    ' only header row 1, because Cells(0, 1) is the cell one row above Range2.
                    Call DocClass.SyoShikiStart2(1, Synchi1, -2, "", 1)
                    Synchi1 = Range1.Address(False)
                    Synchi1 = Synchi1 & ":"
                    Range1 = Range2.Cells(0, 1)
                    Synchi1 = Synchi1 & Range1.Address(False)
                    Call DocClass.ItemPatternStart2(1, Synchi1, -2)
                Else
                    ' Per-column pattern: the K-th nonzero control column is paired with the K-th
                    ' dimension item whose GetSortId(3, 2, I) is not 1.
                    J = 1
                    K = 0
                    ' This first value is overwritten at the top of the loop. When the loop ends,
                    ' Range2 is row 2 of the terminating column J.
                    Range2 = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).cells(2, 1 + J)

                    Do
                        Range2 = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).cells(2, J)

                        ' Cancelling leaves the whole Sub at once, so the header styling and
                        ' column sizing that follow are skipped.
                        If DisplayCancelPro() Then Exit Sub
                        C = DocClass.GetControlData(2, J)
                        If C = 0 Then
                            Exit Do
                        End If

                        If C <> 0 Then
                            ' M counts the eligible items seen so far. For example, sort ids [1,
                            ' 0, 0] map K = 0 to I = 1 and K = 1 to I = 2, and for K = 2 nothing
                            ' matches, so that column stays unformatted.
                            M = 0
                            For I = 0 To DocClass.GetJigenJituDispSuu(3) - 1 Step 1
                                If DocClass.GetSortId(3, 2, I) <> 1 Then
                                    If K = M Then
                                        ' Control entry J formats sheet column J + 1 because
                                        ' column 1 of the block holds the row labels.
                                        Range1 = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, J + 1)
                                        Synchi2 = Range1.Address(False)
                                        Range1 = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(2, J + 1)
                                        Synchi1 = Synchi2 & ":"
                                        Synchi1 = Synchi1 & Range1.Address(False)
                                        Range1 = Nothing
                                        Call CellFormatDummySet(Synchi1)
                                        ' The pattern index is GetJigenTotal + 128 + I.
                                        ' SyoShikiStart2 gets rows 1–2 of the column, while
                                        ' ItemPatternStart2 gets only its row-1 cell.
                                        Call DocClass.SyoShikiStart2(1, Synchi1, DocClass.GetJigenTotal + 64 + 64 + I, "", 1)
                                        Call DocClass.ItemPatternStart2(1, Synchi2, DocClass.GetJigenTotal + 64 + 64 + I)
                                        Exit For
                                    End If
                                    M = M + 1
                                End If
                            Next
                            K = K + 1
                        End If
                        J = J + 1
                    Loop
                End If

                ' Row-2 pattern: Synchi1 spans row 2 from column 1 to J, and Synchi2 is the same
                ' row without column 1. When this is off, HideFlg leaves the corner cell for the
                ' solid fill at the end.
                If DocClass.GetGSyoshiki Then
                    Range1 = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).cells(2, 1)
                    Range2 = Range1
                    J = 1
                    Do
                        C = DocClass.GetControlData(2, J)
                        If C = 0 Then
                            Exit Do
                        End If
                        J = J + 1
                    Loop
                    Range2 = Range1.Cells(1, J)
                    Synchi1 = Range1.Address(False)
                    Synchi1 = Synchi1 & ":"
                    Synchi1 = Synchi1 & Range2.Address(False)
                    Range1 = Range1.Cells(1, 2)
                    Synchi2 = Range1.Address(False)
                    Synchi2 = Synchi2 & ":"
                    Synchi2 = Synchi2 & Range2.Address(False)
                    Call CellFormatDummySet(Synchi1)
                    Call DocClass.SyoShikiStart2(1, Synchi1, -3, Synchi2, 1)
                Else
                    HideFlg = True
                End If

                '列幅設定
                If DocClass.GetSyoShikiKetaId <> 5 Then

                    C = DocClass.GetDspGyoSuu
                    Synchi1 = DocClass.GetStartkiten
                    Synchi1 = Synchi1 & ":"
                    Synchi1 = Synchi1 + Range2.Cells(C - 1, 1).Address(RowAbsolute:=False)
                    ThisApplication.ActiveSheet.Range(Synchi1).Select()
                    If (DocClass.GetSyoShikiKetaId = 4) Or (DocClass.GetSyoShikiKeta2(-3) = -1) Then
                        ThisApplication.Selection.Columns.AutoFit()
                    Else
                        ThisApplication.Selection.ColumnWidth = DocClass.GetSyoShikiKeta2(-3)
                    End If
                End If
            End If

            '表示位置情報更新
            Synchi1 = DocClass.GetStartkiten
            ' Header row 1 from column 2 to column J: Range2.Cells(0, 1) is the cell directly
            ' above Range2.
            Range1 = ThisApplication.ActiveSheet.Range(Synchi1).Cells(1, 2)
            Synchi1 = Range1.Address(False)
            Synchi1 = Synchi1 & ":"
            Range1 = Range2.Cells(0, 1)
            Synchi1 = Synchi1 & Range1.Address(False)
            'ヘッダ色設定
            ThisApplication.ActiveSheet.Range(Synchi1).Select()
            ThisApplication.Selection.HorizontalAlignment = XlHAlign.xlHAlignCenter
            ThisApplication.Selection.VerticalAlignment = XlVAlign.xlVAlignCenter
            ThisApplication.Selection.WrapText = False
            ThisApplication.Selection.Orientation = 0
            ThisApplication.Selection.AddIndent = False
            ThisApplication.Selection.ShrinkToFit = False
            ThisApplication.Selection.MergeCells = False
            ' Only the base-edit branch sets KesuFlg, so only that mode colours the header here.
            If KesuFlg = True Then
                DocClass.DefultColorStart(1, Synchi1, 5, 0, 0)
            End If

            '表示位置情報更新
            Synchi1 = DocClass.GetStartkiten
            ' The corner cell at row 2, column 1 is centred in every mode.
            Range1 = ThisApplication.ActiveSheet.Range(Synchi1).Cells(2, 1)
            Synchi1 = Range1.Address(False)
            'ヘッダ色設定
            ThisApplication.ActiveSheet.Range(Synchi1).Select()
            ThisApplication.Selection.HorizontalAlignment = XlHAlign.xlHAlignCenter
            ThisApplication.Selection.VerticalAlignment = XlVAlign.xlVAlignCenter
            ThisApplication.Selection.WrapText = False
            ThisApplication.Selection.Orientation = 0
            ThisApplication.Selection.AddIndent = False
            ThisApplication.Selection.ShrinkToFit = False
            ThisApplication.Selection.MergeCells = False

            ' Fills the corner cell with palette colour index 15 as a solid pattern.
            If HideFlg = True Then
                ThisApplication.Selection.Interior.ColorIndex = 15
                ThisApplication.Selection.Interior.Pattern = XlPattern.xlPatternSolid
                ThisApplication.Selection.Interior.PatternColorIndex = XlPattern.xlPatternAutomatic
            End If

            ' Drops the interop Range references once formatting is done.
            Range1 = Nothing
            Range2 = Nothing
        End If
    End Sub

End Class
