' Runs a query through DatalizerApi and writes its result onto the active Excel sheet, with a
' status bar, an optional cancel dialog and a progress dialog along the way. The constructor
' closes tool dialogs, records the run mode Id and opens the cancel window when needed.
' RsMdiDisplay then sends control to web, view-mode, CSV, detail or multiple-history display. The
' multiple-history path goes through RsMdiDisplay2, which executes the query and picks clipboard
' or non-clipboard pasting. RsMdiDisplaySheet does the clipboard paste and formatting. Dialogs
' that receive Me read and write the shRsInpPara/shRsOutPara fields through the public properties,
' so those fields carry state between this class and its dialogs.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports AxSHDocVw
Imports System.IO
Imports System.IO.Path


Partial Public Class SheetDisplay
    Implements IDisposable
    ''' <summary>
    ''' Run mode Id passed to the constructor; RsMdiDisplay treats 4 as a web run, 2 as vertical CSV
    ''' extraction and 3 as horizontal CSV extraction.
    ''' </summary>
    Private shRsInpPara0 As Integer = 0
    ''' <summary>
    ''' Zeroed just before RunStatusDialog is shown; nothing else in this code sets it.
    ''' </summary>
    Private shRsInpPara1 As Integer = 0
    ''' <summary>
    ''' During pasting this holds the sheet row of the chunk just fetched, and -1 once the paste
    ''' loop has finished.
    ''' </summary>
    Private shRsInpPara2 As Integer = 0
    ''' <summary>
    ''' Mirrors the loop index iLoop for each pasted chunk, so a dialog holding Me can follow paste
    ''' progress.
    ''' </summary>
    Private shRsInpPara3 As Integer = 0
    Private shRsInpPara4 As String = ""
    ''' <summary>
    ''' Set to 1 while a message box or RunStatusDialog is open and back to 0 afterwards, marking
    ''' that a modal prompt is up.
    ''' </summary>
    Private shRsInpPara5 As Integer = 0
    ''' <summary>
    ''' Read after RunStatusDialog closes as the paste start position; a value of 0 means the user
    ''' chose not to display, and the run is abandoned.
    ''' </summary>
    Private shRsOutPara1 As Integer = 0
    ''' <summary>
    ''' Read after RunStatusDialog as the loop start; when non-zero it also replaces the displayed
    ''' row count.
    ''' </summary>
    Private shRsOutPara2 As Integer = 0
    ''' <summary>
    ''' Cleared when the cancel window opens; if it is still False at the end of a successful paste,
    ''' the run status returns to 0.
    ''' </summary>
    Private shCancelFlag As Boolean = False
    ''' <summary>
    ''' Progress milestones set during formatting: 60, 70, 95 and finally 100.
    ''' </summary>
    Private shprogressCount As Integer = 0
    Private DocClass As Document
    Private AppClass As AddinDatalizerClass
    Private ApiClass As DatalizerApi
    Private CanForm As CancelDialog
    Private RstForm As RunStatusDialog
    ''' <summary>
    ''' Set to 1 only when the constructor opens the cancel window; later steps close or signal
    ''' CanForm only when this is 1.
    ''' </summary>
    Private ListDispId As Integer
    Private WindowFreeze As Integer
    Private MeiRun As Integer
    ''' <summary>
    ''' Set when the cell-input check fails; the constructor stops early and RsMdiDisplay2 then
    ''' returns 1 without executing anything.
    ''' </summary>
    Private CellNG As Boolean
    Private rsSheetRow As Integer
    Private rsSheetColumn As Integer


    '-----------------------------------------------------------------------------
    '   property設定
    '-----------------------------------------------------------------------------
    Public Property RsInpPara0() As Integer
        Get
            ' Exposes the run mode so objects handed Me, such as CancelDialog and RunStatusDialog,
            ' can read it.
            Return shRsInpPara0
        End Get
        Set(ByVal Value As Integer)
            shRsInpPara0 = Value
        End Set
    End Property

    Public Property RsInpPara1() As Integer
        Get
            Return shRsInpPara1
        End Get
        Set(ByVal Value As Integer)
            shRsInpPara1 = Value
        End Set
    End Property

    Public Property RsInpPara2() As Integer
        Get
            Return shRsInpPara2
        End Get
        Set(ByVal Value As Integer)
            shRsInpPara2 = Value
        End Set
    End Property

    Public Property RsInpPara3() As Integer
        Get
            Return shRsInpPara3
        End Get
        Set(ByVal Value As Integer)
            shRsInpPara3 = Value
        End Set
    End Property

    Public Property RsInpPara4() As String
        Get
            Return shRsInpPara4
        End Get
        Set(ByVal Value As String)
            shRsInpPara4 = Value
        End Set
    End Property

    Public Property RsInpPara5() As Integer
        Get
            Return shRsInpPara5
        End Get
        Set(ByVal Value As Integer)
            shRsInpPara5 = Value
        End Set
    End Property

    ''' <summary>
    ''' Apart from the resets in RsMdiDisplaySheet, this setter is the only way this value changes;
    ''' RsMdiDisplaySheet zeroes it, shows RunStatusDialog with Me, and then reads it back.
    ''' </summary>
    Public Property RsOutPara1() As Integer
        Get
            Return shRsOutPara1
        End Get
        Set(ByVal Value As Integer)
            shRsOutPara1 = Value
        End Set
    End Property

    Public Property RsOutPara2() As Integer
        Get
            Return shRsOutPara2
        End Get
        Set(ByVal Value As Integer)
            shRsOutPara2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Read once at the end of a successful sheet display to decide whether the run status is reset
    ''' to 0.
    ''' </summary>
    Public Property CancelFlag() As Boolean
        Get
            Return shCancelFlag
        End Get
        Set(ByVal Value As Boolean)
            shCancelFlag = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the formatting milestone values written in RsMdiDisplaySheet, for a holder of Me to
    ''' read.
    ''' </summary>
    Public Property ProgressCount() As Integer
        Get
            Return shprogressCount
        End Get
        Set(ByVal Value As Integer)
            shprogressCount = Value
        End Set
    End Property

