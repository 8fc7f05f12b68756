' Prepares the worksheet that a document's results are shown on, and the window state around it.
' SheetMDBDisplyCheck picks or creates the target sheet and warns when another open document
' already displays on it. SheetMultipleFreezePanesCheck, GetFreezePanes and SetFreezePanes decide
' whether and where panes are frozen, reading the comma-separated freeze setting held by DocClass.
' DisplayCancelPro and CancelWindowClose poll and tear down the shared CanForm dialog, and
' RunInfoDataReset clears the run counters kept by DocClass. The LinkSummary helpers act only when
' MultiRunMode is 4, walking a cell down or right over rows and columns whose control data is 0.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Partial Public Class SheetDisplay
    Implements IDisposable

    '非同期処理の中断用のフラグ
    '分割表示中のListDisp共通ﾜｰｸ


#Region " SheetMDBDisplyCheck | MDB or DATA情報のSheetがActiveSheet | "
    '   機能： MDB or DATA情報のSheetがActiveSheet
    '  引数： なし
    ' 戻り値： 0 - 成功、それ以外 - 失敗
    '   説明： MDB or DATA情報のSheetがActiveSheet
    '   備考： 
    '  履歴： V3.0   2012.10.01 コメント追加
    Private Function SheetMDBDisplyCheck() As Integer

        ' Returns 1 only when the chosen sheet is already the display sheet of another open
        ' document and the user does not confirm. Every other path returns 0, including the one
        ' that creates a new sheet.
        Dim rtc As Integer
        Dim chkDoc As Document
        Dim DocFlg As Boolean = False
        Dim DspSheetFlg As Integer = 0

        Dim sheetName As String = DocClass.GetDspSheetName()

        'Sheet名のCheck
        sheetName = AppClass.cSub.SheetNameCheckUpdate(sheetName)
        '変換されたSheet名をセットする
        DocClass.SetDspSheetName(sheetName)
        ' An empty name after normalising falls back to the active sheet, so the search below
        ' finds that sheet itself.
        If sheetName.Length = 0 Then
            sheetName = AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name
        End If

        ' Both sides are upper-cased, so "Sheet1" matches "SHEET1". The whole name is compared as
        ' it stands.
        For i As Integer = 1 To AppClass.ThisApplication.ActiveWorkbook.Sheets.Count
            If DocFlg = True Then
                Exit For
            End If
            '拡張子を除いて比較する
            If (sheetName.ToUpper()).Equals(UCase(AppClass.ThisApplication.ActiveWorkbook.Sheets(i).name)) Then
                '引数のSheetをActiveSheetにする
                If (sheetName.ToUpper()).Equals(UCase(AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name)) = False Then
                    ' A hidden match is not activated but still counts as found. The active sheet
                    ' then stays as it was, and the name reset further down takes the active
                    ' sheet's name instead.
                    If AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Visible = Excel.XlSheetVisibility.xlSheetVisible Then
                        AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Activate()
                    End If
                    DocFlg = True
                    Exit For
                Else
                    DocFlg = True
                    Exit For
                End If
            End If
        Next

        If DocFlg = False Then
            '別ブックのシートである場合
            If Not AppClass.Name.Equals(AppClass.ThisApplication.ActiveWorkbook.Name) Then
                AppClass.Activate()
                For i As Integer = 1 To AppClass.ThisApplication.ActiveWorkbook.Sheets.Count
                    If DocFlg = True Then
                        Exit For
                    End If
                    '拡張子を除いて比較する
                    If (sheetName.ToUpper()).Equals(UCase(AppClass.ThisApplication.ActiveWorkbook.Sheets(i).name)) Then
                        '引数のSheetをActiveSheetにする
                        If (sheetName.ToUpper()).Equals(UCase(AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name)) = False Then
                            AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Activate()
                            DocFlg = True
                            Exit For
                        Else
                            DocFlg = True
                            Exit For
                        End If
                    End If
                Next
            End If

        End If

        ' When neither workbook has the sheet, a new one is inserted after the active sheet and
        ' given the name. DocFlg stays False, so the duplicate check is skipped and 0 is returned.
        If DocFlg = False Then
            'ActiveBookにSheetを作成する
            AppClass.ThisApplication.ActiveWorkbook.Sheets.Add(, AppClass.ThisApplication.ActiveWorkbook.Sheets(AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name)).name = sheetName
        End If
        ' For an existing sheet, the name is taken from the active sheet. Then every other
        ' registered document is checked for the same display sheet name, case-insensitively; the
        ' document's own DocName is skipped.
        If DocFlg = True Then
            '拡張子付きSheet名をセットする（Check時に拡張子変換されている場合）
            If (sheetName.ToUpper()).Equals(UCase(AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name)) = False Then
                sheetName = AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name

            End If

            'ActiveBookに登録されているSheetであった場合、重複Open確認を行う
            For i As Integer = 0 To AppClass.GetDocumentCount() - 1
                chkDoc = AppClass.GetDocument(i)
                If Not DocClass.DocName.Equals(chkDoc.DocName) Then
                    If (sheetName.ToUpper()).Equals(chkDoc.GetDspSheetName().ToUpper()) Then
                        DspSheetFlg = 1
                        Exit For
                    End If
                End If

            Next
            ' In a batch run (MultiRunMode nonzero) a clash is ignored without prompting.
            ' Otherwise the dialog defaults to No, and only Yes clears the flag.
            If DspSheetFlg = 1 Then
                '一括更新モードチェック
                If AppClass.cSub.MultiRunMode <> 0 Then
                    DspSheetFlg = 0
                Else
                    '判定
                    rtc = MsgBox(AppClass.cSub.GetDrsumString("MSG_006") & sheetName & AppClass.cSub.GetDrsumString("MSG_045") _
                                              & System.Environment.NewLine & System.Environment.NewLine _
                                              & AppClass.cSub.GetDrsumString("MSG_185") & System.Environment.NewLine _
                                              & AppClass.cSub.GetDrsumString("MSG_046"), _
                                                CType(MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.ApplicationModal, MsgBoxStyle), AppClass.cSub.GetDrsumString("MSG_000"))
                    If rtc = MsgBoxResult.Yes Then
                        DspSheetFlg = 0
                    End If

                End If

            End If
        End If
        Return DspSheetFlg

    End Function
