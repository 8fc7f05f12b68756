' Sends requests to the Web server and applies its XML replies to the open documents. It covers a
' multi-view recalculation that packs the settings of every selected document into one request,
' and a Web-run command sent either directly or through a worker thread. The threaded callers fill
' the shared fields Turi, Tcmd and Tstr, clear Treq and Tres, start RsexecuteThread, and pump UI
' messages until the worker sets Treq. The worker adds the session code, locale, version, client
' address and Office version lines, then leaves the reply, or "-909" on failure, in Tres. Each
' caller checks "status" first, then stores the returned RS_ACD session code, then handles the
' results. MdiCancelId is 4 while a call runs and is reset to 0 afterward, and the worker reads it
' on a timeout to pick a cancel routine.
Imports System.Xml
Imports System.Net
Imports System.IO
Imports System.Windows.Forms
Imports System.Threading
Imports System.Collections

Partial Public Class DatalizerApi
    Inherits DataPaste
    Implements IDisposable

    '---------------------------------------------------------------------
    ' 変数宣言
    '---------------------------------------------------------------------
    ' Post用

    'axis2対応 rsaddmserviceservice 2008/07/22
    '---------------------------------------------------------------------
    ' 定数宣言
    '---------------------------------------------------------------------
    '---------------------------------------------------------------------
    ' スレッド呼出し（局所変数）
    '---------------------------------------------------------------------

    Public Function RsMDIMultiViewExcuteThread() As Integer
        '-----------------------------------------------------------------------
        'マルチビューCAL用データAPI処理
        '-----------------------------------------------------------------------
        Dim sw As String
        Dim sJobId As String
        Dim lRows As Integer
        ' Holds the multi-view file-list entry for the current index; it is read again by the same
        ' index when the request blocks are built.
        Dim multi_Fn As CommonTypeDef.MultiFileListInfo
        Dim base_Ln As Integer
        Dim base_Doc_Int As Integer
        Dim Items As System.Xml.XmlNodeList
        Dim Node As System.Xml.XmlNode
        Dim RunFile As String
        Dim total_Db As String
        Dim total_Bo As String
        Dim total_Wo As String
        Dim sTmp As String
        ' Document slots indexed like the multi-view file list, so a slot and a file-list entry
        ' with the same index describe the same file; a slot stays Nothing when the entry is not
        ' executed or no open document matches it.
        Dim dd() As Document
        Dim ApiRtn As Integer
        Dim filtercond As String
        ' Saved flag of the current document, kept across the preparation calls below so it can be
        ' put back afterward.
        Dim search_save As Boolean
        Dim data() As String

        ' 呼び出し元管理上区分(スレッド処理区分) (MDIキャンセル用）
        AppClass.cSub.MdiCancelId = 4                               ' マルチビュー再処理

        ' ReDim takes an upper bound, so a list of 3 entries gives slots 0 to 3; the last slot
        ' never matches an entry and stays Nothing.
        ReDim dd(AppClass.cMDoc.GetMultiInfoFileListCount())
        Dim Li As Integer

        ' Clears every slot, including the extra one, so the Nothing checks below are reliable.
        For base_Ln = 0 To UBound(dd)                              ' ドキュメント数分繰り返し
            dd(base_Ln) = Nothing
        Next

        ' Counts how many file-list entries found a matching open document.
        Li = 0

        ' For each file-list entry whose Execute is "1", scans the open documents for the first
        ' one whose GetFileId equals the entry's FileName.
        For base_Ln = 0 To AppClass.cMDoc.GetMultiInfoFileListCount() - 1                             ' マルチビューCAL ドキュメント数分繰り返し
            multi_Fn = AppClass.cMDoc.GetMultiInfoFileList(base_Ln)         ' 出力文字列 
            If multi_Fn.Execute.Equals("1") Then
                For base_Doc_Int = 0 To AppClass.GetDocumentCount() - 1
                    dd(base_Ln) = AppClass.GetDocument(base_Doc_Int)
                    ' Each mismatch puts the slot back to Nothing, so after a full scan with no
                    ' match the slot is empty rather than holding the last document tried.
                    If multi_Fn.FileName.Equals(dd(base_Ln).GetFileId()) Then
                        Li = Li + 1
                        Exit For
                    Else
                        dd(base_Ln) = Nothing
                    End If
                Next
            End If
        Next

        ApiRcnt = 0

        ' Each pass rebuilds and resends the whole request; the loop repeats only when a status
        ' error is reported with RsApiErrorMsgDisplay returning True, and every other outcome
        ' leaves through Exit Do.
        Do
            '/////////////////////////////////////////////////////////////
            '   多次元スプレッドシート View                      2007/02/21
            '////////////////////////////////////////////////////////////////////////////////
            ' [名称]   マルチビュー(CAL)Excelクロスセル用データAPI(CLMLTV)処理 
            ' [機能]   WebサーバーとのAPI呼び出し処理を行う
            ' [備考]   なし
            '/////////////////////////////////////////////////////////////

            ' refもデータも構造は二つで完成しています。
            ' MDIがまずベースとなる。
            ' 次にそのファイルに対して、そのファイルのタイミングでsetsearchcalを実施して、もちろんほかのMDIデータもはさみ込む。

            ' 通信データ送信
            ' ダミーデータ作成 
            sw = RS_START & System.Environment.NewLine                                                                                       ' クライアント->サーバの次の通信データ開始区分
            ' The request is a series of blocks, each opened by RS_START and closed by RS_END;
            ' this first block is the multi-view header with MDI info, optional null replacement,
            ' run file name and view parameters.
            sw = sw & RS_INFO & AppClass.cMDoc.MultiInfoMakeXml() & System.Environment.NewLine                                               ' MDI情報(一次元)

            ' Only the first present document is looked at for the null replacement text, because
            ' Exit For ends the scan at that document whether or not it has a replacement.
            For base_Ln = 0 To UBound(dd)
                If Not dd(base_Ln) Is Nothing Then

                    ' An empty replacement adds no RS_REPLACE_NULL line at all.
                    If dd(base_Ln).GetNullDispReplace.Length = 0 Then
                        '何もしない
                    Else
                        ' The replacement line sits inside the header block, ahead of the run file
                        ' name.
                        sw = sw & RS_REPLACE_NULL & dd(base_Ln).GetNullDispReplace() & System.Environment.NewLine
                    End If

                    Exit For
                End If
            Next

            ' The run file name and view parameters come from the multi-view settings, not from
            ' any one document.
            sw = sw & RS_RUNFILE & AppClass.cMDoc.GetMultiInfoFileName() & System.Environment.NewLine                                        ' 実行ファイル名称
            sw = sw & RS_VIEW_PARAM & AppClass.cMDoc.GetMultiViewParamDataXml() & System.Environment.NewLine                                  ' ビューパラメータ名称

            sw = sw & RS_END & System.Environment.NewLine                                                                                    ' クライアント-＞サーバの次の通信データ終端
            ' Writes one block per present document in slot order, so the block order matches the
            ' file-list order the server later refers to by number.
            For base_Ln = 0 To UBound(dd)                              ' ドキュメント数分繰り返し

                If Not dd(base_Ln) Is Nothing Then
                    ' Read before the preparation calls and put back once the block is done, so
                    ' building the request does not change the document's saved state.
                    search_save = dd(base_Ln).GetDocumentSaved

                    ' Reads the file-list entry again by the same index, which works because slot
                    ' index and file-list index are the same.
                    multi_Fn = AppClass.cMDoc.GetMultiInfoFileList(base_Ln)         ' 出力文字列 

                    ' An empty SearchData leaves the document's current search calculation as it
                    ' is.
                    If multi_Fn.SearchData.Length <> 0 Then
                        dd(base_Ln).SetSearchCal(multi_Fn.SearchData)
                    End If

                    ' Display control info, PostScript edit info and an empty filter detail are
                    ' set before the document's block text is produced.
                    dd(base_Ln).DispCtlInfoMake()
                    dd(base_Ln).SetPostScriptSet()           ' PostScript用編集管理情報取得処理
                    dd(base_Ln).SetFilterDetails("")
                    ' Opens this document's block; RS_END closes it after the view parameters.
                    sw = sw & RS_START & System.Environment.NewLine                                                         ' クライアント->サーバの次の通信データ開始区分

                    ' Adds the document's own block content.
                    sw = sw & dd(base_Ln).YoushikiFileWrite2(0)

                    '---------------------------------------------------------------------
                    '                            RsCmdEx::回復コマンド実行クラスインスタンス作成
                    '                              RsFiltercondGet::フィルター編集用文字列生成処理
                    '---------------------------------------------------------------------
                    '①Where条件データ作成処理
                    If dd(base_Ln).GetFilterSearch.Length = 0 Then
                        ' With no pending filter search text, the WHERE condition is built from
                        ' the document's settings and the after-details flag is False.
                        filtercond = dd(base_Ln).GetCLMDIConditionMake()                                                       ' フィルター条件データ作成
                        dd(base_Ln).SetFilterDetailsAfter(False)
                    Else
                        ' Pending filter search text is used once: it is cleared right away, so
                        ' the next request falls back to the built condition, and the
                        ' after-details flag is True.
                        filtercond = dd(base_Ln).GetFilterSearch()
                        dd(base_Ln).SetFilterSearch("")
                        dd(base_Ln).SetFilterDetailsAfter(True)
                    End If

                    ' A condition holding a tab followed by the system condition delimiter is
                    ' split into a WHERE part and a link part. For example "A=1" + tab + delimiter
                    ' + "L1" gives an RS_WHERE line "A=1" and an RS_LINK line "L1". Without the
                    ' delimiter the whole text is sent as RS_WHERE.
                    If VBStrings.InStr(filtercond, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                        '20090529START 推移表でWhere条件文字列にタブが含まれていないケースに対し、追加した処理
                        data = Split(filtercond, vbTab & AppClass.cSub.GetSystemCondDelmit)
                        ' Only the first two pieces of the split are sent.
                        sw = sw & RS_WHERE & data(0) & System.Environment.NewLine                                                   ' フィルタ条件部分ダミーデータ作成
                        sw = sw & RS_LINK & data(1) & System.Environment.NewLine
                        '20090529END 推移表でWhere条件文字列にタブが含まれていないケースに対し、追加した処理
                    Else
                        sw = sw & RS_WHERE & filtercond & System.Environment.NewLine                                                   ' フィルタ条件部分ダミーデータ作成
                    End If

                    '②Having条件データ作成処理
                    filtercond = dd(base_Ln).SearchCalConditionConvertLink(dd(base_Ln).GetSumSearchCal(), 1, 11) '全角の条件から対応するワークシートのリンク名に変換
                    ' The HAVING condition is the summary search condition converted to worksheet
                    ' link names. It is sent only when it carries the tab-delimiter split;
                    ' otherwise no RS_HAVING or RS_HLINK line is written for this document.
                    If VBStrings.InStr(filtercond, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                        '20090529START 推移表でHaving条件文字列にタブが含まれていないケースに対し、追加した処理
                        data = Split(filtercond, vbTab & AppClass.cSub.GetSystemCondDelmit)
                        sw = sw & RS_HAVING & data(0) & System.Environment.NewLine                                                   ' フィルタ条件部分ダミーデータ作成
                        sw = sw & RS_HLINK & data(1) & System.Environment.NewLine
                        '20090529END 推移表でHaving条件文字列にタブが含まれていないケースに対し、追加した処理
                    End If

                    ' Runs before GetViewParamDataXml is read for the document's view parameter
                    ' line.
                    dd(base_Ln).PdfInfoDataMakeForExcel()

                    sw = sw & RS_VIEW_PARAM & dd(base_Ln).GetViewParamDataXml & System.Environment.NewLine
                    ' The filter sort data and id are reset only after the view parameters have
                    ' been read for this request.
                    dd(base_Ln).SetFilterSortData("")
                    dd(base_Ln).SetFilterSortId(0)
                    ' Puts back the saved flag captured before the preparation calls.
                    dd(base_Ln).SetDocumentSaved(search_save)

                    sw = sw & RS_END & System.Environment.NewLine ' クライアント-＞サーバの次の通信データ終端
                Else
                    '何もしない
                End If

            Next

            ' Overwritten with each rebuilt request, so after a resend it holds the latest one.
            AppClass.cSub.MdiCancelData = sw                                                                                  ' MDIキャンセルデータ                　
            ' --------------------------------------------------------
            ' 通信データ送信
            ' ダミーデータ作成 
            '----------------------------------------------------
            Turi = cClientSettings.Instance.Address + RS_SVC
            ' Tcmd, Tstr and Turi are the shared inputs RsexecuteThread reads. Setting Treq to
            ' False is what makes its loop send, and clearing Tres drops any earlier reply.
            Tcmd = CMD_CLMLTV
            Tstr = sw
            Treq = False
            Tres = ""                                                                                                   ' クリア
            ' A fresh worker thread is created for every pass of the outer loop.
            thrd = New Thread(AddressOf RsexecuteThread)                                                                ' 実行スレッドの生成
            thrd.Start()                                                                                                ' 実行スレッドの開始（Post処理開始）
            ' リクエスト待ち
            Do                                                                                                          ' 実行スレッドの終了待ち
                ' Polls every 100 ms with no limit of its own; the wait ends only when the worker
                ' sets Treq, after a reply or after any exception, including the service timeout.
                If Treq Then Exit Do
                Application.DoEvents()                                                                                  '  Do: アプリケーションを実行中に他のフォームやアプリケーションにフォーカスを移した場合、描画されないので必要
                Thread.Sleep(100)
            Loop

            ' The worker's loop keeps spinning after it sets Treq, since it only sends while Treq
            ' is False, so the thread is ended here once the reply has been taken.
            thrd.Abort()
            ' --------------------------------------------------------
            ' 受信データ解析
            ' --------------------------------------------------------

            '/////////////////////////////////////////////////////////////
            ' API応答ステータスエラー判定
            '/////////////////////////////////////////////////////////////
            If Tres <> "-909" Then
                ' "-909" is the worker's failure marker; in that case nothing is parsed and the
                ' call returns -909.
                Try
                    parser.create(Tres)
                    ' A non-empty status means the server reported an error.
                    sJobId = parser.getCData("status")                                                      ' API応答文字列

                    If sJobId.Length <> 0 Then
                        ' When RsApiErrorMsgDisplay returns True, control jumps to TheEnd just
                        ' before Loop and the request is rebuilt and sent again. When it returns
                        ' False the call returns -1, or -120010 when the status is "C5300".
                        If RsApiErrorMsgDisplay(sJobId) Then  ' エラーコードテーブル取得処理
                            GoTo TheEnd
                        Else
                            ApiRtn = -1
                            If sJobId.Equals("C5300") Then
                                ApiRtn = -120010
                            End If
                            Exit Do
                        End If

                    End If

                    ' ログインセッションコード
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")                                      ' ログインセッションコード
                    ' The returned session code replaces the one in the client settings, which
                    ' RsexecuteThread sends as the RS_ACD line of the next request, and the one on
                    ' cDoc.
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))                                           ' ログインセッションコード

                    parserJoin = New XMLParser
                    ' Each result node's first attribute is a 1-based document number. Subtracting
                    ' 1 gives the slot index, so attribute "2" updates slot 1, the second
                    ' file-list entry. A number that points at an empty slot raises an exception,
                    ' which ends in -909.
                    Items = parser.getCDataNodeList("result")
                    RunFile = ""                                                                    ' 結果の複数の場合は*@/-*文字列を付加してデータを合わせる
                    total_Db = ""
                    total_Wo = ""


                    For base_Ln = 0 To Items.Count - 1

                        Node = Items.Item(base_Ln)
                        If Not (Node Is Nothing) Then
                            ' The attribute text is converted to Integer implicitly.
                            base_Doc_Int = Node.Attributes.Item(0).Value()
                            base_Doc_Int = base_Doc_Int - 1
                            sw = Node.InnerXml()

                            ' Wraps the node's inner XML in a result element so parserJoin can
                            ' read each child value by name.
                            sw = "<result>" & sw & "</result>"                  ' 構造体形式エンコードデータ
                            parserJoin.create(sw)
                            ' The second argument of getCDataEx is the value returned when the
                            ' element is absent, here "0", so a missing count becomes 0.
                            lRows = parserJoin.getCDataEx("EARows", "0")
                            dd(base_Doc_Int).SetDspEaTGyoSuu(lRows)
                            lRows = parserJoin.getCDataEx("EACols", "0")
                            dd(base_Doc_Int).SetDspEaTRetuSuu(lRows)
                            lRows = parserJoin.getCDataEx("RSRows", "0")
                            dd(base_Doc_Int).SetDspEaGyoSuu(lRows)
                            lRows = parserJoin.getCDataEx("RSCols", "0")
                            dd(base_Doc_Int).SetDspEaRetuSuu(lRows)
                            lRows = parserJoin.getCDataEx("CRSTotalRows", "0")
                            dd(base_Doc_Int).SetCrsTotLow(lRows)
                            lRows = parserJoin.getCDataEx("CRSSumedRows", "0")
                            dd(base_Doc_Int).SetCrsObjLow(lRows)
                            sw = parserJoin.getCDataEx("totalTime", "")
                            dd(base_Doc_Int).SetDRSRunTime(sw)
                            sw = parserJoin.getCDataEx("drsumTime", "")
                            dd(base_Doc_Int).SetDSoapTime(sw)
                            ' dbVerName and dbVersion are read from the whole reply, not from the
                            ' result node, so every document gets the same values.
                            sw = parser.getCDataEx("dbVerName", "")
                            dd(base_Doc_Int).SetResDBVersion(sw)
                            sw = parser.getCDataEx("dbVersion", "")
                            dd(base_Doc_Int).SetEAVersion(sw)
                            '20080723 defaultDIcontrol add bg 
                            sw = parserJoin.getCDataEx("warning", "")
                            dd(base_Doc_Int).SetResWarning(sw)
                            '20080723 add ed
                            If AppClass.cSub.IsDatalizerExpress = False Then
                                '20090629 add start
                                sw = parserJoin.getCDataEx("cacheDataTime", "")
                                dd(base_Doc_Int).SetResCacheDataTime(sw)
                                '20090629 add end

                                '20090709 add start
                                sw = parserJoin.getCDataEx("filterResult", "")
                                dd(base_Doc_Int).SetResFilterResult(sw)
                                '20090709 add end
                            End If
                            ' rowCount and colCount also come from the whole reply and are raised
                            ' by one, so rowCount 10 is stored as 11 for every result document.
                            lRows = CInt(parser.getCDataEx("rowCount", "0")) + 1  ' 再処理時追加
                            dd(base_Doc_Int).SetDspRsGyoSuu(lRows)                                                    ' 再処理時追加
                            lRows = CInt(parser.getCDataEx("colCount", "0")) + 1  ' 再処理時追加
                            dd(base_Doc_Int).SetDspRsRetuSuu(lRows)                                                    ' 再処理時追加
                            ' Document, book and sheet names are joined with "*@/-*" in parallel,
                            ' so the nth piece of each list belongs to the same result. Two
                            ' results named A and B give "A*@/-*B".
                            If RunFile.Length <> 0 Then RunFile = RunFile & "*@/-*"           ' マルチの文字がはいってくる
                            RunFile = RunFile & dd(base_Doc_Int).DocName()                                  ' マルチの文字がはいってくる
                            If total_Db.Length <> 0 Then total_Db = total_Db & "*@/-*"   ' マルチの文字がはいってくる
                            total_Db = total_Db & dd(base_Doc_Int).GetDspBookName()
                            If total_Wo.Length <> 0 Then total_Wo = total_Wo & "*@/-*"  ' マルチの文字がはいってくる
                            total_Wo = total_Wo & dd(base_Doc_Int).GetDspSheetName()

                        End If

                    Next
                    parserJoin.Dispose()

                    ' The file data, file name and MIME type are single values for the whole reply
                    ' and are handed over with the three joined name lists and cDoc.
                    sw = parser.getCDataEx("fileData", "")
                    total_Bo = parser.getCDataEx("fileName", "")
                    sTmp = parser.getCDataEx("mimeType", "")

                    AppClass.cSub.ViewModeMimeTypePro(sw, sTmp, total_Bo, RunFile, total_Db, total_Wo, cDoc)

                    ' After ViewModeMimeTypePro, cDoc's run time and display time are copied to
                    ' every result document, found again by the same attribute-minus-one mapping.
                    sTmp = cDoc.GetDRunTime()                    ' 実行スナップショットの実行時刻を取得
                    total_Bo = cDoc.GetDDispTime()                   ' 実行スナップショットの表示時刻を取得
                    parserJoin = New XMLParser
                    Items = parser.getCDataNodeList("result")
                    For base_Ln = 0 To Items.Count - 1
                        Node = Items.Item(base_Ln)
                        If Not (Node Is Nothing) Then
                            base_Doc_Int = Node.Attributes.Item(0).Value()
                            base_Doc_Int = base_Doc_Int - 1
                            dd(base_Doc_Int).SetDRunTime(sTmp)
                            dd(base_Doc_Int).SetDDispTime(total_Bo)
                            ' The make date is the local time in the "G" general format of the
                            ' current culture.
                            dd(base_Doc_Int).SetDMakeDate(Now.ToString("G"))
                        End If
                    Next
                    parserJoin.Dispose()
                    ' Success is 0; it is reached only after both passes over the results have
                    ' finished.
                    ApiRtn = 0

                    Exit Do
                Catch e As Exception
                    ' Any exception while parsing or applying the reply shows a dialog and the
                    ' call returns -909.
                    ExceptionMessageDisplay(e, 0)                                                           ' ダイアログ表示処理
                    ApiRtn = -909
                    ' ファイル入力エラー終了
                    Exit Do
                End Try
            Else
                ApiRtn = -909
                Exit Do
            End If
