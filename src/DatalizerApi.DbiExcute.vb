' Runs the data requests against the remote service: each public function builds newline-separated
' request text (a tag constant, a value, then CRLF), sends it through Rsexecute, parses the reply
' with the shared parser and copies the counts, access code and data into cDoc or application-wide
' settings. The calls share one retry shape: a Do loop that normally runs once, where a non-empty
' "status" goes to RsApiErrorMsgDisplay and the loop rebuilds and resends only when that returns
' True. When a reply carries next=1, the remaining pages are pulled from a server work file and
' appended. Shared fields such as preCursor, timeoutRate, MdiCancelId, ApiRcnt and the thread
' hand-off fields T* carry state between these calls.
Imports System.Net

Partial Public Class DatalizerApi
    Inherits DataPaste

    Implements IDisposable

#Region "結合フィールドの項目を取得する"
    ''' <summary>
    ''' Sends the join definition plus up to four matched documents and loads the returned join
    ''' field list and post-calculation data into the multi-document. Returns 0 on success, -1 for
    ''' an empty reply or an error status, -120010 for status C5300, -908 if either load step fails,
    ''' and -909 on an exception.
    ''' </summary>
    Public Function RsMDIJoinField() As Integer
        Dim ret As Integer
        Dim cnt1 As Integer
        Dim cnt2 As Integer
        Dim ret_str As String
        Dim work_str As String
        Dim sts As String
        Dim mInfo As CommonTypeDef.MultiFileListInfo
        ' VB arrays are sized by upper bound, so a list count of 3 gives Pb(0) to Pb(3); the last
        ' slot is never assigned by the matching loop below and stays Nothing.
        Dim Pb(AppClass.cMDoc.GetMultiInfoFileListCount()) As Document
        Dim e As Exception

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        'PBを特定している
        For cnt1 = 0 To UBound(Pb)
            Pb(cnt1) = Nothing
        Next
        ' Slot cnt1 matches entry cnt1 of the multi-file list, and it gets a document only when
        ' the entry's Execute is "1" and an open document has the same file id. Each non-matching
        ' candidate is cleared at the end of the inner loop, so a slot with no match ends as
        ' Nothing.
        For cnt1 = 0 To AppClass.cMDoc.GetMultiInfoFileListCount() - 1
            mInfo = AppClass.cMDoc.GetMultiInfoFileList(cnt1)
            If mInfo.Execute.Equals("1") Then
                For cnt2 = 0 To AppClass.GetDocumentCount() - 1
                    Pb(cnt1) = AppClass.GetDocument(cnt2)
                    If mInfo.FileName.Equals(Pb(cnt1).GetFileId()) Then
                        Exit For
                    End If
                    Pb(cnt1) = Nothing
                Next
            End If
        Next
        ret = 0
        ApiRcnt = 0
        Do
            ' The first block carries the join info; each included document adds its own block
            ' with its form output and view parameters.
            work_str = RS_START & vbCrLf
            work_str = work_str & RS_INFO & AppClass.cMDoc.MultiInfoMakeXmlJoin() & vbCrLf
            work_str = work_str & RS_END & vbCrLf
            cnt2 = 0
            For cnt1 = 0 To UBound(Pb)
                If Not Pb(cnt1) Is Nothing Then
                    work_str = work_str & RS_START & vbCrLf
                    work_str = work_str & Pb(cnt1).YoushikiFileWrite2(0)
                    ' PdfInfoDataMakeForExcel runs between writing the form and reading the view
                    ' parameters for the same document.
                    Pb(cnt1).PdfInfoDataMakeForExcel()
                    work_str = work_str & RS_VIEW_PARAM & Pb(cnt1).GetViewParamDataXml() & vbCrLf
                    work_str = work_str & RS_END & vbCrLf
                    cnt2 = cnt2 + 1
                    ' Counting stops after the fourth non-Nothing slot, so matched documents
                    ' beyond the fourth are not sent.
                    If cnt2 = 4 Then
                        Exit For
                    End If
                End If
            Next
            Try
                ' Id 1 makes Rsexecute put the stored access code at the top of the request.
                ret_str = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_JOINFIELD, work_str)
                ' Rsexecute returns an empty string when the call throws, so an empty reply is
                ' reported as -1.
                If ret_str.Length Then
                    parser.create(ret_str)
                    sts = parser.getCData("status")
                    If sts.Length Then
                        If RsApiErrorMsgDisplay(sts) = True Then Continue Do
                        ret = -1
                        If sts.Equals("C5300") Then
                            ret = -120010
                        End If
                    Else
                        ' The new access code is stored both in the client settings, which later
                        ' requests send, and in the current document.
                        cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                        cDoc.SetAccessCode(parser.getCData("RS_ACD"))
                        ' The inner XML is re-wrapped in its element; when it is empty, an empty
                        ' string goes to the loader unchanged.
                        work_str = parser.getCDataXml("joinFieldList")
                        If work_str.Length Then
                            work_str = "<joinFieldList>" & work_str & "</joinFieldList>"
                        End If
                        ' Mode 1 loads the join field list and mode 2 the post-calculation data;
                        ' both run even if the first fails, and either failure leaves -908.
                        If AppClass.cMDoc.MultiInfoReadXmlDataJoinCalc(1, work_str) < 0 Then
                            ret = -908
                        End If
                        work_str = parser.getCDataXml("postCalc")
                        If work_str.Length Then
                            work_str = "<postCalc>" & work_str & "</postCalc>"
                        End If
                        If AppClass.cMDoc.MultiInfoReadXmlDataJoinCalc(2, work_str) < 0 Then
                            ret = -908
                        End If
                    End If
                Else
                    ret = -1
                End If
            Catch E1 As Exception
                ExceptionMessageDisplay(E1, 0)
                ret = -909
            End Try
            Exit Do
        Loop
        ' The up/down id is reset and the cursor restored on every path out of the loop, including
        ' errors.
        cDoc.SetDUpDownId(0)
        Cursor.Current = preCursor
        Return ret
    End Function
