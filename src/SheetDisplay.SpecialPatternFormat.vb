' Applies per-column cell formats and item patterns to the active Excel sheet, for a block
' anchored at DocClass.GetStartkiten. It walks the column control codes that
' DocClass.GetControlData(2, n) returns until the -999 terminator. Up to three passes run in
' order: columns coded 0, then negative codes when GetGSyoshiki is set, then non-zero codes. Each
' pass registers a column's range through CellFormatDummySet, DocClass.SyoShikiStart2 and
' DocClass.ItemPatternStart2, using either a fixed negative pattern id or one built from
' GetJigenTotal plus a dimension index. SpecialPatternItemCenter then runs, and the start-to-end
' area is column-autofitted when GetSyoShikiKetaId is 4.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic


Partial Public Class SheetDisplay
    Implements IDisposable

    ''' <summary>
    ''' Id steers the layout: 2 or 3 may start each column range at row 4 instead of row 1, and 3
    ''' also registers per-row item patterns inside zero-coded columns.
    ''' </summary>
    Private Sub SpecialPatternFormat(ByVal Id As Integer)

        Dim HairetuRange As Microsoft.Office.Interop.Excel.Range

        Dim ControlCode As Integer
        Dim TmpAddress As String
        Dim Hairetu2 As String

        ' Cleared in the last pass when a negative column already got its format from the
        ' GetGSyoshiki pass, so SyoShikiStart2 is not called a second time on that range.
        Dim SikiPosFLG As Boolean

        Dim MaxRow As Integer

        ' Last negative, non -99 code seen in the final pass; starts at -1 so the first such code
        ' always resets spcnt.
        Dim OldJigen1Cnt As Integer

        Dim GridI As Integer
        Dim GridJ As Integer
        Dim GridK As Integer
        ' Index into the GetControlData(1, n) list, read until its own -999 terminator.
        Dim CtrlCnt As Integer

        '2014.01.07
        Dim sirow As Integer                  'Ž®‚ðŠi”[‚·‚é‚½‚ß‚Ìs‚ðŽw‚·
        ' Holds GetDspGyoSuu, the last row of each column range, in the negative and non-zero
        ' passes.
        Dim sijgnc As Integer                 'Žžlƒƒjƒ…[‚Ì‚Æ‚Æ‚ÆŽŸŒ³”

        '2014.08.07
        Dim linecnt As Integer
        ' Separate running counts for the final pass: linecnt for positive codes, spcnt for
        ' negative codes, and gscnt for -99.
        Dim spcnt As Integer
        Dim gscnt As Integer

        ' Fixed-format branch for zero-coded columns; the Else branch maps each such column to a
        ' dimension index instead.
        If DocClass.GetJSyoshikiAll Then                  'Ž®‚ðŒÅ’è‚Å•\‚³‚¹‚é‚©

            ' MaxRow is passed as the column argument of Cells(row, column), so it steps rightward
            ' from the start cell, and control entry MaxRow - 1 describes column MaxRow.
            MaxRow = 1
            Do
                ControlCode = DocClass.GetControlData(2, MaxRow - 1)  '-- 1ŽŸŒ³–Ú

                ' Checked once per column; a True result leaves the sub at once, skipping every
                ' later pass, SpecialPatternItemCenter and the autofit, while formats already
                ' applied stay.
                If DisplayCancelPro() Then
                    Exit Sub
                End If

                If ControlCode = -999 Then      'Å‘åŮ‚Ì§Œä‚³‚ê‚½ƒLƒƒƒvƒVƒ‡ƒ“s‚É“ž’B‚µ‚½‚©Šm”F

                    Exit Do

                ElseIf ControlCode = 0 Then

                    ' ControlCode is reused here to hold the last row number of the range.
                    ControlCode = DocClass.GetDspGyoSuu                    '2014.01.07 'èŒ³‚Ì•\¦s”

                    HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, MaxRow)
                    ' Address with RowAbsolute False gives an absolute column and a relative row:
                    ' with start cell B3 and MaxRow 2, Cells(1, 2) is C3, giving "$C3".
                    Hairetu2 = HairetuRange.Address(RowAbsolute:=False)

                    ' For Id 2 or 3, when GetSortId(1, 2, Nothing) is 0, the range starts at row 4
                    ' of the block instead of row 1.
                    If Id = 2 Or Id = 3 Then

                        If DocClass.GetSortId(1, 2, Nothing) = 0 Then '»ó³ë -- ³ª”’×Ä‘ÐŸ‘Ý‚·‚éê‡ -- 2014.08.27
                            HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(4, MaxRow)
                            Hairetu2 = HairetuRange.Address(RowAbsolute:=False)

                        End If

                    End If

                    HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(ControlCode, MaxRow)    '2014.01.07

                    ' Builds "first:last" for the column; continuing the example, with
                    ' GetDspGyoSuu 10, Cells(10, 2) is C12, giving "$C3:$C12".
                    TmpAddress = Hairetu2 & ":"
                    TmpAddress &= HairetuRange.Address(RowAbsolute:=False)
                    HairetuRange = Nothing
                    CellFormatDummySet(TmpAddress)

                    ' The format pattern covers the whole column range, while the item pattern on
                    ' the next line gets only the first cell.
                    DocClass.SyoShikiStart2(1, TmpAddress, -1, "", 1)

                    DocClass.ItemPatternStart2(1, Hairetu2, -1)

                    If Id = 3 Then

                        ' Offset so the first item cell lands on row 1 + sirow, which is row 2, or
                        ' row 5 when the range itself starts at row 4.
                        sirow = 1                           '2014.01.07
                        If DocClass.GetSortId(1, 2, Nothing) = 0 Then '»ó³ë -- ³ª”’×Ä‘ÐŸ‘Ý‚·‚éê‡ -- 2014.08.27
                            sirow = 4
                        End If


                        ' sirow advances for every GetControlData(1, n) entry, but only entries
                        ' equal to 0 get an item pattern. Entries 0, 3, 0 with sirow starting at 1
                        ' mark rows 2 and 4.
                        CtrlCnt = 0
                        Do
                            ControlCode = DocClass.GetControlData(1, CtrlCnt)

                            If ControlCode = -999 Then
                                Exit Do
                            End If

                            If ControlCode = 0 Then

                                HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + sirow, MaxRow)

                                Hairetu2 = HairetuRange.Address(RowAbsolute:=False)

                                DocClass.ItemPatternStart2(1, Hairetu2, -1)

                            End If

                            sirow += 1
                            CtrlCnt += 1

                        Loop
                    End If

                End If

                MaxRow += 1
            Loop
        Else
            '-- ’¼—»¿³ —p --
            MaxRow = 1
            ' GridI counts the zero-coded columns met so far; it is the position of the eligible
            ' dimension this column should use.
            GridI = 0
            Do

                ControlCode = DocClass.GetControlData(2, MaxRow - 1)   '  <-- s“Ç‚ÝŽæ

                If DisplayCancelPro() Then
                    Exit Sub
                End If

                If ControlCode = -999 Then      'Å‘åŮ‚Ì§Œä‚³‚ê‚½ƒLƒƒƒvƒVƒ‡ƒ“s‚É“ž’B‚µ‚½‚©Šm”F
                    Exit Do

                ElseIf ControlCode = 0 Then

                    GridK = 0
                    ' Scans dimensions, counting in GridK only those with GetSortId(1, 1, GridJ) =
                    ' 0, until the count equals GridI. With sort ids 0, 1, 0 and GridI 1, GridJ 1
                    ' is skipped and GridJ 2 matches. If no dimension matches, the column is left
                    ' unformatted.
                    For GridJ = 0 To (DocClass.GetJigenJituDispSuu(1) - 1)

                        If DocClass.GetSortId(1, 1, GridJ) = 0 Then '»ó³ë - 2014.08.14
                            If GridI = GridK Then

                                ControlCode = DocClass.GetDspGyoSuu              '2014.01.07 'èŒ³‚Ì•\¦s”

                                HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, MaxRow)
                                Hairetu2 = HairetuRange.Address(RowAbsolute:=False)

                                If Id = 2 Or Id = 3 Then

                                    If DocClass.GetSortId(1, 2, Nothing) = 0 Then '»ó³ë -- ³ª”’×Ä‘ÐŸ‘Ý‚·‚éê‡ -- 2014.08.27
                                        HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(4, MaxRow)
                                        Hairetu2 = HairetuRange.Address(RowAbsolute:=False)

                                    End If

                                End If


                                HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(ControlCode, MaxRow)

                                TmpAddress = Hairetu2 & ":"
                                TmpAddress &= HairetuRange.Address(RowAbsolute:=False)
                                HairetuRange = Nothing

                                CellFormatDummySet(TmpAddress)

                                ' Dimension-specific pattern id GetJigenTotal + GridJ, used for
                                ' both the format and the item pattern.
                                DocClass.SyoShikiStart2(1, TmpAddress, DocClass.GetJigenTotal + GridJ, "", 1)

                                DocClass.ItemPatternStart2(1, Hairetu2, DocClass.GetJigenTotal + GridJ)

                                If Id = 3 Then
                                    sirow = 1                     '2014.01.07
                                    If DocClass.GetSortId(1, 2, Nothing) = 0 Then '»ó³ë -- ³ª”’×Ä‘ÐŸ‘Ý‚·‚éê‡ -- 2014.08.27
                                        sirow = 4
                                    End If


                                    CtrlCnt = 0
                                    Do

                                        ControlCode = DocClass.GetControlData(1, CtrlCnt)

                                        If ControlCode = -999 Then
                                            Exit Do
                                        End If

                                        If ControlCode = 0 Then

                                            HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1 + sirow, MaxRow)

                                            Hairetu2 = HairetuRange.Address(RowAbsolute:=False)

                                            DocClass.ItemPatternStart2(1, Hairetu2, -1)
                                        End If
                                        sirow += 1
                                        CtrlCnt += 1
                                    Loop

                                End If

                                ' Only the first matching dimension is applied to a column.
                                Exit For
                            End If
                            GridK = GridK + 1
                        End If

                    Next

                    ' Incremented for every zero column, matched or not, so later columns keep
                    ' their position.
                    GridI = GridI + 1

                End If

                MaxRow += 1

            Loop
        End If

        ' Extra pass over negative-coded columns; -999 is tested first, so the terminator never
        ' reaches the negative branch.
        If DocClass.GetGSyoshiki Then                                  'Ž®—ñ‚ðŒÅ’è‚Å•\‚³‚¹‚é‚©‚Ç‚¤‚©
            MaxRow = 1
            Do
                ControlCode = DocClass.GetControlData(2, MaxRow - 1)   '  <-- s“Ç‚ÝŽæ

                If DisplayCancelPro() Then
                    Exit Sub
                End If

                If ControlCode = -999 Then      'Å‘åŮ‚Ì§Œä‚³‚ê‚½ƒLƒƒƒvƒVƒ‡ƒ“s‚É“ž’B‚µ‚½‚©Šm”F

                    Exit Do

                ElseIf ControlCode < 0 Then

                    sijgnc = DocClass.GetDspGyoSuu           '2014.01.07 'èŒ³‚Ì•\¦s”

                    HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, MaxRow)

                    Hairetu2 = HairetuRange.Address(RowAbsolute:=False)

                    If Id = 2 Or Id = 3 Then

                        If DocClass.GetSortId(1, 2, Nothing) = 0 Then '»ó³ë 2014.08.27
                            HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(4, MaxRow)
                            Hairetu2 = HairetuRange.Address(RowAbsolute:=False)

                        End If

                    End If

                    HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(sijgnc, MaxRow)  ' 2014.01.07 'èŒ³‚Ì•\¦s”

                    TmpAddress = Hairetu2 & ":"
                    TmpAddress &= HairetuRange.Address(RowAbsolute:=False)
                    HairetuRange = Nothing

                    CellFormatDummySet(TmpAddress)
                    ' -99 columns get format id -3, and every other negative code gets -4.
                    If ControlCode = -99 Then
                        DocClass.SyoShikiStart2(1, TmpAddress, -3, "", 1)

                    Else
                        DocClass.SyoShikiStart2(1, TmpAddress, -4, "", 1)

                    End If

                End If

                '"0"‚É‚µ‚Ä‚»‚ê””
                MaxRow += 1
            Loop

        End If

        ' Fixed-format branch for every non-zero column, positive or negative.
        If DocClass.GetSSyoshikiAll Then                    'Ž®‚ðŒÅ’è‚Å•\‚³‚¹‚é‚©
            MaxRow = 1
            Do
                ControlCode = DocClass.GetControlData(2, MaxRow - 1)   '  <-- s“Ç‚ÝŽæ

                If DisplayCancelPro() Then
                    Exit Sub
                End If

                If ControlCode = -999 Then      'Å‘åŮ‚Ì§Œä‚³‚ê‚½ƒLƒƒƒvƒVƒ‡ƒ“s‚É“ž’B‚µ‚©Šm”F

                    Exit Do

                ElseIf ControlCode <> 0 Then

                    sijgnc = DocClass.GetDspGyoSuu            '2014.01.07'Žžlƒƒjƒ…[‚Ì‚Æ‚Æ‚ÆŽŸŒ³”

                    HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, MaxRow)

                    Hairetu2 = HairetuRange.Address(RowAbsolute:=False)

                    If Id = 2 Or Id = 3 Then
                        If DocClass.GetSortId(1, 2, Nothing) = 0 Then '»ó³ë 2014.08.27
                            HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(4, MaxRow)
                            Hairetu2 = HairetuRange.Address(RowAbsolute:=False)


                        End If

                    End If

                    HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(sijgnc, MaxRow)     '2014.01.07 

                    TmpAddress = Hairetu2 & ":"
                    TmpAddress &= HairetuRange.Address(RowAbsolute:=False)
                    HairetuRange = Nothing

                    SikiPosFLG = True

                    ' Keeps the -3 or -4 format from the GetGSyoshiki pass on negative columns
                    ' instead of overwriting it with -2.
                    If ControlCode < 0 And DocClass.GetGSyoshiki = True Then
                        SikiPosFLG = False
                    End If

                    If SikiPosFLG Then

                        CellFormatDummySet(TmpAddress)

                        DocClass.SyoShikiStart2(1, TmpAddress, -2, "", 1)

                    End If
                    ' The item pattern is applied whether or not the format was skipped.
                    DocClass.ItemPatternStart2(1, Hairetu2, -2)
                End If
                MaxRow += 1
            Loop
        Else

            ' Non-fixed branch: each non-zero column is mapped to a dimension index, counted
            ' separately per kind of code.
            linecnt = 0
            spcnt = 0
            OldJigen1Cnt = -1
            gscnt = 0

            MaxRow = 1
            Do

                ControlCode = DocClass.GetControlData(2, MaxRow - 1)  ' <-- s“Ç‚ÝŽæ 2014.08.07

                If DisplayCancelPro() Then
                    Exit Sub
                End If

                If ControlCode = -999 Then      'Å‘åŮ‚Ì§Œä‚³‚ê‚½ƒLƒƒƒvƒVƒ‡ƒ“s‚É“ž’B‚µ‚¹‚¢Šm”F

                    Exit Do

                ElseIf ControlCode <> 0 Then

                    '--- ’Ç‰Á 2014.08.07 ----------------------------------------------------------
                    Select Case ControlCode
                        ' Positive codes take consecutive positions 0, 1, 2, and so on, across the
                        ' whole sheet.
                        Case Is > 0                 'üŒ`Œ`ó
                            GridI = linecnt
                            linecnt = linecnt + 1

                        ' Listed before Is < 0 so -99 columns use their own gscnt sequence rather
                        ' than spcnt.
                        Case -99                '-- ’è²° --
                            GridI = gscnt
                            gscnt = gscnt + 1

                        Case Is < 0              '¼s➋°›½Ý
                            ' A negative code that differs from the previous negative code
                            ' restarts spcnt. Codes -5, -5, -7 give positions 0, 1, 0.
                            ' OldJigen1Cnt only changes here, so positive or -99 columns in
                            ' between do not break a run.
                            If OldJigen1Cnt <> ControlCode Then
                                spcnt = 0
                            End If
                            OldJigen1Cnt = ControlCode

                            GridI = spcnt
                            spcnt = spcnt + 1

                    End Select

                    GridK = 0
                    ' Same position-to-dimension scan as the zero-column branch, but over the
                    ' GetJigenJituDispSuu(3) dimensions, counting those whose GetSortId(3, 2,
                    ' GridJ) is not 1.
                    For GridJ = 0 To DocClass.GetJigenJituDispSuu(3) - 1

                        If DocClass.GetSortId(3, 2, GridJ) <> 1 Then

                            If GridI = GridK Then

                                sijgnc = DocClass.GetDspGyoSuu     '2014.01.07'èŒ³‚Ì•\¦s”

                                HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, MaxRow)
                                Hairetu2 = HairetuRange.Address(RowAbsolute:=False)

                                If Id = 2 Or Id = 3 Then
                                    If DocClass.GetSortId(1, 2, Nothing) = 0 Then '»ó³ë 2014.08.27
                                        HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(4, MaxRow)
                                        Hairetu2 = HairetuRange.Address(RowAbsolute:=False)

                                    End If

                                End If


                                HairetuRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(sijgnc, MaxRow)  '2014.01.07

                                TmpAddress = Hairetu2 & ":"
                                TmpAddress &= HairetuRange.Address(RowAbsolute:=False)
                                HairetuRange = Nothing

                                SikiPosFLG = True

                                If ControlCode < 0 And DocClass.GetGSyoshiki = True Then
                                    SikiPosFLG = False
                                End If


                                If SikiPosFLG Then

                                    CellFormatDummySet(TmpAddress)

                                    ' Id GetJigenTotal + 128 + GridJ, shared by the format and the
                                    ' item-pattern calls for that column.
                                    DocClass.SyoShikiStart2(1, TmpAddress, DocClass.GetJigenTotal + 64 + 64 + GridJ, "", 1)

                                End If

                                DocClass.ItemPatternStart2(1, Hairetu2, DocClass.GetJigenTotal + 64 + 64 + GridJ)

                                ' The first matching dimension ends the scan for this column.
                                Exit For
                            End If
                            GridK = GridK + 1
                        End If

                    Next

                End If

                '"0"‚É‚µ‚Ä‚»‚ê””
                MaxRow += 1
            Loop

        End If


        '--- ’Ç‰Á 2014.08.07 -----------------------------------------------------------------------
        SpecialPatternItemCenter(Id)


        ' With the nested check, the autofit runs only when GetSyoShikiKetaId is 4.
        If DocClass.GetSyoShikiKetaId <> 5 Then

            '2014.03.17  '»ó³ë 2014.08.27 
            If DocClass.GetSyoShikiKetaId = 4 Then

                ' The range spans from the block's start cell to its end cell, for example
                ' "B3:H12".
                TmpAddress = DocClass.GetStartkiten

                TmpAddress = TmpAddress & ":"

                TmpAddress = TmpAddress & DocClass.GetEndkiten

                AppClass.ThisApplication.ActiveSheet.Range(TmpAddress).Select()

                ' Autofit acts on the current selection, which is why the range is selected first;
                ' it changes the user's selection on the active sheet.
                AppClass.ThisApplication.Selection.Columns.AutoFit()

            End If

        End If

    End Sub

End Class
