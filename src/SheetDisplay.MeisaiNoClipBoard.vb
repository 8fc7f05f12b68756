' Fills the detail sheet of the active Excel workbook by writing fetched data straight into cell
' ranges as 2D arrays, without using the clipboard. RsMeisaiDisplaySheetNoClipBoard may first ask
' the user through RunStatusDialog when the row count is large. It then finds or creates the
' target sheet, turns off Excel's input, redraw and recalculation, and pastes chunk by chunk from
' ApiClass until ApiClass reports completion. Values pass to and from the dialog through the
' shared shRsInpPara and shRsOutPara fields. Both error routines restore Excel's interactive
' state, record the display time and close the cancel window, and only DrSheetMeisaiDisplayError
' also clears the system clipboard.
Partial Public Class SheetDisplay

#Region "声明セクション"

#End Region

#Region "明細シート表示　クリップボード機能無し処理"

    ''' <summary>
    ''' Returns 0 when the sheet was filled, and 1 after a cancel, a declined dialog, a fetch error
    ''' or an exception. Every path that enters the Try reaches the RunSheetUpdate reset and the
    ''' MeiRun check at the end.
    ''' </summary>
    Private Function RsMeisaiDisplaySheetNoClipBoard() As Integer

        Dim GyoKetsugou As Integer ''       行可変有りの行数
        Dim GyoKetsugouR As Integer ''    行可変有りの行位置
        Dim DspRsGyo As Integer
        Dim SheetDispWaitGyo As Integer
        Dim DgyoSuu2 As Integer ''       行数
        Dim MaxDispGyo As Integer
        Dim DbErrorFlag As Boolean
        Dim SheetTaisyouFlag As Boolean

        RsMeisaiDisplaySheetNoClipBoard = 0

        GyoKetsugou = 3
        GyoKetsugouR = 0

        ' Closes the preceding timing phase and stores its elapsed value as the run time, before
        ' the display phase starts its own timer further down.
        DocClass.SetTimeEnd()
        DocClass.SetDRunTime(DocClass.GetTimeData(1))

        DocClass.SetRunStatus(2)
        ' up cancel for multi sheet
        If DisplayCancelPro() Then
            ' キヤンセル処理

            StatusBarDisplayEnd()
            If ListDispId = 1 Then
                CancelWindowClose(0)
            End If
            RunInfoDataReset(1)
            ' A cancel at this point leaves the sheet untouched and returns 1.
            RsMeisaiDisplaySheetNoClipBoard = 1
            Exit Function

        End If

        ' Both counts are the result-set row count minus one. DgyoSuu2 is recomputed later and may
        ' be replaced by the row choice from the dialog.
        DspRsGyo = DocClass.GetDspRsGyoSuu() - 1
        SheetDispWaitGyo = DocClass.GetSheetDispWaitGyo()
        DgyoSuu2 = DocClass.GetDspRsGyoSuu() - 1
        MaxDispGyo = 65534
        ' 65534 is only the starting value, and the comparison below uses whatever MaxDispGyo
        ' holds after this call.
        AppClass.cSub.GetDispListIndexId(1, MaxDispGyo, DocClass.GetStartkiten())

        ' Or evaluates both sides. The dialog appears when the rows exceed the wait threshold or
        ' the display limit, for example 70000 rows against a limit of 65534.
        If DspRsGyo > SheetDispWaitGyo Or DgyoSuu2 > MaxDispGyo Then

            ' These shared fields are the dialog's inputs, and shRsInpPara5 stays 1 only while the
            ' dialog is open.
            shRsInpPara1 = 1
            shRsInpPara5 = 1

            ' The dialog is disposed in Finally, so a failure while it is shown does not leave the
            ' form undisposed.
            RstForm = New RunStatusDialog(AppClass, DocClass, Me)
            Try
                RstForm.ShowDialog()
            Finally
                If RstForm IsNot Nothing Then
                    RstForm.Dispose()
                End If
            End Try

            ' These are the dialog's outputs. shRsOutPara1 is the choice, where 0 means stop, and
            ' shRsOutPara2 is the row position handed to each fetch as GyoKetsugouR.
            GyoKetsugou = shRsOutPara1
            GyoKetsugouR = shRsOutPara2

            shRsInpPara5 = 0

            If shRsOutPara1 = 0 Then

                StatusBarDisplayEnd()
                If ListDispId = 1 Then
                    CancelWindowClose(0)
                End If
                RunInfoDataReset(1)
                RsMeisaiDisplaySheetNoClipBoard = 1
                Exit Function

            End If

        End If


        ' Starts timing the display phase. The elapsed value is saved as the display time after
        ' the paste, or in the error routine.
        DocClass.SetTimeStart()

        ' These progress fields are reset to 0 here, updated for each chunk, and set to -1 once
        ' pasting is done.
        shRsInpPara2 = 0
        shRsInpPara3 = 0

        StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_008"))


        Try

            '  DBカーソルの状態設定情報 　送信

            AppClass.cSub.SummryRequest() = 1
            ' Set to 1 for the whole display and set back to 0 after the Try on every outcome.
            AppClass.cSub.RunSheetUpdate() = 1

            DbErrorFlag = False

            Dim ix As Integer
            Dim SheetFindFlag As Boolean
            SheetFindFlag = False

            SheetTaisyouFlag = False

            ' Looks for a sheet whose name equals the detail sheet name. If that sheet is not the
            ' active one it is activated, and if it already is, SheetTaisyouFlag records this so
            ' the busy flag is not set at the end.
            For ix = 1 To AppClass.ThisApplication.ActiveWorkbook.Sheets.Count

                If SheetFindFlag Then
                    Exit For
                End If

                If DocClass.GetMeisaiSheetName().Equals(AppClass.ThisApplication.ActiveWorkbook.Sheets(ix).name) Then

                    If Not DocClass.GetMeisaiSheetName().Equals(AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name) Then
                        AppClass.ThisApplication.ActiveWorkbook.Sheets(ix).Activate()
                        SheetFindFlag = True
                    Else
                        SheetTaisyouFlag = True
                        SheetFindFlag = True
                    End If

                End If
            Next

            If Not SheetFindFlag Then
                Dim sheetName As String

                sheetName = DocClass.GetMeisaiSheetName()
                sheetName = AppClass.cSub.SheetNameCheckUpdate(sheetName)

                ' With no match, a new worksheet is added after the active sheet, which makes it
                ' active, and it gets the name returned by SheetNameCheckUpdate.
                AppClass.ThisApplication.ActiveWorkbook.Worksheets.Add(, AppClass.ThisApplication.ActiveWorkbook.Worksheets(AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name)).name =
                     sheetName
            End If

            DocClass.SetDispBusy(False)

            ' Input, redraw and recalculation stay off during the paste, and both the success path
            ' and the error routines turn them back on.
            AppClass.ThisApplication.Interactive = False
            AppClass.ThisApplication.ScreenUpdating = False
            AppClass.ThisApplication.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual

            StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_287"))

            ' With MeiRun = 1, clearing is left to DispSheetCellsClear; otherwise every cell of
            ' the active sheet is cleared.
            If MeiRun = 1 Then
                DispSheetCellsClear()

            Else
                AppClass.ThisApplication.ActiveSheet.Cells.Clear()
            End If

            ' Turns off the error indicator for numbers stored as text, a setting present from
            ' Excel version 10 on.
            If CInt(Me.AppClass.ThisApplication.Version) >= 10 Then
                AppClass.ThisApplication.ErrorCheckingOptions.NumberAsText = False
            End If

            If AppClass.ThisApplication.ActiveWindow.FreezePanes Then

                AppClass.ThisApplication.ActiveWindow.FreezePanes = False

            End If

            Dim MeiColumnList2() As String
            Dim ColEpos As Integer
            Dim EXTDbidCount As Integer  ''   拡張項目数
            Dim EXTDbid1 As Integer
            Dim retw As Integer
            Dim DataTotal As String
            Dim PasteData As Object(,)
            Dim StartMem As Long
            Dim StartVMem As Long
            Dim PasteTime As Integer
            Dim EndMem As Long
            Dim EndVMem As Long
            Dim PeakMem As Long
            Dim PeakVMem As Long
            Dim LogText As String
            Dim LogWriter As System.IO.StreamWriter

            DgyoSuu2 = DocClass.GetDspRsGyoSuu() - 1

            MeiColumnList2 = Split(DocClass.GetMeisaiColumnList(), ",")

            EXTDbidCount = 0
            EXTDbid1 = 0

            ' Index 0 adds no extension columns. Example: the list "x,5,7" with extension counts 2
            ' and 0 gives ColEpos = 3 + 2 - 1 = 4.
            For EXTDbid1 = 1 To MeiColumnList2.Length - 1

                EXTDbidCount = EXTDbidCount + DocClass.GetExtMasterCount(CInt(MeiColumnList2(EXTDbid1)))

            Next EXTDbid1

            ColEpos = MeiColumnList2.Length + EXTDbidCount - 1

            If shRsOutPara2 <> 0 Then
                DgyoSuu2 = shRsOutPara2
            End If

            DocClass.SetDspGyoSuu(DgyoSuu2)
            Dim rngSttKiten As Microsoft.Office.Interop.Excel.Range

            rngSttKiten = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten())
            ' Cells is relative to the start anchor, with Cells(1,1) being the anchor itself. With
            ' anchor B2, 10 rows and 4 columns this gives $E11, since only the row is made
            ' relative.
            DataTotal = rngSttKiten.Cells(DgyoSuu2, ColEpos).Address(RowAbsolute:=False)
            MeisaiSpeedDisplay(1, DataTotal)

            If MeiRun = 1 Then
                ' This bottom-right address becomes the stored end anchor only when MeiRun = 1.
                DocClass.SetEndkiten(DataTotal)

            End If

            AppClass.ThisApplication.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlWait

            StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_288"))

            ' Memory and the tick count are captured only when paste-time logging is enabled.
            If cClientSettings.Instance.SysOutLogPasteTime Then
                StartMem = Process.GetCurrentProcess().WorkingSet64
                StartVMem = Process.GetCurrentProcess().VirtualMemorySize64
                PasteTime = Environment.TickCount
            End If

            PasteData = Nothing

            Dim rngStaddress As Microsoft.Office.Interop.Excel.Range
            Dim rngEdaddress As Microsoft.Office.Interop.Excel.Range
            Dim seladdress As String

            Do
                ' Each call fills PasteData with the next chunk. A return of -1 means a fetch
                ' error, 0 means no more data, and any other value is the chunk's first row
                ' relative to the anchor; ColSPos and RowCnt then give its start column and end
                ' row.
                retw = ApiClass.GetPasteDataDivisionTabNoClipBoard(GyoKetsugouR, DgyoSuu2, ColEpos, PasteData)
                If retw = -1 Then
                    PasteData = Nothing
                    DbErrorFlag = True
                    RsMeisaiDisplaySheetNoClipBoard = 1

                    DrSheetMeisaiDisplayErrorNoClipBoard(DbErrorFlag, SheetTaisyouFlag)
                    ' Exit Try skips the rest of the success path, and f = True keeps the error
                    ' routine from showing a message box.
                    Exit Try
                End If

                If retw = 0 Then
                    PasteData = Nothing
                    Exit Do
                End If

                rngStaddress = rngSttKiten.Cells(retw, ApiClass.ColSPos)
                rngEdaddress = rngSttKiten.Cells(ApiClass.RowCnt - 1, ColEpos)

                ' Progress values: the current chunk's start row and the row position chosen in
                ' the dialog.
                shRsInpPara2 = retw
                shRsInpPara3 = GyoKetsugouR

                ' Cancel is checked between chunks, so rows already written stay on the sheet.
                If DisplayCancelPro() Then
                    PasteData = Nothing
                    DbErrorFlag = True
                    RsMeisaiDisplaySheetNoClipBoard = 1
                    '作業表「一覧表上段」キャンセル処理

                    DrSheetMeisaiDisplayErrorNoClipBoard(DbErrorFlag, SheetTaisyouFlag)

                    Exit Try  ''　キャンセル時の異常処理

                End If

                seladdress = rngStaddress.Address(False)


                seladdress += ":"
                seladdress += rngEdaddress.Address(False)


                ' Assigning the 2D array writes the whole chunk in one call, so its shape has to
                ' match the range from the start address to the end address.
                AppClass.ThisApplication.ActiveSheet.Range(seladdress).Value = PasteData

                PasteData = Nothing
            Loop

            PasteData = Nothing

            If cClientSettings.Instance.SysOutLogPasteTime Then
                ' The TickCount difference is in milliseconds, and the log line also records the
                ' configured paste row size.
                PasteTime = Environment.TickCount - PasteTime
                EndMem = Process.GetCurrentProcess().WorkingSet64
                EndVMem = Process.GetCurrentProcess().VirtualMemorySize64
                PeakMem = Process.GetCurrentProcess().PeakWorkingSet64
                PeakVMem = Process.GetCurrentProcess().PeakVirtualMemorySize64

                LogText = "clipOFF=" & cClientSettings.Instance.SysPasteRowSize.ToString() &
                    ":sec,b_mem,e_mem,b_vmem,e_vmem,b_total,e_total,max,vmax,maxtotal:" &
                    PasteTime.ToString() & "," & StartMem.ToString() & "," & EndMem.ToString() & "," &
                    StartVMem.ToString() & "," & EndVMem.ToString() & "," &
                    (StartMem + StartVMem).ToString() & "," & (EndMem + EndVMem).ToString() & "," &
                    PeakMem.ToString() & "," & PeakVMem.ToString() & "," & (PeakMem + PeakVMem).ToString() & vbCrLf

                ' The log is appended in code page 932 to a fixed path. If the folder is missing,
                ' the log is skipped and the display continues.
                Try
                    LogWriter = New System.IO.StreamWriter("C:\temp\DBI_ClipBoardOFF.txt", True, System.Text.Encoding.GetEncoding(932))
                    LogWriter.Write(LogText)
                    LogWriter.Close()
                Catch logEx As System.IO.IOException
                End Try
            End If

            GyoKetsugou = 0

            shRsInpPara2 = -1
            MeisaiSpeedDisplay(2, DataTotal)

            MeisaiJigenNamePropaty()

            rngSttKiten = Nothing

            If MeiRun = 1 Then
                SheetKensakuDisplay(0)
                SheetTitleDisplay()
            End If

            shprogressCount = 100

            '  セル倍率　標準
            AppClass.frmUtility.SetWindowZoom()

            AppClass.ThisApplication.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic

            AppClass.ThisApplication.ScreenUpdating = True
            AppClass.ThisApplication.Interactive = True

            ' Activating A1 first brings the window back to the top-left before the start anchor
            ' is selected.
            AppClass.ThisApplication.ActiveSheet.Range("A1").Activate()
            AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Activate()

            ' -4143 is Excel's xlDefault pointer, which replaces the wait cursor.
            AppClass.ThisApplication.Cursor = -4143


            StatusBarDisplayEnd()

            DocClass.SetTimeEnd()

            DocClass.SetDDispTime(DocClass.GetTimeData(1))
            DocClass.SetDMakeDate(Microsoft.VisualBasic.DateAndTime.Now.ToString("G"))

            ' The busy flag is set only when the target sheet was not already active at the start.
            If Not SheetTaisyouFlag Then
                DocClass.SetDispBusy(True)
            End If

            CellsFreeze(2)

            AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Activate()


            ' 1 is xlInterrupt, so the Esc key can interrupt again.
            AppClass.ThisApplication.EnableCancelKey = 1

            '@ 画面はウィンドウ幅を維持し左上セルを表示 ###0320 start

            If ListDispId = 1 Then
                CancelWindowClose(0)
            End If

            '@ 画面はウィンドウ幅を維持し左上セルを表示 ###0320 end

            If DocClass.GetDspEaGyoSuu() > DocClass.GetDspRsGyoSuu() Then

                ' Warns when the count from GetDspEaGyoSuu exceeds the result-set row count.
                MsgBox(AppClass.cSub.GetDrsumString("MSG_047"), vbExclamation, AppClass.cSub.GetDrsumString("MSG_000"))
            End If

            ' The run status goes back to 0 unless a cancel was flagged.
            If Not shCancelFlag Then

                DocClass.SetRunStatus(0)
            End If

        Catch ex As Exception

            ' DbErrorFlag is set to True only just before Exit Try, so here the error routine
            ' shows the number and text from Err, which VB fills when a Catch runs.
            RsMeisaiDisplaySheetNoClipBoard = 1

            DrSheetMeisaiDisplayErrorNoClipBoard(DbErrorFlag, SheetTaisyouFlag)

        End Try

        ' This runs after success, after a caught exception, and after a fetch error or cancel
        ' inside the paste loop.
        AppClass.cSub.RunSheetUpdate() = 0

        ' With MeiRun = 1, SyyukeiMultipleCheck runs after every outcome that entered the Try,
        ' including a fetch error or a cancel.
        If MeiRun = 1 Then

            AppClass.cSub.SyyukeiMultipleCheck(1, DocClass)

        End If

    End Function

    ''' <summary>
    ''' Restores Excel after a failed display: calculation, redraw, input, cursor, status bar, times
    ''' and cancel key. f = True suppresses the error message and ff = True skips setting the busy
    ''' flag. Unlike the NoClipBoard variant, it also clears the system clipboard.
    ''' </summary>
    Private Sub DrSheetMeisaiDisplayError(ByVal f As Boolean, ByVal ff As Boolean)

        My.Computer.Clipboard.Clear()

        AppClass.ThisApplication.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic

        AppClass.ThisApplication.ScreenUpdating = True
        AppClass.ThisApplication.Interactive = True

        AppClass.ThisApplication.ActiveSheet.Range("A1").Activate()
        AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Activate()

        AppClass.ThisApplication.Cursor = -4143
        StatusBarDisplayEnd()

        If Not ff Then
            DocClass.SetDispBusy(True)
        End If

        DocClass.SetTimeEnd()
        DocClass.SetDDispTime(DocClass.GetTimeData(1))
        DocClass.SetDMakeDate(Microsoft.VisualBasic.DateAndTime.Now.ToString("G"))

        AppClass.ThisApplication.EnableCancelKey = 1

        '@ 画面はウィンドウ幅を維持し左上セルを表示 ###0320 start

        If ListDispId = 1 Then
            CancelWindowClose(0)
        End If

        '@ 画面はウィンドウ幅を維持し左上セルを表示 ###0320 end

        If Not f Then
            ' The message reads Err, so it shows the last error VB recorded.
            MsgBox("Error: " & Err.Number & Environment.NewLine & Err.Description, vbExclamation, AppClass.cSub.GetDrsumString("MSG_000"))
        End If

    End Sub


    ''' <summary>
    ''' Performs the same restore as DrSheetMeisaiDisplayError without touching the clipboard. The
    ''' caller passes DbErrorFlag as f, so fetch errors and cancels close without a message while
    ''' caught exceptions are reported.
    ''' </summary>
    Private Sub DrSheetMeisaiDisplayErrorNoClipBoard(ByVal f As Boolean, ByVal ff As Boolean)

        AppClass.ThisApplication.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic

        AppClass.ThisApplication.ScreenUpdating = True
        AppClass.ThisApplication.Interactive = True

        AppClass.ThisApplication.ActiveSheet.Range("A1").Activate()
        AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Activate()

        AppClass.ThisApplication.Cursor = -4143
        StatusBarDisplayEnd()

        If Not ff Then
            DocClass.SetDispBusy(True)
        End If

        ' The display time is recorded even on failure, so it covers the time up to the error.
        DocClass.SetTimeEnd()
        DocClass.SetDDispTime(DocClass.GetTimeData(1))
        DocClass.SetDMakeDate(Microsoft.VisualBasic.DateAndTime.Now.ToString("G"))

        AppClass.ThisApplication.EnableCancelKey = 1

        '@ 画面はウィンドウ幅を維持し左上セルを表示 ###0320 start

        If ListDispId = 1 Then
            CancelWindowClose(0)
        End If

        '@ 画面はウィンドウ幅を維持し左上セルを表示 ###0320 end

        If Not f Then
            MsgBox("Error: " & Err.Number & Environment.NewLine & Err.Description, vbExclamation, AppClass.cSub.GetDrsumString("MSG_000"))
        End If

    End Sub

#End Region


End Class