#End Region

#Region "データ抽出処理"
    ''' <summary>
    ''' Fetches detail rows for the current document and fills the paste buffer, following further
    ''' pages when the server reports more. Id is passed as Id + 1 to the form writer. Returns 0, -1
    ''' or -909.
    ''' </summary>
    Public Function RsDBIExcute(ByVal Id As Integer) As Integer
        Dim i1 As Integer
        Dim rcnt As Integer
        Dim actcode As String
        Dim xmlstr As String
        Dim ret_str As String
        Dim sts As String
        Dim cSearchSQL() As String
        Dim ret As Integer
        Dim e As Exception

        ' Detail types 1, 3 and 5 must pass the item count check first; a failure returns -909
        ' before the cursor or cancel state is touched.
        If cDoc.GetMeisaiType() = 1 Or cDoc.GetMeisaiType() = 3 Or cDoc.GetMeisaiType() = 5 Then
            If AppClass.cSub.MeisaiItemCountCheck() = False Then
                ret = -909
                Return ret
            End If
        End If

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        ' MdiCancelId 3 lets a timeout inside Rsexecute send the MDI cancel request; it is cleared
        ' again before returning.
        AppClass.cSub.MdiCancelId = 3
        ' timeoutRate multiplies the service timeout in Rsexecute for this long-running call and
        ' is put back to 1 at the end.
        timeoutRate = AppClass.cSub.GetSystemRsTimeOutRate()
        ApiRcnt = 0
        Do
            xmlstr = cDoc.YoushikiFileWrite3(0, Id + 1)
            xmlstr = xmlstr & RS_MODE & "FIRST" & vbCrLf
            ' The requested row count is the document size capped by i1 as it stands after
            ' GetDispListIndexId. For example, with size 5000 and an unchanged i1 of 1002, 1002
            ' rows are requested.
            rcnt = cDoc.GetDSizeLow()
            i1 = AppClass.cSub.RowCountMax + 2
            AppClass.cSub.GetDispListIndexId(1, i1, "A2")
            If rcnt > i1 Then rcnt = i1
            ' Detail types 2 and 4 ask for 999999999 rows, so the cap above does not apply to
            ' them.
            If cDoc.GetMeisaiType() = 2 Or cDoc.GetMeisaiType() = 4 Then rcnt = 999999999
            xmlstr = xmlstr & RS_ROWCOUNT & CStr(rcnt) & vbCrLf

            If cDoc.GetMeisaiType() = 2 Then
                xmlstr = xmlstr & RS_TYPE & "CSV" & vbCrLf
            End If
            ret_str = cDoc.GetMeisaiSearch()
            ' A condition containing tab plus the system delimiter is split into a WHERE part and
            ' a LINK part, and only the first two pieces are sent.
            If InStr(ret_str, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                cSearchSQL = Split(ret_str, vbTab & AppClass.cSub.GetSystemCondDelmit)
                xmlstr = xmlstr & RS_WHERE & cSearchSQL(0) & vbCrLf
                xmlstr = xmlstr & RS_LINK & cSearchSQL(1) & vbCrLf
            Else
                xmlstr = xmlstr & RS_WHERE & ret_str & vbCrLf
            End If
            ' The HAVING lines are sent only when the converted sum condition contains the
            ' delimiter; otherwise nothing is added for it.
            ret_str = cDoc.SearchCalConditionConvertLink(cDoc.GetSumSearchCal, 1, 11)
            If InStr(ret_str, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                cSearchSQL = Split(ret_str, vbTab & AppClass.cSub.GetSystemCondDelmit)
                xmlstr = xmlstr & RS_HAVING & cSearchSQL(0) & vbCrLf
                xmlstr = xmlstr & RS_HLINK & cSearchSQL(1) & vbCrLf
            End If
            ' The NULL replacement line is sent only when a replacement text is set.
            If cDoc.GetNullDispReplace.Length Then
                xmlstr = xmlstr & RS_REPLACE_NULL & cDoc.GetNullDispReplace() & vbCrLf
            End If
            Try
                ret_str = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_CLDBI, xmlstr)
                If ret_str.Length Then
                    parser.create(ret_str)
                    sts = parser.getCData("status")
                    If sts.Length Then
                        If RsApiErrorMsgDisplay(sts) = True Then Continue Do
                        ret = -1
                        Exit Do
                    End If
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))
                    ' Row counts are stored with offsets: totalCount 100 becomes 102, and rowCount
                    ' or colCount 10 becomes 11. CInt throws on an empty or non-numeric value,
                    ' which the Catch turns into -909.
                    rcnt = CInt(parser.getCData("totalCount")) + 2
                    cDoc.SetDspEaTGyoSuu(rcnt)
                    cDoc.SetDspEaGyoSuu(rcnt)
                    rcnt = CInt(parser.getCData("rowCount")) + 1
                    cDoc.SetDspRsGyoSuu(rcnt)
                    rcnt = CInt(parser.getCData("colCount")) + 1
                    cDoc.SetDspEaTRetuSuu(rcnt)
                    cDoc.SetDspEaRetuSuu(rcnt)
                    cDoc.SetDspRsRetuSuu(rcnt)
                    ' Cross-tab row counts are zeroed because this reply is a plain list.
                    cDoc.SetCrsTotLow(0)
                    cDoc.SetCrsObjLow(0)
                    xmlstr = parser.getCDataEx("colAttr", "")
                    cDoc.SetMdiMasterMeiItem(xmlstr)
                    ' 検索結果
                    ' vbtab区切り
                    SetPasteData(parser.getCData("data"))
                    ' With next=1, pages are fetched from the work file until RsMdiDbiNextList
                    ' returns 0 or a negative code. The result is then set to 0 whatever the
                    ' paging loop ended with.
                    rcnt = CInt(parser.getCDataEx("next", 0))
                    If rcnt = 1 Then
                        xmlstr = parser.getCData("workFile")
                        Do
                            ret = RsMdiDbiNextList(2, xmlstr)
                        Loop While ret > 0
                    End If
                    ret = 0
                    Exit Do
                End If
                ' This line is reached only when the reply was empty.
                ret = -1
            Catch E1 As Exception
                ExceptionMessageDisplay(E1, 0)
                ret = -909
            End Try
            Exit Do
        Loop
        timeoutRate = 1
        AppClass.cSub.MdiCancelId = 0
        Cursor.Current = preCursor
        Return ret
    End Function
#End Region

#Region "データ抽出 次ページ取得処理"
    ''' <summary>
    ''' Fetches one more page from a server work file, adds its rowCount to the document's current
    ''' row count and appends its data to the paste buffer. For example, 102 rows so far plus a page
    ''' of 500 gives 602. Both Id branches do the same work. Returns the reply's next flag (0 when
    ''' absent), -1 or -909, so callers loop while the result is positive.
    ''' </summary>
    Public Function RsMdiDbiNextList(ByVal Id As Integer, ByVal fname As String) As Integer
        Dim pageNo As Integer
        Dim ret As Integer
        Dim e As Exception

        ' Cursor, timeout rate and cancel id are left to the calling function.
        ApiRcnt = 0
        Do
            Dim ret_str As String
            Dim work_str As String
            Dim sts As String
            work_str = RS_WORKFILE & fname & vbCrLf
            Try
                ret_str = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_DIVFILE, work_str)
                If ret_str.Length Then
                    parser.create(ret_str)
                    sts = parser.getCData("status")
                    If sts.Length Then
                        If RsApiErrorMsgDisplay(sts) = True Then Continue Do
                        ret = -1
                        Exit Do
                    End If
                    If Id = 1 Then
                        ' 検索結果
                        ' vbtab区切り
                        pageNo = CInt(parser.getCData("rowCount"))
                        pageNo = pageNo + cDoc.GetDspRsGyoSuu()
                        cDoc.SetDspRsGyoSuu(pageNo)
                        SetPasteDataAdd(parser.getCData("data"))
                    Else
                        ' 検索結果
                        ' vbtab区切り
                        pageNo = CInt(parser.getCData("rowCount"))
                        pageNo = pageNo + cDoc.GetDspRsGyoSuu()
                        cDoc.SetDspRsGyoSuu(pageNo)
                        SetPasteDataAdd(parser.getCData("data"))
                    End If
                    pageNo = CInt(parser.getCDataEx("next", 0))
                    ret = pageNo
                    Exit Do
                End If
                ret = -1
            Catch E1 As Exception
                ExceptionMessageDisplay(E1, 0)
                ret = -909
            End Try
            Exit Do
        Loop
        Return ret
    End Function
#End Region

#Region "CSVファイル作成用 RS-DBI 処理"
    ''' <summary>
    ''' Asks the server to build a CSV file from the current document's conditions and stores the
    ''' returned download URL in CsvFileName. It uses the same WHERE, LINK, HAVING and NULL lines as
    ''' RsDBIExcute, but sends no row count and runs no item count check. Returns 0, -1 or -909.
    ''' </summary>
    Public Function RsDBIExcuteMakeFile() As Integer
        Dim xmlstr As String
        Dim ret_str As String
        Dim sts As String
        Dim cSearchSQL() As String
        Dim ret As Integer
        Dim e As Exception

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        timeoutRate = AppClass.cSub.GetSystemRsTimeOutRate()
        AppClass.cSub.MdiCancelId = 3
        ApiRcnt = 0
        Do
            xmlstr = cDoc.YoushikiFileWrite2(0)

            ' The CSV type line follows the form output and comes before the condition lines.
            xmlstr = xmlstr & RS_TYPE & "CSV" & vbCrLf
            ret_str = cDoc.GetMeisaiSearch()
            If InStr(ret_str, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                cSearchSQL = Split(ret_str, vbTab & AppClass.cSub.GetSystemCondDelmit)
                xmlstr = xmlstr & RS_WHERE & cSearchSQL(0) & vbCrLf
                xmlstr = xmlstr & RS_LINK & cSearchSQL(1) & vbCrLf
            Else
                xmlstr = xmlstr & RS_WHERE & ret_str & vbCrLf
            End If
            ret_str = cDoc.SearchCalConditionConvertLink(cDoc.GetSumSearchCal, 1, 11)
            If InStr(ret_str, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                cSearchSQL = Split(ret_str, vbTab & AppClass.cSub.GetSystemCondDelmit)
                xmlstr = xmlstr & RS_HAVING & cSearchSQL(0) & vbCrLf
                xmlstr = xmlstr & RS_HLINK & cSearchSQL(1) & vbCrLf
            End If
            If cDoc.GetNullDispReplace.Length Then
                xmlstr = xmlstr & RS_REPLACE_NULL & cDoc.GetNullDispReplace() & vbCrLf
            End If
            Try
                ret_str = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_CLDBIFILE, xmlstr)
                If ret_str.Length Then
                    parser.create(ret_str)
                    sts = parser.getCData("status")
                    If sts.Length Then
                        If RsApiErrorMsgDisplay(sts) = True Then Continue Do
                        ret = -1
                        Exit Do
                    End If
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))
                    AppClass.cSub.CsvFileName = parser.getCData("downloadUrl")
                    ret = 0
                    Exit Do
                End If
                ret = -1
            Catch E1 As Exception
                ExceptionMessageDisplay(E1, 0)
                ret = -909
            End Try
            Exit Do
        Loop
        timeoutRate = 1
        AppClass.cSub.MdiCancelId = 0
        Cursor.Current = preCursor
        Return ret
    End Function
