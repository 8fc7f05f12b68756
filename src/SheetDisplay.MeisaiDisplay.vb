' Shows a query result in a worksheet, either by pasting it in chunks through the clipboard or by
' a path that avoids the clipboard. RsMeisaiDisplay is the entry point. It marks the sheet busy
' and runs the query through ApiClass, either directly or on a thread, depending on ListDispId and
' a client setting. On success it calls the clipboard or no-clipboard display method, chosen by
' SysClipBoard. RsMeisaiDisplaySheet handles the clipboard path: it checks for cancel, asks the
' user through RunStatusDialog when the row counts go past their limits, picks or adds the target
' sheet, and pastes each chunk from GetPasteDataDivision. Results are 0 for success and nonzero
' for stop or failure, and the dialog talks to this code through the shared shRsInpPara and
' shRsOutPara fields.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO

Imports Microsoft.Office.Interop

Partial Public Class SheetDisplay
    Implements IDisposable

    ''' <summary>
    ''' Finds the first blank cell in the row just above the start point and selects it as the
    ''' format source, then gives its formatting to the data range; if no blank is found within
    ''' CellsMax columns, the earlier selection is used.
    ''' </summary>
    Private Sub CellFormatDummySet(ByVal data As String)
        Dim CellsMax As Integer
        Dim cellname As String
        Dim retu As Integer

        ' 255 or 16383 columns are scanned, depending on what GetExcelAppMode reports.
        CellsMax = 255
        If ExcelApi.GetExcelAppMode(AppClass) = True Then
            CellsMax = 16383
        End If

        For retu = 1 To CellsMax
            ' Cells(0, n) relative to the start range is the row above it: with a start of B3,
            ' Cells(0,1) is B2 and Cells(0,2) is C2.
            cellname = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(0, retu).Text
            If cellname.Length = 0 Then
                AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(0, retu).Select()
                Exit For
            End If
        Next


        'CUSTOM DATA SET
        If cClientSettings.Instance.SysClipBoard = True Then
            '通常の操作
            AppClass.ThisApplication.Selection.Copy()
            AppClass.ThisApplication.ActiveSheet.Range(data).Select()
            ' Pasting all with the Add operation keeps the copied formats, and any numeric values
            ' already in the target are added to the pasted ones instead of being replaced.
            AppClass.ThisApplication.Selection.PasteSpecial(Paste:=Excel.XlPasteType.xlPasteAll, Operation:=Excel.XlPasteSpecialOperation.xlPasteSpecialOperationAdd, _
                SkipBlanks:=False, Transpose:=False)
        Else
            ' Without the clipboard, only the number format is carried over.
            AppClass.ThisApplication.ActiveSheet.Range(data).NumberFormatLocal = AppClass.ThisApplication.Selection.NumberFormatLocal
        End If

        ' Leaves copy mode so the copied selection stays out of later pastes.
        AppClass.ThisApplication.CutCopyMode = 0

    End Sub
    ''' <summary>
    ''' Runs the query for the detail display and fills the sheet, returning 0 on success; every
    ''' path reaches the SetSheetBusy(False) at the end because nothing here exits early.
    ''' </summary>
    Public Function RsMeisaiDisplay() As Integer
        RsMeisaiDisplay = 0

        AppClass.cSub.ActiveWorkBookCheck()

        DocClass.SetSheetBusy(True)

        ' A flagged cell error skips the query and the display and returns 1.
        If CellNG = True Then
            RsMeisaiDisplay = 1
        End If

        If RsMeisaiDisplay = 0 Then
            DocClass.SetDispBusy(True) 'USRMSG
            AppClass.ThisApplication.EnableCancelKey = 0 'xlDisabled

            ' With ListDispId 1 a cancel window is in use, and the SysRunCancelWindow setting
            ' picks a direct run followed by a cancel check, or a threaded run.
            If ListDispId = 1 Then
                If cClientSettings.Instance.SysRunCancelWindow = 1 Then
                    'メッセージボックス常に表示　機能選択処理
                    RsMeisaiDisplay = ApiClass.RsDBIExcute(MeiRun)
                    DisplayCancelPro()
                Else
                    RsMeisaiDisplay = ApiClass.RsDBIExcuteThread(MeiRun)

                End If
                ' On a failed run the status bar, cancel window, cancel key and cursor are put
                ' back here, since no display method will run to do it.
                If RsMeisaiDisplay <> 0 Then
                    StatusBarDisplayEnd()
                    CancelWindowClose(1)
                    AppClass.ThisApplication.EnableCancelKey = 1 'xlInterrupt
                    AppClass.ThisApplication.Cursor = 1 'xlNorthwestArrow
                End If
            Else
                RsMeisaiDisplay = ApiClass.RsDBIExcute(MeiRun)
                If RsMeisaiDisplay <> 0 Then
                    StatusBarDisplayEnd()
                    CancelWindowClose(1)
                    AppClass.ThisApplication.EnableCancelKey = 1 'xlInterrupt
                    AppClass.ThisApplication.Cursor = 1 'xlNorthwestArrow
                End If
            End If


            If RsMeisaiDisplay = 0 Then
                If ListDispId = 1 Then
                    CanForm.CancelStopThred(0)
                    ' Book and sheet names are recorded only when MeiRun is 1, before the panes
                    ' check.
                    If MeiRun = 1 Then
                        DocClass.SetDspBookName(AppClass.ThisApplication.ActiveWorkbook.Name)
                        'SHEET名の表示を追加　2007/02/20
                        DocClass.SetDspSheetName(AppClass.ThisApplication.ActiveSheet.Name)
                        SheetMultipleFreezePanesCheck()
                    End If
                End If
                ' The same setting that chose the paste path in CellFormatDummySet chooses the
                ' display method here.
                If cClientSettings.Instance.SysClipBoard = True Then
                    RsMeisaiDisplay = RsMeisaiDisplaySheet()
                Else
                    RsMeisaiDisplay = RsMeisaiDisplaySheetNoClipBoard()
                End If
            End If
        End If

        DocClass.SetSheetBusy(False)

        If AppClass.cSub.MultiRunMode = 0 Then
        End If

        Return RsMeisaiDisplay

    End Function

    ''' <summary>
    ''' Pastes the result into the detail sheet in chunks through the clipboard, returning 1 on
    ''' cancel, user stop, paste error or exception, and 0 otherwise.
    ''' </summary>
    Private Function RsMeisaiDisplaySheet() As Integer
        RsMeisaiDisplaySheet = 0
        Dim datarecordLast As Integer
        Dim SheetExistCheck As Boolean
        Dim SheetNameCopyCheck As Boolean
        Dim PasteStopCheck As Boolean
        Dim Index As Integer
        Dim SheetName As String
        Dim StartRow As Integer
        Dim StartRec As Integer
        Dim dataData As Integer
        Dim dataCelcum As Integer
        Dim dataEnd As Integer
        Dim EndAddress As String
        Dim CliPasteRange As Microsoft.Office.Interop.Excel.Range

        Dim Start_WorkingSet64 As Long
        Dim Start_VirtualMemorySize64 As Long
        Dim Start_Time As Integer

        StartRow = 3
        StartRec = 0
        ' Closes the timer of the query run and stores it as run time; the timer is started again
        ' before pasting, and the display time is stored at the end.
        DocClass.SetTimeEnd()
        DocClass.SetDRunTime(DocClass.GetTimeData(1))

        '実行状態を中断モードに戻す
        DocClass.SetRunStatus(2)

        'キャンセル選択確認
        If DisplayCancelPro() = True Then
            StatusBarDisplayEnd()
            If ListDispId = 1 Then
                CancelWindowClose(0)
            End If
            RunInfoDataReset(1)
            RsMeisaiDisplaySheet = 1
            Exit Function
        End If

        'エクセル最終行取得
        datarecordLast = DocClass.GetDspRsGyoSuu - 1

        'スピード入力開始行取得
        dataData = DocClass.GetSheetDispWaitGyo()

        'エクセル最終行取得
        dataEnd = DocClass.GetDspRsGyoSuu - 1

        ' dataCelcum starts at 65534 and goes with the start point to GetDispListIndexId; the
        ' check below compares the last data row against it.
        dataCelcum = 65534
        AppClass.cSub.GetDispListIndexId(1, dataCelcum, DocClass.GetStartkiten())


        ' When the rows pass the speed-wait row or this limit, the user chooses in
        ' RunStatusDialog; shRsOutPara1 of 0 means stop, and a nonzero shRsOutPara2 later replaces
        ' the row count, so 5000 there makes dataEnd 5000.
        If datarecordLast > dataData Or dataEnd > dataCelcum Then
            'メッセージの変更    　0->1    07.02.14   X-0019
            'エクセル行数制限ではメッセージ異なる  5の場合  ＡＮＳＩモード　txt
            shRsInpPara1 = 1
            shRsInpPara5 = 1
            RstForm = New RunStatusDialog(AppClass, DocClass, Me)
            ' The Finally disposes of the dialog even if ShowDialog throws.
            Try
                RstForm.ShowDialog()
            Finally
                If RstForm IsNot Nothing Then
                    RstForm.Dispose()
                End If
            End Try
            '           横持ち次のデータを読み込みます。 Yes-Ｏｋ　No(ｸﾘｯｸ)-中断．

            StartRow = shRsOutPara1
            StartRec = shRsOutPara2
            shRsInpPara5 = 0

            If shRsOutPara1 = 0 Then
                StatusBarDisplayEnd()
                If ListDispId = 1 Then
                    CancelWindowClose(0)
                End If
                RunInfoDataReset(1)
                RsMeisaiDisplaySheet = 1
                Exit Function
            End If
        End If

        DocClass.SetTimeStart()

        shRsInpPara2 = 0
        shRsInpPara3 = 0
        StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_008"))

        Try
            AppClass.cSub.SummryRequest = 1
            AppClass.cSub.RunSheetUpdate = 1
            PasteStopCheck = False
            SheetExistCheck = False
            SheetNameCopyCheck = False
            ' Looks for a sheet named after the detail sheet and stops at the first match: another
            ' sheet of that name is activated, while a match with the active sheet marks a
            ' same-name multi-sheet run.
            For Index = 1 To AppClass.ThisApplication.ActiveWorkbook.Sheets.Count
                If SheetExistCheck = True Then
                    Exit For
                End If
                If DocClass.GetMeisaiSheetName.Equals(AppClass.ThisApplication.ActiveWorkbook.Sheets(Index).name) = True Then
                    If DocClass.GetMeisaiSheetName.Equals(AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name) = False Then
                        AppClass.ThisApplication.ActiveWorkbook.Sheets(Index).Activate()
                        SheetExistCheck = True
                    Else
                        '同名のマルチシート処理の場合
                        SheetNameCopyCheck = True
                        SheetExistCheck = True
                    End If
                End If
            Next
            ' With no match, a new sheet is added after the active one, named after
            ' SheetNameCheckUpdate has processed the name.
            If SheetExistCheck = False Then
                SheetName = DocClass.GetMeisaiSheetName()
                SheetName = AppClass.cSub.SheetNameCheckUpdate(SheetName)
                AppClass.ThisApplication.ActiveWorkbook.Worksheets.Add(After:=AppClass.ThisApplication.ActiveWorkbook.Worksheets(AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name)).name = SheetName
            End If

            DocClass.SetDispBusy(False)
            ' User input, screen updates and recalculation stay off during the paste and are
            ' turned back on only on the success path further down.
            AppClass.ThisApplication.Interactive = False
            AppClass.ThisApplication.ScreenUpdating = False
            AppClass.ThisApplication.Calculation = -4135 'xlCalculationManual

            StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_287"))


            ' MeiRun 1 clears only the title rows and earlier information; any other value clears
            ' every cell.
            If MeiRun = 1 Then
                'タイトル行クリア・前回情報クリア
                DispSheetCellsClear()
            Else
                'SHEETの初期化・すべてクリア
                AppClass.ThisApplication.ActiveSheet.Cells.Clear()
            End If

            ' From Excel version 10 on, turning off the numbers-as-text check stops pasted numeric
            ' text from being flagged.
            If CInt(AppClass.ThisApplication.Version) >= 10 Then
                AppClass.ThisApplication.ErrorCheckingOptions.NumberAsText = False
            End If

            ' Frozen panes are released before pasting; CellsFreeze(2) sets them again afterwards.
            If AppClass.ThisApplication.ActiveWindow.FreezePanes = True Then
                AppClass.ThisApplication.ActiveWindow.FreezePanes = False
            End If

            dataEnd = DocClass.GetDspRsGyoSuu - 1
            dataCelcum = DocClass.GetDspRsRetuSuu - 1

            If shRsOutPara2 <> 0 Then
                dataEnd = shRsOutPara2
            End If

            DocClass.SetDspGyoSuu(dataEnd)

            CliPasteRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten)
            ' The end address is relative to the start point: with a start of B3, dataEnd 99 and
            ' dataCelcum 4, Cells(99,4) is E101, and with only the row relative the address reads
            ' $E101.
            EndAddress = CliPasteRange.Cells(dataEnd, dataCelcum).Address(RowAbsolute:=False)

            MeisaiSpeedDisplay(1, EndAddress)

            If MeiRun = 1 Then
                DocClass.SetEndkiten(EndAddress)
            End If

            AppClass.ThisApplication.Cursor = 2 'xlWait
            StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_288"))


            ' A snapshot of memory and tick count is taken only when paste-time logging is on.
            If cClientSettings.Instance.SysOutLogPasteTime Then
                'カットコピー処理の開始前の時間取得
                'WorkingSet64
                Start_WorkingSet64 = Process.GetCurrentProcess.WorkingSet64
                'VirtualMemorySize64
                Start_VirtualMemorySize64 = Process.GetCurrentProcess.VirtualMemorySize64
                '時間
                Start_Time = System.Environment.TickCount
            End If

            ' The clipboard is emptied before the first chunk, and again after each paste, so no
            ' paste reuses stale content.
            My.Computer.Clipboard.Clear()


            'セルにペイスト
            Do
                ' The result is the row offset of the chunk from the start point; -1 ends with an
                ' error and 0 means every chunk is done.
                dataData = ApiClass.GetPasteDataDivision(StartRec)
                If dataData = -1 Then
                    PasteStopCheck = True
                    RsMeisaiDisplaySheet = 1
                    DrSheetMeisaiDisplayError(PasteStopCheck, SheetNameCopyCheck)
                    ' Exit Try skips the restore steps below and goes straight to resetting
                    ' RunSheetUpdate.
                    Exit Try
                End If
                If dataData = 0 Then  '処理終了
                    Exit Do
                End If
                ' Shares the chunk's row and start record through fields that other code reads
                ' while the paste runs.
                shRsInpPara2 = dataData
                shRsInpPara3 = StartRec
                If DisplayCancelPro() = True Then
                    PasteStopCheck = True
                    RsMeisaiDisplaySheet = 1
                    DrSheetMeisaiDisplayError(PasteStopCheck, SheetNameCopyCheck)
                    Exit Try
                End If
                ' A PasteSpecial with no arguments pastes whatever the clipboard holds at column 1
                ' of the chunk's row.
                CliPasteRange.Cells(dataData, 1).PasteSpecial()
                My.Computer.Clipboard.Clear()

            Loop

            If cClientSettings.Instance.SysOutLogPasteTime Then
                'カットコピーとペイストの処理後の時間取得
                '時間
                Start_Time = System.Environment.TickCount - Start_Time
                'WorkingSet64
                Dim End_WorkingSet64 As Long = Process.GetCurrentProcess.WorkingSet64
                'VirtualMemorySize64
                Dim End_VirtualMemorySize64 As Long = Process.GetCurrentProcess.VirtualMemorySize64
                'PeakWorkingSet64 PeakVirtualMemorySize64
                Dim wPeakWorkingSet64 As Long = Process.GetCurrentProcess.PeakWorkingSet64
                Dim wPeakVirtualMemorySize64 As Long = Process.GetCurrentProcess.PeakVirtualMemorySize64

                ' The line holds the paste row size, the elapsed milliseconds, and the start, end
                ' and peak figures for working set and virtual memory, with their sums.
                Dim LogText As String = "clipON=" & _
                    cClientSettings.Instance.SysPasteRowSize.ToString & _
                    ":sec,b_mem,e_mem,b_vmem,e_vmem,b_total,e_total,max,vmax,maxtotal:" & _
                    Start_Time.ToString & "," & _
                    Start_WorkingSet64.ToString & "," & End_WorkingSet64.ToString & "," & _
                    Start_VirtualMemorySize64.ToString & "," & End_VirtualMemorySize64.ToString & "," & _
                    (Start_WorkingSet64 + Start_VirtualMemorySize64).ToString & _
                    "," & (End_WorkingSet64 + End_VirtualMemorySize64).ToString & "," & wPeakWorkingSet64.ToString & "," & wPeakVirtualMemorySize64.ToString & "," & _
                    (wPeakWorkingSet64 + wPeakVirtualMemorySize64).ToString & vbNewLine

                ' The log is appended to, in code page 932 (Shift_JIS). If the folder is absent
                ' the log is skipped and the display continues.
                Try
                    Dim w As StreamWriter = _
                        New StreamWriter("C:\temp\DBI_ClipBoardON.txt", True, Encoding.GetEncoding(932))

                    w.Write(LogText)
                    w.Close()
                Catch logEx As IOException
                End Try
            End If

            StartRow = 0

            ' -1 in shRsInpPara2 marks the paste as finished before the second speed-display step.
            shRsInpPara2 = -1
            MeisaiSpeedDisplay(2, EndAddress)


            Call MeisaiJigenNamePropaty()

            ' Drops the reference to the Excel range once it is no longer needed.
            CliPasteRange = Nothing

            If MeiRun = 1 Then
                Call SheetKensakuDisplay(0)
                Call SheetTitleDisplay()
            End If

            shprogressCount = 100

            'WINDOW ZOOM サイズ
            AppClass.frmUtility.SetWindowZoom()

            '再計算
            AppClass.ThisApplication.Calculation = -4105 'xlCalculationAutomatic
            AppClass.ThisApplication.ScreenUpdating = True
            AppClass.ThisApplication.Interactive = True
            ' Activating A1 first moves the view to the sheet's top-left corner, and then the
            ' start point is activated.
            AppClass.ThisApplication.ActiveSheet.Range("A1").Activate()
            AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Activate()
            AppClass.ThisApplication.Cursor = -4143 'xlDefault

            StatusBarDisplayEnd()
            DocClass.SetTimeEnd()
            DocClass.SetDDispTime(DocClass.GetTimeData(1))
            DocClass.SetDMakeDate(VB.Now.ToString("G"))

            ' Display busy is set again only when the run did not reuse the same-name active
            ' sheet.
            If SheetNameCopyCheck = False Then
                'ＴｒｕｅのメソッドのコールにてCELLの自動設定
                DocClass.SetDispBusy(True)
            End If

            CellsFreeze(2)

            AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Activate()

            AppClass.ThisApplication.EnableCancelKey = 1 'xlInterrupt
            If ListDispId = 1 Then
                CancelWindowClose(0)
            End If

            '強制終了指定時、出力行数が初期指定より小さい場合の警告
            If DocClass.GetDspEaGyoSuu > DocClass.GetDspRsGyoSuu Then
                MsgBox(AppClass.cSub.GetDrsumString("MSG_047"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
            End If

            '実行状態を終了モードに設定
            If shCancelFlag = False Then
                DocClass.SetRunStatus(0)
            End If

        Catch ex As Exception
            RsMeisaiDisplaySheet = 1
            DrSheetMeisaiDisplayError(PasteStopCheck, SheetNameCopyCheck)
        End Try

        ' Every path that got past the early checks reaches this line, including Exit Try and the
        ' exception path.
        AppClass.cSub.RunSheetUpdate = 0

        ' The multiple-summary check runs after success and failure alike when MeiRun is 1.
        If MeiRun = 1 Then
            AppClass.cSub.SyyukeiMultipleCheck(1, DocClass)
        End If

    End Function

End Class