TheEnd:
        Loop

        ' Runs on every exit from the loop, so MdiCancelId is back to 0 however the call ends.
        cDoc.SetDUpDownId(0)
        AppClass.cSub.MdiCancelId = 0
        Return ApiRtn
    End Function

    ''' <summary>
    ''' Sends the Web-run command on the calling thread through Rsexecute while showing the wait
    ''' cursor. It returns 0 on success, -1 for an empty reply or a status error, -120010 for status
    ''' "C5300", and -909 when an exception occurs. A status error that RsApiErrorMsgDisplay reports
    ''' as True resends the command.
    ''' </summary>
    Public Function RsWebExcute(ByVal Data As String) As Integer
        '-----------------------------------------------------------------------
        'Web実行
        'Web実行(CLWEBRUN)コマンドを投げます
        '-----------------------------------------------------------------------
        Dim sTmp As String
        Dim sName As String
        Dim sStatus As String
        Dim sMimeType As String
        Dim sFileName As String
        Dim base_D As Integer
        Dim base_Int As Integer
        Dim pro_Name As String
        Dim RunFile As String
        Dim Items As System.Xml.XmlNodeList
        Dim Node As System.Xml.XmlNode
        Dim ApiRtn As Integer

        ' The previous cursor is restored after the loop on every exit path.
        preCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' 呼び出し元管理上区分(スレッド処理区分) (MDIキャンセル用）
        AppClass.cSub.MdiCancelId = 4                               ' マルチビュー再処理

        ApiRcnt = 0

        Do
            '//////////////////////////////////////////////////////////
            '   Web実行機能                                     2008/05/12 add
            '//////////////////////////////////////////////////////////
            ' [名称]   Web実行クリック時のAPI処理 
            ' [機能]   WebサーバーとのAPI呼び出し処理を行う
            ' [引数]   
            ' [戻値]   なし
            ' [備考]   なし
            '/////////////////////////////////////////////////////////////

            ' 通信データ送信
            ' ダミーデータ作成 
            sName = RS_QUERYXML & Data & System.Environment.NewLine                            ' クエリXML　

            ' Holds only the query line, since this command carries no per-document blocks.
            AppClass.cSub.MdiCancelData = sName
            Try
                ' An empty reply is treated as failure and returns -1 without parsing.
                sTmp = Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_CLWEBRUN, sName)

                If sTmp.Length <> 0 Then

                    ' --------------------------------------------------------
                    ' 受信データ解析
                    ' --------------------------------------------------------

                    '/////////////////////////////////////////////////////////////
                    ' API応答ステータスエラー判定
                    '/////////////////////////////////////////////////////////////
                    parser.create(sTmp)
                    sStatus = parser.getCData("status")                                      ' API応答文字列

                    If sStatus.Length <> 0 Then
                        ' TheEnd lies inside the Try just before Catch, so the jump falls out of
                        ' the Try and the outer Do sends the command again.
                        If RsApiErrorMsgDisplay(sStatus) Then    ' エラーコードテーブル取得処理
                            GoTo TheEnd
                        Else
                            ApiRtn = -1
                            If sStatus.Equals("C5300") Then
                                ApiRtn = -120010
                            End If
                            Exit Do
                        End If
                    End If

                    ' ログインセッションコード
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")                                      ' ログインセッションコード
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))                                           ' ログインセッションコード

                    ' The first attribute of the response element chooses how the result file
                    ' names are built.
                    Node = parser.getCDataNode("response")
                    ' The response type is taken from the attribute text as it stands.
                    sName = Node.Attributes.Item(0).Value()

                    Select Case sName
                        ' For "MSF" one name is built per result node and the names are joined
                        ' with "*@/-*".
                        Case "MSF"
                            parserJoin = New XMLParser
                            Items = parser.getCDataNodeList("result")
                            RunFile = ""                                                                    ' 結果の複数の場合は*@/-*文字列を付加してデータを合わせる
                            For base_D = 0 To Items.Count - 1
                                Node = Items.Item(base_D)
                                If Not (Node Is Nothing) Then
                                    ' The result number decorates the Web-run file name. With name
                                    ' "Report", number 3 gives "Report (3)" and number 1 leaves it
                                    ' as "Report". A name of 32 or more characters keeps only its
                                    ' rightmost 31.
                                    base_Int = Node.Attributes.Item(0).Value()
                                    pro_Name = AppClass.cSub.WebRunFileName()
                                    If base_Int > 1 Then
                                        pro_Name = pro_Name & " (" & base_Int & ")"
                                        If pro_Name.Length >= 32 Then pro_Name = VBStrings.Right(pro_Name, 31)
                                    End If
                                    If RunFile.Length <> 0 Then RunFile = RunFile & "*@/-*"           ' マルチの文字がはいってくる
                                    RunFile = RunFile & pro_Name
                                End If
                            Next
                            parserJoin.Dispose()

                            ' The joined names go in as the sixth argument, with empty book and
                            ' sheet lists and no document.
                            sName = parser.getCDataEx("fileData", "")
                            pro_Name = parser.getCDataEx("fileName", "")
                            sMimeType = parser.getCDataEx("mimeType", "")
                            '20080911 bg
                            AppClass.cSub.ViewModeMimeTypePro(sName, sMimeType, pro_Name, "", "", RunFile, Nothing)
                            '20080911 ed
                        Case Else
                            ' Any other response type uses one name, the plain Web-run file name.
                            sName = parser.getCDataEx("fileData", "")
                            pro_Name = parser.getCDataEx("fileName", "")
                            sMimeType = parser.getCDataEx("mimeType", "")
                            sFileName = AppClass.cSub.WebRunFileName()
                            '20080911 bg
                            AppClass.cSub.ViewModeMimeTypePro(sName, sMimeType, pro_Name, "", "", sFileName, Nothing)
                            '20080911 ed
                    End Select
                    ' Success is 0 for either response type.
                    ApiRtn = 0
                    Exit Do

                Else
                    ApiRtn = -1
                    Exit Do
                End If
