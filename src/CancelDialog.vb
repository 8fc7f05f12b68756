' Shows a progress and cancel window for a running job, driving its labels and progress bar from
' background threads that poll the SheetDisplay, Document and DatalizerApi state. Load starts a
' first thread that shows the status text and elapsed time and now and then brings the window back
' to the front. The first press of the cancel button while the API reports busy aborts the
' request, stops that thread and starts a second one that also shows row counts and a progress
' percentage. After that, a press only sets cSheet.CancelFlag, which stops both loops' updates.
' Threads change the UI only through Me.Invoke on the Set* methods, handing values over in
' formtext and progress.
Imports Microsoft.Office.Interop

Public Class CancelDialog
    ''' <summary>
    ''' False while the cancel button should abort the API request; True once that has happened (or
    ''' from the start when RsInpPara1 = 3), after which a press sets cSheet.CancelFlag instead.
    ''' </summary>
    Private crunflg As Boolean
    ''' <summary>
    ''' Time of the last clock update; the loops compare whole seconds against it so the elapsed
    ''' time is redrawn at most once per second.
    ''' </summary>
    Private rundate As System.DateTime
    ''' <summary>
    ''' Status text last shown, so CancelLoop1 re-sets the label only when RsInpPara4 changes.
    ''' </summary>
    Private capwork As String
    ''' <summary>
    ''' Value handed from a worker thread to SetProgressbar; CancelLoop1 also briefly holds the
    ''' integer percentage in it.
    ''' </summary>
    Private progress As Integer
    ''' <summary>
    ''' Text handed from a worker thread to SetLabelStatus on the UI thread.
    ''' </summary>
    Private formtext As String
    Private AppClass As AddinDatalizerClass
    Private cSheet As SheetDisplay
    Private cDoc As Document
    Private cApi As DatalizerApi

    ''' <summary>
    ''' thrd1 runs CancelLoop0 from Load until the cancel button stops it; thrd2 runs CancelLoop1
    ''' after that and is aborted when the form closes.
    ''' </summary>
    Private thrd1 As Threading.Thread = Nothing
    Private thrd2 As Threading.Thread = Nothing


    Public Sub New(ByVal app As AddinDatalizerClass, _
                    ByVal sh As SheetDisplay, _
                    ByVal doc As Document, _
                    ByVal api As DatalizerApi)
        MyBase.New()

        InitializeComponent()

        AppClass = app
        AppClass.frmUtility.FormOpacity(Me)

        cSheet = sh
        cDoc = doc
        cApi = api

        AppClass.frmColorSetting.ColorSetting(Me)
    End Sub

    Private Delegate Sub SetLabeldelegate()
    Private Delegate Sub Setprogressbardelegate()
    Private Delegate Sub SetFormHidedelegate()
    Private Delegate Sub SetFormActivatedelegate()
    Private Delegate Sub SetFormRefreshdelegate()


    '電子カルテキャンセルボタン押下POP"中止"ボタン
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        ' First stage: a press acts only when RsInpPara0 is not 3 and the API reports a request in
        ' flight; otherwise the click is ignored.
        If crunflg = False Then
            Dim swapikeisyo As Boolean
            Dim soft As Integer
            soft = cSheet.RsInpPara0
            If soft = 3 Then
                swapikeisyo = False
            Else
                swapikeisyo = True
            End If
            If swapikeisyo = True Then
                If cApi.GetApireqBsy() = True Then
                    cApi.SetApiCancelFlag(True)
                    ' The abort variant depends on GetSystemDComp; MdiCancelId then selects which
                    ' MDI cancel is sent, and values outside 1 to 4 send none.
                    If AppClass.cSub.GetSystemDComp() = True Then
                        cApi.RequesterAbort2()
                    Else
                        cApi.RequesterAbort1()
                    End If
                    If AppClass.cSub.MdiCancelId = 1 Or AppClass.cSub.MdiCancelId = 3 Or AppClass.cSub.MdiCancelId = 4 Then
                        cApi.RsMDIExcuteCancel()
                    End If
                    If AppClass.cSub.MdiCancelId = 2 Then
                        cApi.RsJoinMDIExcuteCancel()
                    End If
                    ' Hands the display over from CancelLoop0 to CancelLoop1 and flips crunflg so
                    ' the next press takes the second stage below.
                    CancelStopThred(0)
                    crunflg = True
                End If
            End If
        Else
            ' Second stage: raising CancelFlag stops both loops' updates, and disabling the button
            ' keeps it from being pressed again.
            cSheet.CancelFlag = True
            Button_Cancel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on thrd1 for the first phase: shows the status text once, then every 100 ms checks for
    ''' a new second and redraws the elapsed time.
    ''' </summary>
    Private Sub CancelLoop0()
        ' 実行中ステータス表示
        formtext = cSheet.RsInpPara4
        ' Me.Invoke is needed because this runs off the UI thread; it blocks until SetLabelStatus
        ' has run.
        Me.Invoke(New SetLabeldelegate(AddressOf SetLabelStatus))
        capwork = cSheet.RsInpPara4
        ' The Invoke above waits for the Load; the crunflg it sets for RsInpPara1 = 3 is kept.
        If cSheet.RsInpPara1 <> 3 Then crunflg = False
        ' フォーム作成時の時刻を保持
        rundate = Now
        Dim timecount As Integer = 0
        Do
            If Not cSheet.CancelFlag Then
                ' 時計表示更新処理
                If Now.Ticks \ TimeSpan.TicksPerSecond > rundate.Ticks \ TimeSpan.TicksPerSecond Then
                    timecount = timecount + 1
                    ' When the clock's second changes for the second time, the window is brought
                    ' back to the front, but only while RsApiReturn is still empty.
                    If timecount = 2 Then
                        If cApi.RsApiReturn.Length = 0 Then
                            Me.Invoke(New SetFormActivatedelegate(AddressOf SetFormActivate))
                        End If
                        timecount = 0
                    End If

                    rundate = Now
                    ' 経過時間表示
                    Me.Invoke(New SetLabeldelegate(AddressOf SetLabelTime))
                    Me.Invoke(New SetFormRefreshdelegate(AddressOf SetFormRefresh))
                End If
            End If
            ' The loop has no exit condition; it ends only when CancelStopThred aborts thrd1.
            System.Threading.Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' Does nothing if thrd1 has already finished; Id = 0 also starts thrd2 on CancelLoop1, while
    ''' any other Id just stops thrd1.
    ''' </summary>
    Public Sub CancelStopThred(ByVal Id As Integer)
        If thrd1.IsAlive Then
            crunflg = True
            thrd1.Abort()
            If Id = 0 Then
                thrd2 = New Threading.Thread(AddressOf CancelLoop1)
                thrd2.Start()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs on thrd2 for the second phase, polling every 100 ms while CancelFlag is clear; while
    ''' RsInpPara5 is non-zero every display update is skipped, the clock included.
    ''' </summary>
    Public Sub CancelLoop1()
        ' ループ
        Do
            If Not cSheet.CancelFlag Then
                ' メッセージ出力
                If cSheet.RsInpPara5 = 0 Then
                    Dim maxcount As Integer
                    Dim work As String = cSheet.RsInpPara4
                    If capwork.Equals(work) = False Then
                        ' 実行中ステータス表示
                        formtext = work
                        Me.Invoke(New SetLabeldelegate(AddressOf SetLabelStatus))
                        capwork = work
                    End If

                    ' プログレス処理ラベル表示の設定
                    Me.Invoke(New SetLabeldelegate(AddressOf SetLabel1Enable))
                    ' プログレス行数ラベル表示の設定
                    Me.Invoke(New SetLabeldelegate(AddressOf SetLabelCountEnable))
                    ' プログレス行数表示
                    Me.Invoke(New SetLabeldelegate(AddressOf SetLabelCount))

                    Me.Invoke(New SetFormRefreshdelegate(AddressOf SetFormRefresh))

                    ' RsInpPara2 = -1 means no row-based percentage: the bar is then set to 50
                    ' plus half of ProgressCount.
                    If cSheet.RsInpPara2 <> -1 Then
                        ' Both branches choose the divisor the same way: RsInpPara3 if non-zero,
                        ' else the displayed row count held at 1 or more so the division below
                        ' cannot be by zero.
                        If cSheet.RsInpPara0 = 2 Then
                            If cSheet.RsInpPara3 <> 0 Then
                                maxcount = cSheet.RsInpPara3
                            Else
                                maxcount = cDoc.GetDspRsGyoSuu()
                                If maxcount <= 0 Then maxcount = 1
                            End If
                        Else
                            If cSheet.RsInpPara3 <> 0 Then
                                maxcount = cSheet.RsInpPara3
                            Else
                                maxcount = cDoc.GetDspRsGyoSuu()
                                If maxcount <= 0 Then maxcount = 1
                            End If
                        End If
                        ' Integer percentage, e.g. RsInpPara2 = 30 and a divisor of 120 give 3000
                        ' \ 120 = 25, shown as "Paste( 25% )".
                        maxcount = cSheet.RsInpPara2 * 100 \ maxcount
                        progress = maxcount
                        ' 実行中ステータス(件数) 表示
                        formtext = work & "  Paste( " & maxcount & "% )"
                        Me.Invoke(New SetLabeldelegate(AddressOf SetLabelStatus))
                        ' プログレス.値
                        progress = (maxcount / 2) + (cSheet.ProgressCount / 2)
                        Me.Invoke(New Setprogressbardelegate(AddressOf SetProgressbar))
                        Me.Invoke(New SetFormRefreshdelegate(AddressOf SetFormRefresh))
                    Else
                        ' プログレス.値
                        progress = 50 + (cSheet.ProgressCount / 2)
                        Me.Invoke(New Setprogressbardelegate(AddressOf SetProgressbar))
                        work = cSheet.RsInpPara4
                        ' 実行中ステータス(件数) 表示
                        formtext = work
                        Me.Invoke(New SetLabeldelegate(AddressOf SetLabelStatus))
                        Me.Invoke(New SetFormRefreshdelegate(AddressOf SetFormRefresh))
                    End If
                End If
                ' 時計表示更新処理
                If Now.Ticks \ TimeSpan.TicksPerSecond > rundate.Ticks \ TimeSpan.TicksPerSecond Then
                    rundate = Now
                    If cSheet.RsInpPara5 = 0 Then
                        ' 経過時間表示
                        Me.Invoke(New SetLabeldelegate(AddressOf SetLabelTime))
                        Me.Invoke(New SetFormRefreshdelegate(AddressOf SetFormRefresh))
                    End If

                End If
            End If
            ' Like CancelLoop0 this never exits by itself; the Closing handler aborts it.
            System.Threading.Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' Decides from the call stack how the form is being closed: when frame 7 is CallWindowProc and
    ''' frame 14 is WmSysCommand, a close routed through the window's system commands such as its
    ''' close box, the close is cancelled; every other close aborts thrd2 if it is running.
    ''' </summary>
    Private Sub frmCancel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim frame As StackFrame
        Dim st As New System.Diagnostics.StackTrace(True)   ' スタック
        Dim fname As String
        Dim frameName As String

        frame = st.GetFrame(7)
        fname = frame.GetMethod().Name
        If fname = "CallWindowProc" Then
            If st.FrameCount > 14 Then
                frame = st.GetFrame(14)
                frameName = frame.GetMethod().Name
                If frameName = "WmSysCommand" Then
                    e.Cancel = True
                Else
                    If Not thrd2 Is Nothing Then
                        If thrd2.IsAlive Then
                            crunflg = True
                            thrd2.Abort()
                        End If
                    End If
                End If
            Else
                If Not thrd2 Is Nothing Then
                    If thrd2.IsAlive Then
                        crunflg = True
                        thrd2.Abort()
                    End If
                End If
            End If
        Else
            If Not thrd2 Is Nothing Then
                If thrd2.IsAlive Then
                    crunflg = True
                    thrd2.Abort()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Starts thrd1 before the labels are set up; when RsInpPara1 = 3 crunflg starts True, so the
    ''' button goes straight to setting CancelFlag.
    ''' </summary>
    Private Sub fCancel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        thrd1 = New Threading.Thread(AddressOf CancelLoop0)
        thrd1.Start()
        If cSheet.RsInpPara1 = 3 Then
            crunflg = True
            rundate = Now
        End If
        Label1.Enabled = False
        Label_Count.Enabled = False
        Label_Count.Text = "0"
        ' RsInpPara0 = 4 shows the Web run file name, every other value the document's file name.
        If cSheet.RsInpPara0 = 4 Then
            Label4.Text = AppClass.cSub.WebRunFileName
        Else
            Label4.Text = cDoc.GetTeiFileName()
        End If
    End Sub

    Private Sub SetLabel1Enable()
        Label1.Enabled = True
    End Sub

    Private Sub SetLabelCountEnable()
        Label_Count.Enabled = True
    End Sub

    Private Sub SetLabelCount()
        ' Displayed row count less one, with thousands separators, e.g. 1235 gives "1,234".
        Label_Count.Text = Format(cDoc.GetDspRsGyoSuu() - 1, "#,##0")
    End Sub

    Private Sub SetLabelStatus()
        Label3.Text = formtext
    End Sub


    Private Sub SetLabelTime()
        Label_Time.Text = cDoc.GetMiddleTimeData(1)
    End Sub

    Private Sub SetProgressbar()
        ' Only the upper end is capped; CancelLoop1 can pass 100 when RsInpPara2 exceeds the
        ' divisor or ProgressCount is large.
        If progress > 100 Then
            progress = 100
        End If
        ProgressBar1.Value = progress
    End Sub

    Private Sub SetFormActivate()
        Activate()
    End Sub

    Private Sub SetFormRefresh()
        Me.Refresh()
    End Sub

    Private Sub SetFormHide()
        Me.Hide()
    End Sub
End Class
