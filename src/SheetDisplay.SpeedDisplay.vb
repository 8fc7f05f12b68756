' These routines finish the active Excel sheet after data has been written to it. They set number
' formats over the data range and write a title and a combined filter expression near the start
' cell. They also hide columns or rows listed in comma-separated settings, run a user-configured
' macro, and merge runs of repeated key values in special layouts. Every routine reads its
' settings from DocClass and reaches Excel through AppClass.ThisApplication, mostly relative to
' the start cell from GetStartkiten. Some steps act on ActiveSheet or Selection, so the display
' sheet must be active when they run.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Partial Public Class SheetDisplay
    Implements IDisposable

    '高速表示用シート表示処理
    Private Sub SpeedDisplay(ByVal id As Integer, ByVal Data As String)
        Dim Temp As String
        Dim TempRange As Excel.Range
        ' Builds the range string "start:Data" from the start cell and the end address passed in
        ' as Data, selects it and sets its format. With id 1 the whole block becomes text. In the
        ' non-special pattern, the part from one row and one column inside the dimension start
        ' cell down to Data is then reset to the system format.
        Temp = DocClass.GetStartkiten()

        '2008/10/24 ver3.0
        '日付データの表示
        Temp = Temp & ":" & Data
        ' The format is applied through Selection, so the range has to be selected before
        ' NumberFormatLocal is set.
        AppClass.ThisApplication.ActiveSheet.Range(Temp).Select()
        If id = 1 Then
            AppClass.ThisApplication.Selection.NumberFormatLocal = "@"

            If DocClass.GetSpecialPattern() = 0 Then
                Temp = DocClass.GetJigenkiten()
                ' Cells(2, 2) is one row down and one column right of the dimension start cell.
                ' For example, B3 gives C4.
                TempRange = AppClass.ThisApplication.ActiveSheet.Range(Temp).Cells(2, 2)
                If DocClass.GetSpaceRowDelete > 0 AndAlso DocClass.GetSyuukeiLayout() = 0 Then
                    ' Cells(0, 1) is the cell one row above, so C4 becomes C3. This happens only
                    ' when blank-row deletion is on and the summary layout is 0.
                    TempRange = TempRange.Cells(0, 1)
                End If
                Temp = TempRange.Address(False)
                Temp = Temp & ":" & Data
                AppClass.ThisApplication.ActiveSheet.Range(Temp).Select()
                AppClass.ThisApplication.Selection.NumberFormatLocal = AppClass.cSub.GetSystemFormatLocal()
            End If
            TempRange = Nothing
        Else
            ' For any id other than 1, the selected block gets the system format instead of text.
            AppClass.ThisApplication.Selection.NumberFormatLocal = AppClass.cSub.GetSystemFormatLocal()
        End If
    End Sub

    'シートヘ抽出条件式の貼りつけ
    Private Sub SheetKensakuDisplay(ByVal id As Integer)
        Dim Kitenaddress As String
        Dim ShibStart As String
        Dim CondKenStart As String

        ' Nothing is written when filter display is turned off.
        If DocClass.GetKensakuDisp() = False Then
            Exit Sub
        End If

        Kitenaddress = DocClass.GetStartkiten()

        'Startkiten修正
        Kitenaddress = AppClass.cSub.StartKitenUpdate(Kitenaddress, -1)

        ShibStart = ""
        CondKenStart = ""

        'フィールド選択検索条件
        CondKenStart = AppClass.cSub.SearchCalDisplayConvert(DocClass.GetSearchConditionData(), DocClass, 2, DocClass.GetCondSettingMaskEx)

        '2008/10/1 ver3.0
        '絞込み対象時の表示---------------------------------------------------------------------
        If DocClass.GetShiboriCtl() = 0 Then
            ' The narrowing expression is taken only when GetShiboriCtl is 0. Otherwise it stays
            ' empty.
            ShibStart = AppClass.cSub.GetKensakuShiki(id, 0, DocClass)
        End If
        ' Combines the two texts. If both exist the result is "(narrowing)  AND  (condition)". If
        ' only the narrowing text exists it is kept as is. Otherwise the condition text is used,
        ' which may itself be empty and then clears the cell.
        If ShibStart.Length <> 0 Then
            If CondKenStart.Length <> 0 Then
                ShibStart = "(" & ShibStart & ")  AND  (" & CondKenStart & ")"
            End If
        Else
            ShibStart = CondKenStart
        End If
        '-----------------------------------------------------------------------

        If DocClass.GetTitleDisp() = True And DocClass.GetTeiFileName.Length <> 0 Then
            AppClass.ThisApplication.ActiveSheet.Range(Kitenaddress).Cells(1, 3).Value = ShibStart
        Else
            AppClass.ThisApplication.ActiveSheet.Range(Kitenaddress).Value = ShibStart
        End If
    End Sub

    'シートへタイトル表示
    Private Sub SheetTitleDisplay()
        Dim Kitenaddress As String
        ' Writes the title only when title display is on and the title text is non-empty. The
        ' condition matches the one in SheetKensakuDisplay.
        If DocClass.GetTitleDisp() = True And DocClass.GetTeiFileName.Length <> 0 Then
            Kitenaddress = DocClass.GetStartkiten()
            'Startkiten修正
            Kitenaddress = AppClass.cSub.StartKitenUpdate(Kitenaddress, -1)
            AppClass.ThisApplication.ActiveSheet.Range(Kitenaddress).Value = DocClass.GetTeiFileName
        End If
    End Sub

    '指定行周期削除、指定列周期削除
    Private Sub RowColumnSpaceDisp()
        ' Hides sheet columns or rows whose positions are given as 1-based offsets from the start
        ' cell in comma-separated lists. CInt raises an exception for an entry that is not
        ' numeric, including an empty entry from a doubled comma.
        Dim i As Integer
        Dim strwork() As String
        Dim StartRange As Excel.Range

        Dim TempData As Integer

        'ユーザー定義周期削除でない時
        If AppClass.cSub.SpcDelId <> 2 Then
            '対象の列が設定されているか
            If AppClass.cSub.ColSpcDelList.Length = 0 Then
                ' Outside mode 2 only ColSpcDelList is read; an empty list hides nothing.
                Exit Sub
            End If

            'カンマで分割
            strwork = Split(AppClass.cSub.ColSpcDelList, ",")

            StartRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten())
            'データ数分非表示にする
            For i = 0 To UBound(strwork)
                '非表示にする
                'スペース行削除の場合１列づつなのでここで削除
                If AppClass.cSub.SpcDelId = 1 Then
                    ' Mode 1 reads the entries as column offsets. For example, a start cell in
                    ' column D (4) and entry "3" give 4 + 3 - 1 = 6, which hides column F.
                    TempData = StartRange.Column + CInt(strwork(i)) - 1
                    AppClass.ThisApplication.Columns(TempData).Hidden = True
                Else
                    ' Any other mode except 2 reads the same list as row offsets. For example,
                    ' start row 5 and entry "2" hide row 6.
                    TempData = StartRange.Row + CInt(strwork(i)) - 1
                    AppClass.ThisApplication.Rows(TempData).Hidden = True
                End If
            Next i
        Else

            '列固定の場合
            If AppClass.cSub.ColSpcDelList.Length <> 0 Then
                'カンマで分割
                strwork = Split(AppClass.cSub.ColSpcDelList, ",")
                ' In mode 2 both lists apply: the column list hides columns first, then the row
                ' list hides rows.
                StartRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten())
                'データ数分非表示にする
                For i = 0 To UBound(strwork)
                    '非表示にする
                    'スペース行削除の場合１列づつなのでここで削除
                    TempData = StartRange.Column + CInt(strwork(i)) - 1
                    AppClass.ThisApplication.Columns(TempData).Hidden = True
                Next i
            End If

            If AppClass.cSub.RowSpcDelList.Length <> 0 Then
                'カンマで分割
                strwork = Split(AppClass.cSub.RowSpcDelList, ",")
                StartRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten())
                'データ数分非表示にする
                For i = 0 To UBound(strwork)
                    '非表示にする
                    TempData = StartRange.Row + CInt(strwork(i)) - 1
                    AppClass.ThisApplication.Rows(TempData).Hidden = True
                Next i
            End If
        End If
    End Sub

    'ユーザーマクロ処理
    'Argument : Nothing
    'ReturnType : Integer
    Private Function UserMacroRun() As Integer
        Dim BookName As String
        Dim MacroName As String
        Dim work() As String

        ' Returns 1 when no macro is configured or the name is empty. The Finally block sets 0
        ' once a run is attempted, even if that run throws.
        UserMacroRun = 1

        '条件のテスト
        If DocClass.GetMacroRun() = False Then
            Exit Function
        End If
        MacroName = DocClass.GetMacroName
        If MacroName.Length = 0 Then
            Exit Function
        End If

        'シート指定がない場合
        DocClass.Pause()

        ' A name without a workbook qualifier ending in .xls, .xlsx, .xlsm or .xlsb is prefixed
        ' with the active workbook's name. For example, "Main" in the active book "Book1.xlsm"
        ' becomes "Book1.xlsm!Main".
        If InStr(MacroName, ".xls!") = 0 AndAlso InStr(MacroName, ".xlsx!") = 0 AndAlso InStr(MacroName, ".xlsm!") = 0 AndAlso InStr(MacroName, ".xlsb!") = 0 Then
            MacroName = AppClass.ThisApplication.ActiveWorkbook.Name
            MacroName = MacroName & "!" & DocClass.GetMacroName
        End If

        ' Alerts are switched off while a workbook is opened and the macro runs. They are restored
        ' in Finally even when the run fails.
        Try
            '2007/2/12 v2.9
            AppClass.ThisApplication.DisplayAlerts = False
            ' InStrRev returns a position, and any nonzero value counts as True. For example,
            ' "C:\dir\Tools.xlsm!Run" gives BookName "C:\dir\Tools.xlsm" and MacroName
            ' "Tools.xlsm!Run".
            If InStrRev(MacroName, "\") Then
                '絶対パス時のブック名のオープンとシートの選択
                BookName = Left(MacroName, InStr(MacroName, "!") - 1)
                MacroName = Mid(MacroName, InStrRev(MacroName, "\") + 1)
                ' The book opens read-only through the third argument. Opening it makes it active,
                ' so the display sheet is activated again afterwards.
                AppClass.ThisApplication.Workbooks.Open(BookName, , True)
                AppClass.ThisApplication.Workbooks(DocClass.GetDspBookName()).Sheets(DocClass.GetDspSheetName()).Activate()

            ElseIf InStrRev(MacroName, "/") Then
                BookName = Left(MacroName, InStr(MacroName, "!") - 1)
                MacroName = Mid(MacroName, InStrRev(MacroName, "/") + 1)
                AppClass.ThisApplication.Workbooks.Open(BookName, , True)
                AppClass.ThisApplication.Workbooks(DocClass.GetDspBookName()).Sheets(DocClass.GetDspSheetName()).Activate()
            End If

            work = Split(MacroName, "!")
            ' The book part is quoted, so "Tools.xlsm!Run" becomes "'Tools.xlsm'!Run". Only the
            ' text between the first and second "!" is kept as the macro name.
            MacroName = "'" & work(0) & "'!" & work(1)
            AppClass.ThisApplication.Run(MacroName)

        Finally
            AppClass.ThisApplication.DisplayAlerts = True

            UserMacroRun = 0
        End Try
    End Function

    'UPD 2008/12/2 ver3.0
    '特殊パターンの時の重複行を１行目だけ表示する処理
    Private Sub SpecialPatternSuppress(ByVal Id As Integer)
        Dim PreRowData As String
        Dim i As Integer
        Dim Mergeflg As Integer
        Dim RangeObj As Excel.Range
        Dim TopAddress As String
        Dim DisplayStartGyou As Integer
        Dim KeyItemNo As Integer
        Dim OKflg As Boolean
        Dim l As Integer

        ' DisplayStartGyou shortens the row scan by the number of rows the top cell has been moved
        ' down.
        DisplayStartGyou = 1

        TopAddress = DocClass.GetStartkiten()

        'NEW 2008/12/2 ver3.0
        If Id = 1 Or Id = 2 Then
            '特殊パターン１、２の時は一行目は合計データ
            'キー指定があっても起点を４行目に移動
            If Id = 2 And DocClass.GetSortId(1, 2, 0) = 0 Then
                ' For pattern 2 with sort setting 0, the scan starts three rows below the start
                ' cell. The same move happens in the other branch.
                RangeObj = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(4, 1)
                TopAddress = RangeObj.Address(False)
                DisplayStartGyou = 4
            End If

            'キー指定項目の繰り返し　l=項目位置　迄
            l = 0
            ' Walks key columns l = 0, 1, … until GetControlData(2, l) returns -999. Only entries
            ' of 0 or less are merged.
            Do
                'キー指定項目取得
                KeyItemNo = DocClass.GetControlData(2, l)
                '指定がない時
                If KeyItemNo = -999 Then
                    Exit Do
                End If
                If KeyItemNo <= 0 Then
                    'キー項目設定の時
                    Mergeflg = 2
                    ' Mergeflg holds the row where the current run of equal texts began. OKflg
                    ' records that at least one later row matched it.
                    OKflg = False
                    '２行目の取得
                    PreRowData = AppClass.ThisApplication.ActiveSheet.Range(TopAddress).Cells(2, 1 + l).Text
                    '３行目以降が同一ならば２行目表示
                    For i = 2 To DocClass.GetDspGyoSuu() - DisplayStartGyou
                        'Escapeチェック
                        If DisplayCancelPro() = True Then
                            ' Cancelling stops at once, and any merges already made stay on the
                            ' sheet.
                            Exit Sub
                        End If
                        ' Each pass compares the displayed text of the cell in row 1 + i with the
                        ' last differing text.
                        RangeObj = AppClass.ThisApplication.ActiveSheet.Range(TopAddress).Cells(1 + i, 1 + l)
                        'データ比較
                        If PreRowData.Equals(RangeObj.Text) Then
                            OKflg = True
                        Else
                            PreRowData = RangeObj.Text
                            If OKflg = True Then
                                ' Example: rows 2 and 3 hold "A" and row 4 holds "B". At i = 3 the
                                ' call gets column l + 1, i - 1 = 2 and Mergeflg = 2, and then
                                ' Mergeflg becomes 4.
                                ListUpdateCellMerge1(1, TopAddress, l + 1, i - 1, Mergeflg)
                            End If
                            Mergeflg = i + 1
                            OKflg = False
                        End If
                    Next i

                    '最終行まで行った時上記のデータがあるかチェック
                    If OKflg = True Then
                        ' After the For loop, i is one past its last value, so i - 1 is the final
                        ' loop index and a run reaching the bottom is still merged.
                        ListUpdateCellMerge1(1, TopAddress, l + 1, i - 1, Mergeflg)
                    End If
                End If
                ' Moves to the next key column after this one is finished.
                l = l + 1
            Loop
        Else
            '特殊パターン⑥の時一行目の表示処理
            'キー指定があっても起点を４行目に移動
            If DocClass.GetSortId(1, 2, 0) = 0 Then
                RangeObj = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(4, 1)
                TopAddress = RangeObj.Address(False)
                DisplayStartGyou = 4
            End If

            'キー指定項目の繰り返し　l=項目位置　迄
            l = 0
            Do
                'キー指定項目取得
                KeyItemNo = DocClass.GetControlData(2, l)
                '指定がない時
                If KeyItemNo = -999 Then
                    Exit Do
                End If
                If KeyItemNo <= 0 Then
                    'キー項目設定の時
                    Mergeflg = 2
                    OKflg = False
                    '２行目の取得
                    PreRowData = AppClass.ThisApplication.ActiveSheet.Range(TopAddress).Cells(2, 1 + l).Text
                    '３行目以降が同一ならば２行目表示
                    For i = 2 To DocClass.GetDspGyoSuu() - DisplayStartGyou
                        'Escapeチェック
                        If DisplayCancelPro() = True Then
                            Exit Sub
                        End If
                        '現在の行が合計設定されていればデータを更新
                        KeyItemNo = DocClass.GetControlData(1, i - 1)
                        ' A control value of 0 marks a total row. It closes any pending run and
                        ' restarts the run at i + 2, skipping that row. PreRowData is not updated
                        ' here.
                        If KeyItemNo = 0 Then
                            If OKflg = True Then
                                ListUpdateCellMerge1(1, TopAddress, l + 1, i - 1, Mergeflg)
                            End If
                            Mergeflg = i + 2
                            OKflg = False
                        Else
                            RangeObj = AppClass.ThisApplication.ActiveSheet.Range(TopAddress).Cells(1 + i, 1 + l)
                            'データ比較
                            If PreRowData.Equals(RangeObj.Text) Then
                                OKflg = True
                            Else
                                PreRowData = RangeObj.Text
                                If OKflg = True Then
                                    '高速表示
                                    ListUpdateCellMerge1(1, TopAddress, l + 1, i - 1, Mergeflg)
                                End If
                                ' A differing text starts a new run at the row just compared.
                                Mergeflg = i + 1
                                OKflg = False
                            End If
                        End If
                    Next i

                    '最終行まで行った時上記のデータがあるかチェック
                    If OKflg = True Then
                        '高速表示
                        ListUpdateCellMerge1(1, TopAddress, l + 1, i - 1, Mergeflg)
                    End If
                End If
                ' The scan goes on to the next key column until the -999 marker is reached.
                l = l + 1
            Loop
        End If
    End Sub

End Class