#End Region

#Region " SheetMultipleFreezePanesCheck | 不要維持行列の設定ﾌﾗｸﾞチェック | "
    '   機能： 不要維持行列の設定ﾌﾗｸﾞチェック
    '  引数： なし
    '   説明： 不要維持行列の設定ﾌﾗｸﾞチェック
    '   備考： 
    '  履歴： V4.0   2013.01.10   不要維持行列対応 
    Private Sub SheetMultipleFreezePanesCheck()

        ' Decides WindowFreeze, which is reset to 0 first. When MultiRunMode is nonzero and at
        ' most 2, one answer per sheet is kept in the parallel lists RunSheetName and RunSheetCtl:
        ' "0" means registered but not yet asked, "1" a Yes and "2" a No. From mode 3 upward the
        ' value comes from cMDoc instead, and with mode 0 WindowFreeze stays 0.
        Dim rtc As Integer
        Dim chkFlg As Boolean
        Dim temp As String
        WindowFreeze = 0    '2013.01.10   不要維持行列対応 
        If (AppClass.cSub.MultiRunMode <> 0) And (AppClass.cSub.MultiRunMode <= 2) Then
            If GetFreezePanes() = True Then     '2013.01.10   不要維持行列対応 
                chkFlg = False
                temp = AppClass.ThisApplication.ActiveSheet.Name
                ' A sheet seen for the first time is only registered with "0", and the prompt
                ' comes on the next call for that sheet. Once answered it is not asked again, so
                ' in this branch WindowFreeze becomes 1 only on the call that records a No.
                For j As Integer = 0 To AppClass.cSub.RunSheetName.Count - 1
                    If temp.Equals(AppClass.cSub.RunSheetName(j)) = True Then
                        ' temp is reused here: from this point it holds the control flag, not the
                        ' sheet name.
                        temp = AppClass.cSub.RunSheetCtl(j)
                        If temp.Equals("0") Then
                            rtc = MsgBox(AppClass.cSub.GetDrsumString("MSG_096"), _
                                                            CType(MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.ApplicationModal, MsgBoxStyle), AppClass.cSub.GetDrsumString("MSG_000"))
                            If rtc = MsgBoxResult.No Then
                                AppClass.cSub.RunSheetCtl(j) = "2"
                                WindowFreeze = 1
                            Else
                                AppClass.cSub.RunSheetCtl(j) = "1"
                            End If
                        End If
                        chkFlg = True
                        Exit For
                    End If
                Next
                ' temp still holds the active sheet name here, because it is overwritten only on a
                ' match.
                If chkFlg = False Then
                    AppClass.cSub.RunSheetName.Add(temp)
                    AppClass.cSub.RunSheetCtl.Add("0")
                End If

            End If

        ElseIf (AppClass.cSub.MultiRunMode >= 3) Then
            ' There is no prompt in these modes; a "0" from the multi-run info gives WindowFreeze
            ' 1.
            If AppClass.cMDoc.GetMultiInfoFreezePanes().Equals("0") Then
                WindowFreeze = 1
            End If

        End If


    End Sub
