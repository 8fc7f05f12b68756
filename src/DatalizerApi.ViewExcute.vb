' Builds line-based request text from the current document's settings, sends it to a remote
' service command, parses the XML reply, and copies counts, timings, access code and returned file
' data back into cDoc and the application state. Each function runs a Do loop in which a non-empty
' status in the reply goes to RsApiErrorMsgDisplay; a True result repeats the whole pass from
' request building, otherwise the loop ends with an error code. The MDI and DBI view functions
' come in pairs: one calls Rsexecute directly, and the Thread variant hands the request to
' RsexecuteThread through the shared Turi, Tcmd, Tstr, Treq and Tres fields and polls Treq. All
' functions share parser, cDoc and ApiRcnt, and the view functions set MdiCancelId to 4 during the
' call and back to 0 afterwards. Option Strict Off lets string results from getCData be assigned
' straight to Integer variables.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Threading.Thread
Imports System.ComponentModel
Imports System.Xml
Imports System.Security.Cryptography
Imports System.IO
Imports System.Web.Services.Protocols

Partial Public Class DatalizerApi
    Inherits DataPaste
    Implements IDisposable

#Region " リバイスガイドセル情報読込作業関数 "
    ''' <summary>
    ''' GuideId 1 requests FORMAT mode with format mode 1, and GuideId 2 requests PTN mode with a
    ''' fixed list of pattern types; any other value sends an empty request. Returns 0 on success
    ''' and also when the reply is empty, in which case no lists are loaded. Returns -1 when
    ''' re-login fails or an exception is raised.
    ''' </summary>
    Function RsGetGuideDataAllList(ByVal GuideId As Integer) As Integer
        ' The cursor is saved before anything else so that it can be restored after the loop;
        ' every path leaves through Exit Do rather than Return, so the restore always runs.
        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim objNodeList As XmlNodeList
        Dim objNode As XmlNode
        Dim loopId As Integer
        Dim rtn As Integer
        Dim reqXml As String
        Dim resXml As String
        Dim Status As String
        Dim XMLMake As XMLMake
        reqXml = ""
        rtn = 0
        ' ApiRcnt is reset once per call, before the loop, so retries after re-login do not reset
        ' it.
        ApiRcnt = 0
        Do
            ' The request is rebuilt on every pass, which matters because the same reqXml variable
            ' is reused for XML fragments after the reply arrives.
            Select Case GuideId
                Case 1
                    reqXml = RS_MODE & "FORMAT" & VB.vbCrLf
                    ' Each request entry is a key line ending in CRLF; on Windows,
                    ' Environment.NewLine is the same CRLF as vbCrLf.
                    reqXml = reqXml & RS_FORMAT_MODE & "1" + System.Environment.NewLine
                Case 2
                    reqXml = RS_MODE & "PTN" & VB.vbCrLf
                    reqXml = reqXml & RS_PTNTYPES & "PDFMDI,PDFDBI,EXCEL,BGCOLOR,REMAP,PDFFONT" & VB.vbCrLf
            End Select
            Try
                resXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_GUIDEDATA, reqXml)

                ' An empty reply skips all parsing and reaches the Exit Do below with rtn still 0.
                If resXml.Length <> 0 Then
                    parser.create(resXml)
                    Status = parser.getCData("status")

                    ' A non-empty status marks an error reply. A successful re-login restarts the
                    ' pass with a freshly built request.
                    If Status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(Status) = True Then
                            '-- 再ログイン処理成功 --
                            Continue Do
                        Else
                            '-- 再ログイン処理失敗 --
                            rtn = -1
                            Exit Do
                        End If
                    End If

                    ' The access code from every accepted reply is written both to the client
                    ' settings singleton and to the document.
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")

                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                    Select Case GuideId
                        Case 1
                            ' Only the guide node's direct children named category and data are
                            ' read, and any other names are ignored. If a name occurs more than
                            ' once, the last one overwrites the list.
                            objNode = parser.getCDataNode("guide")
                            If objNode IsNot Nothing Then
                                objNodeList = objNode.ChildNodes

                                For loopId = 0 To objNodeList.Count - 1
                                    Select Case objNodeList.Item(loopId).Name
                                        Case "category"
                                            ' The InnerXml is wrapped again in its own element
                                            ' name, so the reader receives a fragment with a
                                            ' single root.
                                            reqXml = objNodeList.Item(loopId).InnerXml
                                            reqXml = "<category>" & reqXml & "</category>"
                                            ' A fresh XMLMake is created for each fragment and
                                            ' disposed right after its list is read. Mode 9 fills
                                            ' the category id list, and mode 2 below fills the
                                            ' format list.
                                            XMLMake = New XMLMake(AppClass)
                                            AppClass.cSub.GuideDataCategoryIdList = XMLMake.GuideDataXmlReadList(9, reqXml)
                                            XMLMake.Dispose()
                                        Case "data"
                                            reqXml = objNodeList.Item(loopId).InnerXml
                                            reqXml = "<data>" & reqXml & "</data>"
                                            XMLMake = New XMLMake(AppClass)
                                            AppClass.cSub.GuideFormatList = XMLMake.GuideDataXmlReadList(2, reqXml)
                                            XMLMake.Dispose()
                                    End Select
                                Next
                            End If

                            ' The init node is optional. When it is present, its rewrapped content
                            ' is passed to GuideDataXmlReadListAll.
                            objNode = parser.getCDataNode("init")
                            If objNode IsNot Nothing Then
                                reqXml = objNode.InnerXml
                                reqXml = "<init>" & reqXml & "</init>"
                                XMLMake = New XMLMake(AppClass)
                                XMLMake.GuideDataXmlReadListAll(reqXml)
                                XMLMake.Dispose()
                            End If
                        Case 2
                            XMLMake = New XMLMake(AppClass)
                            ' For pattern guides, the whole reply goes to the reader instead of
                            ' selected nodes.
                            XMLMake.GuideDataXmlReadListAll(resXml)
                            XMLMake.Dispose()
                    End Select
                    Exit Do
                End If
                Exit Do
            Catch ex As Exception
                ' Any exception during the send or parse is shown to the user and reported as -1,
                ' the same code used for a failed re-login.
                ExceptionMessageDisplay(ex, 0)
                rtn = -1
                Exit Do
            End Try
        Loop
        Cursor.Current = preCursor
        Return rtn
    End Function
