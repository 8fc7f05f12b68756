' Builds a table on the active Excel sheet by writing blocks of values straight into cell ranges,
' with no trip through the clipboard, then formats, titles and freezes the result.
' RsMdiDisplaySheetNoClipBoard first checks for a cancel request and asks before a too-large row
' or column count. When the table is large it opens RunStatusDialog, passing Me, and reads the
' fields shRsOutPara1 and shRsOutPara2 afterwards. It then switches Excel to fast mode, pastes the
' blocks that ApiClass.GetPasteDataDivisionTabNoClipBoard supplies, runs the formatting steps and
' restores Excel. It returns 0 on success and 1 on cancel or failure; both error subs put Excel
' back into its normal interactive state.
Imports Microsoft.Office.Interop.Excel                                      'Excelオブジェクトを操作するために必要
Imports System.Windows.Forms
Imports System.ComponentModel

Partial Public Class SheetDisplay : Implements IDisposable

#Region "クラス変数 : 作表実行時の取得・設定用メンバー"

#End Region

#Region "クラス変数 : キャッシュ用クラスインスタスのキャッシュ"
#End Region

#Region "クラス変数 : フォーム共通"
#End Region

    '---------------------------------------------------------
    '　作表処理　 ( SpeedDisplayモジュールのコード )
    '      DrSheetのGyoSpaceJUMPに対応した作表処理
    '      この関数は,クリップボードを使わずに高速に作表を行います。
    '　引数：無し
    '　戻値：無し
    '------------------------------------------------------'
    Private Function RsMdiDisplaySheetNoClipBoard() As Integer
        ' Starts False; only the cancel and fetch-error exits inside the paste loop set it to
        ' True, and that stops the error handler from showing its message box.
        Dim ErrorFlag As Boolean
        Dim GLine As Integer
        Dim GCol As Integer
        ' Passed to each GetPasteDataDivisionTabNoClipBoard call and then written as one block of
        ' cell values; it is set to Nothing after every paste, so only one block is held at a
        ' time.
        Dim RsDM As Object(,)
        Dim Ans As Integer
        Dim EndKite As String
        Dim R As Integer
        Dim X As Integer
        ' Rows already expanded: 0 unless the progress dialog supplies a count through
        ' shRsOutPara2; it is handed unchanged to every block fetch.
        Dim RstStack As Integer
        Dim RowCntMax As Integer

        'プロファイラ用
        Dim StartWorkingSet As Long
        Dim StartVirtualSize As Long
        Dim StartTickCount As Integer

        ' Stays 0 unless a cancel or error path sets it to 1.
        RsMdiDisplaySheetNoClipBoard = 0
        '作表終了時刻セット
        Call DocClass.SetTimeEnd()
        '作表ＣＰＵ時間セット
        Call DocClass.SetDRunTime(DocClass.GetTimeData(1))
        '作業メモリを[作表中 2]にする
        Call DocClass.SetRunStatus(2)
        '中止要求のチェック
        If DisplayCancelPro() = True Then
            ' Cancel before anything on the sheet changes. End the status bar, return 1, close the
            ' progress window when ListDispId is 1, set Excel's cancel key back to interrupt and
            ' reset the run info; each early exit below repeats these steps.
            Call StatusBarDisplayEnd()
            RsMdiDisplaySheetNoClipBoard = 1
            If Me.ListDispId = 1 Then
                Call Me.CancelWindowClose(0)
            End If
            Me.AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlInterrupt
            '型変換・通常作表・手動実行の場合、Formからコントロールして起動された場合は停止時の初期化を行わない
            Call Me.RunInfoDataReset(1)
            Exit Function
        End If
        '--- 範囲設定確認
        If DocClass.GetDspEaGyoSuu - 1 > DocClass.GetDspRsGyoSuu - 1 Then
            ' shRsInpPara5 is 1 only while the question box is open. The two "- 1" terms cancel,
            ' so the box appears whenever GetDspEaGyoSuu is larger than GetDspRsGyoSuu, for
            ' example 5000 against 3000.
            Me.shRsInpPara5 = 1
            ' vbDefaultButton2 makes No the default, so pressing Enter takes the cancel path.
            Ans = MsgBox(AppClass.cSub.GetDrsumString("MSG_003") & Environment.NewLine & AppClass.cSub.GetDrsumString("MSG_004"), vbYesNo Or vbInformation Or vbDefaultButton2, AppClass.cSub.GetDrsumString("MSG_000"))
            shRsInpPara5 = 0
            If Ans = vbNo Then
                Call StatusBarDisplayEnd()
                RsMdiDisplaySheetNoClipBoard = 1
                If Me.ListDispId = 1 Then
                    Call Me.CancelWindowClose(0)
                End If
                Me.AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlInterrupt
                Call Me.RunInfoDataReset(1)
                Exit Function
            End If
        End If
        ' Same confirmation for the column counts (Retu) instead of the row counts.
        If DocClass.GetDspEaRetuSuu - 1 > DocClass.GetDspRsRetuSuu - 1 Then
            Me.shRsInpPara5 = 1
            Ans = MsgBox(AppClass.cSub.GetDrsumString("MSG_005") & Environment.NewLine & AppClass.cSub.GetDrsumString("MSG_004"), vbYesNo Or vbInformation Or vbDefaultButton2, AppClass.cSub.GetDrsumString("MSG_000"))
            shRsInpPara5 = 0
            If Ans = vbNo Then
                Call StatusBarDisplayEnd()
                RsMdiDisplaySheetNoClipBoard = 1
                If Me.ListDispId = 1 Then
                    Call Me.CancelWindowClose(0)
                End If
                Me.AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlInterrupt
                Call Me.RunInfoDataReset(1)
                Exit Function
            End If
        End If
        '中止行No.Format設定行の初期化
        Me.shRsOutPara1 = 0
        '中止行列数の初期化
        Me.shRsOutPara2 = 0
        '開始行の設定
        GLine = 1
        '展開済行数の初期化
        RstStack = 0
        ' R and GCol both get GetDspRsGyoSuu - 1, and X gets the wait threshold; they decide below
        ' whether the progress dialog is needed.
        R = DocClass.GetDspRsGyoSuu - 1
        X = DocClass.GetSheetDispWaitGyo
        GCol = DocClass.GetDspRsGyoSuu - 1
        'RowCntMaxは、テーブルの行数
        RowCntMax = AppClass.cSub.RowCountMax
        'パフォーマンス対策　TableIndexの取得範囲を現在のテーブルの条件に絞る
        RowCntMax = RowCntMax + 2
        ' Limits the index lookup to rows 1 through the table row count plus 2, measured from
        ' Startkiten.
        Call AppClass.cSub.GetDispListIndexId(1, RowCntMax, DocClass.GetStartkiten)
        ' Example: a GetDspRsGyoSuu of 1001 gives R = 1000; with a wait threshold of 500 the
        ' dialog opens. The dialog also opens when GCol is above RowCntMax + 2.
        If R > X Or GCol > RowCntMax Then
            '進捗表示系
            Me.shRsInpPara1 = 0             '計算で求めていく行数を求める・更新する＝0
            Me.shRsInpPara5 = 1             '表示キャンセルボタンを表示
            ' The dialog receives Me, and shRsOutPara1 and shRsOutPara2 were zeroed above. Only
            ' what they hold once ShowDialog returns is used below.
            Me.RstForm = New RunStatusDialog(Me.AppClass, Me.DocClass, Me)
            Try
                Me.RstForm.ShowDialog()
            Finally
                ' The Finally disposes the dialog even if ShowDialog throws.
                If Me.RstForm IsNot Nothing Then
                    Me.RstForm.Dispose()
                End If
            End Try
            GLine = Me.shRsOutPara1
            RstStack = Me.shRsOutPara2
            Me.shRsInpPara5 = 0
            ' A start row of 0 coming back from the dialog counts as a cancel.
            If shRsOutPara1 = 0 Then
                Call StatusBarDisplayEnd()
                RsMdiDisplaySheetNoClipBoard = 1
                If Me.ListDispId = 1 Then
                    Call Me.CancelWindowClose(0)
                End If
                Me.AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlInterrupt
                '中止終了の時、初期化する
                Call Me.RunInfoDataReset(1)
                Exit Function
            End If
        End If
        'sゼロのオフセットをStartkiten基準で戻す
        Call DocClass.SSortCtlDataInfoSet(True)

        ' The timer restarts here, so the display time recorded near the end covers only the sheet
        ' build, apart from the CPU time recorded at entry.
        Call DocClass.SetTimeStart()
        Me.shRsInpPara2 = 0
        Me.shRsInpPara3 = 0
        Call StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_008"))
        ' Every change to Excel state happens inside this Try. Both Exit Try paths and the Catch
        ' continue to the reset after End Try.
        Try
            AppClass.cSub.SummryRequest = 1 'サマリー用データがあるかどうかと、サマリー作成要求が必要な状態か？
            AppClass.cSub.RunSheetUpdate = 1 '作表メインルーチン実行中？
            Dim DocUpdateFlag As Boolean
            DocUpdateFlag = False
            '表示中の場合、作表されるシートは表示されていてもビジー状態にする
            Call DocClass.SetDispBusy(False)
            '-- システムのパフォーマンス向上のための設定
            Me.AppClass.ThisApplication.Interactive = False
            ' Input, screen updating and automatic calculation are all switched off here. The
            ' normal path turns them back on after formatting, and the error handler turns them
            ' back on after a failure.
            Me.AppClass.ThisApplication.ScreenUpdating = False              '画面の個々の更新をしない(スピード優先)
            Me.AppClass.ThisApplication.Calculation = XlCalculation.xlCalculationManual
            ' ListDispId 1 keeps an arrow cursor; every other case shows the wait cursor.
            If Me.ListDispId = 1 Then
                Me.AppClass.ThisApplication.Cursor = XlMousePointer.xlNorthwestArrow
            Else
                Me.AppClass.ThisApplication.Cursor = XlMousePointer.xlWait      '砂時計を表示する
            End If
            '-- システムのパフォーマンス向上のための設定終わり
            '行数の制限.下記の値で制限されている
            GCol = DocClass.GetDspRsGyoSuu - 1   'Maxの取得原因 サマリーが存在するときのデータ数２を加算する
            ' The row count is at least 2, so a GetDspRsGyoSuu of 1 gives GCol = 0, which becomes
            ' 2. A non-zero count from the dialog replaces it.
            If GCol <= 1 Then GCol = 2
            If Me.shRsOutPara2 <> 0 Then GCol = Me.shRsOutPara2
            DocClass.SetDspGyoSuu(GCol)
            X = DocClass.GetDspRsRetuSuu - 1
            ' Same floor of 2 for the column count before it is stored.
            If X <= 1 Then X = 2
            DocClass.SetDspRetuSuu(X)
            '実際にレンジオブジェクトを作成
            Dim rng1 As Range
            rng1 = Me.AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten)
            '行数の制限
            EndKite = rng1.Cells(GCol, X).Address(RowAbsolute:=False)
            Call DocClass.SetEndkiten(EndKite)
            '作表　"作表しています"
            Call StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_287"))
            '作表　全て消去　Addins領域を使用に伴い通常のClear処理では領域外の動作をするため追加
            Call DispSheetCellsClear()

            ' CInt of the Version string compares the major version. Below 10 the number-as-text
            ' error option is left alone.
            If CInt(Me.AppClass.ThisApplication.Version) >= 10 Then Me.AppClass.ThisApplication.ErrorCheckingOptions.NumberAsText = False
            ' Frozen panes are released before the paste; CellsFreeze(1) applies freezing again at
            ' the end.
            If Me.AppClass.ThisApplication.ActiveWindow.FreezePanes = True Then
                Me.AppClass.ThisApplication.ActiveWindow.FreezePanes = False
            End If
            '---------------------------------------------------------------------
            ' 作表処理
            '---------------------------------------------------------------------
            Call SpeedDisplay(1, EndKite)           '1:作表
            '---------------------------------------------------------------------
            ' 作表処理終わり
            '---------------------------------------------------------------------
            Call StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_288"))

            '計測設定はここから
            '------------------
            If cClientSettings.Instance.SysOutLogPasteTime = True Then
                'プロファイラ
                '------------
                StartWorkingSet = System.Diagnostics.Process.GetCurrentProcess().WorkingSet64
                ' The baseline memory and tick count are read only when SysOutLogPasteTime is on,
                ' after SpeedDisplay, so the log covers just the paste loop.
                StartVirtualSize = System.Diagnostics.Process.GetCurrentProcess().VirtualMemorySize64
                StartTickCount = Environment.TickCount
            End If
            '計測設定はここまで
            '------------------
            RsDM = Nothing
            Dim RowCnt As Integer
            ' Each pass fetches one block. A result of -1 means failure, 0 means no rows are left,
            ' and any other value is the block's first row relative to Startkiten.
            While (1 = 1)
                '作表行用データ配列　3 ====================
                RowCnt = ApiClass.GetPasteDataDivisionTabNoClipBoard(RstStack, GCol, X, RsDM)
                ' The fetch failed: ErrorFlag True suppresses the message box, and Exit Try skips
                ' the Catch and goes to the reset after End Try.
                If RowCnt = -1 Then
                    RsDM = Nothing
                    ErrorFlag = True
                    RsMdiDisplaySheetNoClipBoard = 1
                    Call DrSheetListDisplayErrorNoClipBoard(ErrorFlag)
                    Exit Try
                ElseIf RowCnt = 0 Then
                    RsDM = Nothing
                    Exit While
                End If

                Dim rng2 As Range
                ' The block spans from (RowCnt, ColSPos) to (ApiClass.RowCnt - 1, X). Example:
                ' Startkiten A1, a return of 1, ApiClass.RowCnt 501, ColSPos 1 and X 4 give
                ' A1:D500.
                rng2 = rng1.Cells(RowCnt, ApiClass.ColSPos)
                Dim rng3 As Range
                rng3 = rng1.Cells(ApiClass.RowCnt - 1, X)

                ' Exposes the current block row and expanded count, then checks for a cancel once
                ' per block, so a request stops the loop only between pastes.
                Me.shRsInpPara2 = RowCnt
                Me.shRsInpPara3 = RstStack
                If DisplayCancelPro() = True Then
                    RsDM = Nothing
                    ErrorFlag = True
                    RsMdiDisplaySheetNoClipBoard = 1
                    Call DrSheetListDisplayErrorNoClipBoard(ErrorFlag)
                    Exit Try
                End If
                '範囲アドレス作成
                Dim Rng6 As String
                ' Address(False) gives a relative row and an absolute column, for example
                ' "$A1:$D500".
                Rng6 = rng2.Address(False, , XlReferenceStyle.xlA1)
                Rng6 = Rng6 & ":"
                Rng6 = Rng6 & rng3.Address(False, , XlReferenceStyle.xlA1)

                With AppClass.ThisApplication.ActiveSheet.Range(Rng6)
                    ' One assignment of the 2-D array to Range.Value fills every cell of the block
                    ' in a single call.
                    .Value = RsDM
                End With

                RsDM = Nothing
            End While
            ' Makes sure no block array is kept once the loop ends.
            RsDM = Nothing

            '計測設定はここから
            '------------------
            If cClientSettings.Instance.SysOutLogPasteTime = True Then
                'プロファイラ
                '------------
                StartTickCount = Environment.TickCount - StartTickCount
                ' StartTickCount now holds the elapsed milliseconds of the paste loop.
                Dim EndWorkingSet As Long
                EndWorkingSet = System.Diagnostics.Process.GetCurrentProcess().WorkingSet64
                Dim EndVirtualSize As Long
                EndVirtualSize = System.Diagnostics.Process.GetCurrentProcess().VirtualMemorySize64
                Dim StartPeakWorkingSet As Long
                StartPeakWorkingSet = System.Diagnostics.Process.GetCurrentProcess().PeakWorkingSet64
                Dim StartPeakVirtualSize As Long
                StartPeakVirtualSize = System.Diagnostics.Process.GetCurrentProcess().PeakVirtualMemorySize64
                '保存先が不特定であるとセキュリティ上の理由から怒られるのでとりあえず固定値
                Dim ValueStr As String
                ' One line per run holds the paste row size, the elapsed time, the memory before
                ' and after, and the peak values.
                ValueStr = "clipOFF=" & cClientSettings.Instance.SysPasteRowSize.ToString & ":sec,b_mem,e_mem,b_vmem,e_vmem,b_total,e_total,max,vmax,maxtotal:" & StartTickCount.ToString & "," & StartWorkingSet.ToString & "," & EndWorkingSet.ToString & "," & StartVirtualSize.ToString & "," & EndVirtualSize.ToString & "," & (StartWorkingSet + StartVirtualSize).ToString & "," & (EndWorkingSet + EndVirtualSize).ToString & "," & StartPeakWorkingSet.ToString & "," & StartPeakVirtualSize.ToString & "," & (StartPeakWorkingSet + StartPeakVirtualSize).ToString & vbCrLf
                Try
                    ' The line is appended in code page 932 (Shift-JIS). An IOException is
                    ' swallowed, so logging never stops the table build.
                    Dim objWriter As New System.IO.StreamWriter("C:\temp\ClipBoardOFF.txt", True, System.Text.Encoding.GetEncoding(932))
                    objWriter.Write(ValueStr)
                    objWriter.Close()
                Catch logEx As System.IO.IOException
                End Try
            End If
            '計測設定はここまで
            '------------------
            GLine = 0
            ' Set to -1 after the loop, a value no block row stored inside the loop can take.
            Me.shRsInpPara2 = -1
            Me.AppClass.ThisApplication.Cursor = XlMousePointer.xlWait

            'ウィンドウズームの設定
            Me.AppClass.frmUtility.SetWindowZoom()


            '--- 集計項目のソート処理
            Call StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_009"))
            '--- ランク付けした項目のキャプションを表示する
            Call RankingSortItemDisplay()
            ' SpecialPattern 0 takes the normal formatting path; any other value runs the matching
            ' pattern routines instead.
            If DocClass.GetSpecialPattern() = 0 Then
                ' Base editing, or MultiRunMode 4, builds the axis and the default pattern instead
                ' of the normal format pass.
                If DocClass.GetBaseEdit() = True Or AppClass.cSub.MultiRunMode = 4 Then
                    '基軸編集がＯＮの時
                    Call Me.ListBaseDisplay()
                    'プログレス　spe
                    shprogressCount = 60
                    Call Me.DefultPatternDisplay()
                    'ベース作表が必要な時
                Else
                    Call Me.ListSyoshikiDisplay(0)
                End If
                shprogressCount = 70
                If DocClass.GetGroupSup() = True Then
                    '--- グループで同じ値のときは最上行以外を消去する
                    Call StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_010"))
                    Call Me.GroupSuppressDisplay()
                End If   'グループ値の抑制
                shprogressCount = 95
                ' The exact opposite of the test above, so the total and format-1 steps run only
                ' for a normal build. ListJigenSuukeiCenter runs on both branches.
                If DocClass.GetBaseEdit() = False And AppClass.cSub.MultiRunMode <> 4 Then
                    'ベース作表時に基軸部は作成しない
                    Call Me.ListSyoshikiDisplayTotal()

                    '--- 書式設定の実行
                    Call Me.ListSyoshikiDisplay(1)
                    'ベース作表・マルチランのテーブル作表時は、本表指示部の書式は作成しない。
                    Call Me.ListJigenSuukeiCenter()
                Else
                    Call Me.ListJigenSuukeiCenter()
                End If
                ' Columns are autofitted only when ConditionFormatSetting returns 1; in the
                ' pattern branch its result is ignored.
                If ExcelApi.ConditionFormatSetting(Me.AppClass, Me.DocClass) = 1 Then
                    Call Me.ColumnsAutoFit()
                End If
            Else
                'SUMA用ユニークパターンを実行
                If DocClass.GetBaseEdit() = True Then
                    Call Me.SpecialPatternBaseFormat(DocClass.GetSpecialPattern())
                    Call Me.SpecialPatternDefultPattern(DocClass.GetSpecialPattern())
                    shprogressCount = 60
                Else
                    Call Me.SpecialPatternFormat(DocClass.GetSpecialPattern())
                End If
                Call ExcelApi.ConditionFormatSetting(Me.AppClass, Me.DocClass)
                shprogressCount = 70
                Call Me.SpecialPatternHederFormat(DocClass.GetSpecialPattern())

                If DocClass.GetGroupSup() = True Then
                    '--- グループで同じ値のときは最上行以外を消去する
                    Call StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_010"))
                    Call Me.SpecialPatternSuppress(DocClass.GetSpecialPattern())
                End If   'グループ値の抑制
            End If

            ' shprogressCount climbs 60, 70, 95 and then 100 through the formatting steps.
            shprogressCount = 100
            Call SheetKensakuDisplay(1)

            Call Me.SheetTitleDisplay()
            Call Me.RowColumnSpaceDisp()
            ' Undoes the three fast-mode settings made before the paste.
            Me.AppClass.ThisApplication.Calculation = XlCalculation.xlCalculationAutomatic
            Me.AppClass.ThisApplication.ScreenUpdating = True
            Me.AppClass.ThisApplication.Interactive = True
            '最後にEditモードを抜ける意味でスルーする為のオブジェクト選択と解除をする
            Me.AppClass.ThisApplication.ActiveSheet.Range("A1").Activate()
            ' Activating A1 and then Startkiten leaves any edit state and puts the cursor back on
            ' the table start.
            Me.AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Activate()
            Me.AppClass.ThisApplication.AlertBeforeOverwriting = False
            Me.AppClass.ThisApplication.Cursor = XlMousePointer.xlDefault      '砂時計を解除する
            Me.AppClass.ThisApplication.CellDragAndDrop = True
            'マルチランの時もフラグを立てる
            If DocClass.GetRunExcelMode() = 1 AndAlso DocClass.GetSpecialPattern() = 0 AndAlso AppClass.cSub.MultiRunMode <> 4 Then DocClass.SetDispBusy(True)
            ' DispBusy, set to False before the build, was set back to True above only for
            ' RunExcelMode 1 with no special pattern and MultiRunMode not 4.
            Call StatusBarDisplayEnd()
            '通常作表、または、自動で行う作表なのでシートのフリーズを行う
            Call CellsFreeze(1)
            Me.AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Activate()

            ' A second end mark, taken after the timer restart above, gives the display time.
            Call DocClass.SetTimeEnd()
            Call DocClass.SetDDispTime(DocClass.GetTimeData(1))
            Call UserMacroRun()
            Call DocClass.SetDMakeDate(Now.ToString("G"))
            If Me.ListDispId = 1 Then Call Me.CancelWindowClose(0)       '進捗ウィンドウの表示をキャンセルする。
            Me.AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlInterrupt
            ' The run status was set to 2 on entry; it goes back to 0 only when no cancel flag is
            ' set.
            If Me.shCancelFlag = False Then Call DocClass.SetRunStatus(0) 'キャンセル要求がない場合、作業メモリのステータスを作表可能にする
        Catch Err As Exception
            RsMdiDisplaySheetNoClipBoard = 1
            Call DrSheetListDisplayErrorNoClipBoard(ErrorFlag)
        End Try
        ' Runs after normal completion, after the Catch, or after the two Exit Try paths inside the
        ' paste loop; every Exit Function path skips this reset and the check below.
        Me.AppClass.cSub.RunSheetUpdate = 0  '作表開始
        ' Runs after RunSheetUpdate is back to 0, whether the build succeeded or failed inside the
        ' Try.
        Call AppClass.cSub.SyyukeiMultipleCheck(1, DocClass)
    End Function