#End Region

#Region " GetFreezePanes | 不要行列を維持するか"
    '   機能： 不要行列を維持するか
    '  引数： なし
    '   説明： 不要行列を維持するか
    '   備考： 
    '  履歴： V3.0   2012.10.01 コメント追加
    Private Function GetFreezePanes() As Boolean

        ' Reads the freeze setting as "flag,range". The result is True when the flag is "1", or
        ' when a non-empty part follows the comma: "1" and "0,B3" give True, while "0" and "0,"
        ' give False. A window view above 2 (Excel's page layout view) always gives False.
        Dim srn As String()
        Dim rtf As Boolean = False
        If AppClass.ThisApplication.ActiveWindow.View <= 2 Then
            srn = Split(DocClass.GetFreezePanes(), ",")
            If srn(0).Equals("1") = True Then
                rtf = True
            Else
                If srn.Length > 1 Then
                    '空白はすべて設定されているとみなす
                    '設定されている場合、半角カンマの後に候補を持っている
                    If srn(1).Length <> 0 Then
                        rtf = True
                    End If

                End If

            End If

        End If
        Return rtf
    End Function
#End Region

#Region " SetFreezePanes | 列を非表示にする | "
    '   機能： 列を非表示にする
    '  引数： なし
    '   説明： 列を非表示にする
    '   備考： 
    '  履歴： V3.0   2012.10.01 コメント追加
    Private Sub SetFreezePanes(ByVal Id As Integer)

        ' Selects the cell that becomes the freeze point, then freezes panes there, so rows above
        ' and columns left of it stay fixed. With flag "1" the point comes from the document's
        ' anchor ranges; otherwise it is the top-left cell of the range after the comma. Id 1 adds
        ' the summary-specific adjustments, and any other Id uses the start anchor's cell one row
        ' down.
        Dim stx As Integer
        Dim sty As Integer
        Dim sData As String()
        Dim ItemZoom As String = ""

        Dim srn As Excel.Range
        '分割詳細が存在する場合
        sData = Split(DocClass.GetFreezePanes, ",")
        ' ItemZoom stays empty when the setting has no comma part.
        If sData.Length > 1 Then
            ItemZoom = sData(1)
        End If

        If Id = 1 Then
            '行を非表に設定可能な場合
            If sData(0).Equals("1") = True Then
                ' The default point is one row and one column into the GetJigenkiten range. When
                ' GetSpaceRowDelete is above 0 and GetSyuukeiLayout is 0, it moves back up to that
                ' range's first row.
                AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetJigenkiten).Cells(2, 2).Select()
                '集計用
                If DocClass.GetSpaceRowDelete() > 0 AndAlso DocClass.GetSyuukeiLayout() = 0 Then
                    '行の非表示を行う
                    AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetJigenkiten).Cells(1, 2).Select()
                End If
                ' In mode 4 the selected cell is moved to the first row, then the first column, at
                ' or after it whose control data is nonzero. It is then selected again by its
                ' address.
                If AppClass.cSub.MultiRunMode = 4 Then
                    srn = AppClass.ThisApplication.ActiveCell
                    srn = LinkSummaryRowColUpdate2(srn)
                    AppClass.ThisApplication.ActiveSheet.Range(srn.Address(False)).Select()
                End If

                'SpecialPatternの設定がある場合
                If DocClass.GetSpecialPattern() Then
                    '列の設定
                    stx = 2
                    ' Any nonzero pattern gives a row offset of 2, raised to 5 for patterns 2 and
                    ' 3 when GetSortId(1, 2, 0) is 0. stx is passed as the row and sty as the
                    ' column of Cells.
                    If DocClass.GetSpecialPattern() = 2 Or DocClass.GetSpecialPattern() = 3 Then
                        If DocClass.GetSortId(1, 2, 0) = 0 Then
                            stx = 5
                        End If
                    End If
                    '行
                    sty = 1
                    ' sty counts up from 1 until the column control data at index sty-1 is
                    ' nonzero, so entries 0, 0, 5 give sty 3. The loop has no bound, so a nonzero
                    ' entry must exist.
                    Do
                        If DocClass.GetControlData(2, sty - 1) <> 0 OrElse DocClass.GetControlData(2, sty - 1) = -999 Then
                            Exit Do
                        End If
                        sty = sty + 1
                    Loop While True
                    AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(stx, sty).Select()
                End If

            Else
                AppClass.ThisApplication.ActiveSheet.Range(ItemZoom).Cells(1, 1).Select()

            End If

        Else
            '行を非表に設定可能な場合
            If sData(0).Equals("1") = True Then
                AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(2, 1).Select()
            Else
                AppClass.ThisApplication.ActiveSheet.Range(ItemZoom).Cells(1, 1).Select()

            End If
        End If
        ' Excel freezes at the active cell, which is why every branch above ends by selecting a
        ' cell.
        AppClass.ThisApplication.ActiveWindow.FreezePanes = True
    End Sub
