' Sends requests to the DRS web service for column values, column minimum and maximum, external
' database rows, data pattern and group definitions, directory listings, and file read, write and
' delete, and stores or returns what comes back. Every method follows the same path: it shows the
' wait cursor, builds a text request of key and value lines, and sends it through Rsexecute to the
' service address plus RS_SVC with a command constant. It then parses the reply, checks its
' "status" element, and saves the returned RS_ACD access code in both cClientSettings and cDoc.
' Each body sits in a Do loop that runs again only when the status is non-empty and
' RsApiErrorMsgDisplay returns True. Any other outcome ends the loop with a success value, a -1
' style failure or a -909 exception marker. The shared fields preCursor, ApiRcnt and parser are
' reused by every call.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Web.Services.Protocols
Imports System.IO

Partial Public Class DatalizerApi
    Inherits DataPaste
    Implements IDisposable

    '/* run defines */

    '存在しないテーブル定義

    Public Function RsColumnData() As Integer

        ' Fetches a page of values for the column currently selected in cDoc, using its stored
        ' start row, like filter, sort and search condition, and writes the counts and data back
        ' into cDoc. It returns 0 on success, -1 when the server reports an error or sends an
        ' empty reply, and -909 when an exception is raised.
        preCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Zeroed before the loop on each call, so nothing carries over from an earlier request.
        ApiRcnt = 0
        Dim AllWhere As String
        Do
            'パラメータ設定
            Dim request As String = ""
            ' The request is rebuilt from scratch on every pass, so a retried pass resends the
            ' full parameter set and not an appended copy.
            request = "RS_MODE:=FIELD" & WIN_END_NECODE
            ' YoushikiFileWrite2(0) adds the document's layout lines before the column parameters.
            ' The other column and min/max calls add the same block in the same position.
            request = request & cDoc.YoushikiFileWrite2(0)
            request = request & RS_FIELD & cDoc.GetJDataJigenId & System.Environment.NewLine
            request = request & RS_STARTNO & cDoc.GetJDataBigenLow & System.Environment.NewLine
            ' The page size comes from the system setting, not from cDoc, so every call asks for
            ' the same number of rows.
            request = request & RS_ROWCOUNT & AppClass.cSub.GetSystemDataLow & System.Environment.NewLine
            request = request & RS_LIKE & cDoc.GetJDataRSLike & System.Environment.NewLine

            request = request & RS_SORT_FIELD & cDoc.GetJDataSortId & System.Environment.NewLine
            ' A sort value of 0 gives ascending order. Any other value, not only 1, gives
            ' descending order.
            If (cDoc.GetJDataSort = 0) Then
                request = request & RS_SORT_TYPE & "ASC" & System.Environment.NewLine
            Else
                request = request & RS_SORT_TYPE & "DESC" & System.Environment.NewLine
            End If

            ' The search id may hold a WHERE part and a link part joined by WIN_SEP_TEXT followed
            ' by the system condition delimiter.
            AllWhere = cDoc.GetJDataSearchId
            ' InStr returns 0 only when the joined separator is absent. In that case the whole
            ' string, empty included, is sent as the WHERE value and no link line is written.
            If ((InStr(AllWhere, WIN_SEP_TEXT & AppClass.cSub.GetSystemCondDelmit)) <> 0) Then
                Dim strAry() As String
                ' For an input made of condition A, the separator, then link B, Split gives ("A",
                ' "B"), and only elements 0 and 1 are sent. Any further pieces after a second
                ' separator are dropped.
                strAry = Split(AllWhere, WIN_SEP_TEXT & AppClass.cSub.GetSystemCondDelmit)
                request = request & RS_WHERE & strAry(0) & System.Environment.NewLine
                request = request & RS_LINK & strAry(1) & System.Environment.NewLine
            Else
                request = request & RS_WHERE & AllWhere & System.Environment.NewLine
            End If

            ' The null-replacement line is sent only when a replacement text is set, so an empty
            ' setting leaves nulls unreplaced.
            If (cDoc.GetNullDispReplace().Length <> 0) Then
                request = request & RS_REPLACE_NULL & cDoc.GetNullDispReplace() & System.Environment.NewLine
            End If

            Dim Rs As String
            Dim retStr As String
            Try
                ' The first argument 1 and the CMD_COLUMNDATA command are shared with
                ' RsColumnData2 and RsColumnDataMinMax. Only RS_MODE and the parameter lines tell
                ' those requests apart.
                Rs = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_COLUMNDATA, request)
                ' An empty reply is treated as a failure without showing a message and without
                ' touching the cDoc data.
                If (Rs.Length <> 0) Then
                    parser.create(Rs)
                    ' A non-empty "status" element marks a server-side error. An empty one means
                    ' the data elements are valid.
                    retStr = parser.getCData("status")
                    If retStr.Length <> 0 Then
                        ' RsApiErrorMsgDisplay decides the next step. When it returns False, cDoc
                        ' is cleared to zero records and an empty list, and the call fails. When
                        ' it returns True, the loop rebuilds and resends the request.
                        If Not RsApiErrorMsgDisplay(retStr) Then
                            cDoc.SetJDataSuu(0)
                            cDoc.SetJDataList("")
                            ' Assigning to the function name sets the return value without leaving
                            ' the function, so Exit Do must follow to skip any retry.
                            RsColumnData = -1
                            Exit Do
                        End If
                    Else
                        ' The access code from the reply is copied into both the client settings
                        ' and the document, which keeps the two in step.
                        cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                        cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                        'Get readCount data
                        request = parser.getCData("readCount")
                        ' The counts arrive as strings and go straight to the setters. Under
                        ' Option Strict Off, any numeric conversion happens implicitly at the
                        ' call.
                        cDoc.SetJDataTotalSuu(request)

                        'Get recordCount data
                        request = parser.getCData("recordCount")
                        cDoc.SetJDataSuu(request)

                        'Get Dataset
                        request = parser.getCData("data")
                        cDoc.SetJDataList(request)
                        ' Success also falls through to the cleanup below. The like value, the
                        ' search id and the start row are reset on every exit path, failures and
                        ' exceptions included.
                        RsColumnData = 0
                        Exit Do
                    End If
                Else
                    ' An empty reply leaves the earlier cDoc counts and list as they were, unlike
                    ' the status-error path, which clears them.
                    RsColumnData = -1
                    Exit Do
                End If

            Catch err As Exception
                Call ExceptionMessageDisplay(err, 0)
                ' -909 is kept apart from -1 so that callers can tell an exception, already shown
                ' by ExceptionMessageDisplay, from a server-side failure.
                RsColumnData = -909
                Exit Do
            End Try
        Loop

        ' The like value and the search id are consumed by this call, so any later call sends
        ' them empty unless they are set again. RsColumnData2 reads the same search id but leaves
        ' it in place.
        cDoc.SetJDataRSLike("")
        cDoc.SetJDataSearchId("")
        ' The start row goes back to 1, so the next RsColumnData call begins at the first row
        ' unless a caller sets another start.
        cDoc.SetJDataBigenLow(1)
        System.Windows.Forms.Cursor.Current = preCursor

    End Function

    ''' <summary>
    ''' Fetches the first Cnt values of column CId, sorted on that same column, with no like filter.
    ''' It uses the search condition in cDoc but leaves that condition, unlike RsColumnData. It
    ''' writes counts and data into cDoc and returns 0, -1 or -909 on the same paths as
    ''' RsColumnData.
    ''' </summary>
    Public Function RsColumnData2(ByVal CId As Integer, ByVal Cnt As Integer) As Integer

        preCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ApiRcnt = 0
        Dim AllWhere As String
        Do
            'パラメータ設定
            Dim request As String = ""
            request = "RS_MODE:=FIELD" & WIN_END_NECODE
            request = request & cDoc.YoushikiFileWrite2(0)
            ' CId is used as both the queried field and the sort field, so the values always come
            ' back ordered by themselves.
            request = request & RS_FIELD & CId & System.Environment.NewLine
            request = request & RS_STARTNO & 1 & System.Environment.NewLine
            request = request & RS_ROWCOUNT & Cnt & System.Environment.NewLine
            ' The like key is sent with an empty value, so this call never applies the like filter
            ' stored in cDoc.
            request = request & RS_LIKE & System.Environment.NewLine

            request = request & RS_SORT_FIELD & CId & System.Environment.NewLine
            If (cDoc.GetJDataSort = 0) Then
                request = request & RS_SORT_TYPE & "ASC" & System.Environment.NewLine
            Else
                request = request & RS_SORT_TYPE & "DESC" & System.Environment.NewLine
            End If

            AllWhere = cDoc.GetJDataSearchId
            If ((InStr(AllWhere, WIN_SEP_TEXT & AppClass.cSub.GetSystemCondDelmit)) <> 0) Then
                Dim strAry() As String
                strAry = Split(AllWhere, WIN_SEP_TEXT & AppClass.cSub.GetSystemCondDelmit)
                request = request & RS_WHERE & strAry(0) & System.Environment.NewLine
                request = request & RS_LINK & strAry(1) & System.Environment.NewLine
            Else
                request = request & RS_WHERE & AllWhere & System.Environment.NewLine
            End If

            If (cDoc.GetNullDispReplace().Length <> 0) Then
                request = request & RS_REPLACE_NULL & cDoc.GetNullDispReplace() & System.Environment.NewLine
            End If

            ' Only columns that IsCustomAllItemId accepts get RS_SELECT_TYPE set to 1. For any
            ' other column the key is left out of the request.
            If (AppClass.cSub.IsCustomAllItemId(CId)) Then
                request = request & RS_SELECT_TYPE & "1" & System.Environment.NewLine
            End If

            Dim Rs As String
            Dim retStr As String
            Try
                Rs = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_COLUMNDATA, request)
                ' The reply is handled exactly as in RsColumnData: the status is checked, the
                ' access code is saved, then readCount, recordCount and data are stored in cDoc.
                If (Rs.Length <> 0) Then
                    parser.create(Rs)
                    retStr = parser.getCData("status")
                    If retStr.Length <> 0 Then
                        If Not RsApiErrorMsgDisplay(retStr) Then
                            cDoc.SetJDataSuu(0)
                            cDoc.SetJDataList("")
                            RsColumnData2 = -1
                            Exit Do
                        End If
                    Else
                        cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                        cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                        'Get readCount data
                        request = parser.getCData("readCount")
                        cDoc.SetJDataTotalSuu(request)

                        'Get recordCount data
                        request = parser.getCData("recordCount")
                        cDoc.SetJDataSuu(request)

                        'Get Dataset
                        request = parser.getCData("data")
                        cDoc.SetJDataList(request)
                        RsColumnData2 = 0
                        Exit Do
                    End If
                Else
                    RsColumnData2 = -1
                    Exit Do
                End If

            Catch err As Exception
                Call ExceptionMessageDisplay(err, 0)
                RsColumnData2 = -909
                Exit Do
            End Try
        Loop

        ' Only the cursor is restored here. The search id, the like value and the start row in
        ' cDoc are left as they were.
        System.Windows.Forms.Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' Asks the server for the minimum and maximum of column ItemId with an empty WHERE, so no
    ''' search condition is applied. It returns the raw "data" element, or an empty string on any
    ''' failure, so callers cannot tell a failure from an empty result by the return value alone.
    ''' </summary>
    Public Function RsColumnDataMinMax(ByVal ItemId As Integer) As String

        preCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim reqstr As String = ""
        ApiRcnt = 0
        Do
            'パラメータの設定
            reqstr = "RS_MODE:=MAXMIN" & WIN_END_NECODE
            ' RS_MODE is MAXMIN. The layout block and the optional null replacement are sent as in
            ' the column data calls.
            reqstr = reqstr & cDoc.YoushikiFileWrite2(0)
            reqstr = reqstr & RS_FIELD & ItemId & System.Environment.NewLine
            ' The WHERE key is always present but always empty.
            reqstr = reqstr & RS_WHERE & System.Environment.NewLine
            If (cDoc.GetNullDispReplace().Length <> 0) Then
                reqstr = reqstr & RS_REPLACE_NULL & cDoc.GetNullDispReplace() & System.Environment.NewLine
            End If

            Dim Rs As String
            Dim retStr As String
            Try
                Rs = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_COLUMNDATA, reqstr)
                If (Rs.Length <> 0) Then
                    parser.create(Rs)
                    retStr = parser.getCData("status")
                    If retStr.Length <> 0 Then
                        If Not RsApiErrorMsgDisplay(retStr) Then
                            ' reqstr holds the request while it is being built and is then reused
                            ' as the return value, so each exit path must overwrite it.
                            reqstr = ""
                            Exit Do
                        End If
                    Else
                        cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                        cDoc.SetAccessCode(parser.getCData("RS_ACD"))
                        ' The data element is returned unparsed. Splitting it into the two values
                        ' is left to the caller.
                        reqstr = parser.getCData("data")
                        Exit Do
                    End If
                Else
                    reqstr = ""
                    Exit Do
                End If

            Catch err As Exception
                Call ExceptionMessageDisplay(err, 0)
                reqstr = ""
                Exit Do
            End Try
        Loop

        System.Windows.Forms.Cursor.Current = preCursor
        Return reqstr

    End Function

    '***********************************************************************
    '*  機能      : RsExDBdata
    '*  返り値    : 
    '*  機能説明  : 外部DB参照用API
    '*  備考      : 
    '***********************************************************************
    Public Function RsExDBdata(ByVal para As CommonTypeDef.ExDBdataInfo) As CommonTypeDef.ExDBdataInfo

        ' Sends the caller-supplied external database parameters with the CMD_DBDATA command and
        ' returns para with its result fields set. ReErrCode is an empty string on success, "-1"
        ' on a server error or empty reply, and "-909" on an exception.
        preCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The result fields are cleared before the request, so a failure returns zero counts and
        ' empty data, not values left over from an earlier call.
        RsExDBdata = para
        RsExDBdata.ReErrCode = ""
        RsExDBdata.ReReadCount = 0
        RsExDBdata.ReRecordCount = 0
        RsExDBdata.ReTitle = ""
        RsExDBdata.ReComment = ""
        RsExDBdata.ReData = ""
        Dim reqstr As String = ""

        ApiRcnt = 0
        Do
            'パラメータ設定
            reqstr = RS_MODE & para.ExMode & System.Environment.NewLine
            reqstr = reqstr & RS_SERVER & para.ExServer & System.Environment.NewLine
            reqstr = reqstr & RS_DATABASE & para.ExDataBaseName & System.Environment.NewLine
            reqstr = reqstr & RS_TABLENAME & para.ExTableName & System.Environment.NewLine
            reqstr = reqstr & RS_COLUMNNAME & para.ExColumnName & System.Environment.NewLine
            reqstr = reqstr & RS_SORT_TYPE & para.ExSortType & System.Environment.NewLine
            reqstr = reqstr & RS_SORT_FIELD & para.ExSortField & System.Environment.NewLine
            reqstr = reqstr & RS_STARTNO & para.ExStartNo & System.Environment.NewLine
            reqstr = reqstr & RS_ROWCOUNT & para.ExRowCount & System.Environment.NewLine
            reqstr = reqstr & RS_LIKE & para.ExLIKE & System.Environment.NewLine
            reqstr = reqstr & RS_WHERE & para.ExWHERE & System.Environment.NewLine
            If (cDoc.GetNullDispReplace().Length <> 0) Then
                reqstr = reqstr & RS_REPLACE_NULL & cDoc.GetNullDispReplace() & System.Environment.NewLine
            End If
            ' RS_SELECT_TYPE is always sent here, even when SelectType is empty or zero, unlike
            ' RsColumnData2, which adds it only for some columns.
            reqstr = reqstr & RS_SELECT_TYPE & para.SelectType & System.Environment.NewLine

            Dim Rs As String
            Dim retStr As String

            Try
                Rs = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_DBDATA, reqstr)
                If (Rs.Length <> 0) Then

                    parser.create(Rs)
                    retStr = parser.getCData("status")
                    If retStr.Length <> 0 Then
                        If Not RsApiErrorMsgDisplay(retStr) Then
                            ' reqstr now holds the error code that is copied into ReErrCode after
                            ' the loop.
                            reqstr = "-1"
                            Exit Do
                        End If
                    Else
                        cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                        cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                        'Get readCount data
                        reqstr = parser.getCData("readCount")
                        ' The readCount and recordCount strings are assigned to the result fields,
                        ' with any conversion done implicitly under Option Strict Off.
                        RsExDBdata.ReReadCount = reqstr

                        'Get recordCount data
                        reqstr = parser.getCData("recordCount")
                        RsExDBdata.ReRecordCount = reqstr

                        'Get Dataset
                        reqstr = parser.getCData("data")
                        RsExDBdata.ReData = reqstr
                        ' Clearing reqstr here is what makes ReErrCode empty on success. Without
                        ' this line, the data string would end up as the error code.
                        reqstr = ""
                        Exit Do
                    End If
                Else
                    reqstr = "-1"
                    Exit Do
                End If

            Catch err As Exception
                Call ExceptionMessageDisplay(err, 0)
                reqstr = "-909"
                Exit Do
            End Try
        Loop

        ' This runs on every exit path, so ReErrCode always reflects how the loop ended.
        RsExDBdata.ReErrCode = reqstr
        System.Windows.Forms.Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' Reads data pattern and group definitions through CMD_DLPTN, with ModeId 0 to 8 choosing the
    ''' RS_MODE value. A ModeId outside that range sends no mode line. It returns the "data"
    ''' element, or an empty default when that element is absent, and keeps lists from modes 0 and 2
    ''' in shared AppClass.cSub properties.
    ''' </summary>
    Public Function RsDataPattern(ByVal ModeId As Integer, ByVal PtnId As String, ByVal Grptype As Integer, ByVal ListCount As Integer) As String

        preCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim reqstr As String = ""
        ApiRcnt = 0
        Do
            'パラメータ設定
            reqstr = ""
            Select Case ModeId
                Case 0 'ﾃﾞｰﾀﾊﾟﾀｰﾝ定義ﾘｽﾄ
                    reqstr = reqstr & "RS_MODE:=LIST" & WIN_END_NECODE
                Case 1 'ﾃﾞｰﾀﾊﾟﾀｰﾝ定義データ 
                    reqstr = reqstr & "RS_MODE:=DATA" & WIN_END_NECODE
                Case 2 'ｸﾞﾙｰﾌﾟ定義ﾘｽﾄ
                    reqstr = reqstr & "RS_MODE:=GRPLIST" & WIN_END_NECODE
                Case 3 'ﾃﾞｰﾀﾊﾟﾀｰﾝ定義ﾁｪｯｸ
                    reqstr = reqstr & "RS_MODE:=CHK" & WIN_END_NECODE
                Case 4 '日付帯性作成 
                    reqstr = reqstr & "RS_MODE:=DATEGRP" & WIN_END_NECODE
                Case 5 'ランク帯性ゲット（ユーザー定義帯性）
                    reqstr = reqstr & "RS_MODE:=GRPDATA" & WIN_END_NECODE
                Case 6 '標準値在帯性作成に関するデータ 
                    reqstr = reqstr & "RS_MODE:=NORMALGRP" & WIN_END_NECODE
                Case 7 'ﾗﾝｸ帯性ゲット（ﾃﾞｰﾀﾊﾟﾀｰﾝ定義で定義された帯性）
                    reqstr = reqstr & "RS_MODE:=PTNDATA" & WIN_END_NECODE
                Case 8
                    'ランク帯性データ（数値グループ）
                    reqstr = reqstr & "RS_MODE:=NUMGRP" & WIN_END_NECODE
            End Select
            ' The pattern id is sent only for modes 1 and 3 to 8, and only when it is non-empty.
            ' The list modes 0 and 2 never send it.
            If (ModeId = 1 Or ModeId = 3 Or ModeId = 4 Or ModeId = 5 Or ModeId = 6 Or ModeId = 7 Or ModeId = 8) Then
                If (PtnId.Length <> 0) Then
                    reqstr = reqstr & RS_DATAPATTERNID & PtnId & System.Environment.NewLine
                    ' The row limit applies only to modes 1 and 7, and only when ListCount is
                    ' non-zero. For example, ModeId 7 with PtnId "P" and ListCount 0 sends just
                    ' the mode line and the pattern id line.
                    If (ModeId = 1 Or ModeId = 7) Then
                        If (ListCount <> 0) Then
                            reqstr = reqstr & RS_DATACOUNT & ListCount & System.Environment.NewLine
                        End If
                    End If
                End If
            End If
            ' Grptype is used only by mode 2 and is otherwise ignored.
            If (ModeId = 2) Then
                reqstr = reqstr & RS_GROUPTYPE & Grptype & System.Environment.NewLine
            End If

            ' Null replacement is sent only for mode 1.
            If (ModeId = 1) Then
                If (cDoc.GetNullDispReplace().Length <> 0) Then
                    reqstr = reqstr & RS_REPLACE_NULL & cDoc.GetNullDispReplace() & System.Environment.NewLine
                End If
            End If

            Dim Rs As String
            Dim retStr As String

            'ｱｸｾｽｺｰﾄﾞ<accesscode> データ<data>
            Try
                Rs = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_DLPTN, reqstr)
                If (Rs.Length <> 0) Then

                    parser.create(Rs)
                    retStr = parser.getCData("status")
                    If retStr.Length <> 0 Then
                        If Not RsApiErrorMsgDisplay(retStr) Then
                            reqstr = ""
                            ' Only mode 3 returns a numeric failure code ("-1" here, "-909" on an
                            ' exception). Every other mode returns an empty string on failure.
                            If (ModeId = 3) Then
                                reqstr = "-1"
                            End If
                            Exit Do
                        End If
                    Else
                        cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                        cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                        ' getCDataEx with an empty default is used here, where the other calls use
                        ' getCData.
                        reqstr = parser.getCDataEx("data", "")

                        ' Modes 0 and 2 also store the list in AppClass.cSub, so later code can
                        ' read it without calling the server again. Other modes only return it.
                        Select Case ModeId
                            Case 0
                                AppClass.cSub.ComDataList = reqstr
                            Case 2
                                AppClass.cSub.ComGroupList = reqstr
                        End Select

                        Exit Do
                    End If
                Else
                    reqstr = ""
                    If (ModeId = 3) Then
                        reqstr = "-1"
                    End If
                    Exit Do
                End If

            Catch err As Exception
                Call ExceptionMessageDisplay(err, 0)
                reqstr = ""
                If (ModeId = 3) Then
                    reqstr = "-909"
                End If
                Exit Do
            End Try
        Loop

        System.Windows.Forms.Cursor.Current = preCursor
        Return reqstr

    End Function

    ''' <summary>
    ''' Lists directory entries through CMD_DIR, starting from a directory path or a directory id.
    ''' It returns the "dirList" element on success. On any failure it returns the system condition
    ''' delimiter, a value callers must compare against to detect failure.
    ''' </summary>
    Public Function RsDirEx(ByVal dir As String, ByVal name As String, ByVal subdir As Boolean, ByVal id As Integer, ByVal dirid As String) As String

        preCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim reqstr As String = ""
        ApiRcnt = 0
        Do
            'パラメータ設定
            reqstr = ""
            If (dir.Length <> 0) Then
                ' When both dir and dirid are non-empty, the dirid line replaces the dir line
                ' instead of being added, so only the directory id is sent.
                reqstr = RS_STARTDIR & dir & System.Environment.NewLine
            End If
            If (dirid.Length <> 0) Then
                reqstr = RS_STARTDIRID & dirid & System.Environment.NewLine
            End If
            reqstr = reqstr & RS_FILENAME & name & System.Environment.NewLine
            ' The Boolean is joined as text, so the value sent is Boolean.ToString, either "True"
            ' or "False".
            reqstr = reqstr & RS_SUBDIR & subdir & System.Environment.NewLine
            ' id 0 asks for mode ALL, and any other value asks for mode LIST.
            If (id = 0) Then
                reqstr = reqstr & "RS_MODE:=ALL" & WIN_END_NECODE
            Else
                reqstr = reqstr & "RS_MODE:=LIST" & WIN_END_NECODE
            End If

            Dim Rs As String
            Dim retStr As String

            Try
                Rs = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_DIR, reqstr)
                If (Rs.Length <> 0) Then

                    parser.create(Rs)
                    retStr = parser.getCData("status")
                    If retStr.Length <> 0 Then
                        If Not RsApiErrorMsgDisplay(retStr) Then
                            ' The delimiter doubles as the failure marker, so the same value comes
                            ' back on a status error, on an empty reply and on an exception.
                            reqstr = AppClass.cSub.GetSystemCondDelmit
                            Exit Do
                        End If
                    Else
                        cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                        cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                        reqstr = parser.getCData("dirList")
                        Exit Do
                    End If
                Else
                    reqstr = AppClass.cSub.GetSystemCondDelmit
                    Exit Do
                End If

            Catch err As Exception
                Call ExceptionMessageDisplay(err, 0)
                reqstr = AppClass.cSub.GetSystemCondDelmit
                Exit Do
            End Try
        Loop

        System.Windows.Forms.Cursor.Current = preCursor
        Return reqstr

    End Function
    ''' <summary>
    ''' Does the same as RsDirEx, with RS_FILEMODE set to ALL after the mode line. It returns the
    ''' "dirList" element, or the system condition delimiter on failure.
    ''' </summary>
    Public Function RsDirExAllFile(ByVal dir As String, ByVal name As String, ByVal subdir As Boolean, ByVal id As Integer, ByVal dirid As String) As String

        preCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim reqstr As String = ""
        ApiRcnt = 0
        Do
            'パラメータ設定
            If (dir.Length <> 0) Then
                reqstr = RS_STARTDIR & dir & System.Environment.NewLine
            End If
            If (dirid.Length <> 0) Then
                reqstr = RS_STARTDIRID & dirid & System.Environment.NewLine
            End If
            reqstr = reqstr & RS_FILENAME & name & System.Environment.NewLine
            reqstr = reqstr & RS_SUBDIR & subdir & System.Environment.NewLine
            If (id = 0) Then
                reqstr = reqstr & "RS_MODE:=ALL" & WIN_END_NECODE
            Else
                reqstr = reqstr & "RS_MODE:=LIST" & WIN_END_NECODE
            End If
            ' The file mode is the only difference from the RsDirEx request.
            reqstr = reqstr & "RS_FILEMODE:=ALL" & WIN_END_NECODE

            Dim Rs As String
            Dim retStr As String
            Try
                Rs = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_DIR, reqstr)
                If (Rs.Length <> 0) Then

                    parser.create(Rs)
                    retStr = parser.getCData("status")
                    If retStr.Length <> 0 Then
                        If Not RsApiErrorMsgDisplay(retStr) Then
                            reqstr = AppClass.cSub.GetSystemCondDelmit
                            Exit Do
                        End If
                    Else
                        cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                        cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                        reqstr = parser.getCData("dirList")
                        Exit Do
                    End If
                Else
                    reqstr = AppClass.cSub.GetSystemCondDelmit
                    Exit Do
                End If
            Catch err As Exception
                Call ExceptionMessageDisplay(err, 0)
                reqstr = AppClass.cSub.GetSystemCondDelmit
                Exit Do
            End Try
        Loop
        System.Windows.Forms.Cursor.Current = preCursor
        Return reqstr
    End Function
    'V4.1
    '取得用RsDirExAllFileEx追加
    Public Function RsDirExAllFileEx(ByVal dir As String, ByVal name As String, ByVal subdir As Boolean, ByVal id As Integer, ByVal dirid As String, ByVal FileMode As Integer) As String

        ' Does the same as RsDirExAllFile with a chosen file mode: 0 sends ALL and 1 sends WEBXML.
        ' Any other value sends the RS_FILEMODE key with no value, which differs from leaving the
        ' key out. It returns "dirList", or the system condition delimiter on failure.
        preCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim reqstr As String = ""
        ApiRcnt = 0
        Do
            'パラメータ設定
            If (dir.Length <> 0) Then
                reqstr = RS_STARTDIR & dir & System.Environment.NewLine
            End If
            If (dirid.Length <> 0) Then
                reqstr = RS_STARTDIRID & dirid & System.Environment.NewLine
            End If
            reqstr = reqstr & RS_FILENAME & name & System.Environment.NewLine
            reqstr = reqstr & RS_SUBDIR & subdir & System.Environment.NewLine
            If (id = 0) Then
                reqstr = reqstr & "RS_MODE:=ALL" & WIN_END_NECODE
            Else
                reqstr = reqstr & "RS_MODE:=LIST" & WIN_END_NECODE
            End If
            Select Case FileMode
                Case 0
                    reqstr = reqstr & "RS_FILEMODE:=ALL" & WIN_END_NECODE
                Case 1
                    reqstr = reqstr & "RS_FILEMODE:=WEBXML" & WIN_END_NECODE
                Case Else
                    ' No value follows the key here, so the line ends right after RS_FILEMODE.
                    reqstr = reqstr & RS_FILEMODE & System.Environment.NewLine
            End Select

            Dim Rs As String
            Dim retStr As String

            Try

                Rs = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_DIR, reqstr)
                If (Rs.Length <> 0) Then

                    parser.create(Rs)
                    retStr = parser.getCData("status")
                    If retStr.Length <> 0 Then
                        If Not RsApiErrorMsgDisplay(retStr) Then
                            reqstr = AppClass.cSub.GetSystemCondDelmit
                            Exit Do
                        End If
                    Else
                        cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                        cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                        reqstr = parser.getCData("dirList")
                        Exit Do
                    End If
                Else
                    reqstr = AppClass.cSub.GetSystemCondDelmit
                    Exit Do
                End If

            Catch err As Exception
                Call ExceptionMessageDisplay(err, 0)
                reqstr = AppClass.cSub.GetSystemCondDelmit
                Exit Do
            End Try
        Loop

        System.Windows.Forms.Cursor.Current = preCursor
        Return reqstr

    End Function
    ''' <summary>
    ''' V3ExcelService　SFLFILECTL
    ''' </summary>
    ''' <param name="Id">
    ''' 1:ファイルオープン
    ''' 2:ファイル保存
    ''' 3:ファイル削除
    ''' 4:WebXMLファイル更新 For　V3
    ''' </param>
    Public Function RsSFLCtlEx(ByVal Id As Integer, ByVal filepath As String, ByVal fileid As String) As Integer

        ' Reads, writes or deletes a run file through CMD_SFLCTL, where Id 1 reads, 2 and 4 write
        ' (4 also marks the file as WEB), and any other value deletes. It returns 0 on success, -1
        ' on a server error, an empty reply or a declined overwrite, and -909 on an exception or
        ' on a failure to load the read layout.
        preCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim AllWhere As String
        ' Starts as False and is set only after the user confirms the M3823 prompt. The next pass
        ' then adds RS_ENTRY 1 to the otherwise identical write request.
        Dim Update As Boolean = False

        Dim sub_result As Integer
        ApiRcnt = 0
        Do
            ' Each branch of the Select below assigns request afresh, so a retry rebuilds the
            ' whole request.
            Dim request As String
            'パラメータ設定
            Select Case Id
                'read
                Case 1
                    request = "RS_MODE:=READ" & WIN_END_NECODE
                    If (fileid.Length <> 0) Then
                        request = request & RS_FILEID & fileid & System.Environment.NewLine
                    End If
                    'write
                    'V3.2.3.1
                Case 2, 4
                    request = "RS_MODE:=WRITE" & WIN_END_NECODE
                    ' The write condition comes from GetCLMDIConditionMake and is split into WHERE
                    ' and link lines, using the same separator rule as in RsColumnData.
                    AllWhere = cDoc.GetCLMDIConditionMake()
                    If ((InStr(AllWhere, WIN_SEP_TEXT & AppClass.cSub.GetSystemCondDelmit)) <> 0) Then
                        Dim strAry() As String
                        strAry = Split(AllWhere, WIN_SEP_TEXT & AppClass.cSub.GetSystemCondDelmit)
                        request = request & RS_WHERE & strAry(0) & System.Environment.NewLine
                        request = request & RS_LINK & strAry(1) & System.Environment.NewLine
                    Else
                        request = request & RS_WHERE & AllWhere & System.Environment.NewLine
                    End If
                    ' The summary condition is sent as HAVING and HLINK only when it contains the
                    ' separator. Without the separator no HAVING line is written at all, unlike
                    ' WHERE, which is always sent.
                    AllWhere = cDoc.SearchCalConditionConvertLink(cDoc.GetSumSearchCal, 1, 11)
                    If ((InStr(AllWhere, WIN_SEP_TEXT & AppClass.cSub.GetSystemCondDelmit)) <> 0) Then
                        Dim strAry() As String
                        strAry = Split(AllWhere, WIN_SEP_TEXT & AppClass.cSub.GetSystemCondDelmit)
                        request = request & RS_HAVING & strAry(0) & System.Environment.NewLine
                        request = request & RS_HLINK & strAry(1) & System.Environment.NewLine
                    End If

                    ' The file id is sent only when the document's current file id does not
                    ' contain the "*@/-*" marker.
                    If (InStr(cDoc.GetFileId, "*@/-*") = 0) Then
                        If (fileid.Length <> 0) Then
                            request = request & RS_FILEID & fileid & System.Environment.NewLine
                        End If
                    End If

                    If Id = 4 Then
                        request = request & RS_FILETYPE & "WEB" & System.Environment.NewLine
                    End If
                    'delete
                Case Else
                    request = "RS_MODE:=DELETE" & WIN_END_NECODE
                    If (fileid.Length <> 0) Then
                        request = request & RS_FILEID & fileid & System.Environment.NewLine
                    End If
            End Select
            ' The run file path applies to all three operations and is added only when it is
            ' non-empty.
            If (filepath.Length <> 0) Then
                request = request & RS_RUNFILE & filepath & System.Environment.NewLine
            End If
            If (Id = 2 Or Id = 4) Then
                ' Writes set RS_CHECK to 1 and send the last modifying user and timestamp held in
                ' cDoc, which were stored by the previous read or write.
                request = request & RS_CHECK & "1" & System.Environment.NewLine
                request = request & RS_MODUSER & cDoc.GetTeiLastUser & System.Environment.NewLine '直近最終更新ユーザー
                request = request & RS_MODTIMESTAMP & cDoc.GetTeiLastTime & System.Environment.NewLine '直近最終更新タイムスタンプ
                ' This check runs after the RS_FILEID decision above, so a marked id is first left
                ' out of the request and then cleared from the document before the layout block is
                ' added.
                If (InStr(cDoc.GetFileId, "*@/-*") <> 0) Then
                    cDoc.SetFileId("")
                End If
                request = request & cDoc.YoushikiFileWrite2(0)
                ' Update is False on the first pass. It is True only on a pass that follows a
                ' confirmed M3823 prompt.
                If (Update) Then
                    request = request & RS_ENTRY & "1" & System.Environment.NewLine
                End If
                If (Not AppClass.cSub.IsDatalizerExpress) Then
                    ' Runs before GetViewParamDataXml is read, so the view parameters sent reflect
                    ' it. Express editions send no view parameters.
                    cDoc.PdfInfoDataMakeForExcel()
                    request = request & RS_VIEW_PARAM & cDoc.GetViewParamDataXml & System.Environment.NewLine
                End If
            End If

            Dim Rs As String
            Dim retStr As String
            Try
                Rs = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_SFLCTL, request)
                If (Rs.Length <> 0) Then

                    parser.create(Rs)
                    retStr = parser.getCData("status")
                    If retStr.Length <> 0 Then
                        ' M3823 is the one status handled here rather than passed to
                        ' RsApiErrorMsgDisplay. The server's "message" element is shown as a
                        ' Yes/No prompt.
                        If (retStr.Equals(M3823)) Then
                            request = parser.getCData("message")
                            sub_result = MsgBox(request, MsgBoxStyle.YesNo + MsgBoxStyle.Information, AppClass.cSub.GetDrsumString("MSG_000"))
                            ' Yes restarts the loop with Update set, so the write is sent again
                            ' with RS_ENTRY 1. No ends the call with -1.
                            If (sub_result = MsgBoxResult.Yes) Then
                                Update = True
                                Continue Do
                            End If
                            ' sub_result first held the MsgBox answer and is overwritten here with
                            ' the failure code.
                            sub_result = -1
                            Exit Do
                        ElseIf (Not RsApiErrorMsgDisplay(retStr)) Then
                            sub_result = -1
                            Exit Do
                        End If
                    Else
                        cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                        cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                        Select Case (Id)
                            'read
                            Case 1
                                Dim fname As String
                                Dim fdata As String
                                fname = parser.getCData("runImage")
                                ' The run image is loaded into the document first. If loading
                                ' returns non-zero, the call ends with -909 before the file name,
                                ' id, user and timestamp are updated, so those keep their earlier
                                ' values.
                                If (cDoc.YoushikiFileRead2(fname, 1, "") <> 0) Then
                                    sub_result = -909
                                    Exit Do
                                End If
                                ' The stored file id, user and timestamp are the values the next
                                ' write sends for its RS_CHECK comparison.
                                fdata = parser.getCDataEx("runFile", "")
                                'APRCMN
                                cDoc.SetTeiFileName(fdata)
                                fdata = parser.getCData("fileId")
                                cDoc.SetFileId(fdata)
                                fdata = parser.getCData("modifiedUser")
                                cDoc.SetTeiLastUser(fdata)
                                fdata = parser.getCData("modifiedTimeStamp")
                                cDoc.SetTeiLastTime(fdata)
                                'write
                                'V3.2.3.1
                            Case 2, 4
                                Dim fdata As String
                                fdata = parser.getCDataEx("runFile", "")
                                'APRCMN
                                cDoc.SetTeiFileName(fdata)
                                ' After a write, the returned run file name becomes both the
                                ' layout file name and the reference name.
                                cDoc.SetReferenceName(fdata)
                                fdata = parser.getCData("fileId")
                                cDoc.SetFileId(fdata)
                                fdata = parser.getCData("modifiedUser")
                                cDoc.SetTeiLastUser(fdata)
                                fdata = parser.getCData("modifiedTimeStamp")
                                cDoc.SetTeiLastTime(fdata)
                                ' The link job status is cleared and SetDocumentSaved is called
                                ' with False after every successful write, on both the normal and
                                ' the WEB variant.
                                cDoc.LinkFileJobStatus = ""
                                cDoc.SetDocumentSaved(False)
                        End Select
                        ' Reached only on success. The read and write branches leave the loop
                        ' early only on errors, and delete needs nothing from the reply beyond the
                        ' access code.
                        sub_result = 0
                        Exit Do
                    End If
                Else
                    sub_result = -1
                    Exit Do
                End If
            Catch err As Exception
                Call ExceptionMessageDisplay(err, 0)
                sub_result = -909
                Exit Do
            End Try
        Loop


        ' The cursor is restored on every exit path, including the -909 return from a failed
        ' layout load.
        System.Windows.Forms.Cursor.Current = preCursor
        Return sub_result
    End Function


End Class