#Region "クラス開始"

    '----------------------------------------------------------------------------
    'クラス開始
    '----------------------------------------------------------------------------
    Public Sub New(ByVal app As AddinDatalizerClass, ByVal doc As Document, ByVal Id As Integer)
        ' Becomes True for a row-layout CSV run; the open tool dialogs are then left untouched.
        Dim csvCheck As Boolean = False

        AppClass = app
        DocClass = doc
        ApiClass = New DatalizerApi(app, doc)

        ListDispId = 0
        CellNG = False
        MeiRun = 0

        shprogressCount = 0

        ' When cells can't be edited, the constructor returns at once. ListDispId stays 0, no
        ' cancel window opens and the run status is not set.
        If AppClass.cSub.CellInputEditCheck(1) = False Then
            'セル入力できない
            CellNG = True
            Exit Sub
        End If


        ' This is the same condition RsMdiDisplay uses to send a non-web run to CSV download, with
        ' the web Id 4 excluded.
        If ((Id <> 4) AndAlso DocClass.RunCheck(0) = 2 AndAlso _
                    DocClass.GetRowLayoutCsvFileRun() = 1) Then
            csvCheck = True
        End If

        If csvCheck = False Then
            AppClass.frmUtility.LayoutDialogClose()
            AppClass.frmUtility.ItemListDialogClose()
            AppClass.frmUtility.ConditionFormulaDialogClose()
            AppClass.frmUtility.PropertyDialogClose()
            AppClass.frmUtility.TotalSortDialogClose()

            ' For vertical CSV extraction (Id 2) the drill-through dialog stays open.
            If Id <> 2 Then
                AppClass.frmUtility.DrillThroughDialogClose()
            End If

            AppClass.frmUtility.DrillPatternDialogClose()
            AppClass.frmUtility.ExecutionResultDialogClose()
        End If

        shRsInpPara0 = Id
        ' Not binds tighter than And, so this reads as (Id is non-zero) And (cancel-window setting
        ' ≤ 1). For example, Id 0 never opens the cancel window.
        If Not (Id = 0) And cClientSettings.Instance.SysRunCancelWindow <= 1 Then
            DocClass.SetTimeStart()
            shRsInpPara5 = 0
            shCancelFlag = False

            ListDispId = 1
            StatusBarDisplayStart()
            StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_007"))

            ' CanForm receives Me, so it can set CancelFlag and read the shared parameters while
            ' the run is going.
            CanForm = New CancelDialog(AppClass, Me, DocClass, ApiClass)

            CanForm.Owner = AppClass.frmBaseDialog
            CanForm.Show()
            ' Gives the message loop a turn so the cancel window paints before long blocking work
            ' starts.
            Application.DoEvents()

        End If

        ' Web runs (Id 4) skip setting run status 1 and resetting run info here.
        If Id <> 4 Then
            DocClass.SetRunStatus(1)
            Call RunInfoDataReset(0)
            DocClass.SetDispBusy(False)
        End If

    End Sub


