' Formats the block of cells that a list display occupies on the active Excel sheet, working
' entirely through Select and the application's Selection. ListBaseDisplay first gives the whole
' block from DocClass.GetStartkiten to DocClass.GetEndkiten a thin grid with top alignment. Then,
' depending on layout and display counts read from DocClass, it clears a corner sub-block and
' gives it only bottom and right edges. Next it applies a thousands-separated number format with a
' chosen decimal style to the data part, and last it autofits the column widths. Every step works
' on the current selection, so each one must select its range before formatting it.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Resources
Imports excel = Microsoft.Office.Interop.Excel

Partial Public Class SheetDisplay
        Implements IDisposable

    ''' <summary>
    ''' Reads all addresses and counts from DocClass and acts on
    ''' AppClass.ThisApplication.ActiveSheet, so the target sheet must be active before the call.
    ''' </summary>
    Private Sub ListBaseDisplay()


        ' EndCell is reused throughout as range text built as start, colon, end. intWork and
        ' intWork2 hold row and column offsets, and both start at zero because Integer locals
        ' default to zero.
        Dim EndCell As String
        Dim intWork As Integer
        Dim intWork2 As Integer


        'ﾃﾞｰﾀ始点の設定（始点にSelect）
        Dim objRange As excel.Range

        ' The two addresses are joined with a colon into one range text; for example, B3 and F20
        ' would give B3:F20.
        EndCell = DocClass.GetStartkiten

        EndCell = EndCell & ":"
        EndCell = EndCell & DocClass.GetEndkiten


        '外枠に罫線を描画する
        AppClass.ThisApplication.ActiveSheet.Range(EndCell).Select()

        ' Diagonal lines are turned off first so that only the edge and inside grid lines drawn
        ' next stay visible.
        With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlDiagonalDown)
            .LineStyle = excel.XlLineStyle.xlLineStyleNone
        End With
        With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlDiagonalUp)
            .LineStyle = excel.XlLineStyle.xlLineStyleNone
        End With
        ' The four outer edges and both inside directions get the same thin, automatic-colour
        ' line, which gives a full grid over the block.
        With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = excel.XlLineStyle.xlContinuous
            .Weight = excel.XlBorderWeight.xlThin
            .ColorIndex = excel.XlColorIndex.xlColorIndexAutomatic
        End With
        With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = excel.XlLineStyle.xlContinuous
            .Weight = excel.XlBorderWeight.xlThin
            .ColorIndex = excel.XlColorIndex.xlColorIndexAutomatic
        End With
        With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = excel.XlLineStyle.xlContinuous
            .Weight = excel.XlBorderWeight.xlThin
            .ColorIndex = excel.XlColorIndex.xlColorIndexAutomatic
        End With
        With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = excel.XlLineStyle.xlContinuous
            .Weight = excel.XlBorderWeight.xlThin
            .ColorIndex = excel.XlColorIndex.xlColorIndexAutomatic
        End With
        With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = excel.XlLineStyle.xlContinuous
            .Weight = excel.XlBorderWeight.xlThin
            .ColorIndex = excel.XlColorIndex.xlColorIndexAutomatic
        End With
        With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlInsideHorizontal)
            .LineStyle = excel.XlLineStyle.xlContinuous
            .Weight = excel.XlBorderWeight.xlThin
            .ColorIndex = excel.XlColorIndex.xlColorIndexAutomatic
        End With

        '縦位置の設定
        With AppClass.ThisApplication.Selection
            ' Any later ClearFormats call removes this top alignment from the sub-block it
            ' touches.
            .VerticalAlignment = excel.XlVAlign.xlVAlignTop

        End With

        ' ***************************************
        ' 罫線の描画(ﾃﾞｰﾀが1行だけのときに下線を描画)
        ' ***************************************
        Dim YOKOLINE As Boolean
        ' YOKOLINE decides whether a corner sub-block is cleared and given only bottom and right
        ' edges; it stays False unless one of the cases below sets it.
        YOKOLINE = False

        ' A nonzero count at index 2 converts to True here, so this branch runs whenever that
        ' count is not zero; the Else branch handles a zero count.
        If DocClass.GetJigenJituDispSuu(2) Then
            ' When the index 1 count is above 1 the corner is drawn, except when blank-row
            ' deletion is on and the index 2 count is exactly 1.
            If DocClass.GetJigenJituDispSuu(1) > 1 Then
                YOKOLINE = True
                'データ行を１行にしている場合でかつ　項目行を可視にしていないときは
                'データブランク行の下線を描画しない
                If DocClass.GetSpaceRowDelete() > 0 Then
                    ' In that case the corner keeps the full grid from the first step.
                    If DocClass.GetJigenJituDispSuu(2) = 1 Then
                        YOKOLINE = False
                    End If
                End If
                If YOKOLINE Then
                    EndCell = DocClass.GetStartkiten
                    EndCell = EndCell & ":"
                    ' The corner's far cell is found from the top-left of GetJigenkiten, adjusted
                    ' by LinkSummaryRowColUpdate1 before any offset is applied.
                    With AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetJigenkiten)
                        objRange = .cells(1, 1)
                    End With
                    objRange = LinkSummaryRowColUpdate1(objRange)
                    intWork = -1
                    ' Layout 0 moves one extra row up, so with the next offset the far cell ends
                    ' two rows above and one column left of the adjusted cell; for example, from
                    ' E8 layout 0 gives $D6 and other layouts give $D7.
                    If DocClass.GetSyuukeiLayout() = 0 Then
                        objRange = objRange.Offset(-1, 0)
                    End If
                    objRange = objRange.Offset(-1, intWork)
                    ' Address(False, ) makes the row relative and leaves the column absolute, as
                    ' in $D6; the text only builds the range, so this form does not change which
                    ' cells are selected.
                    EndCell = EndCell & objRange.Address(False, )
                    AppClass.ThisApplication.ActiveSheet.Range(EndCell).Select()
                    ' ClearFormats wipes the grid and alignment that the first step gave this
                    ' sub-block, which is why only its bottom and right edges are drawn
                    ' afterwards. The number format comes later, so it is not lost here.
                    AppClass.ThisApplication.Selection.ClearFormats()
                    '罫線の描画
                    With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlEdgeBottom)
                        .LineStyle = excel.XlLineStyle.xlContinuous
                        .Weight = excel.XlBorderWeight.xlThin
                        .ColorIndex = excel.XlColorIndex.xlColorIndexAutomatic
                    End With
                    With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlEdgeRight)
                        .LineStyle = excel.XlLineStyle.xlContinuous
                        .Weight = excel.XlBorderWeight.xlThin
                        .ColorIndex = excel.XlColorIndex.xlColorIndexAutomatic
                    End With
                End If

            ElseIf DocClass.GetSyuukeiLayout() = 0 Then
                '行行
                EndCell = DocClass.GetStartkiten
                EndCell = EndCell & ":"
                ' In layout 0 with an index 1 count of at most 1, the corner is measured from the
                ' top-left of GetStartkiten instead of GetJigenkiten.
                With AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten)
                    objRange = .cells(1, 1)
                End With
                ' Whether the index 1 count is zero decides which counts give the row and column
                ' spans; in both cases each offset is a count minus one or minus two.
                If DocClass.GetJigenJituDispSuu(1) = 0 Then
                    '項目１が縦
                    If DocClass.GetJigenJituDispSuu(5) > 1 Then 'ﾃﾞｰﾀ項目が2以上のとき
                        ' For example, from B3 with an index 2 count of 3 and an index 5 count of
                        ' 4, both offsets are 2 and the range becomes B3:$D5.
                        intWork = DocClass.GetJigenJituDispSuu(2) - 1
                        intWork2 = DocClass.GetJigenJituDispSuu(5) - 2
                        YOKOLINE = True
                    End If
                Else
                    '項目2が縦
                    If DocClass.GetJigenJituDispSuu(2) > 1 Then 'ﾃﾞｰﾀ項目が2以上のとき
                        ' Here the row offset is reduced by two and the column offset by one, the
                        ' reverse of the case above.
                        intWork = DocClass.GetJigenJituDispSuu(2) - 2

                        intWork2 = DocClass.GetJigenJituDispSuu(5) - 1
                        YOKOLINE = True
                    End If
                End If

                If YOKOLINE Then
                    objRange = objRange.Offset(intWork, intWork2)
                    EndCell = EndCell & objRange.Address(False, )
                    AppClass.ThisApplication.ActiveSheet.Range(EndCell).Select()
                    AppClass.ThisApplication.Selection.ClearFormats()
                    '罫線の描画
                    With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlEdgeBottom)
                        .LineStyle = excel.XlLineStyle.xlContinuous
                        .Weight = excel.XlBorderWeight.xlThin
                        .ColorIndex = excel.XlColorIndex.xlColorIndexAutomatic
                    End With
                    With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlEdgeRight)
                        .LineStyle = excel.XlLineStyle.xlContinuous
                        .Weight = excel.XlBorderWeight.xlThin
                        .ColorIndex = excel.XlColorIndex.xlColorIndexAutomatic
                    End With
                End If
            End If
        Else
            '列行
            If DocClass.GetSyuukeiLayout() = 1 AndAlso DocClass.GetJigenJituDispSuu(4) > 1 Then
                ' This branch is reached only when the index 2 count is zero, and the corner is
                ' drawn only for layout 1 with an index 4 count above 1.
                EndCell = DocClass.GetStartkiten
                EndCell = EndCell & ":"
                With AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetJigenkiten)
                    objRange = .cells(1, 1)
                End With
                ' intWork is not assigned on this path, so it is still zero and the far cell lies
                ' directly above the top-left of GetJigenkiten.
                objRange = objRange.Offset(-1, intWork)

                EndCell = EndCell & objRange.Address(False, )
                AppClass.ThisApplication.ActiveSheet.Range(EndCell).Select()
                AppClass.ThisApplication.Selection.ClearFormats()
                '罫線の描画
                With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlEdgeBottom)
                    .LineStyle = excel.XlLineStyle.xlContinuous
                    .Weight = excel.XlBorderWeight.xlThin
                    .ColorIndex = excel.XlColorIndex.xlColorIndexAutomatic
                End With
                With AppClass.ThisApplication.Selection.Borders(excel.XlBordersIndex.xlEdgeRight)
                    .LineStyle = excel.XlLineStyle.xlContinuous
                    .Weight = excel.XlBorderWeight.xlThin
                    .ColorIndex = excel.XlColorIndex.xlColorIndexAutomatic
                End With

            End If
        End If

        '単位
        EndCell = DocClass.GetJigenkiten

        ' Cells(2, 2) is one row down and one column right of the top-left of GetJigenkiten, so E8
        ' gives F9 as the first cell to get a number format.
        With AppClass.ThisApplication.ActiveSheet.Range(EndCell)
            objRange = .Cells(2, 2)
        End With

        '詳細ﾃﾞｰﾀ選択番目作成
        If DocClass.GetSpaceRowDelete() > 0 Then
            If DocClass.GetSyuukeiLayout() = 0 Then
                ' On a single cell, Cells(0, 1) is the cell just above it. With blank-row deletion
                ' on in layout 0, the formatted block therefore starts one row higher, at F8 in
                ' the example above.
                objRange = objRange.Cells(0, 1)
            End If
        End If
        EndCell = objRange.Address(False, )

        EndCell = EndCell & ":"
        EndCell = EndCell & DocClass.GetEndkiten
        ' The Range reference is dropped once its address is taken; only the text is needed from
        ' here on.
        objRange = Nothing

        AppClass.ThisApplication.ActiveSheet.Range(EndCell).Select()

        ' With decimals off, values show as whole numbers with thousands separators, and the
        ' trailing underscore and space reserve one space's width at the right. NumberFormatLocal
        ' reads these strings in the user's locale.
        If DocClass.GetSyosuuDisp() = False Then
            AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0_ "
        Else
            ' GetSyosuuKeta gives 0 to 6 decimal places. GetSyosuuType picks the digit symbol: 0
            ' uses # to drop trailing zeros, 1 uses ? to pad with spaces so decimal points line
            ' up, and any other value uses 0 to show every place. For 1234.5 with two places these
            ' give 1,234.5, then 1,234.5 with a padding space, then 1,234.50. A count outside 0 to
            ' 6 matches no case and keeps the existing format.
            Select Case DocClass.GetSyosuuKeta
                Case 0
                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0_ "
                Case 1
                    If DocClass.GetSyosuuType() = 0 Then
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.#_ "
                    ElseIf DocClass.GetSyosuuType() = 1 Then
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.?_ "
                    Else
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.0_ "
                    End If
                Case 2
                    If DocClass.GetSyosuuType() = 0 Then
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.##_ "
                    ElseIf DocClass.GetSyosuuType() = 1 Then
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.??_ "
                    Else
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.00_ "
                    End If
                Case 3
                    If DocClass.GetSyosuuType() = 0 Then
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.###_ "
                    ElseIf DocClass.GetSyosuuType() = 1 Then
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.???_ "
                    Else
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.000_ "
                    End If
                Case 4
                    If DocClass.GetSyosuuType() = 0 Then
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.####_ "
                    ElseIf DocClass.GetSyosuuType() = 1 Then
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.????_ "
                    Else
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.0000_ "
                    End If
                Case 5
                    If DocClass.GetSyosuuType() = 0 Then
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.#####_ "
                    ElseIf DocClass.GetSyosuuType() = 1 Then
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.?????_ "
                    Else
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.00000_ "
                    End If
                Case 6
                    If DocClass.GetSyosuuType() = 0 Then
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.######_ "
                    ElseIf DocClass.GetSyosuuType() = 1 Then
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.??????_ "
                    Else
                        AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.000000_ "
                    End If
            End Select
        End If

        ' The whole block is selected again because the selection was last narrowed to the data
        ' part.
        EndCell = DocClass.GetStartkiten

        EndCell = EndCell & ":"
        EndCell = EndCell & DocClass.GetEndkiten


        ' AutoFit runs last so that column widths are measured from the text as it looks after the
        ' number formats above.
        AppClass.ThisApplication.ActiveSheet.Range(EndCell).Select()

        'セルの幅を合わせる
        AppClass.ThisApplication.Selection.Columns.AutoFit()

    End Sub

End Class