TheEnd:
            Catch e As Exception
                ExceptionMessageDisplay(e, 0)                                                           ' ダイアログ表示処理
                ApiRtn = -909
                ' ファイル入力エラー終了
                Exit Do
            End Try

        Loop

        ' Cleanup runs after the loop whatever the result.
        cDoc.SetDUpDownId(0)
        AppClass.cSub.MdiCancelId = 0
        System.Windows.Forms.Cursor.Current = preCursor

        Return ApiRtn
    End Function

    ''' <summary>
    ''' Does the same work as RsWebExcute, but the request is sent by RsexecuteThread while this
    ''' thread pumps messages, and the cursor is left as it is. It treats "JOIN" the same as "MSF"
    ''' and returns -909 when the worker reports failure.
    ''' </summary>
    Public Function RsWebExcuteThread(ByVal Data As String) As Integer
        '-----------------------------------------------------------------------
        'Web実行(Thread版)
        'Web実行(CLWEBRUN)コマンドを投げます
        '-----------------------------------------------------------------------
        Dim sTmp As String
        Dim sName As String
        Dim sMimeType As String
        Dim sFileName As String
        Dim base_D As Integer
        Dim base_Int As Integer
        Dim pro_Name As String
        Dim RunFile As String
        Dim Items As System.Xml.XmlNodeList
        Dim Node As System.Xml.XmlNode
        Dim ApiRtn As Integer

        ' 呼び出し元管理上区分(スレッド処理区分) (MDIキャンセル用）
        AppClass.cSub.MdiCancelId = 4                               ' マルチビュー再処理

        ApiRcnt = 0

        Do
            '//////////////////////////////////////////////////////////
            '   Web実行機能                                     2008/05/12 add
            '//////////////////////////////////////////////////////////
            ' [名称]   Web実行クリック時のAPI処理 
            ' [機能]   WebサーバーとのAPI呼び出し処理を行う
            ' [引数]   
            ' [戻値]   なし
            ' [備考]   なし
            '/////////////////////////////////////////////////////////////

            ' 通信データ送信
            ' ダミーデータ作成 
            sName = RS_QUERYXML & Data & System.Environment.NewLine                            ' クエリXML　

            ' Stores the query line before the worker starts.
            AppClass.cSub.MdiCancelData = sName

            ' The same shared fields as the multi-view call; Treq False starts the worker sending.
            Turi = cClientSettings.Instance.Address + RS_SVC
            Tcmd = CMD_CLWEBRUN
            Tstr = sName
            Treq = False
            Tres = ""                                                           ' クリア
            ' A new worker thread is created for each pass of the outer loop.
            thrd = New Thread(AddressOf RsexecuteThread)                           ' 実行スレッドの生成
            thrd.Start()                                                        ' 実行スレッドの開始（Post処理開始）

            ' リクエスト待ち
            Do                           ' 実行スレッドの終了待ち
                ' No timeout here; the service's own timeout in the worker is what ends a stalled
                ' request.
                If Treq Then Exit Do
                Application.DoEvents()               '  Do: アプリケーションを実行中に他のフォームやアプリケーションにフォーカスを移した場合、描画されないので必要
                Thread.Sleep(100)
            Loop

            ' The worker's loop does not exit on its own after replying, so it is aborted here.
            thrd.Abort()

            ' --------------------------------------------------------
            ' 受信データ解析
            ' --------------------------------------------------------
            '/////////////////////////////////////////////////////////////
            ' API応答ステータスエラー判定
            '/////////////////////////////////////////////////////////////
            If Tres <> "-909" Then
                ' Parsing starts only when the worker did not leave the "-909" failure marker.
                Try
                    parser.create(Tres)
                    sTmp = parser.getCData("status")                                      ' API応答文字列

                    If sTmp.Length <> 0 Then
                        ' True from RsApiErrorMsgDisplay means the request is sent again; False
                        ' returns -1, or -120010 for status "C5300".
                        If RsApiErrorMsgDisplay(sTmp) Then    ' エラーコードテーブル取得処理
                            GoTo TheEnd
                        Else
                            ApiRtn = -1
                            If sTmp.Equals("C5300") Then
                                ApiRtn = -120010
                            End If
                            Exit Do
                        End If
                    End If

                    ' ログインセッションコード
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")                                      ' ログインセッションコード
                    ' Keeps the returned session code for later requests.
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))                                           ' ログインセッションコード

                    ' The first attribute of the response element chooses the naming path.
                    Node = parser.getCDataNode("response")
                    sName = Node.Attributes.Item(0).Value()

                    Select Case sName
                        ' "JOIN" shares the per-result naming of "MSF".
                        Case "MSF", "JOIN"
                            parserJoin = New XMLParser
                            Items = parser.getCDataNodeList("result")
                            RunFile = ""                                                                    ' 結果の複数の場合は*@/-*文字列を付加してデータを合わせる
                            For base_D = 0 To Items.Count - 1
                                Node = Items.Item(base_D)
                                If Not (Node Is Nothing) Then
                                    ' Result number 1 keeps the plain name, higher numbers add "
                                    ' (n)", and names of 32 or more characters are cut to their
                                    ' rightmost 31.
                                    base_Int = Node.Attributes.Item(0).Value()
                                    pro_Name = AppClass.cSub.WebRunFileName()
                                    If base_Int > 1 Then
                                        pro_Name = pro_Name & " (" & base_Int & ")"
                                        If pro_Name.Length >= 32 Then pro_Name = VBStrings.Right(pro_Name, 31)
                                    End If
                                    If RunFile.Length <> 0 Then RunFile = RunFile & "*@/-*"           ' マルチの文字がはいってくる
                                    RunFile = RunFile & pro_Name
                                End If
                            Next
                            parserJoin.Dispose()

                            sName = parser.getCDataEx("fileData", "")
                            pro_Name = parser.getCDataEx("fileName", "")
                            sMimeType = parser.getCDataEx("mimeType", "")
                            '20080911 bg
                            AppClass.cSub.ViewModeMimeTypePro(sName, sMimeType, pro_Name, "", "", RunFile, Nothing)
                            '20080911 ed
                        Case Else
                            ' Other response types use the single plain Web-run file name.
                            sName = parser.getCDataEx("fileData", "")
                            pro_Name = parser.getCDataEx("fileName", "")
                            sMimeType = parser.getCDataEx("mimeType", "")
                            sFileName = AppClass.cSub.WebRunFileName()
                            '20080911 bg
                            AppClass.cSub.ViewModeMimeTypePro(sName, sMimeType, pro_Name, "", "", sFileName, Nothing)
                            '20080911 ed
                    End Select
                    ' Success is 0.
                    ApiRtn = 0
                    Exit Do
                Catch e As Exception
                    ExceptionMessageDisplay(e, 0)                                                           ' ダイアログ表示処理

                    ApiRtn = -909
                    ' ファイル入力エラー終了
                    Exit Do
                End Try
            Else
                ApiRtn = -909
                Exit Do
            End If
TheEnd:
        Loop

        ' Resets the up/down id and MdiCancelId however the loop ended.
        cDoc.SetDUpDownId(0)
        AppClass.cSub.MdiCancelId = 0

        Return ApiRtn
    End Function

    ''' <summary>
    ''' Worker body started by the threaded callers. It builds the common header lines, appends Tstr
    ''' and an optional job line, and sends them with whichever service proxy GetSystemDComp
    ''' selects. It reports back only through Tres and Treq.
    ''' </summary>
    Private Sub RsexecuteThread()
        Dim ss As String                                                            ' Request文字列
        Dim table_Js As String                                                                      'JOBファイル名
        ' Clears the result text before any request is made.
        ApiReturn = ""                                                              ' 結果
        ' A non-empty job status link file adds one RS_JOB line after the caller's request text;
        ' the line is computed once per thread start.
        table_Js = cDoc.LinkFileJobStatus
        If table_Js.Length <> 0 Then table_Js = RS_JOB & table_Js & System.Environment.NewLine

        ' Chooses between a proxy that takes the command and request text as two arguments and one
        ' that takes a request object.
        If AppClass.cSub.GetSystemDComp Then
            requester2 = New Datalizer.cRSAddinServiceComp.RSAddinServiceServiceComp
            '----------------------------------
            '  Dcomi/Axis2  切替
            '----------------------------------
            Do
                If Treq Then
                Else
                    Try
                        ' リクエスト認識XML
                        ' サーバーに投げるパラメータ
                        requester2.Url = Turi                                         ' URI
                        ' The request timeout is the configured timeout multiplied by timeoutRate.
                        requester2.Timeout = AppClass.cSub.GetSystemRsTimeOut() * timeoutRate
                        ' reqBusy is True only while the service call is in progress; GetApireqBsy
                        ' returns it.
                        reqBusy = True
                        ' With no session code yet, the RS_ACD line is sent with an empty value;
                        ' the locale line follows either way.
                        If cClientSettings.Instance.AccessCode.Length = 0 Then
                            ss = RS_ACD & System.Environment.NewLine                    ' ログインセッションコード
                            ss = ss & RS_LOCALE & AppClass.cSub.GetSystemDispLocal & System.Environment.NewLine
                        Else
                            ss = RS_ACD & cClientSettings.Instance.AccessCode & System.Environment.NewLine ' ログインセッションコード
                            ss = ss & RS_LOCALE & AppClass.cSub.GetSystemDispLocal & System.Environment.NewLine
                        End If
                        ' A version received at login, stored in ApiUseVersion, takes priority
                        ' over the system version.
                        If AppClass.cSub.ApiUseVersion.Length = 0 Then
                            ss = ss & RS_VERSION & AppClass.cSub.GetSystemVersion() & System.Environment.NewLine
                        Else
                            ss = ss & RS_VERSION & AppClass.cSub.ApiUseVersion & System.Environment.NewLine
                        End If
                        ss = ss & RS_CLIPAD & AppClass.cSub.MeIPAddress & System.Environment.NewLine
                        ' Adds the edition and Office version lines last, before the caller's
                        ' request text.
                        ss = ss & GetEditionOrExcelVersion

                        ' サーバー実行: 戻り値はサーバーからの結果
                        Tres = requester2.execute(AppClass.cSub.IeProxy & Tcmd, ss & Tstr & table_Js)

                        ' Tres is written before Treq is set, so the waiting caller always finds
                        ' the reply once it sees Treq.
                        reqBusy = False
                        Treq = True

                    Catch e As Exception
                        ' Id 1 makes the dialog add the network message, unless ApiCancel is set.
                        ExceptionMessageDisplay(e, 1)
                        reqBusy = False
                        ' "-909" tells the caller to skip parsing and return -909.
                        Tres = "-909"
                        Treq = True

                        'Timeoutだと自動でキャンセル 20090312 add start
                        Dim webEx As WebException = TryCast(e, WebException)

                        ' Only a WebException whose status is Timeout starts a cancel. MdiCancelId
                        ' 1 or 3 calls RsMDIExcuteCancel and 2 calls RsJoinMDIExcuteCancel. With
                        ' 4, the value this file's callers set, neither runs and the id is only
                        ' reset to 0.
                        If webEx IsNot Nothing AndAlso webEx.Status = WebExceptionStatus.Timeout Then
                            If AppClass.cSub.MdiCancelId <> 0 Then
                                If AppClass.cSub.MdiCancelId = 1 Or AppClass.cSub.MdiCancelId = 3 Then
                                    RsMDIExcuteCancel()
                                End If

                                If AppClass.cSub.MdiCancelId = 2 Then
                                    RsJoinMDIExcuteCancel()
                                End If
                                AppClass.cSub.MdiCancelId = 0
                            End If
                        End If
                        'Timeoutだと自動でキャンセル 20090312 add end
                    End Try
                End If
            Loop
        Else
            '----------------------------------
            service1 = New Datalizer.jp.netvolante.aa0.lornevio.execute
            ' The request object carries the command and the full request text, and the reply is
            ' read from response1.return.
            requester1 = New Datalizer.jp.netvolante.aa0.lornevio.V3ExcelService
            Do
                If Treq Then
                Else
                    Try
                        ' リクエスト認識XML
                        ' サーバーに投げるパラメータ
                        requester1.Url = Turi                                         ' URI
                        ' The timeout is worked out the same way in both branches.
                        requester1.Timeout = AppClass.cSub.GetSystemRsTimeOut() * timeoutRate
                        reqBusy = True
                        If cClientSettings.Instance.AccessCode.Length = 0 Then
                            ss = RS_ACD & System.Environment.NewLine                    ' ログインセッションコード
                            ss = ss & RS_LOCALE & AppClass.cSub.GetSystemDispLocal & System.Environment.NewLine
                        Else
                            ss = RS_ACD & cClientSettings.Instance.AccessCode & System.Environment.NewLine ' ログインセッションコード
                            ss = ss & RS_LOCALE & AppClass.cSub.GetSystemDispLocal & System.Environment.NewLine
                        End If
                        If AppClass.cSub.ApiUseVersion.Length = 0 Then
                            ss = ss & RS_VERSION & AppClass.cSub.GetSystemVersion() & System.Environment.NewLine
                        Else
                            ss = ss & RS_VERSION & AppClass.cSub.ApiUseVersion & System.Environment.NewLine
                        End If
                        ss = ss & RS_CLIPAD & AppClass.cSub.MeIPAddress & System.Environment.NewLine
                        ss = ss & GetEditionOrExcelVersion


                        service1.command = Tcmd
                        service1.requestString = ss & Tstr & table_Js
                        ' Sends the request and waits for the reply.
                        response1 = requester1.execute(service1)
                        Tres = response1.return
                        reqBusy = False
                        ' Tres is set first, then Treq, so the caller never reads an empty reply
                        ' after the wait ends.
                        Treq = True
                    Catch e As Exception
                        ExceptionMessageDisplay(e, 1)
                        reqBusy = False
                        ' The same failure marker and timeout cancel handling as in the other
                        ' branch.
                        Tres = "-909"
                        Treq = True

                        'Timeoutだと自動でキャンセル 20090312 add start
                        Dim webEx As WebException = TryCast(e, WebException)

                        ' Only a timeout triggers the MdiCancelId-based cancel; other exceptions
                        ' just report "-909".
                        If webEx IsNot Nothing AndAlso webEx.Status = WebExceptionStatus.Timeout Then
                            If AppClass.cSub.MdiCancelId <> 0 Then
                                If AppClass.cSub.MdiCancelId = 1 Or AppClass.cSub.MdiCancelId = 3 Then
                                    RsMDIExcuteCancel()
                                End If

                                If AppClass.cSub.MdiCancelId = 2 Then
                                    RsJoinMDIExcuteCancel()
                                End If
                                AppClass.cSub.MdiCancelId = 0
                            End If

                        End If
                        'Timeoutだと自動でキャンセル 20090312 add end
                    End Try
                End If
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Disposes only the shared parser; parserJoin is disposed where it is used.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        parser.Dispose()
    End Sub
    ''' <summary>
    ''' Returns reqBusy, which RsexecuteThread sets to True just before a service call and to False
    ''' when it returns or fails.
    ''' </summary>
    Public Function GetApireqBsy() As Boolean
        '----------------------------------------------------------------------
        'request ビジー状態返答
        ' [引数]   なし
        ' [戻値]   true:リクエスト処理中
        '          false:リクエスト処理中止中
        ' [備考]   なし
        '------------------------------------------------------------------------------
        ' [--２００７．１２．２１]＊

        ' --------------------------------------------------------
        ' Requestオブジェクト　ビジー状態返答
        ' --------------------------------------------------------

        Return reqBusy
    End Function

    '----------------------------------------------------------------------
    ' request1 ABORT処理
    ' [名称]   マルチビュー(CAL)Excelクロスセル用ProgressBarキャンセル処理 
    ' [機能]   Request用ProgressBarキャンセル処理
    ' [引数]   なし
    ' [戻値]   なし
    ' [備考]   なし
    '------------------------------------------------------------------------------
    ' [--２００７．１２．２１]＊

    Public Sub RequesterAbort1()
        ' Relies on requester1 having been created by RsexecuteThread's request-object branch.
        requester1.Abort()

    End Sub

    '----------------------------------------------------------------------
    ' reqester2 ABORT処理
    ' [名称]   マルチビュー(CAL)Excelクロスセル用ProgressBarキャンセル処理 
    ' [機能]   Request用ProgressBarキャンセル処理
    ' [引数]   なし
    ' [戻値]   なし
    ' [備考]   なし
    '------------------------------------------------------------------------------
    ' [--２００７．１２．２１]＊

    Public Sub RequesterAbort2()
        ' Relies on requester2 having been created by RsexecuteThread's DComp branch.
        requester2.Abort()
    End Sub

    Public Sub SetApiCancelFlag(ByVal f As Boolean)
        ' While set, error dialogs show only the exception message, even for service errors.
        ApiCancel = f
    End Sub


    '----------------------------------------------------------------------------------------
    ' Exceptionオブジェクト発生時メッセージ表示処理
    ' [名称]   Exceptionオブジェクト発生時メッセージ表示処理
    ' [機能]   Exceptionオブジェクト発生時メッセージ表示処理
    ' [備考]   入力引数は名称が異なるためVB.NETの分割定義不可
    ' [戻値]   なし
    ' [引数]   ex  : Exceptionオブジェクト
    '          Id  : 発生元処理区分　0:一般処理　1:Soap処理）
    '------------------------------------------------------------------------------
    ' [--２００７．１２．２１]＊

    Private Sub ExceptionMessageDisplay(ByVal ex As System.Exception, ByVal Id As Integer)

        ' --------------------------------------------------------
        ' Exceptionオブジェクト発生時ワークシートエラー応答コード設定
        ' --------------------------------------------------------

        ApiReturn = "-909"

        ' --------------------------------------------------------
        ' Exceptionオブジェクト発生時メッセージ表示処理
        '---------------------------------------------------------

        If (ApiCancel) Then
            ' ApiCancel is checked before Id, so when it is set the network message is left out
            ' even for Id 1.
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)        ' Exceptionオブジェクト発生時メッセージ表示処理
        ElseIf (Id = 1) Then                                                                                                                                             ' Soap処理時
            ' Id 1 comes from the worker's service call and adds a blank line and NetworkMessage
            ' under the exception text.
            MessageBox.Show(ex.Message() & System.Environment.NewLine & System.Environment.NewLine & AppClass.cSub.NetworkMessage, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)        ' Exceptionオブジェクト発生時メッセージ表示処理
        Else
            MessageBox.Show(ex.Message, ex.Source(), MessageBoxButtons.OK, MessageBoxIcon.Error)        ' Exceptionオブジェクト発生時メッセージ表示処理
        End If

    End Sub

    ''' <summary>
    ''' Sets IeProxy to 1, then to 0 if any server setting whose first comma field equals sName has
    ''' "0" in field 6. A later matching entry never sets it back to 1. IeProxy is placed in front
    ''' of the command in RsexecuteThread's DComp branch.
    ''' </summary>
    Private Sub IEproxySettingCheck(ByVal sName As String)
        Dim ServerS As New ArrayList
        Dim Li As Integer
        Dim psList() As String
        '   等しい名前が一つでもプロキシー設定があれば使用する
        AppClass.cSub.IeProxy = 1

        ServerS = cClientSettings.Instance.ServerSetting
        For Li = 0 To ServerS.Count - 1
            ' Each entry is one comma-separated string; for example "srv,a,b,c,d,e,0" with sName
            ' "srv" gives IeProxy 0.
            psList = Split(ServerS.Item(Li), ",")
            ' Resizes the split result to indices 0 to 10 while keeping its existing items.
            ReDim Preserve psList(10)
            If sName.Equals(psList(0)) Then
                If psList(6).Equals("0") Then AppClass.cSub.IeProxy = 0 ' プロキシー設定無し
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns two header lines: RS_EDITION with no value, and RS_OFFICE_VERSION. An Excel version
    ''' result of 1 gives "v12", or "v12CP" when compatibility mode is on; any other result gives
    ''' "v11".
    ''' </summary>
    Private Function GetEditionOrExcelVersion() As String
        Dim retValue As String = RS_EDITION & System.Environment.NewLine
        Dim cRsXmlTmp As String
        '---------------------------------------------------------
        '現在開いているエクセルバージョンを取得 2012/04/10
        '---------------------------------------------------------
        If (Datalizer.ExcelApi.GetExcelVersion(AppClass) = 1) Then
            cRsXmlTmp = "v12"
            If (Datalizer.ExcelApi.GetExcelCompatibilityMode(AppClass)) Then
                cRsXmlTmp = "v12CP"
            End If
        Else
            cRsXmlTmp = "v11"
        End If
        retValue = retValue & RS_OFFICE_VERSION & cRsXmlTmp & System.Environment.NewLine
        '---------------------------------------------------------
        Return retValue
    End Function

    ''' <summary>
    ''' Returns the fixed version text with every "." replaced by "_", so "1.2" would become "1_2".
    ''' </summary>
    Private Function GetClientVersion() As String
        Dim sSelectVersion As String

        ' バージョン抽出
        sSelectVersion = "DlClientCN2007.3.01.0004"
        ' Count -1 replaces every occurrence, starting from the first character.
        sSelectVersion = Replace(sSelectVersion, ".", "_", 1, -1, CompareMethod.Text)

        Return (sSelectVersion)
    End Function

    ''' <summary>
    ''' Copies login reply fields from the current contents of the shared parser into the client
    ''' settings, so the parser must already hold a login reply. Id 0 also reads the login message,
    ''' API version and nickname, and may show a warning box.
    ''' </summary>
    Private Sub LoginCommonResponse(ByVal Id As Integer)
        Dim wrkstr As String                                                        ' 作業用 文字列

        ' ログインセッションコード
        wrkstr = parser.getCDataEx("RS_ACD", "")

        ' A missing RS_ACD stores an empty code, so the next request sends an empty RS_ACD line.
        cClientSettings.Instance.AccessCode = wrkstr                                         ' ログインセッションコード
        cDoc.SetAccessCode(wrkstr)                                              ' ログインセッションコード

        ' ログインUGSサーバーグループリスト
        wrkstr = parser.getCDataEx("groupList", "")
        ' Group and group comment lists are stored as the raw strings from the reply.
        AppClass.cSub.LoginGroupList = wrkstr

        ' ログインUGSサーバーグループコメントリスト
        wrkstr = parser.getCDataEx("groupCommentList", "")
        AppClass.cSub.LoginGroupCommentList = wrkstr

        ' 個人コメント
        wrkstr = parser.getCDataEx("comment", "")
        AppClass.cSub.UserComment = wrkstr

        '20090120 add start
        'パスワード制御
        wrkstr = parser.getCDataEx("passwordType", "0")
        ' passwordType, authGroup and edition default to "0" when absent, unlike the other fields,
        ' which default to empty.
        AppClass.cSub.PasswordCtl = wrkstr
        '20090120 add end

        '20090211 add start
        wrkstr = parser.getCDataEx("authGroup", "0")
        AppClass.cSub.IsAdmin = wrkstr

        wrkstr = parser.getCDataEx("edition", "0")
        AppClass.cSub.DatalizerServerEdition = wrkstr

        wrkstr = parser.getCDataEx("disabledParam", "")
        AppClass.cSub.DisabledParam = wrkstr
        '20090211 add end

        If Id = 0 Then
            wrkstr = parser.getCDataEx("loginMessage", "")
            AppClass.cSub.LoginMessage = wrkstr
            wrkstr = parser.getCDataEx("version", "")
            ' Becomes the version RsexecuteThread sends in place of the system version when it is
            ' not empty.
            AppClass.cSub.ApiUseVersion = wrkstr

            wrkstr = parser.getCDataEx("nickName", "")
            AppClass.cSub.NickName = wrkstr

            'ユーザー情報ダイアログで表示するように修正  警告情報 20080918

            ''(2007/11/07追加)
            wrkstr = parser.getCDataEx("warningMessage", "")
            ' The warning box appears only for a non-empty warning, titled with the MSG_000
            ' string.
            If wrkstr.Length <> 0 Then
                ' ログインメッセージ(警告)
                MsgBox(wrkstr, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
            End If
        End If
    End Sub
End Class