#End Region

#Region " DisplayCancelPro | キャンセル処理 | "
    '   機能： キャンセル処理
    '  引数： なし
    ' 戻り値： True - キャンセル、False - 継続
    '   説明： キャンセル処理
    '   備考：
    '  履歴： V3.0   2012.10.01 コメント追加
    Private Function DisplayCancelPro() As Boolean

        ' Polling happens only when ListDispId is 1. DoEvents lets pending messages, such as a
        ' click on the dialog, be handled before shCancelFlag is read. Any other ListDispId
        ' returns False without touching CanForm.
        Dim rht As Boolean
        rht = False

        '非同期実行なので、直接ダイアログを生成すると違うスレットとなるため
        'UIスレッドに影響が出るため、Activateメソッドで呼ぶ
        If ListDispId = 1 Then
            CanForm.Activate()
            Application.DoEvents()
            If shCancelFlag = True Then
                rht = True
            End If
        End If

        Return rht

    End Function

#End Region

#Region " CancelWindowClose | スレットを止めてダイアログを閉じる | "
    '   機能： スレットを止めてダイアログを閉じる
    '  引数： なし
    '   説明： スレットを止めてダイアログを閉じる
    '  履歴： V1.0.0
    Private Sub CancelWindowClose(ByVal Id As Integer)

        ' Id 1 also calls CancelStopThred and pumps messages. Every Id closes and disposes
        ' CanForm, so that form cannot be shown again afterwards.
        If Id = 1 Then
            CanForm.CancelStopThred(1)
            Application.DoEvents()
        End If
        CanForm.Close()
        CanForm.Dispose()

    End Sub

#End Region

