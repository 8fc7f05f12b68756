' Shows the execution results of one document: file name, row and column counts, record counts,
' server and display times, date, status, database version, cache time and warnings. The dialog
' steps back and forth through the add-in's document list, and clicking either time label switches
' both times between their raw text and a time-of-day value. ReLoad fills the labels from the
' current document and sets docIndex, which the Back and Next handlers then move. Loading disables
' the layout dialog's menu entry, and closing enables it again and clears the add-in's reference
' to this form.
Imports Microsoft.Office.Interop
Public Class ExecutionResultDialog
    ''' <summary>
    ''' Shared add-in object. Every document, setting and other form this dialog touches is reached
    ''' through it.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    Public Sub New(ByVal app As AddinDatalizerClass)
        Me.InitializeComponent()
        appclass = app
        appclass.frmUtility.FormOpacity(Me)

    End Sub
    ''' <summary>
    ''' True while the time labels show the converted time-of-day form and False while they show the
    ''' raw text. It starts False, which matches the raw values that the fill routines write.
    ''' </summary>
    Private boolTime As Boolean
    '実行状況表示フォームの読込み
    Private Sub fExecutionResult_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        appclass.frmColorSetting.ColorSetting(Me)
        ' Set after ColorSetting, so the white background overrides whatever ColorSetting applied
        ' to the form itself.
        Me.BackColor = Color.White
        ' Paired with RunInfo(1) in the Closing handler.
        appclass.cmdbarCtl.RunInfo(0)
        '立上げた際に、メニューを使用不可にする
        If appclass.frmLayoutDialog IsNot Nothing Then
            appclass.frmLayoutDialog.ToolStrip_ExeResult.Enabled = False
            appclass.frmLayoutDialog.Display_ExeResult.Checked = True
        End If

        ' In express mode the navigation buttons and the cache label are always hidden. Otherwise
        ' the cache label is hidden only when the system parameter is False.
        If appclass.cSub.IsDatalizerExpress Then
            Me.Button_Back.Visible = False
            Me.Button_Next.Visible = False

            '帳票モード共通エレメントの表示
            Me.Label6.Visible = False
            Me.Label_Cache.Visible = False
        Else
            '帳票モード共通エレメントの表示
            If appclass.cSub.GetDatalizerSystemPara(APPLIC_INI_PARAFLAG_2) = False Then
                Me.Label6.Visible = False
                Me.Label_Cache.Visible = False
            End If
        End If
        ' Fills the labels and computes docIndex, which the navigation buttons depend on.
        ReLoad()
    End Sub
    '実行状況表示フォームのクローズ
    Private Sub fExecutionResult_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        appclass.cmdbarCtl.RunInfo(1)
        '閉じた際に、メニューを使用可能にする
        If appclass.frmLayoutDialog IsNot Nothing Then
            appclass.frmLayoutDialog.ToolStrip_ExeResult.Enabled = True
            appclass.frmLayoutDialog.Display_ExeResult.Checked = False
        End If
        ' Clears the add-in's reference to this dialog once it closes.
        appclass.frmExecutionResult = Nothing
    End Sub
    '時間に対するクリック処理(時間表示の変更)
    Private Sub TextBox_Time_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label_ServerTime.Click, Label_DisplayTime.Click
        ' Both labels must already hold text, or there is nothing to toggle.
        If Me.Label_ServerTime.Text.Length < 1 Then
            Exit Sub
        End If
        If Me.Label_DisplayTime.Text.Length < 1 Then
            Exit Sub
        End If
        ' docIndex is -1 when the current document was not found in the list, so the times come
        ' from the current document instead.
        Dim doc As Document = If(Me.docIndex >= 0, appclass.GetDocument(Me.docIndex), appclass.cNowDoc)
        If boolTime = True Then
            Me.Label_ServerTime.Text = doc.GetDRunTime()
            Me.Label_DisplayTime.Text = doc.GetDDispTime()
            boolTime = False
        Else
            ' CInt needs the raw time to be a whole number of seconds and throws otherwise. For
            ' example, 3725 becomes 1:2:5, which is shown as a time of 1:02:05.
            Me.Label_ServerTime.Text = CStr(Me.ChangeHHMMSS(CInt(doc.GetDRunTime)))
            Me.Label_DisplayTime.Text = CStr(Me.ChangeHHMMSS(CInt(doc.GetDDispTime)))
            boolTime = True
        End If
    End Sub
    '実行状況を表示する
    Private Sub SetExecutionInformation()
        Me.Text = appclass.cSub.GetDrsumString("COMMON_044")
        Me.Label_FileName.Text = appclass.cNowDoc.GetTeiFileName()
        '2008.10.17
        If appclass.cNowDoc.GetDspEaGyoSuu <> 0 Then
            ' Shows the count minus one, and a zero count stays "0" so that -1 never appears. For
            ' example, 1234568 is shown as "1,234,567". The trailing 0 in the pattern makes a
            ' result of zero print as "0" rather than empty.
            Me.Label_TotalCol.Text = Format(appclass.cNowDoc.GetDspEaGyoSuu - 1, "#,###,###,###,##0")
        Else
            Me.Label_TotalCol.Text = "0"
        End If

        If appclass.cNowDoc.GetDspEaRetuSuu <> 0 Then
            Me.Label_TotalRow.Text = Format(appclass.cNowDoc.GetDspEaRetuSuu - 1, "#,###,###,###,##0")
        Else
            Me.Label_TotalRow.Text = "0"
        End If

        If appclass.cNowDoc.GetDspRsGyoSuu <> 0 Then

            Me.Label_GetCol.Text = Format(appclass.cNowDoc.GetDspRsGyoSuu - 1, "#,###,###,###,##0")
        Else
            Me.Label_GetCol.Text = "0"
        End If
        If appclass.cNowDoc.GetDspRsRetuSuu <> 0 Then
            Me.Label_GetRow.Text = Format(appclass.cNowDoc.GetDspRsRetuSuu - 1, "#,###,###,###,##0")
        Else
            Me.Label_GetRow.Text = "0"
        End If

        ' The record totals are shown as-is, with no minus-one adjustment.
        Me.Label_TotalRecord.Text = Format(appclass.cNowDoc.GetCrsTotLow(), "#,###,###,###,##0")
        Me.Label_SumObject.Text = Format(appclass.cNowDoc.GetCrsObjLow(), "#,###,###,###,##0")
        Me.Label_ServerTime.Text = appclass.cNowDoc.GetDRunTime()
        Me.Label_DisplayTime.Text = appclass.cNowDoc.GetDDispTime()
        Me.Label_Date.Text = appclass.cNowDoc.GetDMakeDate()
        Me.Label_Status.Text = appclass.cNowDoc.GetRunStatusString()
        Dim Eaversion As String
        Eaversion = appclass.cNowDoc.GetResDBVersion

        Me.Label_Eaversion.Text = Eaversion
        If appclass.cNowDoc.GetResCacheDataTime.Length > 0 Then
            ' Re-parses the stored cache time and prints it in the current culture. DateTime.Parse
            ' throws FormatException on text it cannot read.
            Me.Label_Cache.Text = CStr(DateTime.Parse(appclass.cNowDoc.GetResCacheDataTime))
        Else
            Me.Label_Cache.Text = ""
        End If

        ' Puts the warning text and the filter result on separate lines of the same box.
        Me.TextBox_Warning.Text = appclass.cNowDoc.GetResWarning &
            Environment.NewLine &
            appclass.cNowDoc.GetResFilterResult

    End Sub
    '実行状況を表示する
    Private Sub SetExecutionInformation2(ByVal index As Integer)
        ' Same fill as SetExecutionInformation, but for the document at index. Each value is
        ' fetched through a fresh GetDocument(index) call.
        Me.Text = appclass.cSub.GetDrsumString("COMMON_044")
        Me.Label_FileName.Text = appclass.GetDocument(index).GetTeiFileName()
        '2008.10.17
        If appclass.GetDocument(index).GetDspEaGyoSuu <> 0 Then
            Me.Label_TotalCol.Text = Format(appclass.GetDocument(index).GetDspEaGyoSuu - 1, "#,###,###,###,##0")
        Else
            Me.Label_TotalCol.Text = "0"
        End If

        If appclass.GetDocument(index).GetDspEaRetuSuu <> 0 Then
            Me.Label_TotalRow.Text = Format(appclass.GetDocument(index).GetDspEaRetuSuu - 1, "#,###,###,###,##0")
        Else
            Me.Label_TotalRow.Text = "0"
        End If

        If appclass.GetDocument(index).GetDspRsGyoSuu <> 0 Then

            Me.Label_GetCol.Text = Format(appclass.GetDocument(index).GetDspRsGyoSuu - 1, "#,###,###,###,##0")
        Else
            Me.Label_GetCol.Text = "0"
        End If
        If appclass.GetDocument(index).GetDspRsRetuSuu <> 0 Then
            Me.Label_GetRow.Text = Format(appclass.GetDocument(index).GetDspRsRetuSuu - 1, "#,###,###,###,##0")
        Else
            Me.Label_GetRow.Text = "0"
        End If

        Me.Label_TotalRecord.Text = Format(appclass.GetDocument(index).GetCrsTotLow(), "#,###,###,###,##0")
        Me.Label_SumObject.Text = Format(appclass.GetDocument(index).GetCrsObjLow(), "#,###,###,###,##0")
        Me.Label_ServerTime.Text = appclass.GetDocument(index).GetDRunTime()
        Me.Label_DisplayTime.Text = appclass.GetDocument(index).GetDDispTime()
        Me.Label_Date.Text = appclass.GetDocument(index).GetDMakeDate()
        Me.Label_Status.Text = appclass.GetDocument(index).GetRunStatusString()
        Dim Eaversion As String
        Eaversion = appclass.GetDocument(index).GetResDBVersion

        Me.Label_Eaversion.Text = Eaversion
        If appclass.GetDocument(index).GetResCacheDataTime.Length > 0 Then
            Me.Label_Cache.Text = CStr(DateTime.Parse(appclass.GetDocument(index).GetResCacheDataTime))
        Else
            Me.Label_Cache.Text = ""
        End If

        Me.TextBox_Warning.Text = appclass.GetDocument(index).GetResWarning &
            Environment.NewLine &
            appclass.GetDocument(index).GetResFilterResult

    End Sub
    ''' <summary>
    ''' Converts seconds into a DateTime whose time of day is hours mod 24, minutes and seconds,
    ''' with whole days added to the date part. For example, 90061 gives h=25, m=1, s=1, so the
    ''' result is CDate("1:1:1") plus one day. A negative input falls into the last branch and
    ''' builds a time string that CDate cannot convert.
    ''' </summary>
    Private Function ChangeHHMMSS(ByVal time As Integer) As DateTime
        Dim h As Integer
        Dim m As Integer
        Dim s As Integer
        If time >= 3600 Then
            h = Int(time \ 3600)
            m = Int(Int(time - h * 3600) \ 60)
            s = time - Int(h * 3600) - Int(m * 60)
            Return CDate(CStr(h Mod 24) & ":" & CStr(m) & ":" & CStr(s)).AddDays(h \ 24)
        ElseIf time < 3600 And time >= 60 Then
            h = 0
            m = Int(time \ 60)
            s = time - Int(m * 60)
            Return CDate(CStr(h) & ":" & CStr(m) & ":" & CStr(s))
        ElseIf time < 60 Then
            h = 0
            m = 0
            s = time
            Return CDate(CStr(h) & ":" & CStr(m) & ":" & CStr(s))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Position of the current document in the add-in's list, or -1 when no name matched.
    ''' </summary>
    Private docIndex As Integer
    Public Sub ReLoad()
        Call SetExecutionInformation()

        Me.docIndex = -1
        Dim i As Integer
        ' The loop never breaks, so if several documents share the current name, the last match
        ' wins.
        For i = 0 To appclass.GetDocumentCount() - 1
            If appclass.cNowDoc.DocName.Equals(appclass.GetDocument(i).DocName) Then
                Me.docIndex = i
            End If
        Next
        ' ReLoad sets both buttons from the position of the current document.
        If Me.docIndex < 1 Then
            Me.Button_Back.Enabled = False
        Else
            Me.Button_Back.Enabled = True
        End If
        ' When the index is -1 and documents exist, Next stays enabled, but its handler exits at
        ' once.
        If Me.docIndex >= appclass.GetDocumentCount() - 1 Then
            Me.Button_Next.Enabled = False
        Else
            Me.Button_Next.Enabled = True
        End If
    End Sub

    Private Sub Button_Back_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Back.Click
        ' With no known position there is nothing to step from.
        If Me.docIndex < 0 Then
            Exit Sub
        End If
        ' For example, an index of 2 becomes 1 and document 1 is shown, and Back stays enabled
        ' because 1 is not below 1.
        If Me.docIndex > 0 Then
            Me.docIndex = Me.docIndex - 1
            Call SetExecutionInformation2(Me.docIndex)
        End If
        ' After a step back there is always a later document, so Next is enabled in both branches.
        If Me.docIndex < 1 Then
            Me.Button_Back.Enabled = False
            Me.Button_Next.Enabled = True
        Else
            Me.Button_Next.Enabled = True
        End If
    End Sub

    Private Sub Button_Next_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Next.Click
        If Me.docIndex < 0 Then
            Exit Sub
        End If
        ' Moves forward only while a later document exists. For example, with 3 documents an index
        ' of 1 becomes 2, which is the last one.
        If Me.docIndex < appclass.GetDocumentCount() - 1 Then
            Me.docIndex = Me.docIndex + 1
            Call SetExecutionInformation2(Me.docIndex)
        End If
        ' After a step forward there is always an earlier document, so Back is enabled in both
        ' branches.
        If Me.docIndex >= appclass.GetDocumentCount() - 1 Then
            Me.Button_Next.Enabled = False
            Me.Button_Back.Enabled = True
        Else
            Me.Button_Back.Enabled = True
        End If
    End Sub

End Class
