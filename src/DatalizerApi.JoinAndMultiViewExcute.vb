' Builds one combined request for the documents chosen in the multi-file list, sends it to the
' server, and writes the per-document and combined results back. Each method first pairs every
' list entry marked Execute "1" with the open Document whose file id equals the entry's file name,
' keeping that pairing by list index in dObj. It then writes a header block taken from
' AppClass.cMDoc, followed by one START…END block per paired document holding its form XML,
' WHERE/LINK and HAVING/HLINK conditions and view parameters. It posts this text with either the
' join or the multi-view command. The reply's status decides between another pass through
' RsApiErrorMsgDisplay, an error code, or copying row, column, timing and version values to the
' documents before ViewModeMimeTypePro handles the returned file data. MdiCancelId is 4 while a
' request is being built or sent and 0 afterwards, and MdiCancelData holds the last request text.
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports SHDocVw
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions    ' 正規表現


Partial Public Class DatalizerApi
    Inherits DataPaste
    Implements IDisposable

#Region "  変    数  "

#End Region

    ''' <summary> 
    ''' 複数ファイル表示 複数帳票内容取得 
    ''' </summary> 
    ''' <returns> 成功(0)/終了コード </returns> 
    ''' <remarks></remarks> 
    Public Function RsMDIJoinViewExcute() As Integer

        'カーソルをビジー状態にする
        preCursor = System.Windows.Forms.Cursor.Current
        ' Only Cursor.Current is changed here; preCursor keeps the previous cursor so it can be
        ' put back at the end, including after the early warning exit.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Set to 4 for the duration of the call and reset to 0 near the end, after either the
        ' warning or the request loop.
        AppClass.cSub.MdiCancelId = 4

        Dim Tsearch As String
        Dim i As Integer
        Dim rowCount As Integer
        ' The list count is used as the upper bound, so there is one slot more than there are list
        ' entries; with 3 entries the slots are 0 to 3, and slot 3 is never matched and stays
        ' Nothing. Slot i always belongs to list entry i, which is what lets later loops call
        ' GetMultiInfoFileList(i) for the same document.
        Dim dObj(AppClass.cMDoc.GetMultiInfoFileListCount) As Document
        Dim mfi As CommonTypeDef.MultiFileListInfo
        Dim dCnt As Integer
        Dim j As Integer
        Dim execCnt As Integer
        Dim mimeType As String
        Dim outFileName As String
        Dim node As System.Xml.XmlNode
        Dim nodeList As System.Xml.XmlNodeList
        Dim retStatus As Integer
        Dim rsret As String
        Dim rststus As String
        Dim rswb As String
        Dim searchkey() As String

        ' Clears every slot so that entries not marked for execution, or with no open document,
        ' are seen as Nothing by all later loops.
        For i = 0 To UBound(dObj)
            dObj(i) = Nothing
        Next
        '処理対象の検索
        execCnt = 0
        For i = 0 To AppClass.cMDoc.GetMultiInfoFileListCount - 1
            mfi = AppClass.cMDoc.GetMultiInfoFileList(i)
            If mfi.Execute.Equals("1") Then
                ' The slot is filled on trial and reset to Nothing when the file id differs, so
                ' after the scan it holds the first open document with a matching id, or Nothing
                ' if none matches.
                For j = 0 To AppClass.GetDocumentCount - 1
                    dObj(i) = AppClass.GetDocument(j)
                    If mfi.FileName.Equals(dObj(i).GetFileId) Then
                        execCnt = execCnt + 1
                        Exit For
                    End If
                    dObj(i) = Nothing
                Next
            End If
        Next
        ' With fewer than two matched documents the method warns and returns -908 without
        ' contacting the server, so a join request always carries at least two documents.
        If execCnt < 2 Then
            MsgBox(AppClass.cSub.GetDrsumString("MSG_244"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
            retStatus = -908
        Else
            ' Reset once before the loop and not on each pass, so its value carries across
            ' repeated passes.
            ApiRcnt = 0

            ' Each pass rebuilds the whole request text from scratch; a pass repeats only when
            ' RsApiErrorMsgDisplay returns True for a status code, and every other outcome leaves
            ' the loop with a status.
            Do

                ' Header block: multi-file parameters, an optional NULL replacement, the multi
                ' file name and the multi view parameters, framed by RS_START and RS_END.
                rswb = RS_START & Environment.NewLine
                rswb = rswb & RS_INFO & AppClass.cMDoc.MultiInfoMakeXml & Environment.NewLine  'マルチパラメータ設定
                ' Only the first paired document decides the NULL replacement. If its text is
                ' empty no line is written and later documents are not consulted; with slots
                ' Nothing, A (empty), B ("-") nothing is written.
                For i = 0 To UBound(dObj)
                    If Not dObj(i) Is Nothing Then
                        If dObj(i).GetNullDispReplace.Length = 0 Then
                            Exit For
                        End If
                        rswb = rswb & RS_REPLACE_NULL & dObj(i).GetNullDispReplace & Environment.NewLine   'NULL置換
                        Exit For
                    End If
                Next
                rswb = rswb & RS_RUNFILE & AppClass.cMDoc.GetMultiInfoFileName & Environment.NewLine 'ファイル名
                rswb = rswb & RS_VIEW_PARAM & AppClass.cMDoc.GetMultiViewParamDataXml & Environment.NewLine
                rswb = rswb & RS_END & Environment.NewLine
                ' Reused to count the document blocks written in this pass.
                execCnt = 0
                For i = 0 To UBound(dObj)
                    If Not dObj(i) Is Nothing Then
                        Dim boSave As Boolean
                        ' The saved flag is captured before the preparation calls and restored
                        ' afterwards, so building the request leaves each document's saved state
                        ' as it was.
                        boSave = dObj(i).GetDocumentSaved
                        mfi = AppClass.cMDoc.GetMultiInfoFileList(i)
                        ' A non-empty search text from the list entry replaces the document's
                        ' search calculation before its block is built.
                        If mfi.SearchData.Length <> 0 Then
                            dObj(i).SetSearchCal(mfi.SearchData)
                        End If
                        dObj(i).DispCtlInfoMake()
                        dObj(i).SetPostScriptSet()
                        dObj(i).SetFilterDetails("")
                        ' Each document block starts with RS_START followed by the form XML from
                        ' YoushikiFileWrite2.
                        rswb = rswb & RS_START & Environment.NewLine
                        rswb = rswb & dObj(i).YoushikiFileWrite2(0)      '帳票用XML出力(if=Command.Show)
                        ' A pending filter search takes precedence over the condition from
                        ' GetCLMDIConditionMake and is cleared once used, so on a repeated pass it
                        ' is empty and the built condition is sent instead. SetFilterDetailsAfter
                        ' records which of the two sources was used.
                        If dObj(i).GetFilterSearch.Length = 0 Then
                            Tsearch = dObj(i).GetCLMDIConditionMake()       '　ＤＲＳＵＭ最新
                            dObj(i).SetFilterDetailsAfter(False)
                        Else
                            Tsearch = dObj(i).GetFilterSearch
                            dObj(i).SetFilterSearch("")
                            dObj(i).SetFilterDetailsAfter(True)
                        End If
                        ' When the condition contains a tab followed by the system delimiter, the
                        ' text before it becomes WHERE and the text after it becomes LINK; "a" +
                        ' tab + delimiter + "b" gives WHERE a and LINK b. Pieces after a second
                        ' separator are not sent.
                        If InStr(Tsearch, vbTab _
                                & AppClass.cSub.GetSystemCondDelmit) _
                                <> 0 Then
                            searchkey = Split(Tsearch, vbTab & AppClass.cSub.GetSystemCondDelmit)
                            rswb = rswb & RS_WHERE & searchkey(0) & Environment.NewLine
                            rswb = rswb & RS_LINK & searchkey(1) & Environment.NewLine

                        Else
                            ' Without the separator the whole condition goes out as WHERE and no
                            ' LINK line is written.
                            rswb = rswb & RS_WHERE & Tsearch & Environment.NewLine
                        End If
                        ' The summary search condition is converted with the fixed arguments 1 and
                        ' 11; HAVING and HLINK lines appear only when the converted text contains
                        ' the separator, otherwise the block has no HAVING line.
                        Tsearch = dObj(i).SearchCalConditionConvertLink(dObj(i).GetSumSearchCal, 1, 11)
                        If InStr(Tsearch, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                            searchkey = Split(Tsearch, vbTab & AppClass.cSub.GetSystemCondDelmit)
                            rswb = rswb & RS_HAVING & searchkey(0) & Environment.NewLine
                            rswb = rswb & RS_HLINK & searchkey(1) & Environment.NewLine
                        End If
                        dObj(i).PdfInfoDataMakeForExcel()
                        rswb = rswb & RS_VIEW_PARAM & dObj(i).GetViewParamDataXml() & Environment.NewLine
                        ' Filter sort data and id are cleared after they were taken into the
                        ' block, so they are not carried into a later request built from this
                        ' document.
                        dObj(i).SetFilterSortData("")
                        dObj(i).SetFilterSortId(0)
                        dObj(i).SetDocumentSaved(boSave)
                        rswb = rswb & RS_END & Environment.NewLine
                        execCnt = execCnt + 1
                        ' At most four document blocks are sent; paired documents in later slots
                        ' are left out of the join request.
                        If execCnt = 4 Then
                            Exit For
                        End If
                    End If
                Next

                ' Holds exactly the request just built, replaced on every pass.
                AppClass.cSub.MdiCancelData = rswb  'Cancelデータ

                Try
                    ' Posts to the server address plus RS_SVC with the join command; an empty
                    ' reply yields -1 and an exception yields -909.
                    rsret = Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_CLMDIJOINV, rswb)

                    If rsret.Length Then

                        ' The top-level parser keeps the whole reply; its status element is empty
                        ' on success.
                        parser.create(rsret)   'XML解析クラス設定
                        rststus = parser.getCData("status")
                        If rststus.Length Then  'エラーコードの表示
                            ' A True return starts a new pass, including the document preparation
                            ' above; otherwise the result is -1, or -120010 when the status is
                            ' C5300.
                            If RsApiErrorMsgDisplay(rststus) = True Then Continue Do
                            retStatus = -1
                            If rststus.Equals("C5300") Then retStatus = -120010
                            Exit Do
                        Else
                            ' The returned access code is stored both in the client settings and
                            ' on cDoc.
                            cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                            Me.cDoc.SetAccessCode(parser.getCData("RS_ACD"))
                        End If
                        ' A second parser reads each document's result separately, while parser
                        ' keeps the whole reply for the top-level values.
                        parserJoin = New Datalizer.XMLParser
                        nodeList = parser.getCDataNodeList("result")
                        For i = 0 To nodeList.Count - 1
                            node = nodeList.Item(i)
                            If Not node Is Nothing Then
                                ' The first attribute of each result node is a 1-based list
                                ' position, so attribute "2" selects dObj(1). The node's content
                                ' is wrapped in its own result element so parserJoin sees only
                                ' that document's values.
                                dCnt = CInt(node.Attributes.Item(0).Value)
                                dCnt = dCnt - 1
                                rswb = node.InnerXml
                                rswb = "<result>" + rswb + "</result>"
                                parserJoin.create(rswb)   'XML解析クラス設定

                                ' Counts are read as strings with "0" as the default and assigned
                                ' to an Integer, so a missing element stores zero.
                                rowCount = parserJoin.getCDataEx("EARows", "0")  '取得件数
                                dObj(dCnt).SetDspEaTGyoSuu(rowCount)
                                rowCount = parserJoin.getCDataEx("EACols", "0")  '取得件数
                                dObj(dCnt).SetDspEaTRetuSuu(rowCount)
                                rowCount = parserJoin.getCDataEx("RSRows", "0")  '取得件数
                                dObj(dCnt).SetDspEaGyoSuu(rowCount)
                                rowCount = parserJoin.getCDataEx("RSCols", "0")  '取得件数
                                dObj(dCnt).SetDspEaRetuSuu(rowCount)
                                rowCount = parserJoin.getCDataEx("CRSTotalRows", "0") '(CRS)全取得件数
                                dObj(dCnt).SetCrsTotLow(rowCount)
                                rowCount = parserJoin.getCDataEx("CRSSumedRows", "0") '(CRS)集計対象レコード件数
                                dObj(dCnt).SetCrsObjLow(rowCount)
                                ' Time values are kept as the text returned, with an empty string
                                ' when absent.
                                rswb = parserJoin.getCDataEx("totalTime", "")        'Runtestime  :2008/08/04
                                dObj(dCnt).SetDRSRunTime(rswb)
                                rswb = parserJoin.getCDataEx("drsumTime", "")        'DSoapTime  :2008/08/04
                                dObj(dCnt).SetDSoapTime(rswb)
                                ' Both version values are read from the top-level reply, not from
                                ' the document's result, so every document receives the same
                                ' values.
                                rswb = parser.getCDataEx("dbVerName", "")           'DBVersion :2008/08/04
                                dObj(dCnt).SetResDBVersion(rswb)
                                rswb = parser.getCDataEx("dbVersion", "")           'EAVersion : 2008/08/07
                                dObj(dCnt).SetEAVersion(rswb)

                                '実行結果の警告を表示するための情報取得追加 : 20140801
                                rswb = parserJoin.getCDataEx("warning", "")
                                ' An empty warning is stored as well, replacing any warning from
                                ' an earlier run.
                                dObj(dCnt).SetResWarning(rswb)

                                ' Cache time and filter result are only read and stored when not
                                ' running as the Express edition.
                                If AppClass.cSub.IsDatalizerExpress = False Then
                                    '★キャッシュデータの取得日時の取得 : 20091130
                                    rswb = parserJoin.getCDataEx("cacheDataTime", "")
                                    dObj(dCnt).SetResCacheDataTime(rswb)
                                    rswb = parserJoin.getCDataEx("filterResult", "")
                                    dObj(dCnt).SetResFilterResult(rswb)
                                End If

                            End If
                        Next
                        ' Per-document parsing is done; the remaining values come from the
                        ' top-level reply.
                        parserJoin.Dispose()

                        ' The combined counts are the server values plus one and go to cDoc rather
                        ' than to a member document; a rowCount of 9 is stored as 10, and a
                        ' missing value stores 1.
                        rowCount = CInt(parser.getCDataEx("rowCount", "0")) + 1 '全取得件数
                        cDoc.SetDspRsGyoSuu(rowCount)
                        rowCount = CInt(parser.getCDataEx("colCount", "0")) + 1 '全取得件数
                        cDoc.SetDspRsRetuSuu(rowCount)
                        ' File data, output file name and MIME type are handed to
                        ' ViewModeMimeTypePro together with cDoc's document, book and sheet names.
                        rswb = parser.getCDataEx("fileData", "")       'バイナリ形式のファイルデータ(１件目の複数データ)
                        outFileName = parser.getCDataEx("fileName", "")        'クライアントでファイル出力する場合のファイル名
                        mimeType = parser.getCDataEx("mimeType", "")     'ファイル形式(application/x-msexcel)
                        AppClass.cSub.ViewModeMimeTypePro(rswb, mimeType, outFileName, cDoc.DocName, cDoc.GetDspBookName, cDoc.GetDspSheetName, cDoc)

                        ' Success is only reached after the file data has been handed on.
                        retStatus = 0

                        Exit Do

                    Else
                        retStatus = -1
                        Exit Do
                    End If

                Catch ex As Exception                     '例外が発生した時
                    ' Any exception inside the request or reply handling ends the loop with -909
                    ' after the message is shown.
                    ExceptionMessageDisplay(ex, 0) 'BugsNo.980対応
                    retStatus = -909
                    Exit Do
                End Try
            Loop

            ' Runs whatever the loop's outcome, but only when a request was attempted.
            Me.cDoc.SetDUpDownId(0)
        End If

        ' Cleared on every path that reaches the end, including the early warning.
        AppClass.cSub.MdiCancelId = 0

        'カーソルを元に戻す
        System.Windows.Forms.Cursor.Current = preCursor

        ' 0 on success, -908 for too few documents, -1 or -120010 for server status, -909 for
        ' exceptions.
        RsMDIJoinViewExcute = retStatus

    End Function

    ''' <summary>
    ''' Builds and sends the same join request as RsMDIJoinViewExcute, but the server call runs on a
    ''' separate thread while this thread keeps processing window messages; it neither shows a wait
    ''' cursor nor restores one.
    ''' </summary>
    Public Function RsMDIJoinViewExcuteThread() As Integer

        AppClass.cSub.MdiCancelId = 4

        Dim Tsearch As String
        Dim i As Integer
        Dim rowCount As Integer
        ' Same sizing as in the other methods: one spare slot, and slot i belongs to list entry i.
        Dim dObj(AppClass.cMDoc.GetMultiInfoFileListCount) As Document
        Dim mfi As CommonTypeDef.MultiFileListInfo
        Dim dCnt As Integer
        Dim j As Integer
        Dim execCnt As Integer
        Dim mimeType As String
        Dim outFileName As String
        Dim node As System.Xml.XmlNode
        Dim nodeList As System.Xml.XmlNodeList
        Dim retStatus As Integer
        Dim rststus As String
        Dim rswb As String
        Dim searchkey() As String

        For i = 0 To UBound(dObj)
            dObj(i) = Nothing
        Next
        '処理対象の検索
        execCnt = 0
        ' Same pairing of executed list entries with open documents by file id.
        For i = 0 To AppClass.cMDoc.GetMultiInfoFileListCount - 1
            mfi = AppClass.cMDoc.GetMultiInfoFileList(i)
            If mfi.Execute.Equals("1") Then
                For j = 0 To AppClass.GetDocumentCount - 1
                    dObj(i) = AppClass.GetDocument(j)
                    If mfi.FileName.Equals(dObj(i).GetFileId) Then
                        execCnt = execCnt + 1
                        Exit For
                    End If
                    dObj(i) = Nothing
                Next
            End If
        Next
        ' Fewer than two matches again returns -908 without a server call.
        If execCnt < 2 Then
            MsgBox(AppClass.cSub.GetDrsumString("MSG_244"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
            retStatus = -908
        Else
            ApiRcnt = 0

            Do

                ' The header block and document blocks are built exactly as in
                ' RsMDIJoinViewExcute, including the four-block limit.
                rswb = RS_START & Environment.NewLine
                rswb = rswb & RS_INFO & AppClass.cMDoc.MultiInfoMakeXml & Environment.NewLine  'マルチパラメータ設定
                For i = 0 To UBound(dObj)
                    If Not dObj(i) Is Nothing Then
                        If dObj(i).GetNullDispReplace.Length = 0 Then
                            Exit For
                        End If
                        rswb = rswb & RS_REPLACE_NULL & dObj(i).GetNullDispReplace & Environment.NewLine   'NULL置換
                        Exit For
                    End If
                Next
                rswb = rswb & RS_RUNFILE & AppClass.cMDoc.GetMultiInfoFileName & Environment.NewLine 'ファイル名
                rswb = rswb & RS_VIEW_PARAM & AppClass.cMDoc.GetMultiViewParamDataXml & Environment.NewLine
                rswb = rswb & RS_END & Environment.NewLine
                execCnt = 0
                For i = 0 To UBound(dObj)
                    If Not dObj(i) Is Nothing Then
                        Dim boSave As Boolean
                        boSave = dObj(i).GetDocumentSaved
                        mfi = AppClass.cMDoc.GetMultiInfoFileList(i)
                        If mfi.SearchData.Length <> 0 Then
                            dObj(i).SetSearchCal(mfi.SearchData)
                        End If
                        dObj(i).DispCtlInfoMake()
                        dObj(i).SetPostScriptSet()
                        dObj(i).SetFilterDetails("")
                        rswb = rswb & RS_START & Environment.NewLine
                        rswb = rswb & dObj(i).YoushikiFileWrite2(0)      '帳票用XML出力(if=Command.Show)
                        ' As above, a used filter search is cleared, so a repeated pass sends the
                        ' built condition.
                        If dObj(i).GetFilterSearch.Length = 0 Then
                            Tsearch = dObj(i).GetCLMDIConditionMake()       '　ＤＲＳＵＭ最新
                            dObj(i).SetFilterDetailsAfter(False)
                        Else
                            Tsearch = dObj(i).GetFilterSearch
                            dObj(i).SetFilterSearch("")
                            dObj(i).SetFilterDetailsAfter(True)
                        End If
                        If InStr(Tsearch, vbTab _
                                & AppClass.cSub.GetSystemCondDelmit) _
                                <> 0 Then
                            searchkey = Split(Tsearch, vbTab & AppClass.cSub.GetSystemCondDelmit)
                            rswb = rswb & RS_WHERE & searchkey(0) & Environment.NewLine
                            rswb = rswb & RS_LINK & searchkey(1) & Environment.NewLine

                        Else
                            rswb = rswb & RS_WHERE & Tsearch & Environment.NewLine
                        End If
                        Tsearch = dObj(i).SearchCalConditionConvertLink(dObj(i).GetSumSearchCal, 1, 11)
                        If InStr(Tsearch, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                            searchkey = Split(Tsearch, vbTab & AppClass.cSub.GetSystemCondDelmit)
                            rswb = rswb & RS_HAVING & searchkey(0) & Environment.NewLine
                            rswb = rswb & RS_HLINK & searchkey(1) & Environment.NewLine
                        End If
                        dObj(i).PdfInfoDataMakeForExcel()
                        rswb = rswb & RS_VIEW_PARAM & dObj(i).GetViewParamDataXml() & Environment.NewLine
                        dObj(i).SetFilterSortData("")
                        dObj(i).SetFilterSortId(0)
                        dObj(i).SetDocumentSaved(boSave)
                        rswb = rswb & RS_END & Environment.NewLine
                        execCnt = execCnt + 1
                        ' Later paired documents beyond the fourth are not sent.
                        If execCnt = 4 Then
                            Exit For
                        End If
                    End If
                Next

                AppClass.cSub.MdiCancelData = rswb  'Cancelデータ

                ' The target address, command and request text are placed in shared fields, and
                ' Treq and Tres are cleared, before the thread is started, because the wait below
                ' ends only when Treq becomes True and then reads Tres.
                Turi = cClientSettings.Instance.Address + RS_SVC
                Tcmd = CMD_CLMDIJOINV
                Tstr = rswb
                Treq = False
                Tres = ""

                ' RsexecuteThread is started without arguments; all of its input is in the fields
                ' set just above.
                thrd = New Threading.Thread(AddressOf RsexecuteThread)
                thrd.Start()

                ' Polls every 100 ms, calling DoEvents so the window keeps responding, and leaves
                ' only when Treq is True.
                Do
                    If Treq = True Then Exit Do
                    System.Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                Loop
                ' The worker is aborted only after it has signalled completion through Treq.
                thrd.Abort()

                ' The text "-909" in Tres marks a failed call and gives -909 without any parsing;
                ' any other text, even empty, is parsed.
                If Tres <> "-909" Then

                    Try

                        parser.create(Tres)   'XML解析クラス設定
                        rststus = parser.getCData("status")
                        If rststus.Length Then  'エラーコードの表示
                            ' A True return starts a new pass, which rebuilds the request and
                            ' starts a new worker thread.
                            If RsApiErrorMsgDisplay(rststus) = True Then Continue Do
                            retStatus = -1
                            If rststus.Equals("C5300") Then retStatus = -120010
                            Exit Do
                        Else
                            cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                            Me.cDoc.SetAccessCode(parser.getCData("RS_ACD"))
                        End If
                        parserJoin = New Datalizer.XMLParser
                        nodeList = parser.getCDataNodeList("result")
                        For i = 0 To nodeList.Count - 1
                            node = nodeList.Item(i)
                            If Not node Is Nothing Then
                                ' As in the join method, the first attribute is a 1-based list
                                ' position mapped to dObj.
                                dCnt = CInt(node.Attributes.Item(0).Value)
                                dCnt = dCnt - 1
                                rswb = node.InnerXml
                                rswb = "<result>" + rswb + "</result>"
                                parserJoin.create(rswb)   'XML解析クラス設定

                                rowCount = parserJoin.getCDataEx("EARows", "0")  '取得件数
                                dObj(dCnt).SetDspEaTGyoSuu(rowCount)
                                rowCount = parserJoin.getCDataEx("EACols", "0")  '取得件数
                                dObj(dCnt).SetDspEaTRetuSuu(rowCount)
                                rowCount = parserJoin.getCDataEx("RSRows", "0")  '取得件数
                                dObj(dCnt).SetDspEaGyoSuu(rowCount)
                                rowCount = parserJoin.getCDataEx("RSCols", "0")  '取得件数
                                dObj(dCnt).SetDspEaRetuSuu(rowCount)
                                rowCount = parserJoin.getCDataEx("CRSTotalRows", "0") '(CRS)全取得件数
                                dObj(dCnt).SetCrsTotLow(rowCount)
                                rowCount = parserJoin.getCDataEx("CRSSumedRows", "0") '(CRS)集計対象レコード件数
                                dObj(dCnt).SetCrsObjLow(rowCount)
                                rswb = parserJoin.getCDataEx("totalTime", "")        'Runtestime  :2008/08/04
                                dObj(dCnt).SetDRSRunTime(rswb)
                                rswb = parserJoin.getCDataEx("drsumTime", "")        'DSoapTime  :2008/08/04
                                dObj(dCnt).SetDSoapTime(rswb)
                                ' Version values again come from the top-level reply and are the
                                ' same for every document.
                                rswb = parser.getCDataEx("dbVerName", "")           'DBVersion :2008/08/04
                                dObj(dCnt).SetResDBVersion(rswb)
                                rswb = parser.getCDataEx("dbVersion", "")           'EAVersion : 2008/08/07
                                dObj(dCnt).SetEAVersion(rswb)

                                '実行結果の警告を表示するための情報取得追加 : 20140801
                                rswb = parserJoin.getCDataEx("warning", "")
                                dObj(dCnt).SetResWarning(rswb)

                                If AppClass.cSub.IsDatalizerExpress = False Then
                                    '★キャッシュデータの取得日時の取得 : 20091130
                                    rswb = parserJoin.getCDataEx("cacheDataTime", "")
                                    dObj(dCnt).SetResCacheDataTime(rswb)
                                    rswb = parserJoin.getCDataEx("filterResult", "")
                                    dObj(dCnt).SetResFilterResult(rswb)
                                End If

                            End If
                        Next
                        parserJoin.Dispose()

                        ' Combined counts plus one go to cDoc, exactly as in the non-threaded
                        ' join.
                        rowCount = CInt(parser.getCDataEx("rowCount", "0")) + 1 '全取得件数
                        cDoc.SetDspRsGyoSuu(rowCount)
                        rowCount = CInt(parser.getCDataEx("colCount", "0")) + 1 '全取得件数
                        cDoc.SetDspRsRetuSuu(rowCount)
                        rswb = parser.getCDataEx("fileData", "")       'バイナリ形式のファイルデータ(１件目の複数データ)
                        outFileName = parser.getCDataEx("fileName", "")        'クライアントでファイル出力する場合のファイル名
                        mimeType = parser.getCDataEx("mimeType", "")     'ファイル形式(application/x-msexcel)
                        AppClass.cSub.ViewModeMimeTypePro(rswb, mimeType, outFileName, cDoc.DocName, cDoc.GetDspBookName, cDoc.GetDspSheetName, cDoc)

                        retStatus = 0

                        Exit Do

                    Catch ex As Exception                     '例外が発生した時
                        ' Exceptions while parsing or handling the reply also end with -909.
                        ExceptionMessageDisplay(ex, 0) 'BugsNo.980対応
                        retStatus = -909
                        Exit Do
                    End Try
                Else
                    ' Failed call: no parsing, status -909.
                    retStatus = -909
                    Exit Do
                End If
            Loop

            ' Runs after the loop whatever the outcome, only when a request was attempted.
            Me.cDoc.SetDUpDownId(0)
        End If

        AppClass.cSub.MdiCancelId = 0

        ' Same status codes as RsMDIJoinViewExcute.
        RsMDIJoinViewExcuteThread = retStatus

    End Function
    ''' <summary> 
    ''' 複数ファイル表示 複数パラメータ内容取得 
    ''' </summary> 
    ''' <returns> 成功(0)/終了コード </returns> 
    ''' <remarks></remarks> 
    Public Function RsMDIMultiViewExcute() As Integer

        'カーソルをビジー状態にする
        Me.preCursor = System.Windows.Forms.Cursor.Current
        ' The previous cursor is kept in preCursor and restored before returning.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        AppClass.cSub.MdiCancelId = 4

        Dim Tsearch As String
        Dim i As Integer
        Dim rowCount As Integer
        ' One spare slot as in the join methods; slot i belongs to list entry i.
        Dim dObj(AppClass.cMDoc.GetMultiInfoFileListCount) As Document
        Dim mfi As CommonTypeDef.MultiFileListInfo
        Dim dCnt As Integer
        Dim j As Integer
        Dim execCnt As Integer
        Dim mimeType As String
        Dim outFileName As String
        Dim node As System.Xml.XmlNode
        Dim nodeList As System.Xml.XmlNodeList
        Dim retStatus As Integer
        Dim rsret As String
        Dim rststus As String
        Dim rswb As String
        Dim searchkey() As String
        Dim BookName As String
        Dim FileName As String
        Dim SheetName As String

        For i = 0 To UBound(dObj)
            dObj(i) = Nothing
        Next
        '処理対象の検索
        execCnt = 0
        ' Same pairing of executed list entries with open documents by file id.
        For i = 0 To AppClass.cMDoc.GetMultiInfoFileListCount - 1
            mfi = AppClass.cMDoc.GetMultiInfoFileList(i)
            If mfi.Execute.Equals("1") Then
                For j = 0 To AppClass.GetDocumentCount - 1
                    dObj(i) = AppClass.GetDocument(j)
                    If mfi.FileName.Equals(dObj(i).GetFileId) Then
                        execCnt = execCnt + 1
                        Exit For
                    End If
                    dObj(i) = Nothing
                Next
            End If
        Next
        ' There is no minimum-count check here: the request is sent even when no document or only
        ' one document was matched.
        ApiRcnt = 0

        Do

            rswb = RS_START & Environment.NewLine
            rswb = rswb & RS_INFO & AppClass.cMDoc.MultiInfoMakeXml & Environment.NewLine  'マルチパラメータ設定
            ' Only the first paired document decides the NULL replacement, as in the join methods.
            For i = 0 To UBound(dObj)
                If Not dObj(i) Is Nothing Then
                    If dObj(i).GetNullDispReplace.Length = 0 Then
                        Exit For
                    End If
                    rswb = rswb & RS_REPLACE_NULL & dObj(i).GetNullDispReplace & Environment.NewLine   'NULL置換
                    Exit For
                End If
            Next
            rswb = rswb & RS_RUNFILE & AppClass.cMDoc.GetMultiInfoFileName & Environment.NewLine 'ファイル名
            rswb = rswb & RS_VIEW_PARAM & AppClass.cMDoc.GetMultiViewParamDataXml & Environment.NewLine
            rswb = rswb & RS_END & Environment.NewLine
            ' Every paired document gets a block; unlike the join methods there is no limit of
            ' four.
            For i = 0 To UBound(dObj)
                If Not dObj(i) Is Nothing Then
                    Dim boSave As Boolean
                    ' The saved flag is restored after preparation so building the request does
                    ' not change it.
                    boSave = dObj(i).GetDocumentSaved
                    mfi = AppClass.cMDoc.GetMultiInfoFileList(i)
                    If mfi.SearchData.Length <> 0 Then
                        dObj(i).SetSearchCal(mfi.SearchData)
                    End If
                    dObj(i).DispCtlInfoMake()
                    dObj(i).SetPostScriptSet()
                    dObj(i).SetFilterDetails("")
                    rswb = rswb & RS_START & Environment.NewLine
                    rswb = rswb & dObj(i).YoushikiFileWrite2(0)      '帳票用XML出力(if=Command.Show)
                    ' A used filter search is cleared, so a repeated pass sends the condition from
                    ' GetCLMDIConditionMake.
                    If dObj(i).GetFilterSearch.Length = 0 Then
                        Tsearch = dObj(i).GetCLMDIConditionMake()       '　ＤＲＳＵＭ最新
                        dObj(i).SetFilterDetailsAfter(False)
                    Else
                        Tsearch = dObj(i).GetFilterSearch
                        dObj(i).SetFilterSearch("")
                        dObj(i).SetFilterDetailsAfter(True)
                    End If
                    ' Same WHERE/LINK split on tab plus the system delimiter as in the join
                    ' methods.
                    If InStr(Tsearch, vbTab _
                            & AppClass.cSub.GetSystemCondDelmit) _
                            <> 0 Then
                        searchkey = Split(Tsearch, vbTab & AppClass.cSub.GetSystemCondDelmit)
                        rswb = rswb & RS_WHERE & searchkey(0) & Environment.NewLine
                        rswb = rswb & RS_LINK & searchkey(1) & Environment.NewLine

                    Else
                        rswb = rswb & RS_WHERE & Tsearch & Environment.NewLine
                    End If
                    ' HAVING and HLINK lines appear only when the converted summary condition
                    ' contains the separator.
                    Tsearch = dObj(i).SearchCalConditionConvertLink(dObj(i).GetSumSearchCal, 1, 11)
                    If InStr(Tsearch, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                        searchkey = Split(Tsearch, vbTab & AppClass.cSub.GetSystemCondDelmit)
                        rswb = rswb & RS_HAVING & searchkey(0) & Environment.NewLine
                        rswb = rswb & RS_HLINK & searchkey(1) & Environment.NewLine
                    End If
                    dObj(i).PdfInfoDataMakeForExcel()
                    rswb = rswb & RS_VIEW_PARAM & dObj(i).GetViewParamDataXml() & Environment.NewLine
                    dObj(i).SetFilterSortData("")
                    dObj(i).SetFilterSortId(0)
                    dObj(i).SetDocumentSaved(boSave)
                    rswb = rswb & RS_END & Environment.NewLine
                End If
            Next

            ' Holds exactly the request just built, replaced on every pass.
            AppClass.cSub.MdiCancelData = rswb  'Cancelデータ

            Try
                ' Same posting as the join method but with the multi-view command CMD_CLMLTV.
                rsret = Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_CLMLTV, rswb)

                If rsret.Length Then

                    parser.create(rsret)   'XML解析クラス設定
                    rststus = parser.getCData("status")
                    If rststus.Length Then  'エラーコードの表示
                        ' A True return repeats the whole pass; otherwise -1, or -120010 for
                        ' C5300.
                        If RsApiErrorMsgDisplay(rststus) = True Then Continue Do
                        retStatus = -1
                        If rststus.Equals("C5300") Then retStatus = -120010
                        Exit Do
                    Else
                        cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                        Me.cDoc.SetAccessCode(parser.getCData("RS_ACD"))
                    End If
                    parserJoin = New Datalizer.XMLParser
                    nodeList = parser.getCDataNodeList("result")
                    ' Names for the combined view are collected from each returned document, in
                    ' the order of the result nodes.
                    BookName = ""
                    FileName = ""
                    SheetName = ""
                    For i = 0 To nodeList.Count - 1
                        node = nodeList.Item(i)
                        If Not node Is Nothing Then
                            ' First attribute of the result node is a 1-based list position; "1"
                            ' selects dObj(0).
                            dCnt = CInt(node.Attributes.Item(0).Value)
                            dCnt = dCnt - 1
                            rswb = node.InnerXml
                            rswb = "<result>" + rswb + "</result>"
                            parserJoin.create(rswb)   'XML解析クラス設定

                            rowCount = parserJoin.getCDataEx("EARows", "0")  '取得件数
                            dObj(dCnt).SetDspEaTGyoSuu(rowCount)
                            rowCount = parserJoin.getCDataEx("EACols", "0")  '取得件数
                            dObj(dCnt).SetDspEaTRetuSuu(rowCount)
                            rowCount = parserJoin.getCDataEx("RSRows", "0")  '取得件数
                            dObj(dCnt).SetDspEaGyoSuu(rowCount)
                            rowCount = parserJoin.getCDataEx("RSCols", "0")  '取得件数
                            dObj(dCnt).SetDspEaRetuSuu(rowCount)
                            rowCount = parserJoin.getCDataEx("CRSTotalRows", "0") '(CRS)全取得件数
                            dObj(dCnt).SetCrsTotLow(rowCount)
                            rowCount = parserJoin.getCDataEx("CRSSumedRows", "0") '(CRS)集計対象レコード件数
                            dObj(dCnt).SetCrsObjLow(rowCount)
                            rswb = parserJoin.getCDataEx("totalTime", "")        'Runtestime  :2008/08/04
                            dObj(dCnt).SetDRSRunTime(rswb)
                            rswb = parserJoin.getCDataEx("drsumTime", "")        'DSoapTime  :2008/08/04
                            dObj(dCnt).SetDSoapTime(rswb)
                            ' Version values are taken from the top-level reply, so all documents
                            ' receive the same values.
                            rswb = parser.getCDataEx("dbVerName", "")           'DBVersion :2008/08/04
                            dObj(dCnt).SetResDBVersion(rswb)
                            rswb = parser.getCDataEx("dbVersion", "")           'EAVersion : 2008/08/07
                            dObj(dCnt).SetEAVersion(rswb)

                            '実行結果の警告を表示するための情報取得追加 : 20140801
                            rswb = parserJoin.getCDataEx("warning", "")
                            dObj(dCnt).SetResWarning(rswb)

                            If AppClass.cSub.IsDatalizerExpress = False Then
                                '★キャッシュデータの取得日時の取得 : 20091130
                                rswb = parserJoin.getCDataEx("cacheDataTime", "")
                                dObj(dCnt).SetResCacheDataTime(rswb)
                                rswb = parserJoin.getCDataEx("filterResult", "")
                                dObj(dCnt).SetResFilterResult(rswb)
                            End If

                            ' The same top-level rowCount and colCount plus one are stored on
                            ' every returned document rather than on cDoc; a colCount of 4 gives 5
                            ' on each.
                            rowCount = CInt(parser.getCDataEx("rowCount", "0")) + 1 '全取得件数
                            dObj(dCnt).SetDspRsGyoSuu(rowCount)
                            rowCount = CInt(parser.getCDataEx("colCount", "0")) + 1 '全取得件数
                            dObj(dCnt).SetDspRsRetuSuu(rowCount)
                            ' The separator "*@/-*" is added before every name except at node
                            ' position 0; documents A and B give A*@/-*B.
                            If i <> 0 Then
                                BookName = BookName + "*@/-*"
                            End If
                            BookName = BookName + dObj(dCnt).DocName
                            If i <> 0 Then
                                FileName = FileName + "*@/-*"
                            End If
                            FileName = FileName + dObj(dCnt).GetDspBookName
                            If i <> 0 Then
                                SheetName = SheetName + "*@/-*"
                            End If
                            SheetName = SheetName + dObj(dCnt).GetDspSheetName
                        End If
                    Next
                    parserJoin.Dispose()
                    rswb = parser.getCDataEx("fileData", "")       'バイナリ形式のファイルデータ(１件目の複数データ)
                    outFileName = parser.getCDataEx("fileName", "")        'クライアントでファイル出力する場合のファイル名
                    mimeType = parser.getCDataEx("mimeType", "")     'ファイル形式(application/x-msexcel)
                    ' The three joined name lists take the places where the join methods pass
                    ' cDoc's names; the list named FileName is built from GetDspBookName.
                    AppClass.cSub.ViewModeMimeTypePro(rswb, mimeType, outFileName, BookName, FileName, SheetName, Me.cDoc)

                    ' After the file data is handled, cDoc's run and display times are read into
                    ' the reused mimeType and outFileName variables for copying to each document.
                    mimeType = Me.cDoc.GetDRunTime()        'Runtestime  :2008/08/04
                    outFileName = Me.cDoc.GetDDispTime()        'DSoapTime  :2008/08/04
                    parserJoin = New Datalizer.XMLParser
                    nodeList = parser.getCDataNodeList("result")
                    ' Second pass over the same result nodes, using the same 1-based position to
                    ' find each document.
                    For i = 0 To nodeList.Count - 1
                        node = nodeList.Item(i)
                        If Not node Is Nothing Then
                            dCnt = CInt(node.Attributes.Item(0).Value)
                            dCnt = dCnt - 1
                            dObj(dCnt).SetDRunTime(mimeType)  'Runtestime  :2008/08/04
                            dObj(dCnt).SetDDispTime(outFileName)  'DSoapTime  :2008/08/04
                            ' Each returned document gets the current local time formatted with
                            ' the general "G" pattern.
                            dObj(dCnt).SetDMakeDate(Now.ToString("G"))
                        End If
                    Next
                    parserJoin.Dispose()
                    ' Success is only reached after the file data and times have been distributed.
                    retStatus = 0


                    Exit Do

                Else
                    retStatus = -1
                    Exit Do
                End If

            Catch ex As Exception                     '例外が発生した時
                ExceptionMessageDisplay(ex, 0) 'BugsNo.980対応
                ' Any exception during the call or reply handling ends the loop with -909.
                retStatus = -909
                Exit Do
            End Try
        Loop

        ' With no early exit in this method, this runs on every outcome of the loop.
        Me.cDoc.SetDUpDownId(0)

        ' Cleared after the request loop has finished.
        AppClass.cSub.MdiCancelId = 0

        'カーソルを元に戻す
        System.Windows.Forms.Cursor.Current = Me.preCursor

        ' 0 on success, -1 or -120010 for server status, -909 for exceptions.
        RsMDIMultiViewExcute = retStatus

    End Function

End Class
