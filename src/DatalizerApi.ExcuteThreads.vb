' Sends aggregation, detail-list, CSV-file, SQL-function and guide-data requests to the server
' service and loads the XML replies into the current document and into cSub settings. Four of the
' methods work the same way. Each builds a text request, puts it with the address and command into
' the shared fields Turi, Tcmd and Tstr, starts RsexecuteThread on a new thread, and pumps window
' messages every 100 ms until Treq turns True, then parses Tres. In those four, a Tres of "-909"
' or an exception gives -909, and a status code gives -1 unless RsApiErrorMsgDisplay returns True,
' which jumps to RE_EXEC and resends the whole request. When a reply says more data follows,
' RsMdiDbiNextListThread is called repeatedly to append the remaining chunks. The two list getters
' instead call Rsexecute directly.
Imports System.Xml

Partial Public Class DatalizerApi
    Inherits DataPaste

    '---------------------------------------------------------------
    '    Function:  MDI結合実行 
    '---------------------------------------------------------------
    Public Function RsMDIJoinExcuteThread() As Integer
        ' Joins up to four open documents that match multi-file list entries into one server
        ' aggregation request, then hands the per-document result figures back to them. Returns 0
        ' on success and -1 for a server status error, or -120010 when that status is C5300.
        ' Returns -908 when fewer than two documents match or no data comes back, and -909 when no
        ' reply arrives or parsing throws. MdiCancelId is 2 while it runs and goes back to 0 at
        ' the end.
        Me.AppClass.cSub.MdiCancelId = 2
        Dim Cond As String
        Dim Value As Integer
        ' The array has one slot more than the list count because a VB upper bound is inclusive.
        ' Slot icnt always belongs to list entry icnt, which later lets the reply's 1-based result
        ' index address the right document.
        Dim doc(Me.AppClass.cMDoc.GetMultiInfoFileListCount) As Document
        Dim mti As CommonTypeDef.MultiFileListInfo ' MDIファイル・情報管理            2010/04/20 Add
        Dim icnt, jcnt, rcnt As Integer
        Dim nodey As System.Xml.XmlNode
        Dim nodel As System.Xml.XmlNodeList
        Dim lindx As Integer
        Dim Itemp, Stemp As String
        Dim bsaved As Boolean

        ' Every slot starts empty, so skipped or unmatched entries stay Nothing and the later
        ' loops ignore them.
        For icnt = 0 To UBound(doc)
            doc(icnt) = Nothing
        Next

        rcnt = 0
        ' For each entry flagged Execute = "1", the open documents are scanned for one whose file
        ' id equals the entry's file name. rcnt counts how many entries found a match.
        For icnt = 0 To Me.AppClass.cMDoc.GetMultiInfoFileListCount - 1
            '2010/04/20 ADD START
            mti = Me.AppClass.cMDoc.GetMultiInfoFileList(icnt)
            '2010/04/20 ADD END
            If mti.Execute.Equals("1") Then			'2010/04/20 Mod
                'ファイルチェックをします
                For jcnt = 0 To Me.AppClass.GetDocumentCount - 1
                    ' The candidate is stored first and cleared again on a mismatch. After the
                    ' inner loop the slot holds either the matching document or Nothing.
                    doc(icnt) = Me.AppClass.GetDocument(jcnt)
                    If mti.FileName.Equals(doc(icnt).GetFileId) Then		'2010/04/20 Mod
                        rcnt = rcnt + 1
                        Exit For
                    End If
                    doc(icnt) = Nothing
                Next
            End If
        Next


        ' A join needs at least two matched documents. Otherwise a message is shown and -908 is
        ' returned without contacting the server.
        If rcnt >= 2 Then

            ' Zeroed only once per call, not per retry, so whatever it counts spans every pass of
            ' the loop below.
            ApiRcnt = 0

            ' Each pass builds and sends the full request. Only a retry through RE_EXEC runs the
            ' loop again; every other path leaves with Exit Do.
            Do

                Cond = RS_START & Environment.NewLine
                Cond = Cond & RS_INFO & Me.AppClass.cMDoc.MultiInfoMakeXml & Environment.NewLine
                ' Both branches leave the loop, so only the first matched document decides whether
                ' a null replacement is sent, even when later ones have one.
                For icnt = 0 To UBound(doc)
                    If doc(icnt) Is Nothing = False Then
                        If doc(icnt).GetNullDispReplace.Length = 0 Then
                            Exit For
                        Else
                            Cond = Cond & RS_REPLACE_NULL & doc(icnt).GetNullDispReplace & Environment.NewLine
                            Exit For
                        End If
                    End If
                Next
                Cond = Cond & RS_END & Environment.NewLine

                ' rcnt is reused here to count the document blocks added to the request.
                rcnt = 0
                For icnt = 0 To UBound(doc)
                    If doc(icnt) Is Nothing = False Then
                        ' The saved flag is captured before the preparation calls below and
                        ' restored afterwards. Whatever those calls do to it, building the request
                        ' leaves the document's saved state as it was.
                        bsaved = doc(icnt).GetDocumentSaved			'V2.5.7 save
                        '2010/04/20 ADD START
                        mti = Me.AppClass.cMDoc.GetMultiInfoFileList(icnt)
                        '2010/04/20 ADD END

                        If mti.SearchData.Length <> 0 Then
                            ' A non-empty search expression from the list entry replaces the
                            ' document's own before its display and filter state is rebuilt.
                            doc(icnt).SetSearchCal(mti.SearchData)				'2010/04/20 Mod
                        End If
                        '絞込みの検索式を取得
                        doc(icnt).DispCtlInfoMake()
                        doc(icnt).SetPostScriptSet()
                        doc(icnt).SetFilterDetails("")

                        Cond = Cond & RS_START & Environment.NewLine
                        ' Each document block starts with its format definition, followed by its
                        ' WHERE and HAVING parts and a closing RS_END.
                        Cond = Cond & doc(icnt).YoushikiFileWrite2(0)

                        ' With no pending filter search, the condition is built from the document
                        ' and the after-filter mode is 0. Otherwise the pending filter search is
                        ' used, cleared after reading, and the mode is 1.
                        If doc(icnt).GetFilterSearch.Length = 0 Then
                            Itemp = doc(icnt).GetCLMDIConditionMake()
                            doc(icnt).SetFilterDetailsAfter(0)
                        Else			'V2.5.2
                            Itemp = doc(icnt).GetFilterSearch
                            doc(icnt).SetFilterSearch("")
                            doc(icnt).SetFilterDetailsAfter(1)
                        End If

                        ' A condition holding a tab plus the system delimiter has a WHERE part and
                        ' a link part. For example, "A=1" + tab + delimiter + "L1" sends WHERE A=1
                        ' and LINK L1. Only the first two pieces are sent. Without the delimiter
                        ' the whole text becomes the WHERE line.
                        If InStr(Itemp, vbTab & Me.AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                            Dim Caln() As String
                            Caln = Split(Itemp, vbTab & Me.AppClass.cSub.GetSystemCondDelmit)
                            Cond = Cond & RS_WHERE & Caln(0) & Environment.NewLine
                            Cond = Cond & RS_LINK & Caln(1) & Environment.NewLine

                        Else
                            Cond = Cond & RS_WHERE & Itemp & Environment.NewLine
                        End If

                        ' The summary search is converted the same way, but HAVING and HLINK lines
                        ' are written only when the delimiter is present. A condition without it
                        ' adds nothing to the block.
                        Itemp = doc(icnt).SearchCalConditionConvertLink(doc(icnt).GetSumSearchCal, 1, 11)
                        If InStr(Itemp, vbTab & Me.AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                            Dim Caln() As String
                            Caln = Split(Itemp, vbTab & Me.AppClass.cSub.GetSystemCondDelmit)
                            Cond = Cond & RS_HAVING & Caln(0) & Environment.NewLine
                            Cond = Cond & RS_HLINK & Caln(1) & Environment.NewLine
                        End If
                        doc(icnt).SetFilterSortData("")
                        doc(icnt).SetFilterSortId(0)

                        doc(icnt).SetDocumentSaved(bsaved)		'V2.5.7 save

                        Cond = Cond & RS_END & Environment.NewLine

                        rcnt = rcnt + 1
                        ' At most four document blocks go into one request, so further matched
                        ' documents are left out.
                        If rcnt = 4 Then
                            Exit For
                        End If
                    End If
                Next

                ' These shared fields are the hand-off to RsexecuteThread. Treq and Tres are
                ' cleared so the wait loop cannot act on a previous reply.
                Turi = cClientSettings.Instance.Address & RS_SVC
                Tcmd = CMD_CLMDIJOIN
                Tstr = Cond
                Treq = False
                Tres = ""

                thrd = New System.Threading.Thread(AddressOf RsexecuteThread)
                thrd.Start()						' スレッド開始

                ' Polls every 100 ms while pumping window messages so the form keeps responding.
                ' The wait has no limit of its own and ends only when Treq becomes True.
                Do
                    If Treq = True Then
                        Exit Do
                    End If
                    Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                Loop
                ' The worker is aborted once the reply flag is seen; Tres is read only after that.
                thrd.Abort()


                ' A Tres of "-909" marks a failed exchange and becomes -909 without any parsing.
                If Tres <> "-909" Then
                    Try
                        parser.create(Tres)
                        Stemp = parser.getCData("status")
                        '    'エラーの場合
                        If Stemp.Length <> 0 Then
                            '単票エラーメッセージ表示
                            If RsApiErrorMsgDisplay(Stemp) Then GoTo RE_EXEC
                            ' Status C5300 gets its own return code, -120010; any other status
                            ' gives -1.
                            Value = -1
                            If Stemp.Equals("C5300") Then
                                Value = -120010
                            End If
                            Exit Do
                        End If

                        ' The access code from the reply is stored both in the client settings and
                        ' on the current document.
                        cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                        cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                        parserJoin = New XMLParser
                        nodel = parser.getCDataNodeList("result")

                        For lindx = 0 To nodel.Count - 1
                            nodey = nodel.Item(lindx)
                            If nodey Is Nothing = False Then
                                ' The first attribute is a 1-based position in the doc array, so
                                ' an attribute of 2 addresses doc(1). The text is converted to
                                ' Integer implicitly.
                                rcnt = nodey.Attributes.Item(0).Value
                                rcnt = rcnt - 1
                                Itemp = nodey.InnerXml
                                ' The inner XML is wrapped in a result root so parserJoin can
                                ' parse it as a document of its own.
                                Itemp = "<result>" & Itemp & "</result>"
                                parserJoin.create(Itemp)

                                'EA用データの最大行数
                                Value = parserJoin.getCDataEx("EARows", "0")
                                ' Each count element is read with a default of "0" and stored on
                                ' the document the result node addresses.
                                doc(rcnt).SetDspEaTGyoSuu(Value)
                                'EA用データの最大列数
                                Value = parserJoin.getCDataEx("EACols", "0")
                                doc(rcnt).SetDspEaTRetuSuu(Value)
                                'EA用データの条件抽出後の行数
                                Value = parserJoin.getCDataEx("RSRows", "0")
                                doc(rcnt).SetDspEaGyoSuu(Value)
                                'EA用データの条件抽出後の列数
                                Value = parserJoin.getCDataEx("RSCols", "0")
                                doc(rcnt).SetDspEaRetuSuu(Value)
                                'CRS後の総行数
                                Value = parserJoin.getCDataEx("CRSTotalRows", "0")
                                doc(rcnt).SetCrsTotLow(Value)
                                'CRS後の集計クロス後の行数
                                Value = parserJoin.getCDataEx("CRSSumedRows", "0")
                                doc(rcnt).SetCrsObjLow(Value)

                                '処理時間
                                Itemp = parserJoin.getCDataEx("totalTime", "")
                                doc(rcnt).SetDRSRunTime(Itemp)
                                Itemp = parserJoin.getCDataEx("drsumTime", "")
                                doc(rcnt).SetDSoapTime(Itemp)

                                'RSバージョン情報
                                Itemp = parser.getCDataEx("dbVerName", "")
                                ' The version strings set here and below come from the outer
                                ' parser, not parserJoin, so every joined document receives the
                                ' same values.
                                doc(rcnt).SetResDBVersion(Itemp)

                                Itemp = parser.getCDataEx("dbVersion", "")
                                doc(rcnt).SetEAVersion(Itemp)

                                'ワーニング情報
                                Itemp = parserJoin.getCDataEx("warning", "")
                                doc(rcnt).SetResWarning(Itemp)


                                ' Cache time and filter output are skipped entirely when
                                ' IsDatalizerExpress is True, leaving those document values
                                ' unchanged.
                                If Me.AppClass.cSub.IsDatalizerExpress = False Then				'V2.5.2
                                    'キャッシュデータ更新日時
                                    Itemp = parserJoin.getCDataEx("cacheDataTime", "")
                                    doc(rcnt).SetResCacheDataTime(Itemp)

                                    'フィルタ結果
                                    Itemp = parserJoin.getCDataEx("filterResult", "")
                                    doc(rcnt).SetResFilterResult(Itemp)

                                    'フィルタブロック名１，行数
                                    Itemp = parserJoin.getCDataEx("filterOutput", "")
                                    ' filterOutput has the form "count,flag". An empty value
                                    ' becomes "0,-1", and an empty second part becomes -1, so "3,"
                                    ' gives output1 = 3 and output2 = -1.
                                    If Itemp.Length = 0 Then
                                        Itemp = "0,-1"
                                    End If
                                    Dim FilterOut1() As String
                                    FilterOut1 = Split(Itemp, ",")
                                    doc(rcnt).SetResFilterOutput1(CInt(FilterOut1(0)))
                                    If FilterOut1(1).Length = 0 Then
                                        FilterOut1(1) = "-1"
                                    End If
                                    doc(rcnt).SetResFilterOutput2(CInt(FilterOut1(1)))

                                End If			'V2.5.2
                            End If
                        Next
                        ' parserJoin is created fresh for this reply and disposed after every
                        ' result node is read.
                        parserJoin.Dispose()

                        '(コントロール用の情報)
                        Itemp = parser.getCDataEx("colIndex", "")
                        ' Mid drops the first two characters of the column and row index strings.
                        ' Control data slot 2 takes the columns and slot 1 the rows.
                        cDoc.SetControlData(2, Mid(Itemp, 3))
                        Itemp = parser.getCDataEx("rowIndex", "")
                        cDoc.SetControlData(1, Mid(Itemp, 3))
                        'RS用データの最大行数
                        Value = CInt(parser.getCDataEx("rowCount", "0")) + 1
                        ' Row and column counts are stored one higher than the reply states, so a
                        ' rowCount of 10 becomes 11.
                        cDoc.SetDspRsGyoSuu(Value)
                        'RS用データの最大列数
                        Value = CInt(parser.getCDataEx("colCount", "0")) + 1
                        cDoc.SetDspRsRetuSuu(Value)
                        '行・列カットフラグ
                        Itemp = parser.getCDataEx("removeLineDirection", "0")			'V2.0.1
                        Me.AppClass.cSub.SpcDelId = Itemp
                        '削除対象カラム
                        Itemp = parser.getCDataEx("removeColIndex", "")			'V2.0.1
                        Me.AppClass.cSub.ColSpcDelList = Itemp
                        '削除対象行
                        If Me.AppClass.cSub.SpcDelId = 2 Then
                            ' The row removal list is read only when the removal direction is 2.
                            ' Otherwise RowSpcDelList keeps its previous value.
                            Itemp = parser.getCDataEx("removeRowIndex", "")
                            Me.AppClass.cSub.RowSpcDelList = Itemp
                        End If
                        '行アクション
                        Itemp = parser.getCDataEx("rowAction", "")
                        ' The row, column, summary and summary-title actions, then the row and
                        ' column master attributes, are stored on the document as received.
                        cDoc.SetMdiActionRowData(Itemp)
                        '列アクション
                        Itemp = parser.getCDataEx("colAction", "")
                        cDoc.SetMdiActionColData(Itemp)
                        '集計アクション
                        Itemp = parser.getCDataEx("sumAction", "")
                        cDoc.SetMdiActionSumData(Itemp)
                        '集計タイトルアクション
                        Itemp = parser.getCDataEx("sumTitleAction", "")
                        cDoc.SetMdiActionSumTitle(Itemp)

                        '行のマスター情報
                        Itemp = parser.getCDataEx("rowAttr", "")
                        cDoc.SetMdiMasterRowItem(Itemp)
                        '列のマスター情報
                        Itemp = parser.getCDataEx("colAttr", "")
                        cDoc.SetMdiMasterColItem(Itemp)

                        '空行・空列における削除を再設定する
                        cDoc.SetSpaceRowDelete(1)

                        Itemp = parser.getCDataEx("data", "")
                        ' Without data the call ends with -908, even though the status was clean.
                        If Itemp.Length <> 0 Then

                            ' ＣＳＶファイル作成 Start 2008/07/28
                            SetPasteData(Itemp)
                            Value = parser.getCDataEx("next", 0)
                            ' A next value of 1 means the rest is held in a server work file.
                            ' Chunks are fetched and appended until RsMdiDbiNextListThread returns
                            ' 0 or a negative code.
                            If Value = 1 Then
                                Itemp = parser.getCData("workFile")
                                Do
                                    Value = RsMdiDbiNextListThread(1, Itemp)
                                Loop While Value > 0
                            End If

                            ' Success is reported as 0 once the pasted data and any follow-up
                            ' chunks have been processed.
                            Value = 0
                        Else
                            Value = -908
                        End If

                        Exit Do

' Reached only by the GoTo after RsApiErrorMsgDisplay returns True. Falling through End Try goes
' back to the top of the outer Do, which rebuilds and resends the request.
RE_EXEC:
                    Catch ex As Exception
                        ' Any exception while parsing shows a message and ends the call with -909.
                        ExceptionMessageDisplay(ex, 0)
                        Value = -909
                        Exit Do
                    End Try
                Else
                    Value = -909
                    Exit Do
                End If

            Loop ' Do

            ' The data-format update flag is reset after every join attempt, successful or not,
            ' but not when the join was refused for too few documents.
            cDoc.SetDUpDownId(0) 'V2.3.7 'データフォーマット更新後フラグ

        Else
            MsgBox(AppClass.cSub.GetDrsumString("MSG_244"), vbExclamation, AppClass.cSub.GetDrsumString("MSG_000"))
            Value = -908
        End If

        ' Cancel id goes back to 0 on every exit path, including the refused join.
        Me.AppClass.cSub.MdiCancelId = 0
        RsMDIJoinExcuteThread = Value

    End Function

    ''' <summary>
    ''' Fetches detail rows for the current document from the server, pastes them and, when flagged,
    ''' pulls the remaining chunks. Id + 1 is passed to the format writer. Returns 0 on success, -1
    ''' on a status error, and -909 when the item-count check fails, no reply arrives or parsing
    ''' throws. While the request runs, MdiCancelId is 3 and timeoutRate is the configured rate;
    ''' both are reset at the end.
    ''' </summary>
    Public Function RsDBIExcuteThread(ByVal Id As Integer) As Integer

        Dim wlDspMaxRows As Integer
        Dim wlMax As Integer
        Dim Res As String
        Dim Value As Integer

        ' Detail types 1, 3 and 5 must pass MeisaiItemCountCheck first. If it fails, the method
        ' returns -909 before changing cancel id or timeout.
        If cDoc.GetMeisaiType = 1 Or cDoc.GetMeisaiType = 3 Or cDoc.GetMeisaiType = 5 Then
            If Me.AppClass.cSub.MeisaiItemCountCheck = False Then
                Return -909
            End If
        End If
        '--------------------------------------

        ' 単票再表示しながらＣＳＶ作成 Start 2008/07/28
        '   ||
        ' 単票再表示しながらＣＳＶ　パワープラス対応 Start 2008/09/04

        timeoutRate = AppClass.cSub.GetSystemRsTimeOutRate       ' Sv処理のタイムアウト待ち値(*60)
        Me.AppClass.cSub.MdiCancelId = 3

        ApiRcnt = 0

        Do

            '---------------------------------------------------------------
            'フォーマットとカレント行の取得
            ' Mod Start 2008/08/29
            Res = cDoc.YoushikiFileWrite3(0, Id + 1)
            ' Mod End 2008/08/29
            Res = Res & RS_MODE & "FIRST" & vbCrLf		'V3.0.1

            ' The requested row count is the document size capped at the visible row limit plus
            ' two. RowCountMax 30 caps a 100-row size at 32. Detail types 2 and 4 lift the cap to
            ' 999999999 so all rows come back.
            wlMax = cDoc.GetDSizeLow()

            '  上下１ページ割と指定して戻すようにする
            wlDspMaxRows = AppClass.cSub.RowCountMax + 2
            AppClass.cSub.GetDispListIndexId(1, wlDspMaxRows, "A2")
            '------------------

            If wlMax > wlDspMaxRows Then
                wlMax = wlDspMaxRows
            End If
            ' ＣＳＶ時は指定行数戻すだけ
            If cDoc.GetMeisaiType = 2 Or cDoc.GetMeisaiType = 4 Then
                wlMax = 999999999
            End If

            Res = Res & RS_ROWCOUNT & wlMax & Environment.NewLine

            ' Only type 2 asks for CSV output; type 4 is uncapped but is sent without a type line.
            If cDoc.GetMeisaiType = 2 Then
                Res = Res & RS_TYPE & "CSV" & vbCrLf
            End If

            ' 単票再表示しながＣＳＶ作成 End 2008/07/28
            ' 単票再表示しながＣＳＶ作成　パワープラス対応 End 2008/09/04

            ' 明細のソート検索取得
            Dim Caln As String
            Dim Conda() As String

            Caln = cDoc.GetMeisaiSearch

            ' The same WHERE/LINK split as in the join request: the detail search text is sent
            ' whole, or as two pieces when it holds a tab plus the system delimiter.
            If InStr(Caln, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                Conda = Split(Caln, vbTab & AppClass.cSub.GetSystemCondDelmit)
                Res = Res & RS_WHERE & Conda(0) & Environment.NewLine
                Res = Res & RS_LINK & Conda(1) & Environment.NewLine
            Else
                Res = Res & RS_WHERE & Caln & Environment.NewLine
            End If

            ' HAVING lines are sent only when the converted summary condition contains the
            ' delimiter.
            Caln = cDoc.SearchCalConditionConvertLink(cDoc.GetSumSearchCal, 1, 11)

            If InStr(Caln, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                Conda = Split(Caln, vbTab & AppClass.cSub.GetSystemCondDelmit)
                Res = Res & RS_HAVING & Conda(0) & Environment.NewLine
                Res = Res & RS_HLINK & Conda(1) & Environment.NewLine
            End If

            ' 空欄置き換え
            If cDoc.GetNullDispReplace.Length <> 0 Then
                Res = Res & RS_REPLACE_NULL & cDoc.GetNullDispReplace & Environment.NewLine
            End If			'V3.0.1 20150316 追加

            '途中更新のため
            Me.AppClass.cSub.MdiCancelData = Res


            ' The same hand-off as the join: shared fields set, Treq and Tres cleared, worker
            ' started, and the UI pumped until Treq is True.
            Turi = cClientSettings.Instance.Address & RS_SVC
            Tcmd = CMD_CLDBI
            Tstr = Res
            Treq = False
            Tres = ""

            thrd = New System.Threading.Thread(AddressOf RsexecuteThread)
            thrd.Start()						' スレッド開始

            Do
                If Treq = True Then
                    Exit Do
                End If
                Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            Loop
            thrd.Abort()


            If Tres <> "-909" Then
                Try
                    parser.create(Tres)
                    '    'エラーの場合
                    Res = parser.getCData("status")
                    If Res.Length <> 0 Then
                        '単票エラーメッセージ表示
                        If RsApiErrorMsgDisplay(Res) Then GoTo RE_EXEC
                        Value = -1
                        Exit Do
                    End If

                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                    ' 単票再表示しながらＣＳＶ作成 Start 2008/07/28
                    '   ||
                    ' 単票再表示しながＣＳＶ作成　パワープラス対応 Start 2008/09/04
                    wlMax = CInt(parser.getCData("totalCount")) + 2
                    '  EA用データの最大データ行数(総数)
                    cDoc.SetDspEaTGyoSuu(wlMax)
                    'EA用データの条件抽出後の行数
                    cDoc.SetDspEaGyoSuu(wlMax)
                    'EA用データの最大データ行数(表示有)
                    wlMax = CInt(parser.getCData("rowCount")) + 1
                    ' totalCount + 2 went into both EA row figures above, while rowCount + 1
                    ' becomes the display row count. For totalCount 98 and rowCount 30 that gives
                    ' 100 and 31.
                    cDoc.SetDspRsGyoSuu(wlMax)

                    ' A single value, colCount + 1, fills all three column counts.
                    wlMax = CInt(parser.getCData("colCount")) + 1
                    '  EA用データの最大データ列数(総数)
                    cDoc.SetDspEaTRetuSuu(wlMax)
                    'EA用データの条件抽出後の列数
                    cDoc.SetDspEaRetuSuu(wlMax)
                    'EA用データの最大データ列数(表示有)
                    cDoc.SetDspRsRetuSuu(wlMax)
                    ' 単票再表示しながらＣＳＶ作成 	End 2008/07/28
                    ' 単票再表示しながＣＳＶ作成　パワープラス対応 Start 2008/09/04

                    cDoc.SetCrsTotLow(0)
                    ' Cross-aggregation row counts are zeroed for a detail fetch.
                    cDoc.SetCrsObjLow(0)

                    '列のマスター情報
                    Res = parser.getCDataEx("colAttr", "")
                    cDoc.SetMdiMasterMeiItem(Res)

                    ' This first chunk is set as the paste data. Any follow-up chunks are appended
                    ' by RsMdiDbiNextListThread, called with Id 2.
                    SetPasteData(parser.getCData("data"))

                    ' ＣＳＶファイル作成 Start 2008/07/28
                    Value = parser.getCDataEx("next", 0)
                    ' next = 1 starts the chunk loop, which runs until the returned next value is
                    ' 0 or an error code.
                    If Value = 1 Then
                        Res = parser.getCData("workFile")
                        Do
                            Value = RsMdiDbiNextListThread(2, Res)
                        Loop While Value > 0

                    End If
                    ' ＣＳＶファイル作成 End 2008/07/28

                    Value = 0
                    Exit Do

' Retry target, as in the join method: the detail request is rebuilt and resent.
RE_EXEC:
                Catch ex As Exception
                    ExceptionMessageDisplay(ex, 0)
                    Value = -909
                    Exit Do
                End Try
            Else
                Value = -909
                Exit Do
            End If

        Loop ' Do

        ' timeoutRate goes back to 1 however the loop ended.
        timeoutRate = 1

        Me.AppClass.cSub.MdiCancelId = 0
        RsDBIExcuteThread = Value

    End Function

    ''' <summary>
    ''' Asks the server to produce the current document's detail data as a CSV file and stores the
    ''' returned download address in CsvFileName. The request uses the format from
    ''' YoushikiFileWrite2 with the same WHERE, HAVING and null-replacement lines as the detail
    ''' fetch, but with no row count or mode line. Returns 0, -1 on a status error or -909, and
    ''' restores the saved cursor on every exit.
    ''' </summary>
    Public Function RsDBIExcuteMakeFileThread() As Integer


        Dim Res As String
        Dim IRet As Integer


        preCursor = Cursor.Current
        Windows.Forms.Cursor.Current = Cursors.WaitCursor


        timeoutRate = AppClass.cSub.GetSystemRsTimeOutRate       ' Sv処理のタイムアウト待ち値(*60)
        Me.AppClass.cSub.MdiCancelId = 3

        ApiRcnt = 0

        Do

            Res = cDoc.YoushikiFileWrite2(0)

            Res = Res & RS_TYPE & "CSV" & vbCrLf

            ' 明細のソート検索取得
            Dim Caln As String
            Dim Conda() As String

            Caln = cDoc.GetMeisaiSearch

            If InStr(Caln, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                Conda = Split(Caln, vbTab & AppClass.cSub.GetSystemCondDelmit)
                Res = Res & RS_WHERE & Conda(0) & Environment.NewLine
                Res = Res & RS_LINK & Conda(1) & Environment.NewLine
            Else
                Res = Res & RS_WHERE & Caln & Environment.NewLine
            End If

            Caln = cDoc.SearchCalConditionConvertLink(cDoc.GetSumSearchCal, 1, 11)

            If InStr(Caln, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                Conda = Split(Caln, vbTab & AppClass.cSub.GetSystemCondDelmit)

                Res = Res & RS_HAVING & Conda(0) & Environment.NewLine
                Res = Res & RS_HLINK & Conda(1) & Environment.NewLine
            End If

            If cDoc.GetNullDispReplace.Length <> 0 Then
                Res = Res & RS_REPLACE_NULL & cDoc.GetNullDispReplace & Environment.NewLine
            End If

            '途中更新のため
            Me.AppClass.cSub.MdiCancelData = Res


            Turi = cClientSettings.Instance.Address & RS_SVC
            Tcmd = CMD_CLDBIFILE
            Tstr = Res
            Treq = False
            Tres = ""

            thrd = New System.Threading.Thread(AddressOf RsexecuteThread)
            thrd.Start()						' スレッド開始

            Do
                If Treq = True Then
                    Exit Do
                End If
                Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            Loop
            thrd.Abort()


            If Tres <> "-909" Then
                Try
                    parser.create(Tres)
                    '    'エラーの場合
                    Res = parser.getCData("status")
                    If Res.Length <> 0 Then
                        '単票エラーメッセージ表示
                        If RsApiErrorMsgDisplay(Res) Then GoTo RE_EXEC
                        IRet = -1
                        Exit Do
                    End If

                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))
                    ' Only status, access code and downloadUrl are read from this reply; no rows
                    ' are pasted.
                    Me.AppClass.cSub.CsvFileName = parser.getCData("downloadUrl")

                    IRet = 0

                    Exit Do

' Retry target: the loop rebuilds and resends the file request.
RE_EXEC:
                Catch ex As Exception
                    ExceptionMessageDisplay(ex, 0)
                    IRet = -909
                    Exit Do
                End Try
            Else
                IRet = -909
                Exit Do
            End If

        Loop ' Do

        timeoutRate = 1

        Me.AppClass.cSub.MdiCancelId = 0

        Windows.Forms.Cursor.Current = preCursor

        RsDBIExcuteMakeFileThread = IRet


    End Function


    ''' <summary>
    ''' Fetches one more chunk of a result held in the server work file fname. It appends the
    ''' chunk's rows to the paste data and adds its rowCount to the document's display row count, so
    ''' 31 rows plus a 500-row chunk gives 531. Returns the reply's next value, which callers loop
    ''' on while it is above 0. Returns -1 on a status error and -909 on a missing reply or
    ''' exception.
    ''' </summary>
    Public Function RsMdiDbiNextListThread(ByVal Id As Integer, ByVal fname As String) As Integer


        Dim Res As String
        Dim RowCount As Integer


        ' Unlike its callers, this method leaves MdiCancelId and timeoutRate alone, so it runs
        ' under whatever values the caller set.
        ApiRcnt = 0

        Do
            ' The request consists of the work file name alone.
            Res = RS_WORKFILE & fname & Environment.NewLine

            Turi = cClientSettings.Instance.Address & RS_SVC
            Tcmd = CMD_DIVFILE
            Tstr = Res
            Treq = False
            Tres = ""

            thrd = New System.Threading.Thread(AddressOf RsexecuteThread)
            thrd.Start()						' スレッド開始

            Do
                If Treq = True Then
                    Exit Do
                End If
                Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            Loop
            thrd.Abort()

            If Tres <> "-909" Then
                Try
                    parser.create(Tres)
                    '    'エラーの場合
                    Res = parser.getCData("status")
                    If Res.Length <> 0 Then
                        '単票エラーメッセージ表示
                        If RsApiErrorMsgDisplay(Res) Then GoTo RE_EXEC
                        RsMdiDbiNextListThread = -1
                        Exit Do
                    End If

                    ' Both values of Id take the same steps: add the chunk's row count, then
                    ' append its data.
                    If Id = 1 Then
                        RowCount = parser.getCData("rowCount")
                        RowCount = RowCount + cDoc.GetDspRsGyoSuu()
                        cDoc.SetDspRsGyoSuu(RowCount)

                        SetPasteDataAdd(parser.getCData("data"))
                    Else
                        RowCount = parser.getCData("rowCount")
                        RowCount = RowCount + cDoc.GetDspRsGyoSuu()

                        cDoc.SetDspRsGyoSuu(RowCount)

                        SetPasteDataAdd(parser.getCData("data"))
                    End If
                    ' Id is reused to hold the reply's next value, read with a default of 0, and
                    ' that value is returned. A result of 0 ends the callers' loops.
                    Id = parser.getCDataEx("next", 0)
                    RsMdiDbiNextListThread = Id

                    Exit Do

' Retry target: the same work file request is sent again.
RE_EXEC:
                Catch ex As Exception
                    ExceptionMessageDisplay(ex, 0)
                    RsMdiDbiNextListThread = -909
                    Exit Do
                End Try
            Else
                RsMdiDbiNextListThread = -909
                Exit Do
            End If
        Loop ' Do

    End Function

    '---------------------------------------------------------------
    '    Function:  SQL関数取得 
    '    Option:V2.4.0
    '---------------------------------------------------------------
    Public Function RsGetSqlFunctionList(ByVal url As String) As ArrayList

        ' Fetches SQL function categories and functions from the server at url, or from the
        ' configured address when url is empty. Both lists are stored on cSub and the function
        ' list is returned. Unlike the methods above, it calls Rsexecute directly and polls no
        ' worker thread. An empty reply, a status error or an exception returns an empty list.
        preCursor = Cursor.Current						'V3.0.1
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim Res As String
        Dim rtn As String
        Dim valTemp As String

        Dim mList As New ArrayList

        Dim mkxml As XMLMake

        mkxml = New XMLMake(Me.AppClass)

        valTemp = ""
        ApiRcnt = 0

        Do
            ' valTemp is rebuilt on every pass because the reply sections below overwrite it.
            valTemp = "RS_MODE:=LIST" & vbCrLf

            Try
                If url.Length <> 0 Then
                    Res = Rsexecute(1, url & RS_SVC, CMD_SQLFUNC, valTemp)
                Else
                    Res = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_SQLFUNC, valTemp)
                End If

                If Res.Length <> 0 Then
                    parser.create(Res)
                    '    'エラーの場合
                    rtn = parser.getCData("status")
                    If rtn.Length <> 0 Then
                        '単票エラーメッセージ表示
                        If RsApiErrorMsgDisplay(rtn) Then GoTo RE_EXEC
                        Exit Do
                    End If

                    'カテゴリー
                    valTemp = parser.getCDataXml("category")
                    ' Each section's inner XML is wrapped in a root element of the same name
                    ' before XMLMake reads it. Mode 1 reads categories and mode 2 reads functions.
                    valTemp = "<" & "category" & ">" & valTemp & "</" & "category" & ">"
                    mList = mkxml.SQLFunctionDataXmlReadList(1, valTemp)
                    Me.AppClass.cSub.SqlFunctionCategoryIdList = mList
                    'データ
                    valTemp = parser.getCDataXml("data")
                    valTemp = "<" & "data" & ">" & valTemp & "</" & "data" & ">"
                    mList = mkxml.SQLFunctionDataXmlReadList(2, valTemp)
                    Me.AppClass.cSub.SqlFunctionList = mList

                Else
                    ' An empty reply yields an empty list and leaves the stored cSub lists
                    ' untouched.
                    mList.Clear()
                End If
                Exit Do

' Retry target: the loop rebuilds the LIST request and sends it again.
RE_EXEC:

            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                mList.Clear()
                Exit Do

            End Try
        Loop

        ' One XMLMake instance serves every pass and is disposed once, after the loop.
        mkxml.Dispose()

        Windows.Forms.Cursor.Current = preCursor						'V3.0.1


        RsGetSqlFunctionList = mList


    End Function


    '---------------------------------------------------------------
    '    Function:  汎用+パターンマスター取得 
    '---------------------------------------------------------------
    Public Function RsGetGuideDataList(ByVal GuideId As Integer, ByVal PtnType As Integer, ByVal PtnId As String) As ArrayList

        ' Fetches guide data by GuideId: mode COMMENT for 1, FORMAT for 2, PTN for 3 and PTNDETAIL
        ' for 4, with PtnType choosing the pattern kind or format mode. Depending on the case, the
        ' result is returned in the list or stored on cSub through XMLMake. For GuideId 2 the
        ' returned list stays empty. A missing reply, a status error or an exception returns an
        ' empty list.
        preCursor = Cursor.Current						'V3.0.1
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim datSize As Integer
        Dim Res As String
        Dim rtn As String
        Dim valTemp As String

        Dim mList As New ArrayList

        Dim mkxml As XMLMake
        Dim node As System.Xml.XmlNode
        Dim nodel As System.Xml.XmlNodeList

        valTemp = ""
        ApiRcnt = 0

        Do
            Select Case GuideId
                Case 1
                    '汎用
                    valTemp = "RS_MODE:=COMMENT" & vbCrLf
                Case 2
                    '書式設定
                    valTemp = "RS_MODE:=FORMAT" & vbCrLf
                    valTemp = valTemp & RS_FORMAT_MODE & PtnType & Environment.NewLine
                Case 3, 4
                    'パターンマスター
                    If GuideId = 3 Then
                        valTemp = "RS_MODE:=PTN" & vbCrLf
                    Else
                        valTemp = "RS_MODE:=PTNDETAIL" & vbCrLf
                    End If

                    ' PtnType 0 requests every pattern kind in one call. Types 1 and 2 also send
                    ' PtnId when it is non-empty, because a non-zero Length converts to True.
                    Select Case PtnType
                        Case 0
                            valTemp = valTemp & "RS_PTNTYPES:=PDFMDI,PDFDBI,EXCEL,BGCOLOR,REMAP,PDFFONT" & Environment.NewLine
                            'MDI定型　2009/04/27 Add Start
                        Case 1
                            valTemp = valTemp & RS_PTNTYPE & "PDFMDI" & Environment.NewLine
                            If PtnId.Length Then '詳細のときだけセット
                                valTemp = valTemp & RS_PTNID & PtnId & Environment.NewLine
                            End If
                            'MDI定型　2009/04/27 Add End
                            'DBI定型　2009/07/18 Add Start
                        Case 2
                            valTemp = valTemp & RS_PTNTYPE & "PDFDBI" & Environment.NewLine
                            If PtnId.Length Then '詳細のときだけセット
                                valTemp = valTemp & RS_PTNID & PtnId & Environment.NewLine
                            End If
                            'DBI定型　2009/07/18 Add End
                            'EXCEL　2010/06/30 Add Start
                        Case 3
                            valTemp = valTemp & RS_PTNTYPE & "EXCEL" & Environment.NewLine
                            'EXCEL　2010/06/30 Add End
                            'セル背景色　2010/07/20 Add Start
                        Case 4
                            valTemp = valTemp & RS_PTNTYPE & "BGCOLOR" & Environment.NewLine
                            'セル背景色　2010/07/20 Add End
                            'リマップ　2014/01/29 Start
                        Case 5
                            valTemp = valTemp & RS_PTNTYPE & "REMAP" & Environment.NewLine
                            'リマップ　2014/01/29 End
                        Case 6
                            'フォント
                            valTemp = valTemp & RS_PTNTYPE & "PDFFONT" & Environment.NewLine
                    End Select

            End Select

            Try
                ' The reply is awaited synchronously. An empty reply skips parsing and leaves the
                ' list empty.
                Res = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_GUIDEDATA, valTemp)		 '20130917 MOD
                If Res.Length <> 0 Then
                    parser.create(Res)
                    '    'エラーの場合
                    rtn = parser.getCData("status")
                    If rtn.Length <> 0 Then
                        '単票エラーメッセージ表示
                        If RsApiErrorMsgDisplay(rtn) Then GoTo RE_EXEC
                        Exit Do
                    End If

                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                    ' For format settings, each child of guide is routed by name: category goes to
                    ' GuideDataCategoryIdList through read mode 9, and data goes to
                    ' GuideFormatList through the GuideId mode. Other children are ignored.
                    If GuideId = 2 Then
                        '書式設定
                        node = parser.getCDataNode("guide")
                        nodel = node.ChildNodes
                        For datSize = 0 To nodel.Count - 1
                            Select Case nodel.Item(datSize).Name
                                Case "category"
                                    valTemp = nodel.Item(datSize).InnerXml
                                    valTemp = "<" & "category" & ">" & valTemp & "</" & "category" & ">"
                                    mkxml = New XMLMake(Me.AppClass)
                                    Me.AppClass.cSub.GuideDataCategoryIdList = mkxml.GuideDataXmlReadList(9, valTemp)
                                    mkxml.Dispose()
                                Case "data"
                                    valTemp = nodel.Item(datSize).InnerXml
                                    valTemp = "<" & "data" & ">" & valTemp & "</" & "data" & ">"

                                    mkxml = New XMLMake(Me.AppClass)
                                    Me.AppClass.cSub.GuideFormatList = mkxml.GuideDataXmlReadList(GuideId, valTemp)
                                    mkxml.Dispose()

                            End Select
                        Next

                        ' With PtnType 1 the init section is also parsed by
                        ' GuideDataXmlReadListAll. Nothing from it goes into the returned list.
                        If PtnType = 1 Then		'V3.0.1
                            'MDI定型と書式設定のタグ内容がおなじ
                            node = parser.getCDataNode("init")
                            valTemp = node.InnerXml
                            valTemp = "<" & "init" & ">" & valTemp & "</" & "init" & ">"
                            mkxml = New XMLMake(Me.AppClass)
                            mkxml.GuideDataXmlReadListAll(valTemp)
                            mkxml.Dispose()
                        End If

                    ElseIf GuideId = 4 Then			'V3.0.1
                        'パターン詳細の取得
                        valTemp = parser.getCDataEx("data", "")
                        ' Pattern detail returns a one-element list holding the raw data text,
                        ' which is empty when the element is missing.
                        mList.Add(valTemp)

                    Else
                        mkxml = New XMLMake(Me.AppClass)
                        ' PtnType 0 hands the whole reply to GuideDataXmlReadListAll and returns
                        ' an empty list. Other types parse the data section and return a new
                        ' ArrayList filled from the parsed list.
                        If PtnType = 0 Then			'	 20130917
                            mkxml.GuideDataXmlReadListAll(Res)
                            mkxml.Dispose()
                        Else
                            valTemp = parser.getCDataXml("data")
                            valTemp = "<" & "data" & ">" & valTemp & "</" & "data" & ">"

                            mList = New ArrayList(mkxml.GuideDataXmlReadList(GuideId, valTemp))
                            mkxml.Dispose()

                        End If
                    End If


                    Exit Do

                End If
                ' Both a parsed reply and an empty one leave the loop; only RE_EXEC repeats it.
                Exit Do

' Retry target: the request text is rebuilt from GuideId and PtnType and sent again.
RE_EXEC:

            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                mList.Clear()
                Exit Do
            End Try

        Loop



        Windows.Forms.Cursor.Current = preCursor						'V3.0.1


        RsGetGuideDataList = mList

    End Function


End Class