#Region "　作表処理　エラー時処理"
    '---------------------------------------------------------
    '　作表処理　エラー時処理1
    '　　引数：ErrorFlag エラー処理をしたならTe。
    '　　戻値：無し
    '---------------------------------------------------------
    Private Sub DrSheetListDisplayError(ByVal ErrorFlag As Boolean)
        ' The same steps as DrSheetListDisplayErrorNoClipBoard, except that it clears the Windows
        ' clipboard first.
        My.Computer.Clipboard.Clear()
        Me.AppClass.ThisApplication.Calculation = XlCalculation.xlCalculationAutomatic
        Me.AppClass.ThisApplication.ScreenUpdating = True
        Me.AppClass.ThisApplication.Interactive = True
        '最後にEditモードを抜ける意味でスルーする為のオブジェクト選択と解除をする
        Me.AppClass.ThisApplication.ActiveSheet.Range("A1").Activate()
        Me.AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Activate()
        Me.AppClass.ThisApplication.AlertBeforeOverwriting = False
        Me.AppClass.ThisApplication.Cursor = XlMousePointer.xlDefault      '砂時計を解除する
        Me.AppClass.ThisApplication.CellDragAndDrop = True
        Call StatusBarDisplayEnd()
        Call DocClass.SetTimeEnd()
        Call DocClass.SetDDispTime(DocClass.GetTimeData(1))
        Call DocClass.SetDMakeDate(Now.ToString("G"))
        If Me.ListDispId = 1 Then Call Me.CancelWindowClose(0)  '進捗ウィンドウの表示をキャンセルする。
        ' Shows the number and description held in the Visual Basic Err object only when the
        ' caller has not set ErrorFlag.
        If ErrorFlag = False Then MsgBox("Error: " & Err.Number & Environment.NewLine & Err.Description, vbExclamation, AppClass.cSub.GetDrsumString("MSG_000"))

        Me.AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlInterrupt
    End Sub
