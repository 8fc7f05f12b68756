' Applies number formats, alignment and column and row sizing to a rectangular block of the active
' Excel sheet that starts at the cell DocClass.GetStartkiten returns. DocClass supplies the layout
' (column list, row and column counts, column types, decimal settings) and AppClass supplies the
' running Excel application. Every change is made by selecting a range and then setting a property
' on Application.Selection, so each call also moves the sheet's visible selection.
' MeisaiSpeedDisplay is meant to run once with id 1 to mark the block as text and format the
' numeric columns, and again with another id to apply decimal formats and autofit.
Imports Microsoft.Office.Interop

Partial Public Class SheetDisplay
    Implements IDisposable

#Region "明細表示---------------------------------------------------------------"

    'セル表示処理
    Private Sub MeisaiSpeedDisplay(ByVal id As Integer, ByVal Data As String)
        '文字列連結処理(d)
        Dim MojiList As String
        'セル範囲編集用文字列
        Dim SelectR1 As String
        Dim SelectR2 As String
        Dim H, J, M As Integer
        Dim A() As String
        Dim OtherKoumoku As Excel.Range

        ' A(0) is read as a count, and the following entries are column numbers that are taken one
        ' at a time, in order, as the loops advance J.
        A = Split(DocClass.GetMeisaiColumnList, ",")

        ' The id 1 pass sets the whole block from the start cell to the cell address in Data to
        ' text ("@") first. Numeric columns are then overwritten below, so the other columns keep
        ' the text format.
        If (id = 1) Then '項目名差し込み処理
            SelectR1 = DocClass.GetStartkiten
            SelectR1 &= ":"
            SelectR1 &= Data
            AppClass.ThisApplication.ActiveSheet.Range(SelectR1).Select()
            AppClass.ThisApplication.Selection.NumberFormatLocal = "@"

            H = CInt(A(0))
            J = 1
            ' K is a 1-based column offset from the start cell. The upper bound adds
            ' DocClass.GetMdiMasterItemCount(3) to the count held in A(0).
            For K As Integer = 1 To H + DocClass.GetMdiMasterItemCount(3)
                ' M advances only when this status is 1. Otherwise M keeps the previous column's
                ' number, or 0 before any assignment, so that column is judged by the earlier
                ' type.
                If (DocClass.GetMdiActionStatus(6, K - 1, 1) = 1) Then
                    M = CInt(A(J))
                    J = J + 1
                End If
                If (DocClass.GetJigenKata2(M).Equals("INTEGER") Or DocClass.GetJigenKata2(M).Equals("INT") Or _
                        DocClass.GetJigenKata2(M) = "DOUBLE" Or DocClass.GetJigenKata2(M).Equals("REAL") Or _
                        DocClass.GetJigenKata2(M).Equals("NUMERIC")) Then
                    ' Row 2 is the first row below the header row. Example: with start B3, K = 1
                    ' and GetDspGyoSuu = 10, the range built is "$B4:$B12", because Address(False)
                    ' leaves the row relative and the column absolute.
                    OtherKoumoku = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(2, K)
                    SelectR1 = OtherKoumoku.Address(False)
                    OtherKoumoku = Nothing
                    SelectR1 &= ":"
                    OtherKoumoku = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(DocClass.GetDspGyoSuu, K)
                    SelectR1 &= OtherKoumoku.Address(False)
                    AppClass.ThisApplication.ActiveSheet.Range(SelectR1).Select()
                    'シートレイアウト取得用
                    AppClass.ThisApplication.Selection.NumberFormatLocal = AppClass.cSub.GetSystemFormatLocal
                    OtherKoumoku = Nothing
                End If
            Next K
        Else '金額表示処理
            '内部で分ける
            If (DocClass.GetBaseEdit And DocClass.GetSyosuuDisp()) Then

                H = CInt(A(0))
                J = 1
                For K As Integer = 1 To H + DocClass.GetMdiMasterItemCount(3)
                    If (DocClass.GetMdiActionStatus(6, K - 1, 1) = 1) Then
                        M = CInt(A(J))
                        J = J + 1
                    End If
                    ' Only DOUBLE, REAL and NUMERIC columns get decimal places here. INTEGER and
                    ' INT columns keep the format set in the id 1 pass.
                    If (DocClass.GetJigenKata2(M).Equals("DOUBLE") Or DocClass.GetJigenKata2(M).Equals("REAL") Or DocClass.GetJigenKata2(M).Equals("NUMERIC")) Then
                        OtherKoumoku = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(2, K)
                        SelectR1 = OtherKoumoku.Address(False)
                        OtherKoumoku = Nothing
                        SelectR1 &= ":"
                        OtherKoumoku = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(DocClass.GetDspGyoSuu, K)
                        SelectR1 &= OtherKoumoku.Address(False)
                        AppClass.ThisApplication.ActiveSheet.Range(SelectR1).Select()
                        ' GetSyosuuKeta gives the number of decimal places, and GetSyosuuType
                        ' picks the digit placeholder: 0 uses "#" (trailing zeros hidden), 1 uses
                        ' "?" (trailing zeros shown as spaces for alignment), and anything else
                        ' uses "0" (zeros shown). A digit count outside 1 to 6 leaves the column's
                        ' format unchanged.
                        Select Case DocClass.GetSyosuuKeta
                            Case 1
                                If DocClass.GetSyosuuType = 0 Then
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.#_ "
                                ElseIf DocClass.GetSyosuuType = 1 Then
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.?_ "
                                Else
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.0_ "
                                End If
                            ' Example: 1234.5 displays as "1,234.5 " with "#,##0.##_ " and as
                            ' "1,234.50 " with "#,##0.00_ ". The "_ " reserves one space width at
                            ' the right edge.
                            Case 2
                                If DocClass.GetSyosuuType = 0 Then
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.##_ "
                                ElseIf DocClass.GetSyosuuType = 1 Then
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.??_ "
                                Else
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.00_ "
                                End If
                            Case 3
                                If DocClass.GetSyosuuType = 0 Then
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.###_ "
                                ElseIf DocClass.GetSyosuuType = 1 Then
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.???_ "
                                Else
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.000_ "
                                End If
                            Case 4
                                If DocClass.GetSyosuuType = 0 Then
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.####_ "
                                ElseIf DocClass.GetSyosuuType = 1 Then
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.????_ "
                                Else
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.0000_ "
                                End If
                            Case 5
                                If DocClass.GetSyosuuType = 0 Then
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.#####_ "
                                ElseIf DocClass.GetSyosuuType = 1 Then
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.?????_ "
                                Else
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.00000_ "
                                End If
                            Case 6
                                If DocClass.GetSyosuuType = 0 Then
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.######_ "
                                ElseIf DocClass.GetSyosuuType = 1 Then
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.??????_ "
                                Else
                                    AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.000000_ "
                                End If
                        End Select
                        OtherKoumoku = Nothing
                    End If
                Next K
            End If

            ' Autofit runs after the formats are set, so widths and heights match the formatted
            ' text. It covers the whole block from the start cell to Data.
            SelectR1 = DocClass.GetStartkiten
            SelectR1 &= ":"
            SelectR1 &= Data
            AppClass.ThisApplication.ActiveSheet.Range(SelectR1).Select()
            AppClass.ThisApplication.Selection.Columns.AutoFit()
            AppClass.ThisApplication.Selection.Rows.AutoFit()
        End If
    End Sub

    '項目名の文字配置を編集します。
    Private Sub MeisaiJigenNamePropaty()
        'セル範囲編集用文字列
        Dim s As String
        Dim OtherKoumoku As Excel.Range

        ' The header row is selected from the start cell across GetDspRsRetuSuu - 1 columns.
        ' Example: start B3 with GetDspRsRetuSuu = 5 gives Cells(1, 4) = E3, so the range is
        ' "B3:$E3".
        s = DocClass.GetStartkiten
        s &= ":"
        OtherKoumoku = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten)
        s += OtherKoumoku.Cells(1, DocClass.GetDspRsRetuSuu - 1).Address(RowAbsolute:=False)
        OtherKoumoku = Nothing
        AppClass.ThisApplication.ActiveSheet.Range(s).Select()
        ' Both horizontal and vertical alignment are centered on the same header selection.
        AppClass.ThisApplication.Selection.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        AppClass.ThisApplication.Selection.VerticalAlignment = Excel.XlVAlign.xlVAlignCenter

    End Sub

    'コントロールデータを取得する処理(d)
    Private Function DrGetSheetListNo(ByVal id As Integer, ByVal index As Integer) As Integer
        ' The result is the value DocClass.GetControlData returns for the same id and index,
        ' passed through unchanged.
        DrGetSheetListNo = 0
        DrGetSheetListNo = DocClass.GetControlData(id, index)
    End Function

#End Region

End Class