#End Region

#Region "RS エラーメッセージ"
    ''' <summary>
    ''' Asks the server for the message text of a status code in the given locale and returns the
    ''' reply's "dirList" CDATA. An empty reply, an exception, or an error status that
    ''' RsApiErrorMsgDisplay does not flag all give an empty string.
    ''' </summary>
    Private Function RsErrorMsg(ByVal err As String, ByVal loc As String) As String
        Dim xmlstr As String
        Dim ret_str As String
        Dim sts As String
        Dim e As Exception

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        xmlstr = RS_LOCALE & loc & vbCrLf
        xmlstr = xmlstr & RS_STATUS & err & vbCrLf
        Try
            ret_str = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_ERRMSG, xmlstr)
            If ret_str.Length Then
                parser.create(ret_str)
                sts = parser.getCData("status")
                If sts.Length Then
                    If RsApiErrorMsgDisplay(sts) = True Then Exit Try
                    xmlstr = ""
                    Exit Try
                End If
                xmlstr = parser.getCData("dirList")
                Exit Try
            End If
            xmlstr = ""
        Catch E1 As Exception
            ExceptionMessageDisplay(E1, 0)
            xmlstr = ""
        End Try
        Cursor.Current = preCursor
        Return xmlstr
    End Function
#End Region

#Region "RS エラーメッセージ出力"
    ''' <summary>
    ''' Records the status in ApiReturn and shows it to the user. P0040 is the server timeout; any
    ''' other code is shown as "code: message". The result is the local timeout flag, which starts
    ''' False, and callers resend their request only when it is True.
    ''' </summary>
    Private Function RsApiErrorMsgDisplay(ByVal err As String) As Boolean
        Dim msg_str As String
        Dim msg As String
        Dim timeout As Boolean

        timeout = False
        ApiReturn = err
        If err.Equals("P0040") Then
            ' ServerTimeout is set to 1 after the first P0040 is handled, so later P0040 replies
            ' skip the message, the form closing and the logout.
            If AppClass.cSub.ServerTimeout = 0 Then
                ' RS タイムアウトエラー
                msg_str = parser.getCData("message")
                ' CompareMethod.Text makes the replacement case-insensitive, starting at position
                ' 1 with a count of -1 so every "<br>" becomes a line break.
                msg_str = Replace(msg_str, "<br>", vbCrLf, 1, -1, CompareMethod.Text)
                MsgBox(msg_str & vbCrLf & AppClass.cSub.GetDrsumString("MSG_105"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                AppClass.cSub.ServerTimeout = 1
                ' ConnectTimeoutP is 1 only while every form is being closed, and the logout comes
                ' after the forms are gone.
                AppClass.cSub.ConnectTimeoutP = 1
                AppClass.frmUtility.AllFormClose(1)
                AppClass.cSub.ConnectTimeoutP = 0
                RsLogout()
            End If
            ApiReturn = err
        Else
            msg = ""
            ' A failure while reading or showing the message is reported without leaving the
            ' function, so the C1140 handling still runs.
            Try
                msg = parser.getCData("message")
                If msg.Length Then
                    msg_str = msg
                    msg_str = Replace(msg_str, "<br>", vbCrLf, 1, -1, CompareMethod.Text)
                    MsgBox(err & ": " & msg_str, MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(err & ": ", MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                End If
            Catch e As Exception
                ExceptionMessageDisplay(e, 0)
            End Try

            ' For C1140 the document's sort control info is reset after the message.
            If err.Equals(C1140) Then
                cDoc.SSortCtlInfoReset()
            End If
        End If

        Return timeout
    End Function
#End Region

#Region "RS 実行"
    ''' <summary>
    ''' Sends one command and returns the raw reply text, or an empty string on any exception. The
    ''' request is a header (access code line only when Id is 1, then locale, version, client IP
    ''' address and edition or Excel version), followed by requestStr and finally the job line.
    ''' GetSystemDComp selects which of the two service clients is used. Both clients use the system
    ''' timeout multiplied by timeoutRate.
    ''' </summary>
    Private Function Rsexecute(ByVal Id As Integer, ByVal Url As String, ByVal cmd As String, ByVal requestStr As String) As String
        Dim ret_str As String
        Dim org_str As String
        Dim e As System.Exception
        Dim web As System.Net.WebException
        Dim job As String
        Dim mdi_cancel_id As Integer

        ApiReturn = ""
        ' CMD_MSFCTL takes its job status from the multi-document and every other command from the
        ' current document. A job line is added only when that status is non-empty.
        If cmd.Equals(CMD_MSFCTL) Then
            job = AppClass.cMDoc.LinkFileJobStatus
        Else
            job = cDoc.LinkFileJobStatus
        End If
        If job.Length Then
            job = RS_JOB & job & vbCrLf
        End If
        Try
            If AppClass.cSub.GetSystemDComp Then
                requester2 = New cRSAddinServiceComp.RSAddinServiceServiceComp
                requester2.Url = Url

                requester2.Timeout = AppClass.cSub.GetSystemRsTimeOut() * timeoutRate

                reqBusy = True
                ret_str = ""
                If Id = 1 Then
                    ' With no stored access code the tag is still sent, with an empty value.
                    If cClientSettings.Instance.AccessCode.Length = 0 Then
                        ret_str = RS_ACD & vbCrLf
                    Else
                        ret_str = RS_ACD & cClientSettings.Instance.AccessCode & vbCrLf
                    End If
                End If

                ret_str = ret_str & RS_LOCALE & AppClass.cSub.GetSystemDispLocal() & vbCrLf
                ' A non-empty ApiUseVersion is sent instead of the system version.
                If AppClass.cSub.ApiUseVersion.Length = 0 Then
                    ret_str = ret_str & RS_VERSION & AppClass.cSub.GetSystemVersion() & vbCrLf
                Else
                    ret_str = ret_str & RS_VERSION & AppClass.cSub.ApiUseVersion & vbCrLf
                End If
                ret_str = ret_str & RS_CLIPAD & AppClass.cSub.MeIPAddress & vbCrLf
                ret_str = ret_str & GetEditionOrExcelVersion()
                ' IeProxy is put in front of the command name for this client.
                ret_str = requester2.execute(AppClass.cSub.IeProxy & cmd, ret_str & requestStr & job)
                reqBusy = False
                requester2.Dispose()
            Else
                service1 = New jp.netvolante.aa0.lornevio.execute
                requester1 = New jp.netvolante.aa0.lornevio.V3ExcelService
                requester1.Url = Url

                requester1.Timeout = AppClass.cSub.GetSystemRsTimeOut() * timeoutRate

                ' reqBusy is True while the service call is running.
                reqBusy = True
                ret_str = ""
                If Id = 1 Then
                    If cClientSettings.Instance.AccessCode.Length = 0 Then
                        ret_str = RS_ACD & vbCrLf
                    Else
                        ret_str = RS_ACD & cClientSettings.Instance.AccessCode & vbCrLf
                    End If
                End If
                ret_str = ret_str & RS_LOCALE & AppClass.cSub.GetSystemDispLocal() & vbCrLf
                If AppClass.cSub.ApiUseVersion.Length = 0 Then
                    ret_str = ret_str & RS_VERSION & AppClass.cSub.GetSystemVersion() & vbCrLf
                Else
                    ret_str = ret_str & RS_VERSION & AppClass.cSub.ApiUseVersion & vbCrLf
                End If
                ret_str = ret_str & RS_CLIPAD & AppClass.cSub.MeIPAddress & vbCrLf
                ret_str = ret_str & GetEditionOrExcelVersion()
                ' This client carries the command and the full request text in an execute object
                ' and reads the reply from its return member.
                service1.command = cmd
                service1.requestString = ret_str & requestStr & job
                response1 = requester1.execute(service1)
                ret_str = response1.[return]
                reqBusy = False
                requester1.Dispose()
            End If
        Catch E1 As Exception
            ExceptionMessageDisplay(E1, 1)
            ret_str = ""
            web = TryCast(E1, System.Net.WebException)
            ' Only a WebException with Timeout status triggers a cancel. Cancel ids 1 and 3 send
            ' the MDI cancel and id 2 the join cancel, but only when SysRunCancelWindow is 0.
            ' MdiCancelId is then cleared so a later timeout does not send the cancel again.
            If web IsNot Nothing AndAlso web.Status = WebExceptionStatus.Timeout Then
                If AppClass.cSub.MdiCancelId <> 0 Then
                    If cClientSettings.Instance.SysRunCancelWindow = 0 Then
                        If AppClass.cSub.MdiCancelId = 1 Or AppClass.cSub.MdiCancelId = 3 Then RsMDIExcuteCancel()
                        If AppClass.cSub.MdiCancelId = 2 Then RsJoinMDIExcuteCancel()
                    End If
                    AppClass.cSub.MdiCancelId = 0
                End If
            End If
        End Try
        Return ret_str
    End Function
#End Region

#Region "MDI 実行（スレッド）"
    ''' <summary>
    ''' Runs the main MDI aggregation: it builds the request from the current document, sends it on
    ''' a worker thread while keeping the UI message loop running, and loads the returned counts,
    ''' indexes, removal lists, actions, attributes, version and filter results into cDoc before
    ''' pasting the data and any later pages. Returns 0, -1, -120010 for C5300, or -909 when the
    ''' worker reports failure or parsing throws.
    ''' </summary>
    Public Function RsMDIExcuteThread() As Integer
        Dim xmlstr As String
        Dim ret_str As String
        Dim sts As String
        Dim cSearchSQL() As String
        Dim ret As Integer
        Dim rcnt As Integer
        Dim cSts() As String
        Dim EaRows As Integer
        Dim filterSearch As String = ""

        AppClass.cSub.MdiCancelId = 1
        ApiRcnt = 0

        Do
            ' Display control info and the post-script setting are prepared before the form is
            ' written into the request.
            cDoc.DispCtlInfoMake()
            cDoc.SetPostScriptSet()
            ' With no pending filter search, the filter details are cleared and the condition
            ' comes from GetCLMDIConditionMake. A pending filter search is used once and cleared,
            ' and SetFilterDetailsAfter records which source was used.
            If cDoc.GetFilterSearch().Length = 0 Then
                cDoc.SetFilterDetails("")
            End If
            xmlstr = cDoc.YoushikiFileWrite2(0)
            If cDoc.GetFilterSearch.Length = 0 Then
                ret_str = cDoc.GetCLMDIConditionMake
                cDoc.SetFilterDetailsAfter(False)
            Else
                ret_str = cDoc.GetFilterSearch()
                filterSearch = ret_str
                cDoc.SetFilterSearch("")
                cDoc.SetFilterDetailsAfter(True)
            End If
            If InStr(ret_str, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                cSearchSQL = Split(ret_str, vbTab & AppClass.cSub.GetSystemCondDelmit)
                xmlstr = xmlstr & RS_WHERE & cSearchSQL(0) & vbCrLf
                xmlstr = xmlstr & RS_LINK & cSearchSQL(1) & vbCrLf
            Else
                xmlstr = xmlstr & RS_WHERE & ret_str & vbCrLf
            End If
            ret_str = cDoc.SearchCalConditionConvertLink(cDoc.GetSumSearchCal, 1, 11)
            If InStr(ret_str, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                cSearchSQL = Split(ret_str, vbTab & AppClass.cSub.GetSystemCondDelmit)
                xmlstr = xmlstr & RS_HAVING & cSearchSQL(0) & vbCrLf
                xmlstr = xmlstr & RS_HLINK & cSearchSQL(1) & vbCrLf
            End If

            'フィルタ操作をクリア
            cDoc.SetFilterSortData("")
            cDoc.SetFilterSortId(0)

            If cDoc.GetNullDispReplace.Length Then
                xmlstr = xmlstr & RS_REPLACE_NULL & cDoc.GetNullDispReplace() & vbCrLf
            End If

            ' The final request text is kept in MdiCancelData alongside MdiCancelId 1.
            AppClass.cSub.MdiCancelData = xmlstr

            ' The worker reads the URL, command and request from these fields, sets Tres to the
            ' reply and then sets Treq to True. Both are reset before the thread starts so a
            ' previous run's result cannot end the wait early.
            Turi = cClientSettings.Instance.Address & RS_SVC
            Tcmd = CMD_CLMDI
            Tstr = xmlstr
            Treq = False
            Tres = ""
            thrd = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf RsexecuteThread))
            thrd.Start()
            ' The wait checks Treq every 100 ms and calls DoEvents, so the window keeps painting
            ' while the request runs.
            Do
                If Treq = True Then
                    Exit Do
                End If
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            Loop
            thrd.Abort()
            ' A Tres of "-909" is the worker's failure marker and skips parsing.
            If Not Tres = "-909" Then
                Try
                    parser.create(Tres)
                    sts = parser.getCData("status")
                    If sts.Length Then
                        If RsApiErrorMsgDisplay(sts) = True Then
                            ' The one-shot filter search is put back before resending, so the
                            ' rebuilt request uses the same condition.
                            If filterSearch.Length <> 0 Then cDoc.SetFilterSearch(filterSearch)
                            Continue Do
                        End If
                        ret = -1
                        If sts.Equals("C5300") Then
                            ret = -120010
                        End If
                        Exit Do
                    End If
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                    ' The EA and RS totals are stored as received, while rowCount and colCount
                    ' below get +1; for example, rowCount 49 is stored as 50.
                    EaRows = CInt(parser.getCData("EARows"))
                    cDoc.SetDspEaTGyoSuu(EaRows)
                    EaRows = CInt(parser.getCData("EACols"))
                    cDoc.SetDspEaTRetuSuu(EaRows)
                    EaRows = CInt(parser.getCData("RSRows"))
                    cDoc.SetDspEaGyoSuu(EaRows)
                    EaRows = CInt(parser.getCData("RSCols"))
                    cDoc.SetDspEaRetuSuu(EaRows)

                    rcnt = CInt(parser.getCData("rowCount")) + 1
                    cDoc.SetDspRsGyoSuu(rcnt)
                    rcnt = CInt(parser.getCData("colCount")) + 1
                    cDoc.SetDspRsRetuSuu(rcnt)
                    rcnt = CInt(parser.getCData("CRSTotalRows"))
                    cDoc.SetCrsTotLow(rcnt)
                    rcnt = CInt(parser.getCData("CRSSumedRows"))
                    cDoc.SetCrsObjLow(rcnt)
                    ret_str = parser.getCData("colIndex")
                    ' Mid from position 3 drops the first two characters of each index string
                    ' before storing it.
                    cDoc.SetControlData(2, Microsoft.VisualBasic.Mid(ret_str, 3))
                    ret_str = parser.getCData("rowIndex")
                    cDoc.SetControlData(1, Microsoft.VisualBasic.Mid(ret_str, 3))
                    ret_str = parser.getCData("rankSortIndex")
                    cDoc.SetRankSortIndex(ret_str)
                    ret_str = parser.getCData("totalTime")
                    cDoc.SetDRSRunTime(ret_str)
                    ret_str = parser.getCData("drsumTime")
                    cDoc.SetDSoapTime(ret_str)
                    'セルの検索の行列削除方向、行列削除対象追加
                    ret_str = parser.getCDataEx("removeLineDirection", "0")
                    AppClass.cSub.SpcDelId = CInt(ret_str)
                    ret_str = parser.getCDataEx("removeColIndex", "")
                    AppClass.cSub.ColSpcDelList = ret_str
                    If AppClass.cSub.SpcDelId = 2 Then
                        ret_str = parser.getCDataEx("removeRowIndex", "")
                        AppClass.cSub.RowSpcDelList = ret_str
                    End If
                    ret_str = parser.getCDataEx("rowAction", "")
                    cDoc.SetMdiActionRowData(ret_str)
                    ret_str = parser.getCDataEx("colAction", "")
                    cDoc.SetMdiActionColData(ret_str)
                    ret_str = parser.getCDataEx("sumAction", "")
                    cDoc.SetMdiActionSumData(ret_str)
                    ret_str = parser.getCDataEx("sumTitleAction", "")
                    cDoc.SetMdiActionSumTitle(ret_str)
                    ret_str = parser.getCDataEx("rowAttr", "")
                    cDoc.SetMdiMasterRowItem(ret_str)
                    ret_str = parser.getCDataEx("colAttr", "")
                    cDoc.SetMdiMasterColItem(ret_str)
                    ' SetSpaceRowDelete(1) is set on every successful reply.
                    cDoc.SetSpaceRowDelete(1)
                    ret_str = parser.getCDataEx("dbVerName", "")
                    cDoc.SetResDBVersion(ret_str)
                    ret_str = parser.getCDataEx("dbVersion", "")
                    cDoc.SetEAVersion(ret_str)
                    ret_str = parser.getCDataEx("warning", "")
                    cDoc.SetResWarning(ret_str)
                    ' Cache time and filter results are read only outside the Express edition.
                    If AppClass.cSub.IsDatalizerExpress() = False Then
                        ret_str = parser.getCDataEx("cacheDataTime", "")
                        cDoc.SetResCacheDataTime(ret_str)
                        ret_str = parser.getCDataEx("filterResult", "")
                        cDoc.SetResFilterResult(ret_str)
                        ret_str = parser.getCDataEx("filterOutput", "")
                        ' filterOutput is "first,second": a missing value becomes "0,-1" and an
                        ' empty second part becomes -1, so "3," is stored as 3 and -1.
                        If ret_str.Length = 0 Then
                            ret_str = "0,-1"
                        End If
                        cSts = Split(ret_str, ",")
                        cDoc.SetResFilterOutput1(CInt(cSts(0)))
                        If cSts(1).Length = 0 Then
                            cSts(1) = "-1"
                        End If
                        cDoc.SetResFilterOutput2(CInt(cSts(1)))
                    End If


                    ret_str = parser.getCData("data")

                    SetPasteData(ret_str)
                    ' Remaining pages come through RsMdiDbiNextListThread with Id 1 until it
                    ' returns 0 or a negative code; the result is then set to 0.
                    rcnt = CInt(parser.getCDataEx("next", 0))
                    If rcnt = 1 Then
                        ret_str = parser.getCData("workFile")
                        Do
                            ret = RsMdiDbiNextListThread(1, ret_str)
                        Loop While ret > 0
                    End If
                    ret = 0
                    Exit Do
                Catch E1 As Exception
                    ExceptionMessageDisplay(E1, 0)
                    ret = -909
                End Try
                Exit Do
            Else
                ret = -909
                Exit Do
            End If
        Loop

        ' The up/down id and the cancel id are cleared on every exit from the loop.
        cDoc.SetDUpDownId(0)
        AppClass.cSub.MdiCancelId = 0
        Return ret
    End Function
#End Region

End Class