#End Region

#Region " ＭＤＩビュー作業関数 "
    ''' <summary>
    ''' Builds and sends the MDI view request synchronously under a wait cursor. Returns 0 on
    ''' success, -1 for an empty reply or failed re-login, -120010 when that failure has status
    ''' C5300, and -909 on an exception.
    ''' </summary>
    Function RsMDIViewExcute() As Integer
        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim Rtn As Integer
        Dim reqXml As String
        Dim resXml As String
        Dim Status As String
        Dim viewData As String
        Dim mimeType As String
        Dim fileName As String
        Dim polNo As Integer
        Dim calWhere As String
        Dim calSearch() As String
        Dim filterSearch As String = ""

        ' MdiCancelId stays 4 while the request is outstanding, and MdiCancelData receives the
        ' exact request text below. Both are cleared or replaced on later calls.
        AppClass.cSub.MdiCancelId = 4
        ApiRcnt = 0

        Do
            cDoc.SetPostScriptSet()

            ' Filter details are cleared only when no one-shot filter search is pending.
            If cDoc.GetFilterSearch.Length = 0 Then
                cDoc.SetFilterDetails("")
            End If

            reqXml = cDoc.YoushikiFileWrite2(0)

            ' The where condition comes from GetCLMDIConditionMake or from the pending filter
            ' search. SetFilterDetailsAfter receives 0 or 1 to record which source was used.
            If cDoc.GetFilterSearch.Length = 0 Then
                calWhere = cDoc.GetCLMDIConditionMake()
                cDoc.SetFilterDetailsAfter(0)
            Else
                calWhere = cDoc.GetFilterSearch
                ' The one-shot filter search is cleared once it has been copied. It is kept in
                ' filterSearch and restored before a pass repeated after re-login.
                filterSearch = calWhere
                cDoc.SetFilterSearch("")
                cDoc.SetFilterDetailsAfter(1)
            End If

            ' When the condition contains Tab followed by the system delimiter, the text before
            ' the delimiter becomes the RS_WHERE line and the text after it becomes the RS_LINK
            ' line; text after a second delimiter is dropped. Otherwise the whole string, even if
            ' empty, is sent as RS_WHERE, so an RS_WHERE line is always present.
            If VB.InStr(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                calSearch = Split(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit)
                reqXml = reqXml & RS_WHERE & calSearch(0) & VB.vbCrLf
                reqXml = reqXml & RS_LINK & calSearch(1) & VB.vbCrLf
            Else
                reqXml = reqXml & RS_WHERE & calWhere & VB.vbCrLf
            End If

            ' The summary condition is split the same way, but RS_HAVING and RS_HLINK are added
            ' only when the delimiter is present. Without it, no having line is sent.
            calWhere = cDoc.SearchCalConditionConvertLink(cDoc.GetSumSearchCal, 1, 11)
            If VB.InStr(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                calSearch = Split(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit)
                reqXml = reqXml & RS_HAVING & calSearch(0) & VB.vbCrLf
                reqXml = reqXml & RS_HLINK & calSearch(1) & VB.vbCrLf
            End If

            ' Filter sort data and sort id are cleared on every pass before the send.
            cDoc.SetFilterSortData("")
            cDoc.SetFilterSortId(0)

            ' RS_REPLACE_NULL is sent only when a replacement text is set.
            If cDoc.GetNullDispReplace.Length <> 0 Then
                reqXml = reqXml & RS_REPLACE_NULL & cDoc.GetNullDispReplace & VB.vbCrLf
            End If

            ' PdfInfoDataMakeForExcel runs before GetViewParamDataXml is read, and all view
            ' builders here keep that order.
            cDoc.PdfInfoDataMakeForExcel()

            reqXml = reqXml & RS_VIEW_PARAM & cDoc.GetViewParamDataXml & VB.vbCrLf

            AppClass.cSub.MdiCancelData = reqXml

            Try
                resXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_CLMDIV, reqXml)
                If resXml.Length <> 0 Then
                    parser.create(resXml)

                    Status = parser.getCData("status")

                    If Status.Length <> 0 Then
                        ' The filter search was cleared when it was copied, so it is restored here
                        ' before the retry; the next pass then sends the same filter again.
                        If RsApiErrorMsgDisplay(Status) = True Then
                            '-- 再ログイン処理成功 --
                            If filterSearch.Length <> 0 Then
                                cDoc.SetFilterSearch(filterSearch)
                            End If
                            Continue Do
                        Else
                            '-- 再ログイン処理失敗 --
                            Rtn = -1
                            ' Status C5300 is reported with its own code, -120010, so callers can
                            ' tell it apart from other failures reported as -1.
                            If Status.Equals("C5300") Then
                                Rtn = -120010
                            End If
                            Exit Do
                        End If
                    End If

                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")

                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                    'EA詳細情報設定 

                    polNo = parser.getCData("EARows")
                    ' The four EA counts are assigned without defaults. A value that cannot
                    ' convert to Integer throws, and the Catch turns that into -909.
                    cDoc.SetDspEaTGyoSuu(polNo)

                    polNo = parser.getCData("EACols")
                    cDoc.SetDspEaTRetuSuu(polNo)

                    polNo = parser.getCData("RSRows")
                    cDoc.SetDspEaGyoSuu(polNo)

                    polNo = parser.getCData("RSCols")
                    cDoc.SetDspEaRetuSuu(polNo)

                    '表示件数の設定

                    polNo = CInt(parser.getCDataEx("rowCount", "0")) + 1
                    ' Missing rowCount defaults to "0", which stores 1. For example, rowCount 250
                    ' stores 251.
                    cDoc.SetDspRsGyoSuu(polNo)

                    'ADD-STR V1.11.17 2015/10/30

                    polNo = CInt(parser.getCDataEx("colCount", "0")) + 1
                    ' colCount follows the same rule. For example, a missing value stores 1 and 12
                    ' stores 13.
                    cDoc.SetDspRsRetuSuu(polNo)

                    'ADD-END V1.11.17 2015/10/30

                    'CRS情報設定 

                    polNo = parser.getCData("CRSTotalRows")
                    ' The CRS total and summed row counts come from the reply as given, without
                    ' any offset.
                    cDoc.SetCrsTotLow(polNo)

                    polNo = parser.getCData("CRSSumedRows")
                    cDoc.SetCrsObjLow(polNo)

                    'RSTime

                    Dim strTotalTime As String
                    strTotalTime = parser.getCData("totalTime")
                    ' The timing values are stored as the raw strings from the reply.
                    cDoc.SetDRSRunTime(strTotalTime)

                    'SoapTime

                    Dim strdrsumTime As String
                    strdrsumTime = parser.getCData("drsumTime"
                                                   )
                    cDoc.SetDSoapTime(strdrsumTime)

                    Dim strdbVerName As String
                    ' Version and warning fields default to empty strings when they are absent, so
                    ' older values in the document are overwritten.
                    strdbVerName = parser.getCDataEx("dbVerName", "")
                    cDoc.SetResDBVersion(strdbVerName)

                    Dim strdbVersion As String
                    strdbVersion = parser.getCDataEx("dbVersion", "")
                    cDoc.SetEAVersion(strdbVersion)

                    Dim strWarning As String
                    strWarning = parser.getCDataEx("warning", "")
                    cDoc.SetResWarning(strWarning)

                    ' Cache time and filter result are read only when IsDatalizerExpress returns
                    ' False; otherwise the document's earlier values are left untouched.
                    If (AppClass.cSub.IsDatalizerExpress() = False) Then
                        Dim strcacheDataTime As String
                        strcacheDataTime = parser.getCDataEx("cacheDataTime", "")
                        cDoc.SetResCacheDataTime(strcacheDataTime)

                        Dim strfilterResult As String
                        strfilterResult = parser.getCDataEx("filterResult", "")
                        cDoc.SetResFilterResult(strfilterResult)
                    End If

                    viewData = parser.getCDataEx("fileData", "")
                    fileName = parser.getCDataEx("fileName", "")
                    mimeType = parser.getCDataEx("mimeType", "")

                    ' The returned file content, MIME type and file name go to ViewModeMimeTypePro
                    ' together with the document, book and sheet names.
                    AppClass.cSub.ViewModeMimeTypePro(viewData, mimeType, fileName, cDoc.DocName, cDoc.GetDspBookName(), cDoc.GetDspSheetName(), cDoc)

                    Rtn = 0
                    Exit Do
                Else
                    Rtn = -1
                    Exit Do
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                ' Exceptions are reported as -909 here, while the guide loader reports them as -1.
                Rtn = -909
                Exit Do
            End Try
        Loop

        ' After every exit from the loop, the up/down id is reset and MdiCancelId returns to 0.
        cDoc.SetDUpDownId(0)

        AppClass.cSub.MdiCancelId = 0
        Cursor.Current = preCursor
        Return Rtn

    End Function
    ''' <summary>
    ''' Builds the same MDI request as RsMDIViewExcute but sends it on a worker thread while the
    ''' caller keeps pumping window messages. It does not change the cursor. Any reply text other
    ''' than "-909" is parsed, with no separate empty-reply check. Returns the same codes as the
    ''' synchronous version, but -909 also covers a failed send.
    ''' </summary>
    Function RsMDIViewExcuteThread() As Integer
        Dim Rtn As Integer
        Dim reqXml As String
        Dim resXml As String
        Dim Status As String
        Dim viewData As String
        Dim mimeType As String
        Dim fileName As String
        Dim polNo As Integer
        Dim calWhere As String
        Dim calSearch() As String
        Dim filterSearch As String = ""

        AppClass.cSub.MdiCancelId = 4
        ApiRcnt = 0

        Do
            cDoc.SetPostScriptSet()

            If cDoc.GetFilterSearch.Length = 0 Then
                cDoc.SetFilterDetails("")
            End If

            reqXml = cDoc.YoushikiFileWrite2(0)

            If cDoc.GetFilterSearch.Length = 0 Then
                calWhere = cDoc.GetCLMDIConditionMake()
                cDoc.SetFilterDetailsAfter(0)
            Else
                calWhere = cDoc.GetFilterSearch
                ' The one-shot filter search is saved so that it can be restored when the pass is
                ' repeated after re-login.
                filterSearch = calWhere
                cDoc.SetFilterSearch("")
                cDoc.SetFilterDetailsAfter(1)
            End If

            If VB.InStr(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                calSearch = Split(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit)
                reqXml = reqXml & RS_WHERE & calSearch(0) & VB.vbCrLf
                reqXml = reqXml & RS_LINK & calSearch(1) & VB.vbCrLf
            Else
                reqXml = reqXml & RS_WHERE & calWhere & VB.vbCrLf
            End If

            calWhere = cDoc.SearchCalConditionConvertLink(cDoc.GetSumSearchCal, 1, 11)
            If VB.InStr(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                calSearch = Split(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit)
                reqXml = reqXml & RS_HAVING & calSearch(0) & VB.vbCrLf
                reqXml = reqXml & RS_HLINK & calSearch(1) & VB.vbCrLf
            End If

            cDoc.SetFilterSortData("")
            cDoc.SetFilterSortId(0)

            If cDoc.GetNullDispReplace.Length <> 0 Then
                reqXml = reqXml & RS_REPLACE_NULL & cDoc.GetNullDispReplace & VB.vbCrLf
            End If

            cDoc.PdfInfoDataMakeForExcel()

            reqXml = reqXml & RS_VIEW_PARAM & cDoc.GetViewParamDataXml & VB.vbCrLf

            AppClass.cSub.MdiCancelData = reqXml

            ' The call parameters are passed through shared fields. Treq and Tres are reset first
            ' so that the wait loop cannot mistake a previous call's reply for this one.
            Turi = cClientSettings.Instance.Address & RS_SVC
            Tcmd = CMD_CLMDIV
            Tstr = reqXml
            Treq = False
            Tres = ""
            thrd = New Threading.Thread(AddressOf RsexecuteThread)
            thrd.Start()
            ' The loop leaves only when Treq becomes True. It checks every 100 ms, and DoEvents
            ' keeps the UI processing messages in between.
            Do
                If (Treq = True) Then Exit Do
                Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            Loop
            thrd.Abort()

            ' The text "-909" in Tres marks a failed send and skips parsing entirely.
            If Tres <> "-909" Then
                Try
                    resXml = Tres
                    parser.create(resXml)

                    Status = parser.getCData("status")

                    If Status.Length <> 0 Then
                        ' As in the synchronous version, the saved filter search is put back
                        ' before the retry pass.
                        If RsApiErrorMsgDisplay(Status) = True Then
                            '-- 再ログイン処理成功 --
                            If filterSearch.Length <> 0 Then
                                cDoc.SetFilterSearch(filterSearch)
                            End If
                            Continue Do
                        Else
                            '-- 再ログイン処理失敗 --
                            Rtn = -1
                            If Status.Equals("C5300") Then
                                Rtn = -120010
                            End If
                            Exit Do
                        End If
                    End If

                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")

                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                    'EA詳細情報設定 

                    polNo = parser.getCData("EARows")
                    cDoc.SetDspEaTGyoSuu(polNo)

                    polNo = parser.getCData("EACols")
                    cDoc.SetDspEaTRetuSuu(polNo)

                    polNo = parser.getCData("RSRows")
                    cDoc.SetDspEaGyoSuu(polNo)

                    polNo = parser.getCData("RSCols")
                    cDoc.SetDspEaRetuSuu(polNo)

                    '表示件数の設定

                    polNo = CInt(parser.getCDataEx("rowCount", "0")) + 1
                    ' The row and column counts add 1 to the reply value in the same way as the
                    ' synchronous version.
                    cDoc.SetDspRsGyoSuu(polNo)

                    'ADD-STR V1.11.17 2015/10/30

                    polNo = CInt(parser.getCDataEx("colCount", "0")) + 1
                    cDoc.SetDspRsRetuSuu(polNo)

                    'ADD-END V1.11.17 2015/10/30

                    'CRS情報設定 

                    polNo = parser.getCData("CRSTotalRows")
                    cDoc.SetCrsTotLow(polNo)

                    polNo = parser.getCData("CRSSumedRows")
                    cDoc.SetCrsObjLow(polNo)

                    'RSTime

                    Dim strTotalTime As String
                    strTotalTime = parser.getCData("totalTime")
                    cDoc.SetDRSRunTime(strTotalTime)

                    'SoapTime

                    Dim strdrsumTime As String
                    strdrsumTime = parser.getCData("drsumTime"
                                                   )
                    cDoc.SetDSoapTime(strdrsumTime)

                    Dim strdbVerName As String
                    strdbVerName = parser.getCDataEx("dbVerName", "")
                    cDoc.SetResDBVersion(strdbVerName)

                    Dim strdbVersion As String
                    strdbVersion = parser.getCDataEx("dbVersion", "")
                    cDoc.SetEAVersion(strdbVersion)

                    Dim strWarning As String
                    strWarning = parser.getCDataEx("warning", "")
                    cDoc.SetResWarning(strWarning)

                    If (AppClass.cSub.IsDatalizerExpress() = False) Then
                        Dim strcacheDataTime As String
                        strcacheDataTime = parser.getCDataEx("cacheDataTime", "")
                        cDoc.SetResCacheDataTime(strcacheDataTime)

                        Dim strfilterResult As String
                        strfilterResult = parser.getCDataEx("filterResult", "")
                        cDoc.SetResFilterResult(strfilterResult)
                    End If

                    viewData = parser.getCDataEx("fileData", "")
                    fileName = parser.getCDataEx("fileName", "")
                    mimeType = parser.getCDataEx("mimeType", "")

                    AppClass.cSub.ViewModeMimeTypePro(viewData, mimeType, fileName, cDoc.DocName, cDoc.GetDspBookName(), cDoc.GetDspSheetName(), cDoc)

                    Rtn = 0
                    Exit Do
                Catch ex As Exception
                    ExceptionMessageDisplay(ex, 0)
                    Rtn = -909
                    Exit Do
                End Try
            Else
                ' A failed send is returned as -909 without showing a message here.
                Rtn = -909
                Exit Do
            End If

        Loop

        ' The same cleanup as the synchronous version runs after the loop; there is no cursor to
        ' restore.
        cDoc.SetDUpDownId(0)

        AppClass.cSub.MdiCancelId = 0

        Return Rtn

    End Function
#End Region

#Region " ＤＢＩビュー作業関数 "
    ''' <summary>
    ''' Builds and sends the DBI view request for sheet Id, passing Id + 1 to YoushikiFileWrite3.
    ''' Returns 0, -1 for an empty reply or failed re-login, or -909 on an exception or a failed
    ''' item-count check.
    ''' </summary>
    Function RsDBIViewExcute(ByVal Id As Integer) As integer
        Dim Rtn As Integer
        Dim reqXml As String
        Dim resXml As String
        Dim Status As String
        Dim viewData As String
        Dim mimeType As String
        Dim fileName As String
        Dim WKDSizeMax As Integer
        Dim WKDSize As Integer

        ' Detail types 1, 3 and 5 must pass MeisaiItemCountCheck. On failure, the function returns
        ' -909 before the cursor, MdiCancelId or timeoutRate are changed.
        If cDoc.GetMeisaiType = 1 Or cDoc.GetMeisaiType = 3 Or cDoc.GetMeisaiType = 5 Then
            If Not AppClass.cSub.MeisaiItemCountCheck() Then
                Return -909
            End If
        End If

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        AppClass.cSub.MdiCancelId = 4
        ' The timeout rate is raised for the duration of the call and reset to 1 after the loop.
        timeoutRate = AppClass.cSub.GetSystemRsTimeOutRate()
        ApiRcnt = 0
        Do
            reqXml = cDoc.YoushikiFileWrite3(0, Id + 1)

            ' The row count is capped at RowCountMax + 2. For example, with RowCountMax 1000 the
            ' cap is 1002: a document size of 5000 is sent as 1002, and 500 stays 500.
            WKDSize = cDoc.GetDSizeLow()

            WKDSizeMax = AppClass.cSub.RowCountMax + 2

            AppClass.cSub.GetDispListIndexId(1, WKDSizeMax, "A2")

            If WKDSize > WKDSizeMax Then
                WKDSize = WKDSizeMax
            End If

            ' Detail types 2 and 4 ignore the cap and request 999999999 rows.
            If cDoc.GetMeisaiType = 2 Or cDoc.GetMeisaiType = 4 Then
                WKDSize = 999999999
            End If

            reqXml = reqXml & RS_ROWCOUNT & WKDSize & VB.vbCrLf

            Dim calWhere As String
            Dim calSearch() As String

            ' The where condition comes from GetMeisaiSearch instead of the one-shot filter
            ' search, so there is nothing to restore on a retry.
            calWhere = cDoc.GetMeisaiSearch

            If VB.InStr(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                calSearch = Split(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit)
                reqXml = reqXml & RS_WHERE & calSearch(0) & VB.vbCrLf
                reqXml = reqXml & RS_LINK & calSearch(1) & VB.vbCrLf
            Else
                reqXml = reqXml & RS_WHERE & calWhere & VB.vbCrLf
            End If

            calWhere = cDoc.SearchCalConditionConvertLink(cDoc.GetSumSearchCal, 1, 11)
            If VB.InStr(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                calSearch = Split(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit)
                reqXml = reqXml & RS_HAVING & calSearch(0) & VB.vbCrLf
                reqXml = reqXml & RS_HLINK & calSearch(1) & VB.vbCrLf
            End If

            If cDoc.GetNullDispReplace.Length <> 0 Then
                reqXml = reqXml & RS_REPLACE_NULL & cDoc.GetNullDispReplace & VB.vbCrLf
            End If

            cDoc.PdfInfoDataMakeForExcel()

            reqXml = reqXml & RS_VIEW_PARAM & cDoc.GetViewParamDataXml & VB.vbCrLf

            AppClass.cSub.MdiCancelData = reqXml

            Try
                ' The DBI command has its own command code, but it goes to the same service
                ' address as the MDI view.
                resXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_CLDBIV, reqXml)

                parser.create(resXml)

                If resXml.Length <> 0 Then
                    Status = parser.getCData("status")

                    If Status.Length <> 0 Then
                        ' After a successful re-login, the request is rebuilt from the document,
                        ' including the row count and conditions.
                        If RsApiErrorMsgDisplay(Status) = True Then
                            '-- 再ログイン処理成功 --
                            Continue Do
                        Else
                            '-- 再ログイン処理失敗 --
                            Rtn = -1
                            Exit Do
                        End If
                    End If

                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")

                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                    'EA詳細情報設定 

                    WKDSize = CInt(parser.getCData("totalCount")) + 2
                    ' totalCount + 2 is stored as both the EA total rows and the EA rows. For
                    ' example, totalCount 100 stores 102. These values have no default, so a
                    ' missing or non-numeric value throws and is reported as -909.
                    cDoc.SetDspEaTGyoSuu(WKDSize)
                    cDoc.SetDspEaGyoSuu(WKDSize)

                    WKDSize = CInt(parser.getCData("rowCount")) + 1
                    ' Only the displayed row count uses rowCount + 1.
                    cDoc.SetDspRsGyoSuu(WKDSize)

                    WKDSize = CInt(parser.getCData("colCount")) + 1
                    ' colCount + 1 is stored in all three column counts. For example, colCount 8
                    ' stores 9 in each.
                    cDoc.SetDspEaTRetuSuu(WKDSize)
                    cDoc.SetDspEaRetuSuu(WKDSize)
                    cDoc.SetDspRsRetuSuu(WKDSize)

                    'CRS情報設定 
                    cDoc.SetCrsTotLow(0)
                    ' Both CRS counts are set to zero for DBI views instead of being read from the
                    ' reply.
                    cDoc.SetCrsObjLow(0)

                    viewData = parser.getCDataEx("fileData", "")
                    fileName = parser.getCDataEx("fileName", "")
                    mimeType = parser.getCDataEx("mimeType", "")

                    ' Id 0 shows the result under the detail sheet name, and any other Id uses the
                    ' display sheet name.
                    If Id = 0 Then
                        AppClass.cSub.ViewModeMimeTypePro(viewData, mimeType, fileName, cDoc.DocName, cDoc.GetDspBookName(), cDoc.GetMeisaiSheetName(), cDoc)
                    Else
                        AppClass.cSub.ViewModeMimeTypePro(viewData, mimeType, fileName, cDoc.DocName, cDoc.GetDspBookName(), cDoc.GetDspSheetName(), cDoc)

                    End If
                    Rtn = 0
                    Exit Do
                Else
                    Rtn = -1
                    Exit Do
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                Rtn = -909
                Exit Do
            End Try
        Loop
        ' The timeout rate and cancel id are reset after every exit from the loop.
        timeoutRate = 1
        AppClass.cSub.MdiCancelId = 0
        Cursor.Current = preCursor

        Return Rtn

    End Function
    ''' <summary>
    ''' Threaded form of RsDBIViewExcute. It keeps the same item-count check, row cap and result
    ''' mapping, sends the request through RsexecuteThread, and does not change the cursor.
    ''' </summary>
    Function RsDBIViewExcuteThread(ByVal Id As Integer) As Integer
        Dim Rtn As Integer
        Dim reqXml As String
        Dim resXml As String
        Dim Status As String
        Dim viewData As String
        Dim mimeType As String
        Dim fileName As String
        Dim WKDSizeMax As Integer
        Dim WKDSize As Integer

        If cDoc.GetMeisaiType = 1 Or cDoc.GetMeisaiType = 3 Or cDoc.GetMeisaiType = 5 Then
            If Not AppClass.cSub.MeisaiItemCountCheck() Then
                Return -909
            End If
        End If

        AppClass.cSub.MdiCancelId = 4
        ' As in the synchronous version, the raised timeout rate applies for the whole call.
        timeoutRate = AppClass.cSub.GetSystemRsTimeOutRate()
        ApiRcnt = 0
        Do
            reqXml = cDoc.YoushikiFileWrite3(0, Id + 1)

            WKDSize = cDoc.GetDSizeLow()

            WKDSizeMax = AppClass.cSub.RowCountMax + 2

            AppClass.cSub.GetDispListIndexId(1, WKDSizeMax, "A2")

            If WKDSize > WKDSizeMax Then
                WKDSize = WKDSizeMax
            End If

            If cDoc.GetMeisaiType = 2 Or cDoc.GetMeisaiType = 4 Then
                WKDSize = 999999999
            End If

            reqXml = reqXml & RS_ROWCOUNT & WKDSize & VB.vbCrLf

            Dim calWhere As String
            Dim calSearch() As String

            calWhere = cDoc.GetMeisaiSearch

            If VB.InStr(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                calSearch = Split(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit)
                reqXml = reqXml & RS_WHERE & calSearch(0) & VB.vbCrLf
                reqXml = reqXml & RS_LINK & calSearch(1) & VB.vbCrLf
            Else
                reqXml = reqXml & RS_WHERE & calWhere & VB.vbCrLf
            End If

            calWhere = cDoc.SearchCalConditionConvertLink(cDoc.GetSumSearchCal, 1, 11)
            If VB.InStr(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                calSearch = Split(calWhere, VB.vbTab & AppClass.cSub.GetSystemCondDelmit)
                reqXml = reqXml & RS_HAVING & calSearch(0) & VB.vbCrLf
                reqXml = reqXml & RS_HLINK & calSearch(1) & VB.vbCrLf
            End If

            If cDoc.GetNullDispReplace.Length <> 0 Then
                reqXml = reqXml & RS_REPLACE_NULL & cDoc.GetNullDispReplace & VB.vbCrLf
            End If

            cDoc.PdfInfoDataMakeForExcel()

            reqXml = reqXml & RS_VIEW_PARAM & cDoc.GetViewParamDataXml & VB.vbCrLf

            AppClass.cSub.MdiCancelData = reqXml

            ' The shared request fields are reset before each thread start, including on passes
            ' repeated after re-login.
            Turi = cClientSettings.Instance.Address & RS_SVC
            Tcmd = CMD_CLDBIV
            Tstr = reqXml
            Treq = False
            Tres = ""
            thrd = New Threading.Thread(AddressOf RsexecuteThread)
            thrd.Start()
            Do
                If (Treq = True) Then Exit Do
                Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            Loop
            thrd.Abort()

            ' The "-909" marker in Tres means the send failed, and the function returns -909
            ' without parsing.
            If Tres <> "-909" Then
                Try
                    resXml = Tres

                    parser.create(resXml)

                    Status = parser.getCData("status")

                    If Status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(Status) = True Then
                            '-- 再ログイン処理成功 --
                            Continue Do
                        Else
                            '-- 再ログイン処理失敗 --
                            Rtn = -1
                            Exit Do
                        End If
                    End If

                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")

                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                    'EA詳細情報設定 

                    WKDSize = CInt(parser.getCData("totalCount")) + 2
                    cDoc.SetDspEaTGyoSuu(WKDSize)
                    cDoc.SetDspEaGyoSuu(WKDSize)

                    WKDSize = CInt(parser.getCData("rowCount")) + 1
                    cDoc.SetDspRsGyoSuu(WKDSize)

                    WKDSize = CInt(parser.getCData("colCount")) + 1
                    cDoc.SetDspEaTRetuSuu(WKDSize)
                    cDoc.SetDspEaRetuSuu(WKDSize)
                    cDoc.SetDspRsRetuSuu(WKDSize)

                    'CRS情報設定 
                    cDoc.SetCrsTotLow(0)
                    cDoc.SetCrsObjLow(0)

                    viewData = parser.getCDataEx("fileData", "")
                    fileName = parser.getCDataEx("fileName", "")
                    mimeType = parser.getCDataEx("mimeType", "")

                    If Id = 0 Then
                        AppClass.cSub.ViewModeMimeTypePro(viewData, mimeType, fileName, cDoc.DocName, cDoc.GetDspBookName(), cDoc.GetMeisaiSheetName(), cDoc)
                    Else
                        AppClass.cSub.ViewModeMimeTypePro(viewData, mimeType, fileName, cDoc.DocName, cDoc.GetDspBookName(), cDoc.GetDspSheetName(), cDoc)

                    End If
                    Rtn = 0
                    Exit Do
                Catch ex As Exception
                    ExceptionMessageDisplay(ex, 0)
                    Rtn = -909
                    Exit Do
                End Try
            Else
                Rtn = -909
                Exit Do
            End If
        Loop
        ' The timeout rate and cancel id return to their idle values after every exit from the
        ' loop.
        timeoutRate = 1
        AppClass.cSub.MdiCancelId = 0

        Return Rtn

    End Function
#End Region


End Class
