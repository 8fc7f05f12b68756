' Applies one stored cell format from dispinfo.FormSet (number format, alignment, font, borders
' and fill) to a range on the active Excel sheet, and can also set that range's column width.
' Every step acts on the current Excel Selection, so the order of the Select calls decides which
' cells each setting reaches. When id reduces to 0, the sheet is first prepared: panes are frozen
' if they were not already, and two hidden rows are inserted at the top. Both the format lookup
' and the width lookup use the entry at pos + 6.
Imports Microsoft.Office.Interop
Imports ImageComboBoxControl
Imports Microsoft.VisualBasic
Imports System.Management
Imports System.Drawing.Printing
Imports Microsoft.Office.Tools
Imports Office = Microsoft.Office.Core
Partial Public Class Document
    ''' <summary>
    ''' Cname is an A1-style address, either one cell or a corner:corner area. Totl is an optional
    ''' second address used only for the width step. An id of 10 or more keeps the prepare and width
    ''' steps of id minus 10 but skips all formatting.
    ''' </summary>
    Public Sub SyoShikiStart2(ByVal id As Integer, ByVal Cname As String, ByVal pos As Integer, ByVal Totl As String, ByVal disp As Integer)
        freescell = False
        Dim sid As Integer
        sid = id
        ' For example, id 11 gives sid 1, so the width step still runs, but the id < 10 test below
        ' blocks the formatting block.
        If sid >= 10 Then
            sid = sid - 10
        End If
        If sid = 0 Then
            '初期化
            If ThisApplication.ActiveWindow.FreezePanes = False Then
                ThisApplication.ActiveSheet.Range(dispinfo.SKiten).Cells(2, 1).Select()
                ThisApplication.ActiveWindow.FreezePanes = True
                freescell = True
            End If
            ' RunSheetUpdate stays 1 while rows are inserted and is reset to 0 after screen
            ' updating is restored.
            cSub.RunSheetUpdate = 1
            ThisApplication.ScreenUpdating = False
            cSub.WorkCellsClear()

            ' After the insert the selection is still on row 1, so the second Insert adds another
            ' row above the first. Both new top rows end up hidden.
            ThisApplication.ActiveSheet.Rows("1:1").Select()
            ThisApplication.Selection.Insert(Shift:=Excel.XlInsertShiftDirection.xlShiftDown)
            ThisApplication.Selection.EntireRow.Hidden = True

            ThisApplication.Selection.Insert(Shift:=Excel.XlInsertShiftDirection.xlShiftDown)
            ThisApplication.Selection.EntireRow.Hidden = True

            ' Pending messages are processed before screen updating is turned back on.
            Application.DoEvents()
            ThisApplication.ScreenUpdating = True
            cSub.RunSheetUpdate = 0
        End If
        ' From here on, every formatting call targets Cname, unless the width step below selects
        ' Totl instead.
        ThisApplication.ActiveSheet.Range(Cname).Select()

        'フォントの形式設定
        Dim index As Integer
        ' For example, pos 0 reads entry 6. KetaSuu below uses the same offset.
        index = pos + 6
        If id < 10 Then
            ' When disp is 0, the number format is applied only if TotalDispSet is false. Any
            ' other disp always applies it. A failure here is swallowed, and the alignment in
            ' Finally is still applied.
            Try
                If disp = 0 Then
                    If Not dispinfo.TotalDispSet Then
                        ThisApplication.Selection.NumberFormatLocal = dispinfo.FormSet(index).TNumberFormatLocal
                    End If
                Else
                    ThisApplication.Selection.NumberFormatLocal = dispinfo.FormSet(index).TNumberFormatLocal
                End If
            Catch ex As Exception
            Finally
                ThisApplication.Selection.HorizontalAlignment = dispinfo.FormSet(index).HHorizontalAlignment
                ThisApplication.Selection.VerticalAlignment = dispinfo.FormSet(index).HVerticalAlignment
                ThisApplication.Selection.WrapText = dispinfo.FormSet(index).HWrapText
                ThisApplication.Selection.Orientation = dispinfo.FormSet(index).HOrientation
                ThisApplication.Selection.AddIndent = dispinfo.FormSet(index).HAddIndent
                ThisApplication.Selection.IndentLevel = dispinfo.FormSet(index).HIndentLevel
                ThisApplication.Selection.ShrinkToFit = dispinfo.FormSet(index).HShrinkToFit
                ThisApplication.Selection.MergeCells = dispinfo.FormSet(index).HMergeCells
                ThisApplication.Selection.HorizontalAlignment = dispinfo.FormSet(index).HHorizontalAlignment
            End Try
            ' Only a failure in the font name, style or size is swallowed. The Finally block still
            ' applies the remaining font settings, borders and fill, and errors raised inside it
            ' are not caught.
            Try
                ThisApplication.Selection.Font.name = dispinfo.FormSet(index).Fname
                ThisApplication.Selection.Font.FontStyle = dispinfo.FormSet(index).FFontStyle
                ThisApplication.Selection.Font.size = dispinfo.FormSet(index).Fsize
            Catch ex As Exception
            Finally
                ThisApplication.Selection.Font.Strikethrough = dispinfo.FormSet(index).FStrikethrough
                ThisApplication.Selection.Font.Superscript = dispinfo.FormSet(index).FSuperscript
                ThisApplication.Selection.Font.Subscript = dispinfo.FormSet(index).FSubscript
                ThisApplication.Selection.Font.OutlineFont = dispinfo.FormSet(index).FOutlineFont
                ThisApplication.Selection.Font.Shadow = dispinfo.FormSet(index).FShadow
                ThisApplication.Selection.Font.Underline = dispinfo.FormSet(index).FUnderline
                ThisApplication.Selection.Font.ColorIndex = dispinfo.FormSet(index).FColorIndex

                '斜線（斜線下がり）
                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = dispinfo.FormSet(index).KDownLineStyle
                '斜線（斜線上がり）
                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = dispinfo.FormSet(index).KUpLineStyle
                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = dispinfo.FormSet(index).KTopLineStyle
                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = dispinfo.FormSet(index).KTopWeight
                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop).ColorIndex = dispinfo.FormSet(index).KTopColorIndex

                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = dispinfo.FormSet(index).KBottomLineStyle
                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom).Weight = dispinfo.FormSet(index).KBottomWeight
                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom).ColorIndex = dispinfo.FormSet(index).KBottomColorIndex

                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = dispinfo.FormSet(index).KRightLineStyle
                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight).Weight = dispinfo.FormSet(index).KRightWeight
                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight).ColorIndex = dispinfo.FormSet(index).KRightColorIndex

                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = dispinfo.FormSet(index).KLeftLineStyle
                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight = dispinfo.FormSet(index).KLeftWeight
                ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft).ColorIndex = dispinfo.FormSet(index).KLeftColorIndex

                Dim ary As String()
                Dim st As String
                Dim et As String
                ' The address is split into its first and last corner. A single cell such as "B2"
                ' gives st = et = "B2", so neither inside border is set.
                ary = Split(Cname, ":")
                st = ary(0)
                et = ary(0)
                If UBound(ary) > 0 Then
                    et = ary(1)

                End If
                Dim rng As Excel.Range
                Dim ret1 As Integer        '結果
                rng = ThisApplication.ActiveSheet.Range(st)
                ret1 = rng.Column
                rng = Nothing
                rng = ThisApplication.ActiveSheet.Range(et)
                ' Inside borders are set only along a direction the range spans. For "B2:D2", the
                ' columns are 2 and 4, so vertical lines are set; the rows are both 2, so
                ' horizontal lines are skipped.
                If ret1 <> rng.Column Then
                    ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = dispinfo.FormSet(index).KVerticalLineStyle
                    ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = dispinfo.FormSet(index).KVerticalWeight
                    ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical).ColorIndex = dispinfo.FormSet(index).KVerticalColorIndex
                End If
                rng = Nothing
                rng = ThisApplication.ActiveSheet.Range(st)
                ret1 = rng.Row
                rng = Nothing
                rng = ThisApplication.ActiveSheet.Range(et)
                If ret1 <> rng.Row Then
                    ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = dispinfo.FormSet(index).KHorizontalLineStyle
                    ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = dispinfo.FormSet(index).KHorizontalWeight
                    ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal).ColorIndex = dispinfo.FormSet(index).KHorizontalColorIndex
                End If
                rng = Nothing
                'パターンカラー
                ThisApplication.Selection.Interior.ColorIndex = dispinfo.FormSet(index).PColorIndex
                ThisApplication.Selection.Interior.Pattern = dispinfo.FormSet(index).PPattern
                ThisApplication.Selection.Interior.PatternColorIndex = dispinfo.FormSet(index).PPatternColorIndex
            End Try
        End If
        ' Width is never touched when KetaId is 5, and it is touched only for sid 1 or 5.
        If dispinfo.KetaId <> 5 Then
            If sid = 1 Or sid = 5 Then
                ' A non-zero length converts to True. With an empty Totl, Cname stays selected and
                ' receives the width.
                If (Totl.Length) Then
                    ThisApplication.ActiveSheet.Range(Totl).Select()
                End If
                ' A width of zero or more is applied as is. A negative width auto-fits the columns
                ' for sid 1 and leaves the width unchanged for sid 5.
                If (dispinfo.KetaSuu(pos + 6) >= 0) Then
                    ThisApplication.Selection.ColumnWidth = dispinfo.KetaSuu(pos + 6)
                Else
                    If (sid = 1) Then
                        ThisApplication.Selection.Columns.AutoFit()
                    End If
                End If
            End If
        End If
    End Sub

End Class