#End Region

    '----------------------------------------------------------------------------
    'マルチディスプレイメイン
    '----------------------------------------------------------------------------
    Public Function RsMdiDisplay() As Integer

        ' Stays 0 on the web and CSV download paths; it only changes when a display routine
        ' returns a value.
        Dim iRet As Integer = 0

        ' A web run returns 0 without checking view mode or the sheet.
        If shRsInpPara0 = 4 Then
            'Web実行
            WebRunDisplay()
            Return iRet
        End If

        ' Multi-run modes 3 and 4 take view parameters from the multi-document object, and other
        ' modes take them from DocClass. Any non-zero out mode or out type sends the run to
        ' ViewModeDisplay.
        If AppClass.cSub.MultiRunMode = 3 Or AppClass.cSub.MultiRunMode = 4 Then
            If AppClass.cMDoc.GetMultViewParamOutMode <> 0 Or _
                AppClass.cMDoc.GetMultViewParamOutType <> 0 Then
                iRet = ViewModeDisplay(0)
                Return iRet
            End If
        Else
            If DocClass.GetViewParamOutMode <> 0 Or _
                DocClass.GetViewParamOutType <> 0 Then
                iRet = ViewModeDisplay(0)
                If AppClass.cSub.MultiRunMode = 0 Then
                End If
                Return iRet
            End If
        End If

        '縦持ちCSV抽出
        If shRsInpPara0 = 2 Then
            CsvFileDownLoad()
            Return iRet
        End If

        '横持ちCSV抽出
        If shRsInpPara0 = 3 Then
            iRet = RsMeisaiDisplay()
            Return iRet
        End If

        ' A row-layout CSV run: process the active sheet's detail, download the CSV, then reset
        ' the drill-through info.
        If DocClass.RunCheck(0) = 2 AndAlso _
            DocClass.GetRowLayoutCsvFileRun() = 1 Then
            DocClass.MisaisyoRunPro(AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name)
            CsvFileDownLoad()

            Call DocClass.SetDrillThroughInfoDBIReset()

            Return iRet

        End If

        AppClass.cSub.ActiveWorkBookCheck()

        DocClass.SetSheetBusy(True)

        ' Marks that sheet display has started for this object.
        MeiRun = 1

        ' RunCheck 2 reads drill-through data; if the sheet check returns 1, the run stops with 1
        ' and the status bar and cancel window are shut down.
        If DocClass.RunCheck(0) = 2 Then
            'DrillThroughInfoDBIから読む

            If SheetMDBDisplyCheck() = 1 Then
                iRet = 1

                ' ステータスバーを終了
                Call StatusBarDisplayEnd()

                If ListDispId = 1 Then
                    CancelWindowClose(1)
                End If

            Else
                DocClass.LimitRowColumn(DocClass.GetStartkiten)
                DocClass.MisaisyoRunPro(AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name)

                iRet = RsMeisaiDisplay()

                Call DocClass.SetDrillThroughInfoDBIReset()
            End If

        Else

            ' The normal path, with execution and pasting in RsMdiDisplay2.
            iRet = RsMdiDisplay2()

            ' In mode 0 the busy flag is cleared here unless the API returned "P0040"; the flag is
            ' also cleared below on every path that reaches the end.
            If AppClass.cSub.MultiRunMode = 0 AndAlso _
              Not ApiClass.RsApiReturn.Equals("P0040") Then
                DocClass.SetSheetBusy(False)
            End If
        End If

        ' When the active workbook is not the add-in's own workbook, the document is paused.
        If Not AppClass.Name.Equals(AppClass.ThisApplication.ActiveWorkbook.Name) Then
            DocClass.Pause()
        End If

        DocClass.SetSheetBusy(False)

        Return iRet

    End Function

    '----------------------------------------------------------------------------
    '複数履歴表示
    '----------------------------------------------------------------------------
    Public Function RsMdiDisplay2() As Integer
        Dim iRt As Integer = 0

        ' The constructor found the cells not editable, so nothing is executed.
        If CellNG = True Then
            iRt = 1
            Return iRt
        End If

        ' Turns off Excel's Esc/Ctrl+Break interruption while the query runs; each return path
        ' below sets it back to 1 except the final clipboard or non-clipboard display, which
        ' restores it itself.
        AppClass.ThisApplication.EnableCancelKey = 0

        If SheetMDBDisplyCheck() = 1 Then
            iRt = 1
            ' ステータスバーを終了
            Call StatusBarDisplayEnd()

            If ListDispId = 1 Then
                CancelWindowClose(1)
            End If

            AppClass.ThisApplication.EnableCancelKey = 1
            Return iRt
        Else
            DocClass.LimitRowColumn(DocClass.GetStartkiten)
        End If

        ' With the cancel window, setting 1 runs the call inline and then polls DisplayCancelPro,
        ' and other settings use the thread variants. Multi-run mode 4 uses the Join variants in
        ' both cases.
        If ListDispId = 1 Then
            AppClass.ThisApplication.Interactive = False
            If cClientSettings.Instance.SysRunCancelWindow = 1 Then
                If AppClass.cSub.MultiRunMode = 4 Then
                    iRt = ApiClass.RsMDIJoinExcute()
                Else
                    iRt = ApiClass.RsMDIExcute()
                End If
                Call DisplayCancelPro()
            Else
                If AppClass.cSub.MultiRunMode = 4 Then
                    iRt = ApiClass.RsMDIJoinExcuteThread()
                Else
                    iRt = ApiClass.RsMDIExcuteThread()
                End If
            End If

            ' User input is turned back on before the result is checked, so an error return does
            ' not leave Excel locked.
            AppClass.ThisApplication.Interactive = True

            ' Any non-zero API result ends the run with that code after closing the cancel window
            ' and status bar.
            If iRt <> 0 Then
                CancelWindowClose(1)
                ' ステータスバーを終了
                Call StatusBarDisplayEnd()
                AppClass.ThisApplication.EnableCancelKey = 1
                Return iRt
            End If
        Else
            ' Without the cancel window the plain synchronous execute is always used, including in
            ' mode 4.
            AppClass.ThisApplication.Interactive = False
            iRt = ApiClass.RsMDIExcute()
            AppClass.ThisApplication.Interactive = True
            If iRt <> 0 Then
                CancelWindowClose(1)
                ' ステータスバーを終了
                Call StatusBarDisplayEnd()
                AppClass.ThisApplication.EnableCancelKey = 1
                Return iRt
            End If
        End If

        ' Registers the thread cancel event on the cancel dialog once execution has succeeded.
        If ListDispId = 1 Then
            'スレッドにキャンセルイベントを登録
            CanForm.CancelStopThred(0)
        End If

        ' Records which book and sheet receive the output before pasting starts.
        DocClass.SetDspBookName(AppClass.ThisApplication.ActiveWorkbook.Name)
        DocClass.SetDspSheetName(AppClass.ThisApplication.ActiveSheet.Name)

        SheetMultipleFreezePanesCheck()
        ' The client setting decides whether results travel through the Windows clipboard.
        If cClientSettings.Instance.SysClipBoard Then
            'クリップボード経由
            iRt = RsMdiDisplaySheet()
        Else
            'クリップボードを使わない
            iRt = RsMdiDisplaySheetNoClipBoard()
        End If

        Return iRt

    End Function

    '----------------------------------------------------------------------------
    '複数ディスプレイ
    '----------------------------------------------------------------------------
    Private Function RsMdiDisplaySheet() As Integer

        Dim iRt As Integer = 0
        Dim iRet, iSpr, iLoop, DLoop, iGyoSP, iLoopKiten As Integer
        Dim strEndKiten As String
        Dim ExRange As Excel.Range

        Dim bErrFlag As Boolean

        ' Stores the execution time and sets run status 2 before any confirmation prompts.
        DocClass.SetTimeEnd()
        DocClass.SetDRunTime(DocClass.GetTimeData(1)) ' メッセージ作成
        DocClass.SetRunStatus(2)

        '"実行中"でカンセルが押された時の処理
        If DisplayCancelPro() Then
            ' ステータスバーを終了
            Call StatusBarDisplayEnd()
            iRt = 1
            If ListDispId = 1 Then
                CancelWindowClose(0)
            End If
            AppClass.ThisApplication.EnableCancelKey = 1

            Call RunInfoDataReset(1)

            Return iRt
        End If


        ' Same as comparing the two counts directly: when the needed row count is larger than the
        ' result's, the user is asked whether to go on. No is the default button, and answering No
        ' aborts with 1.
        If DocClass.GetDspEaGyoSuu - 1 > DocClass.GetDspRsGyoSuu - 1 Then
            shRsInpPara5 = 1
            iRet = MsgBox(AppClass.cSub.GetDrsumString("MSG_003") & _
                          Environment.NewLine & _
                          AppClass.cSub.GetDrsumString("MSG_004"), _
                          MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or _
                        MsgBoxStyle.DefaultButton2, _
                        AppClass.cSub.GetDrsumString("MSG_000"))
            shRsInpPara5 = 0
            If iRet = MsgBoxResult.No Then
                ' ステータスバーを終了
                Call StatusBarDisplayEnd()
                iRt = 1
                If ListDispId = 1 Then
                    CancelWindowClose(0)
                End If
                AppClass.ThisApplication.EnableCancelKey = 1

                Call RunInfoDataReset(1)

                Return iRt
            End If
        End If

        ' The same confirmation for columns, with its own message.
        If DocClass.GetDspEaRetuSuu - 1 > DocClass.GetDspRsRetuSuu - 1 Then
            shRsInpPara5 = 1
            iRet = MsgBox(AppClass.cSub.GetDrsumString("MSG_005") & _
                          Environment.NewLine & _
                          AppClass.cSub.GetDrsumString("MSG_004"), _
                          MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or _
                        MsgBoxStyle.DefaultButton2, _
                        AppClass.cSub.GetDrsumString("MSG_000"))
            shRsInpPara5 = 0
            If iRet = MsgBoxResult.No Then
                ' ステータスバーを終了
                Call StatusBarDisplayEnd()
                iRt = 1
                If ListDispId = 1 Then
                    CancelWindowClose(0)
                End If
                AppClass.ThisApplication.EnableCancelKey = 1

                Call RunInfoDataReset(1)

                Return iRt
            End If
        End If

        ' Output parameters are cleared so a stale value can't be taken for a RunStatusDialog
        ' choice.
        shRsOutPara1 = 0
        shRsOutPara2 = 0
        iSpr = 1   ' スプレットシートの貼り付け位置
        iLoop = 0

        ' iLoopKiten first holds the last result row index; later it is reused for the paste
        ' timing.
        iLoopKiten = DocClass.GetDspRsGyoSuu - 1

        Dim iWaitGyo As Integer = DocClass.GetSheetDispWaitGyo
        ' Dループは行数
        DLoop = DocClass.GetDspRsGyoSuu - 1
        ' The sheet's row maximum plus 2 is passed to GetDispListIndexId together with the start
        ' cell.
        iGyoSP = AppClass.cSub.RowCountMax + 2
        Call AppClass.cSub.GetDispListIndexId(1, iGyoSP, _
                          DocClass.GetStartkiten)
        ' Large results go through the modal RunStatusDialog. For example, with a wait threshold
        ' of 1000 and 5001 result rows, the index 5000 is over 1000, so the dialog is shown.
        If iLoopKiten > iWaitGyo Or DLoop > iGyoSP Then

            shRsInpPara1 = 0
            shRsInpPara5 = 1
            RstForm = New RunStatusDialog(AppClass, DocClass, Me)
            Try
                RstForm.ShowDialog()
            Finally
                If Not (RstForm) Is Nothing Then RstForm.Dispose()
            End Try
            iSpr = shRsOutPara1
            iLoop = shRsOutPara2
            shRsInpPara5 = 0

            ' A zero start position from the dialog means the user declined, so the run is cleaned
            ' up and returns 1.
            If shRsOutPara1 = 0 Then
                ' ステータスバーを終了
                Call StatusBarDisplayEnd()
                iRt = 1

                If ListDispId = 1 Then
                    CancelWindowClose(0)
                End If
                AppClass.ThisApplication.EnableCancelKey = 1

                Call RunInfoDataReset(1)

                Return iRt
            End If
        End If

        Call DocClass.SSortCtlDataInfoSet(True)

        DocClass.SetTimeStart()

        shRsInpPara2 = 0 ' スプレットシート開始行
        shRsInpPara3 = 0
        StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_008"))

        Try

            ' Flags the shared sub object that a summary and sheet update are in progress;
            ' RunSheetUpdate is cleared after the Try on every outcome.
            AppClass.cSub.SummryRequest = 1
            AppClass.cSub.RunSheetUpdate = 1

            bErrFlag = False
            ' 複数実行結果画面表示 (最初に実行してシートをブロックする)
            Call DocClass.SetDispBusy(False)

            ' Input, screen drawing and recalculation are turned off for pasting speed; the
            ' success path turns them back on further down.
            AppClass.ThisApplication.Interactive = False
            AppClass.ThisApplication.ScreenUpdating = False
            AppClass.ThisApplication.Calculation = Excel.XlCalculation.xlCalculationManual

            If ListDispId = 1 Then
                AppClass.ThisApplication.Cursor = Excel.XlMousePointer.xlNorthwestArrow
            Else
                AppClass.ThisApplication.Cursor = Excel.XlMousePointer.xlWait
            End If

            DLoop = DocClass.GetDspRsGyoSuu - 1
            ' Example: a single result row gives GetDspRsGyoSuu 2, so DLoop is 1 and is raised to
            ' 2, keeping the end cell at least two rows deep.
            If DLoop <= 1 Then DLoop = 2 ' 1行以下の時の処理

            ' 中止で１行しかない時の処理
            If shRsOutPara2 <> 0 Then
                DLoop = shRsOutPara2
            End If

            Call DocClass.SetDspGyoSuu(DLoop)

            iGyoSP = DocClass.GetDspRsRetuSuu - 1
            If iGyoSP <= 1 Then iGyoSP = 2 ' 1列以下の時の処理
            Call DocClass.SetDspRetuSuu(iGyoSP)

            ' The end cell is relative to the start cell. With start "B3", DLoop 10 and iGyoSP 4,
            ' Cells(10,4) is E12, and Address with RowAbsolute False gives "$E12".
            ExRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten)
            ' 最大列数取得    行数をiGyoSpに代入
            strEndKiten = ExRange.Cells(DLoop, iGyoSP).Address(RowAbsolute:=False)
            Call DocClass.SetEndkiten(strEndKiten)

            ' スプレットシートの初期化
            StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_287"))

            DispSheetCellsClear()

            ' ErrorCheckingOptions is used only when the Excel version is 10 or above; the
            ' number-stored-as-text warning is switched off so pasted values don't get error
            ' markers.
            If CInt(AppClass.ThisApplication.Version) >= 10 Then
                AppClass.ThisApplication.ErrorCheckingOptions.NumberAsText = False
            End If

            ' Panes are unfrozen before pasting; CellsFreeze(1) applies freezing again after
            ' formatting.
            If AppClass.ThisApplication.ActiveWindow.FreezePanes = True Then
                AppClass.ThisApplication.ActiveWindow.FreezePanes = False
            End If

            SpeedDisplay(1, strEndKiten)

            ' スプレットシートへの転記
            StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_288"))


            Dim workingSetStart As Long
            Dim virtualMemStart As Long
            ' Optional diagnostics: memory figures and a start tick count are taken before the
            ' paste loop.
            If (cClientSettings.Instance.SysOutLogPasteTime) Then
                workingSetStart = Process.GetCurrentProcess().WorkingSet64
                virtualMemStart = Process.GetCurrentProcess().VirtualMemorySize64
                iLoopKiten = System.Environment.TickCount
            End If

            My.Computer.Clipboard.Clear()
            Do

                ' Each call fetches the next tab-divided chunk: -1 is an error, 0 means no more
                ' data, and any other value is the sheet row, relative to ExRange, where the
                ' clipboard contents are pasted.
                iRet = ApiClass.GetPasteDataDivisionTab(iLoop)

                If iRet = -1 Then
                    bErrFlag = True
                    iRt = 1
                    ' 複数ディスプレイ実行終了処理
                    Call DrSheetListDisplayError(bErrFlag)

                    ' Exit Try jumps past all formatting and the Excel state restore inside the
                    ' Try, going straight to the cleanup after End Try.
                    Exit Try
                End If

                If iRet = 0 Then
                    Exit Do
                End If

                shRsInpPara2 = iRet
                shRsInpPara3 = iLoop

                ' Cancellation is checked once per chunk, after fetching and before pasting.
                If DisplayCancelPro() Then
                    bErrFlag = True
                    iRt = 1
                    ' 複数ディスプレイ実行終了処理
                    Call DrSheetListDisplayError(bErrFlag)

                    Exit Try
                End If

                ExRange.Cells(iRet, ApiClass.ColSPos).PasteSpecial()

                ' Clearing after each paste keeps one chunk's data from being pasted again with
                ' the next.
                My.Computer.Clipboard.Clear()
            Loop

            If (cClientSettings.Instance.SysOutLogPasteTime) Then
                ' 経過時間を取得
                iLoopKiten = System.Environment.TickCount - iLoopKiten
                Dim workingSetEnd As Long
                Dim virtualMemEnd As Long
                Dim peakWorkingSet As Long
                Dim peakVirtualMemory As Long
                workingSetEnd = Process.GetCurrentProcess().WorkingSet64
                virtualMemEnd = Process.GetCurrentProcess().VirtualMemorySize64
                peakWorkingSet = Process.GetCurrentProcess().PeakWorkingSet64
                peakVirtualMemory = Process.GetCurrentProcess().PeakVirtualMemorySize64

                Dim mesg As String
                ' One comma-separated log record: paste size setting, elapsed ticks, then start
                ' and end working set, virtual memory, their sums and peaks.
                mesg = "clipON=" & cClientSettings.Instance.SysClipboardPasteSize.ToString & ":" & _
                       "sec,b_mem,e_mem,b_vmem,e_vmem,b_total,e_total,max,vmax,maxtotal:" & _
                       iLoopKiten.ToString & "," & _
                             workingSetStart.ToString & "," & _
                             workingSetEnd.ToString & "," & _
                             virtualMemStart.ToString & "," & _
                             virtualMemEnd.ToString & "," & _
                             (workingSetStart + virtualMemStart).ToString & "," & _
                             (workingSetEnd + virtualMemEnd).ToString & "," & _
                             peakWorkingSet.ToString & "," & _
                             peakVirtualMemory.ToString & "," & _
                             (peakWorkingSet + peakVirtualMemory).ToString & vbCrLf

                Try
                    ' Appends in code page 932 (Shift-JIS); any logging failure is swallowed so
                    ' the display still goes on.
                    Using sw As New System.IO.StreamWriter( _
                        "C:\temp\ClipBoardON.txt", True, System.Text.Encoding.GetEncoding(932))
                        sw.Write(mesg)
                    End Using
                Catch logEx As Exception
                End Try
            End If

            iSpr = 0

            ' スプレットシートの最後の行
            shRsInpPara2 = -1       ' 最後の行

            AppClass.ThisApplication.Cursor = Excel.XlMousePointer.xlWait

            AppClass.frmUtility.SetWindowZoom()

            StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_009"))

            ' 順位
            RankingSortItemDisplay()

            ' Pattern 0 uses list formatting, and any other value uses the special-pattern
            ' formatters with that pattern number.
            If DocClass.GetSpecialPattern = 0 Then
                ' Base editing and multi-run mode 4 use base sheet and default pattern formatting;
                ' otherwise only the subtotal formatting is applied here.
                If DocClass.GetBaseEdit Or AppClass.cSub.MultiRunMode = 4 Then

                    'baseSheet
                    ListBaseDisplay()
                    shprogressCount = 60

                    'BaseItem
                    DefultPatternDisplay()
                Else
                    ' 小計の時だけ　入れる
                    ListSyoshikiDisplay(0)
                End If

                shprogressCount = 70

                ' 詳細設定のグループチルド、0表示の処理
                If DocClass.GetGroupSup Then
                    StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_010"))
                    GroupSuppressDisplay()
                End If

                shprogressCount = 95
                ' Totals formatting runs only in the non-base case; centering of the dimension
                ' summary part runs in both branches.
                If DocClass.GetBaseEdit = False And AppClass.cSub.MultiRunMode <> 4 Then

                    ' 合計の時だけ　入れる
                    ListSyoshikiDisplayTotal()

                    ListSyoshikiDisplay(1)

                    '次元集計部のセンタリング処理
                    ListJigenSuukeiCenter()
                Else
                    '次元集計部のセンタリング処理
                    ListJigenSuukeiCenter()
                End If

                ' 条件付き表示
                If (ExcelApi.ConditionFormatSetting(AppClass, DocClass) = 1) Then
                    ColumnsAutoFit()
                End If

            Else
                If DocClass.GetBaseEdit Then
                    '' BASE Publish
                    SpecialPatternBaseFormat(DocClass.GetSpecialPattern())
                    SpecialPatternDefultPattern(DocClass.GetSpecialPattern())

                    shprogressCount = 60
                Else
                    SpecialPatternFormat(DocClass.GetSpecialPattern())
                End If

                '' conditional formatting
                Call ExcelApi.ConditionFormatSetting(AppClass, DocClass)

                shprogressCount = 70

                ' In special patterns the header formatting comes after conditional formatting,
                ' and group suppression follows only when it is enabled.
                SpecialPatternHederFormat(DocClass.GetSpecialPattern())
                    ' 詳細設定のグループチルド、0表示の処理
                    If DocClass.GetGroupSup Then
                        StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_010"))
                        SpecialPatternSuppress(DocClass.GetSpecialPattern())
                    End If
            End If

            shprogressCount = 100

            ' オートフィルタ設定
            SheetKensakuDisplay(1)

            ' タイトル表示処理
            SheetTitleDisplay()

            ' 行列間隔表示
            Call RowColumnSpaceDisp()

            ' Restores calculation, screen updating and input, which were turned off before
            ' pasting.
            AppClass.ThisApplication.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            AppClass.ThisApplication.ScreenUpdating = True
            AppClass.ThisApplication.Interactive = True


            ' Activeセル 修正  A1セル
            AppClass.ThisApplication.ActiveSheet.Range("A1").Activate()
            ' Activeセル 修正 スタート位置
            AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Activate()

            ' Turns off Excel's prompt before overwriting cells.
            AppClass.ThisApplication.AlertBeforeOverwriting = False

            AppClass.ThisApplication.Cursor = Excel.XlMousePointer.xlDefault
            AppClass.ThisApplication.CellDragAndDrop = True

            ' In Excel mode, pattern 0 outside multi-run mode 4 sets the display busy flag again.
            If DocClass.GetRunExcelMode = 1 Then
                'ExcelMode
                If (DocClass.GetSpecialPattern() = 0) AndAlso _
                                  AppClass.cSub.MultiRunMode <> 4 Then
                    DocClass.SetDispBusy(True)
                End If
            End If

            ' ステータスバーを終了
            Call StatusBarDisplayEnd()
            Call CellsFreeze(1)
            ' Activeセル 修正 スタート位置
            AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Activate()

            ' Stores the display time, measured from the SetTimeStart just before pasting.
            DocClass.SetTimeEnd()
            DocClass.SetDDispTime(DocClass.GetTimeData(1))

            ' ユーザーマクロ実行
            UserMacroRun()

            ' Stamps the creation time in the current culture's general date/time format.
            DocClass.SetDMakeDate(Now.ToString("G"))

            If ListDispId = 1 Then
                CancelWindowClose(0)
            End If
            AppClass.ThisApplication.EnableCancelKey = 1

            ' A cancel recorded through CancelFlag leaves the run status unchanged instead of
            ' setting it to 0.
            If Not shCancelFlag Then
                DocClass.SetRunStatus(0)
            End If

        Catch ex As Exception
            ' エラーの時の処理
            iRt = 1

            ' 複数ディスプレイ実行終了処理
            Call DrSheetListDisplayError(bErrFlag)
        End Try

        ' This cleanup runs after success, after the Catch, and after the paste loop stops early
        ' on an error or a cancel.
        AppClass.cSub.RunSheetUpdate = 0
        ' Runs the multiple-run check for this document on every outcome, after the update flag is
        ' cleared.
        Call AppClass.cSub.SyyukeiMultipleCheck(1, DocClass)

        ' 0 only when the paste loop ended normally and nothing threw; every abort, cancel and
        ' error path sets 1.
        Return iRt

    End Function


End Class