#Region " RunInfoDataReset | 選択されたSheetの駆動情報をクリアする | "
    ''' <summary>
    '''   機能：　選択されたSheetの駆動情報をクリアする
    ''' </summary>
    ''' <param name="Id">0=すべて0に設定,set=行列数の退避用フィールドに退避する</param>
    ''' <remarks>
    '''   説明：
    '''   備考：
    '''  履歴：V1.0.0
    ''' </remarks>
    Private Sub RunInfoDataReset(ByVal Id As Integer)

        ' Id 0 copies the previous result row and column counts into rsSheetRow and rsSheetColumn
        ' before zeroing them; reversing the order would save 0. It also zeroes the other counts,
        ' the field totals and the run time. Every Id clears the display time and creation date.
        If Id = 0 Then
            rsSheetRow = DocClass.GetDspRsGyoSuu()
            rsSheetColumn = DocClass.GetDspRsRetuSuu()
            '前回の行数，列数をクリアする
            DocClass.SetDspEaGyoSuu(0)
            DocClass.SetDspEaRetuSuu(0)
            DocClass.SetDspRsGyoSuu(0)
            DocClass.SetDspRsRetuSuu(0)
            'ﾌｨｰﾙﾄﾞの件数をクリアする
            DocClass.SetCrsTotLow(0)
            DocClass.SetCrsObjLow(0)
            DocClass.SetDRunTime("")
        End If
        DocClass.SetDDispTime("")
        DocClass.SetDMakeDate("")

    End Sub
#End Region

#Region "■ 集計行列用、ｻﾌﾞﾙｰﾁﾝ"

    ''' <summary>
    ''' Moves the cell down with the row walk of variant 1, then right from that new cell with the
    ''' column walk. Outside mode 4 the cell comes back unchanged.
    ''' </summary>
    Private Function LinkSummaryRowColUpdate1(ByVal srn As Excel.Range) As Excel.Range
        Dim cals As Excel.Range

        cals = LinkSummaryRowUpDate1(srn)
        cals = LinkSummaryColUpDate1(cals)

        Return cals

    End Function

#Region "？"
    ''' <summary>
    ''' Gives the first row and then the first column at or after the cell whose control data is
    ''' nonzero; outside mode 4 the cell is returned unchanged.
    ''' </summary>
    Private Function LinkSummaryRowColUpdate2(ByVal srn As Excel.Range) As Excel.Range
        Dim cals As Excel.Range

        cals = LinkSummaryRowUpDate2(srn)
        cals = LinkSummaryColUpDate2(cals)

        Return cals

    End Function
#End Region

    ''' <summary>
    ''' Testing starts at the row below srn, and cals moves down one row for each zero entry. The
    ''' walk stops before the first nonzero row, so the result is the row just above it. For
    ''' example, srn on row 5 with rows 6 and 7 zero and row 8 nonzero gives row 7, while a nonzero
    ''' row 6 returns srn itself. Cells(2, 1) of a one-cell range is the cell directly below. The
    ''' walk has no bound.
    ''' </summary>
    Private Function LinkSummaryRowUpDate1(ByVal srn As Excel.Range) As Excel.Range

        Dim cals As Excel.Range
        Dim sty As Integer
        cals = srn
        If AppClass.cSub.MultiRunMode = 4 Then
            sty = cals.Row
            Do
                sty = sty + 1
                Dim idx As Integer = sty
                ' The sheet row number is handed to GetDispListIndexId with the start anchor, and
                ' idx is then used to read control data set 1.
                AppClass.cSub.GetDispListIndexId(1, idx, DocClass.GetStartkiten)
                If DocClass.GetControlData(1, idx) <> 0 Then
                    Exit Do
                Else
                    cals = CType(cals.Cells(2, 1), Excel.Range)
                End If
            Loop While True
        End If

        '復帰
        Return cals

    End Function


    ''' <summary>
    ''' Column counterpart of LinkSummaryRowUpDate1: it reads control data set 2 and steps right
    ''' with Cells(1, 2). From column B with C and D zero and E nonzero, the result is column D.
    ''' </summary>
    Private Function LinkSummaryColUpDate1(ByVal srn As Excel.Range) As Excel.Range

        Dim cals As Excel.Range
        Dim stx As Integer
        cals = srn

        If AppClass.cSub.MultiRunMode = 4 Then
            stx = cals.Column
            Do
                stx = stx + 1
                Dim idx As Integer = stx
                AppClass.cSub.GetDispListIndexId(2, idx, DocClass.GetStartkiten)
                If DocClass.GetControlData(2, idx) <> 0 Then
                    Exit Do
                Else
                    cals = CType(cals.Cells(1, 2), Excel.Range)
                End If
            Loop While True
        End If

        '復帰
        Return cals

    End Function

    ''' <summary>
    ''' Unlike variant 1, testing starts at srn's own row, so the result is the first row at or
    ''' below srn with nonzero control data. For example, srn on row 5 with rows 5 and 6 zero and
    ''' row 7 nonzero gives row 7; a nonzero row 5 returns srn.
    ''' </summary>
    Private Function LinkSummaryRowUpDate2(ByVal srn As Excel.Range) As Excel.Range

        Dim cals As Excel.Range
        Dim sty As Integer
        cals = srn
        If AppClass.cSub.MultiRunMode = 4 Then
            sty = cals.Row
            Do
                Dim idx As Integer = sty
                AppClass.cSub.GetDispListIndexId(1, idx, DocClass.GetStartkiten)
                If DocClass.GetControlData(1, idx) <> 0 Then
                    Exit Do
                Else
                    cals = CType(cals.Cells(2, 1), Excel.Range)
                End If
                sty = sty + 1
            Loop While True
        End If

        '復帰
        Return cals

    End Function

    ''' <summary>
    ''' Column counterpart of LinkSummaryRowUpDate2: from column B with B zero and C nonzero, the
    ''' result is column C.
    ''' </summary>
    Private Function LinkSummaryColUpDate2(ByVal srn As Excel.Range) As Excel.Range

        Dim cals As Excel.Range
        Dim stx As Integer
        cals = srn
        If AppClass.cSub.MultiRunMode = 4 Then
            stx = cals.Column
            Do
                Dim idx As Integer = stx
                AppClass.cSub.GetDispListIndexId(2, idx, DocClass.GetStartkiten)
                If DocClass.GetControlData(2, idx) <> 0 Then
                    Exit Do
                Else
                    cals = CType(cals.Cells(1, 2), Excel.Range)
                End If
                stx = stx + 1
            Loop While True
        End If

        '復帰
        Return cals

    End Function

    ''' <summary>
    ''' Same walk as LinkSummaryRowUpDate1, but it adds 1 to c for each row stepped over. c is not
    ''' reset, so the caller's starting value is kept and increased. From row 5 with rows 6 and 7
    ''' zero and row 8 nonzero, c grows by 2.
    ''' </summary>
    Private Function LinkSummaryRowUpDate3(ByVal srn As Excel.Range, ByRef c As Integer) As Excel.Range

        Dim cals As Excel.Range
        Dim sty As Integer
        cals = srn
        If AppClass.cSub.MultiRunMode = 4 Then
            sty = cals.Row
            Do
                sty = sty + 1
                Dim idx As Integer = sty
                AppClass.cSub.GetDispListIndexId(1, idx, DocClass.GetStartkiten)
                If DocClass.GetControlData(1, idx) <> 0 Then
                    Exit Do
                Else
                    cals = CType(cals.Cells(2, 1), Excel.Range)
                End If
                c = c + 1
            Loop While True
        End If

        '復帰
        Return cals

    End Function

    ''' <summary>
    ''' Column counterpart of LinkSummaryRowUpDate3: c grows by the number of columns stepped right,
    ''' added to whatever value the caller passed in.
    ''' </summary>
    Private Function LinkSummaryColUpDate3(ByVal srn As Excel.Range, ByRef c As Integer) As Excel.Range

        Dim cals As Excel.Range
        Dim stx As Integer
        cals = srn

        If AppClass.cSub.MultiRunMode = 4 Then
            stx = cals.Column
            Do
                stx = stx + 1
                Dim idx As Integer = stx
                AppClass.cSub.GetDispListIndexId(2, idx, DocClass.GetStartkiten)
                If DocClass.GetControlData(2, idx) <> 0 Then
                    Exit Do
                Else
                    cals = CType(cals.Cells(1, 2), Excel.Range)
                End If
                c = c + 1
            Loop While True
        End If

        '復帰
        Return cals

    End Function
#End Region
End Class