#End Region

    ''' <summary>
    ''' Puts back the Excel settings that the build changed, clears the status bar, records the end
    ''' time, display time and creation date even after a failure, and closes the progress window
    ''' when ListDispId is 1.
    ''' </summary>
    Private Sub DrSheetListDisplayErrorNoClipBoard(ByVal ErrorFlag As Boolean)
        Me.AppClass.ThisApplication.Calculation = XlCalculation.xlCalculationAutomatic
        Me.AppClass.ThisApplication.ScreenUpdating = True
        Me.AppClass.ThisApplication.Interactive = True
        '最後にEditモードを抜ける意味でスルーする為のオブジェクト選択と解除をする
        Me.AppClass.ThisApplication.ActiveSheet.Range("A1").Activate()
        Me.AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Activate()
        Me.AppClass.ThisApplication.AlertBeforeOverwriting = False
        Me.AppClass.ThisApplication.Cursor = XlMousePointer.xlDefault      '砂時計を解除する
        Me.AppClass.ThisApplication.CellDragAndDrop = True
        Call StatusBarDisplayEnd()
        Call DocClass.SetTimeEnd()
        Call DocClass.SetDDispTime(DocClass.GetTimeData(1))
        Call DocClass.SetDMakeDate(Now.ToString("G"))
        If Me.ListDispId = 1 Then Call Me.CancelWindowClose(0)  '進捗ウィンドウの表示をキャンセルする。
        ' Cancel and fetch-error exits pass True and get no box; the Catch passes the flag as it
        ' stands, which is still False for an unexpected exception.
        If ErrorFlag = False Then MsgBox("Error: " & Err.Number & Environment.NewLine & Err.Description, vbExclamation, AppClass.cSub.GetDrsumString("MSG_000"))
        Me.AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlInterrupt
    End Sub
End Class
