' Logs a user in to the server and prepares the current workbook session from the reply. RsLogin
' builds a key/value request text from the RS_ and mode constants and sends it through Rsexecute
' under CMD_USERCTL. It loads the reply into the shared parser, and the reply's status selects one
' of four outcomes: plain success, a forced password change, an optional password change, or an
' error handled by RsApiErrorMsgDisplay. After success it runs the follow-up calls in a set order,
' some of them conditionally: edition setup, profile reads, RsSystemInfo, the optional RsDPVER
' check, the function list and the workbook read, and only then it sets the login status. The
' session state is shared through AppClass.cSub and cClientSettings.Instance, which these steps
' read and write in turn.
Imports System
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Web

Partial Public Class DatalizerApi
    Inherits DataPaste
    Implements IDisposable

    ''' <summary>
    ''' Exposed read-only through RsApiReturn and starts empty; after the system-info step RsLogin
    ''' compares it with "P0040" to decide whether that code becomes its result.
    ''' </summary>
    Private ApiReturn As String

    ''' <summary>
    ''' Reset to 0 by RsLogin just before its request loop starts.
    ''' </summary>
    Private ApiRcnt As Integer
    ''' <summary>
    ''' Set to False by the constructor.
    ''' </summary>
    Private ApiCancel As Boolean

    ''' <summary>
    ''' Add-in object whose cSub member carries the session state RsLogin reads and writes:
    ''' credentials, login status, system version and status bar. The constructor also stores it in
    ''' the inherited cDapp.
    ''' </summary>
    Private AppClass As AddinDatalizerClass
    ''' <summary>
    ''' RsLogin sets this document's null-display replacement and clears its saved flag after a
    ''' successful login.
    ''' </summary>
    Private cDoc As Document

    ''' <summary>
    ''' Created once in the constructor and reused. RsLogin loads each reply into it with create
    ''' before reading the version, status and passwordLimit values from it.
    ''' </summary>
    Private parser As XMLParser

    ''' <summary>
    ''' The constructor does not create this parser, so it stays Nothing until some code assigns it.
    ''' </summary>
    Private parserJoin As XMLParser

    Private requester1 As Datalizer.jp.netvolante.aa0.lornevio.V3ExcelService
    Private service1 As Datalizer.jp.netvolante.aa0.lornevio.execute
    Private response1 As Datalizer.jp.netvolante.aa0.lornevio.executeResponse

    Private requester2 As Datalizer.cRSAddinServiceComp.RSAddinServiceServiceComp

    ''' <summary>
    ''' Set to False by the constructor.
    ''' </summary>
    Private reqBusy As Boolean

    ''' <summary>
    ''' Parameter keys. Each is written directly before its value and followed by a line break, so
    ''' RS_ID &amp; "abc" gives the line RS_ID:=abc.
    ''' </summary>
    Private Const RS_ID As String = "RS_ID:="
    Private Const RS_PWD As String = "RS_PWD:="
    Private Const RS_ACD As String = "RS_ACD:="
    ''' <summary>
    ''' Appended straight to the server URL with no separator, so the URL passed in must already end
    ''' where the service name should follow.
    ''' </summary>
    Private Const RS_SVC As String = "V3ExcelService"
    Private Const RS_CLIPAD As String = "RS_CLIPAD:="
    Private Const RS_EDITION As String = "RS_EDITION:="
    Private Const RS_OFFICE_VERSION As String = "RS_OFFICE_VERSION:="
    ''' <summary>
    ''' Key for the client versions offered at login; RsLogin sends two entries separated by a tab.
    ''' </summary>
    Private Const RS_CL_ENABLE_VERSIONS As String = "RS_CL_ENABLE_VERSIONS:="

    ''' <summary>
    ''' Command names passed as the third argument of Rsexecute. Login uses CMD_USERCTL together
    ''' with RS_MODE:=LOGIN.
    ''' </summary>
    Private Const CMD_USERCTL As String = "USERCTL"
    Private Const CMD_DIR As String = "DIR"
    Private Const CMD_EALIST As String = "EALST"
    Private Const CMD_EXTLIST As String = "EXTLST"
    Private Const CMD_CLMDI As String = "CLMDI"
    Private Const CMD_CLMDIJOIN As String = "CLMDIJOIN"
    Private Const CMD_JOINFIELD As String = "JOINFIELD"
    Private Const CMD_CLDBI As String = "CLDBI"
    Private Const CMD_CLDBIFILE As String = "CLDBIFILE"
    Private Const CMD_COLUMNDATA As String = "COLUMNDATA"
    Private Const CMD_DBDATA As String = "DBDATA"
    Private Const CMD_DLPTN As String = "DLPTN"
    Private Const CMD_SYSINF As String = "SYSINF"
    Private Const CMD_ERRMSG As String = "ERRMSG"
    Private Const CMD_SFLCTL As String = "SFLCTL"
    Private Const CMD_MSFCTL As String = "MSFCTL"
    Private Const CMD_CALCINF As String = "CALCINF"
    Private Const CMD_DPVER As String = "DPVER"
    Private Const CMD_DIVFILE As String = "DIVFILE"
    Private Const CMD_SVRCHK As String = "SVRCHK"
    Private Const CMD_DSICNV As String = "DSICNV"
    Private Const CMD_FILEINF As String = "FILEINF"
    Private Const CMD_SEARCHPTN As String = "SEARCHPTN"
    Private Const CMD_MASTERPTN As String = "MASTERPTN"
    Private Const CMD_DIRCTL As String = "DIRCTL"
    Private Const CMD_FILECTL As String = "FILECTL"
    Private Const CMD_SQLPTN As String = "SQLPTN"
    Private Const CMD_EACALCPTN As String = "EACALCPTN"
    Private Const CMD_CHARTCTL As String = "CHARTCTL"
    Private Const CMD_FAVCTL As String = "FAVCTL"
    Private Const CMD_MDICANCEL As String = "MDICANCEL"
    Private Const CMD_JOINCANCEL As String = "JOINCANCEL"
    Private Const CMD_EXTFILTER As String = "EXTFILTER"
    Private Const CMD_CACHECTL As String = "CACHECTL"
    Private Const CMD_LIMITCALC As String = "LIMITCALC"
    Private Const CMD_LINKCTL As String = "LINKCTL"
    Private Const CMD_SYSVAR As String = "SYSVAR"
    Private Const CMD_USERVAR As String = "USERVAR"
    Private Const CMD_PROFCTL As String = "PROFCTL"
    Private Const CMD_CLMDIV As String = "CLMDIV"
    Private Const CMD_CLMDIJOINV As String = "CLMDIJOINV"
    Private Const CMD_CLDBIV As String = "CLDBIV"
    Private Const CMD_CLMLTV As String = "CLMLTV"
    Private Const CMD_GUIDEDATA As String = "GUIDEDATA"
    Private Const CMD_SQLFUNC As String = "SQLFUNC"
    Private Const CMD_CLWEBRUN As String = "CLWEBRUN"

    ''' <summary>
    ''' More keys in the same NAME:= form. Some share a value, such as RS_CALCSTR and RS_CALCSTRING,
    ''' so either name writes the same key.
    ''' </summary>
    Private Const RS_ADDRESS As String = "RS_ADDRESS:="
    Private Const RS_PORT As String = "RS_PORT:="
    Private Const RS_CONTEXT As String = "RS_CONTEXT:="
    Private Const RS_MODE As String = "RS_MODE:="
    Private Const RS_USER As String = "RS_USER:="
    Private Const RS_OLDPWD As String = "RS_OLDPWD:="
    Private Const RS_NEWPWD As String = "RS_NEWPWD:="
    Private Const RS_RUNFILE As String = "RS_RUNFILE:="
    Private Const RS_ROWLIMIT As String = "RS_ROWLIMIT:="
    Private Const RS_COLLIMIT As String = "RS_COLLIMIT:="
    Private Const RS_SERVER As String = "RS_SERVER:="
    Private Const RS_SERVERTYPE As String = "RS_SERVERTYPE:="
    Private Const RS_DATABASE As String = "RS_DATABASE:="
    Private Const RS_TABLENAME As String = "RS_TABLENAME:="
    Private Const RS_RESPONSETYPE As String = "RS_RESPONSETYPE:="
    Private Const RS_FIELD As String = "RS_FIELD:="
    Private Const RS_STARTNO As String = "RS_STARTNO:="
    Private Const RS_ROWCOUNT As String = "RS_ROWCOUNT:="
    Private Const RS_LIKE As String = "RS_LIKE:="
    Private Const RS_SORT_FIELD As String = "RS_SORT_FIELD:="
    Private Const RS_SORT_TYPE As String = "RS_SORT_TYPE:="
    Private Const RS_WHERE As String = "RS_WHERE:="
    Private Const RS_LINK As String = "RS_LINK:="
    Private Const RS_DTID As String = "RS_DTID:="
    Private Const RS_PAGE As String = "RS_PAGE:="
    Private Const RS_TYPE As String = "RS_TYPE:="
    Private Const RS_LOCALE As String = "RS_LOCALE:="
    Private Const RS_STATUS As String = "RS_STATUS:="
    Private Const RS_STARTDIR As String = "RS_STARTDIR:="
    Private Const RS_FILENAME As String = "RS_FILENAME:="
    Private Const RS_SUBDIR As String = "RS_SUBDIR:="
    Private Const RS_DATALIST As String = "RS_DATALIST:="
    Private Const RS_DATALIST_COUNT As String = "RS_DATALIST_COUNT:="
    Private Const RS_DATAPATTERNID As String = "RS_DATAPATTERNID:="
    Private Const RS_DATACOUNT As String = "RS_DATACOUNT:="
    Private Const RS_GROUPTYPE As String = "RS_GROUPTYPE:="
    Private Const RS_CALCSTR As String = "RS_CALCSTRING:="
    Private Const RS_CHECK As String = "RS_CHECK:="
    Private Const RS_MODUSER As String = "RS_MODIFIEDUSER:="
    Private Const RS_MODTIMESTAMP As String = "RS_MODIFIEDTIMESTAMP:="
    Private Const RS_CLVER As String = "RS_CLVER:="
    Private Const RS_VERSION As String = "RS_VERSION:="
    Private Const RS_XML As String = "RS_XML:="
    Private Const RS_WORKFILE As String = "RS_WORKFILE:="
    Private Const RS_COLUMNNAME As String = "RS_COLUMNNAME:="
    Private Const RS_OLDVERSION As String = "RS_OLDVERSION:="
    Private Const RS_PATTERN As String = "RS_PATTERN:="
    Private Const RS_SEARCHID As String = "RS_SEARCHID:="
    Private Const RS_TITLE As String = "RS_TITLE:="
    Private Const RS_DIR As String = "RS_DIR:="
    Private Const RS_NEWDIR As String = "RS_NEWDIR:="
    Private Const RS_NEWNAME As String = "RS_NEWNAME:="
    Private Const RS_ENTRY As String = "RS_ENTRY:="
    Private Const RS_MASTERID As String = "RS_MASTERID:="
    Private Const RS_INFO As String = "RS_INFO:="
    ''' <summary>
    ''' Unlike the other RS_ constants, these two end in asterisks rather than :=.
    ''' </summary>
    Private Const RS_START As String = "RS_START*****"
    Private Const RS_END As String = "RS_END*****"
    Private Const RS_HAVING As String = "RS_HAVING:="
    Private Const RS_HLINK As String = "RS_HLINK:="
    Private Const RS_PTNID As String = "RS_PTNID:="
    Private Const RS_DIRID As String = "RS_DIRID:="
    Private Const RS_NEWDIRID As String = "RS_NEWDIRID:="
    Private Const RS_FILEID As String = "RS_FILEID:="
    Private Const RS_NEWRUNFILE As String = "RS_NEWRUNFILE:="
    Private Const RS_CHARTPATH As String = "RS_CHARYPATH:="
    Private Const RS_PERSONALAREA As String = "RS_PERSONALAREA:="
    Private Const RS_COPYAREA As String = "RS_COPYAREA:="
    Private Const RS_REPLACE_NULL As String = "RS_REPLACE_NULL:="
    Private Const RS_STARTDIRID As String = "RS_STARTDIRID:="
    Private Const RS_EXCELTYPE As String = "RS_EXCELTYPE:="
    Private Const RS_GROUPID As String = "RS_GROUPID:="
    Private Const RS_SELECT_TYPE As String = "RS_SELECT_TYPE:="
    Private Const RS_FILTER_TYPE As String = "RS_FILTER_TYPE:="
    Private Const RS_FILTER_MODE As String = "RS_FILTER_MODE:="
    Private Const RS_CALCSTRING As String = "RS_CALCSTRING:="
    Private Const RS_BASETIME As String = "RS_BASETIME:="
    Private Const RS_JOB As String = "RS_JOB:="
    Private Const RS_VARCODE As String = "RS_VARCODE:="
    Private Const RS_VALUE As String = "RS_VALUE:="

    Private Const RS_PROFID As String = "RS_PROFID:="
    Private Const RS_PROFDATA As String = "RS_PROFDATA:="

    Private Const RS_DATAID As String = "RS_DATAID:="

    Private Const RS_AUTHTYPE As String = "RS_AUTHTYPE:="
    Private Const RS_AUTHVALUE As String = "RS_AUTHVALUE:="

    Private Const RS_SQLFUNCID As String = "RS_SQLFUNCID:="

    Private Const RS_VIEW_PARAM As String = "RS_VIEW_PARAM:="

    Private Const RS_PTNTYPE As String = "RS_PTNTYPE:="
    Private Const RS_PTNTYPES As String = "RS_PTNTYPES:="
    Private Const RS_FORMAT_MODE As String = "RS_FORMAT_MODE:="

    Private Const RS_FILEMODE As String = "RS_FILEMODE:="
    Private Const RS_QUERYXML As String = "RS_QUERYXML:="
    Private Const RS_FILETYPE As String = "RS_FILETYPE:="

    ''' <summary>
    ''' Mode values that already end in CrLf, so appending one after a key completes that line.
    ''' Several names share the same text; for example mLIST, mCLIST, mDTLIST and mSLIST are all
    ''' LIST.
    ''' </summary>
    Private Const mLOGIN As String = "LOGIN" & ControlChars.CrLf
    Private Const mLOGOUT As String = "LOGOUT" & ControlChars.CrLf
    Private Const mCHGPWD As String = "CHGPWD" & ControlChars.CrLf

    Private Const mSERVER As String = "SERVER" & ControlChars.CrLf
    Private Const mDATABASE As String = "DATABASE" & ControlChars.CrLf
    Private Const mTABLE As String = "TABLE" & ControlChars.CrLf
    Private Const mFIELD As String = "FIELD" & ControlChars.CrLf
    Private Const mGROUP As String = "GROUP" & ControlChars.CrLf
    Private Const mKEYCOL As String = "KEYCOL" & ControlChars.CrLf
    Private Const mMAXMIN As String = "MAXMIN" & ControlChars.CrLf

    Private Const mFIRST As String = "FIRST" & ControlChars.CrLf
    Private Const mPREV As String = "PREV" & ControlChars.CrLf
    Private Const mNEXT As String = "NEXT" & ControlChars.CrLf
    Private Const mLAST As String = "LAST" & ControlChars.CrLf
    Private Const mSKIP As String = "SKIP" & ControlChars.CrLf

    Private Const mCSV As String = "CSV" & ControlChars.CrLf

    Private Const mREAD As String = "READ" & ControlChars.CrLf
    Private Const mWRITE As String = "WRITE" & ControlChars.CrLf
    Private Const mDELETE As String = "DELETE" & ControlChars.CrLf
    Private Const mLIST As String = "LIST" & ControlChars.CrLf
    Private Const mALL As String = "ALL" & ControlChars.CrLf

    Private Const mCLIST As String = "LIST" & ControlChars.CrLf
    Private Const mCALC As String = "CALC" & ControlChars.CrLf
    Private Const mCHK As String = "CHK" & ControlChars.CrLf

    Private Const mDTLIST As String = "LIST" & ControlChars.CrLf
    Private Const mDTDATA As String = "DATA" & ControlChars.CrLf
    Private Const mGRPDTDATA As String = "GRPDATA" & ControlChars.CrLf
    Private Const mDTGRPLIST As String = "GRPLIST" & ControlChars.CrLf
    Private Const mDTDATERGRP As String = "DATEGRP" & ControlChars.CrLf
    Private Const mNORMALGRP As String = "NORMALGRP" & ControlChars.CrLf

    Private Const mPTNDATA As String = "PTNDATA" & ControlChars.CrLf

    Private Const mDTCHK As String = "CHK" & ControlChars.CrLf
    Private Const mDTDEL As String = "DEL" & ControlChars.CrLf
    Private Const mDTCOPY As String = "COPY" & ControlChars.CrLf
    Private Const mDTWRITE As String = "WRITE" & ControlChars.CrLf
    Private Const mDTGETID As String = "GETID" & ControlChars.CrLf

    Private Const mSEARCH As String = "SEARCH" & ControlChars.CrLf
    Private Const mADD As String = "ADD" & ControlChars.CrLf
    Private Const mUPDATE As String = "UPDATE" & ControlChars.CrLf
    Private Const mRENAME As String = "RENAME" & ControlChars.CrLf
    Private Const mCOPY As String = "COPY" & ControlChars.CrLf

    Private Const mSLIST As String = "LIST" & ControlChars.CrLf
    Private Const mSPARA As String = "PARAMETER" & ControlChars.CrLf

    Private Const mSDETAIL As String = "DETAIL" & ControlChars.CrLf
    Private Const mMOVE As String = "MOVE" & ControlChars.CrLf
    Private Const mAUTH As String = "AUTH" & ControlChars.CrLf

    Private Const mPUBLIC As String = "PUBLIC" & ControlChars.CrLf

    Private Const mFLIST As String = "LIST" & ControlChars.CrLf
    Private Const mFTOP As String = "TOP" & ControlChars.CrLf

    Private Const mCCHECK As String = "CHECK" & ControlChars.CrLf
    Private Const mCDELETE As String = "DELETE" & ControlChars.CrLf

    Private Const mLCALC As String = "CALC" & ControlChars.CrLf
    Private Const mLCREATE As String = "CREATE" & ControlChars.CrLf
    Private Const mLGET As String = "GET" & ControlChars.CrLf
    Private Const mLRUN As String = "RUN" & ControlChars.CrLf

    Private Const mLCOPY As String = "COPY" & ControlChars.CrLf

    Private Const mULIST As String = "LIST" & ControlChars.CrLf
    Private Const mUWRITE As String = "WRITE" & ControlChars.CrLf
    Private Const mUDELETE As String = "DELETE" & ControlChars.CrLf

    Private Const mPDATA As String = "DATA" & ControlChars.CrLf
    Private Const mPUPDATE As String = "UPDATE" & ControlChars.CrLf
    Private Const mPDELETE As String = "DELETE" & ControlChars.CrLf
    Private Const mPLIST As String = "LIST" & ControlChars.CrLf
    Private Const mNUMGRP As String = "NUMGRP" & ControlChars.CrLf

    '（追加・2022/11/21）帳票用編集情報一覧
    Private Const mCOMMENT As String = "COMMENT" & ControlChars.CrLf
    Private Const mFORMAT As String = "FORMAT" & ControlChars.CrLf
    Private Const mPTN As String = "PTN" & ControlChars.CrLf
    Private Const mPTNDETAIL As String = "PTNDETAIL" & ControlChars.CrLf
    Private Const mEXCEL As String = "EXCEL" & ControlChars.CrLf
    Private Const mBGCOLOR As String = "BGCOLOR" & ControlChars.CrLf
    Private Const mREMAP As String = "REMAP" & ControlChars.CrLf
    Private Const mPDFMDI As String = "PDFMDI" & ControlChars.CrLf
    Private Const mPDFDBI As String = "PDFDBI" & ControlChars.CrLf
    Private Const mPDFFONT As String = "PDFFONT" & ControlChars.CrLf
    ''' <summary>
    ''' Puts several mode names in one comma-separated line, which ends in CrLf like the single-name
    ''' values.
    ''' </summary>
    Private Const mPTNALL As String = "PDFMDI,PDFDBI,EXCEL,BGCOLOR,REMAP,PDFFONT" & ControlChars.CrLf
    Private Const mINIT As String = "INIT" & ControlChars.CrLf
    Private Const mWEBXML As String = "WEBXML" & ControlChars.CrLf
    Private Const mWEB As String = "WEB" & ControlChars.CrLf

    '----スレッドに渡す値
    Private thrd As Thread
    Private Turi As String
    Private Tcmd As String
    Private Tstr As String

    Private Tres As String
    Private Treq As Boolean

    '----共通
    Private Const C2140 As String = "C2140"
    ''' <summary>
    ''' Status codes compared with the reply's status element; RsLogin has its own branches for
    ''' C2140 and C2150.
    ''' </summary>
    Private Const C2150 As String = "C2150"
    Private Const C3081 As String = "C3081"
    Private Const C1140 As String = "C1140"

    Private Const M3823 As String = "M3823"

    ''' <summary>リトライ処理時の時間計算用</summary>
    Private timeoutRate As Integer = 1

    ''' <summary>処理中断時のカーソル退避先</summary>
    Private preCursor As Cursor

    ''' <summary>
    ''' Keeps the add-in in both AppClass and the inherited cDapp, binds the document and creates
    ''' the parser. The flags start False and ApiReturn starts empty, so RsApiReturn returns an
    ''' empty string until something sets it.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass, ByVal doc As Document)
        AppClass = app
        Me.cDapp = app
        Me.cDoc = doc

        parser = New XMLParser()

        reqBusy = False
        ApiCancel = False
        ApiReturn = ""
    End Sub

    Public ReadOnly Property RsApiReturn() As String
        Get
            Return ApiReturn
        End Get
    End Property

    '2009/05/20 動作要件変更(V2.0)
    '----ログイン
    Public Function RsLogin(ByVal ServerName As String, ByVal ServerUrl As String, _
                       ByVal UserName As String, _
                       ByVal Password As String) As String

        ' RsLogin returns an empty string on success and otherwise an error code. The codes are
        ' "-907" when OldAddinLogin blocks it, "-909" for an empty reply or any caught exception,
        ' C2140 when the forced password change is not confirmed, any other unhandled status, or
        ' P0040 from the follow-up steps. The workbook check runs before any early return.
        AppClass.cSub.ActiveWorkBookCheck()

        Dim ret As Integer
        Dim res As String
        Dim err As String
        Dim AddEditionFlag As Boolean

        Dim localHost As String
        Dim localIP As System.Net.IPAddress()

        ' Checked before the cursor and login state are touched, so this early return leaves both
        ' as they were.
        If (AppClass.cSub.OldAddinLogin()) Then
            MsgBox(AppClass.cSub.GetDrsumString("MSG_075"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
            Return "-907"
        End If

        ' Saved only after the -907 early return, so that return has no cursor to restore. It is
        ' kept in a local, as the calls below save and restore the preCursor field themselves.
        Dim loginCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        '2009/04/23 ツールバーダイレクト再表示暫定措置
        AppClass.cSub.LoginMessage = ""

        '自IPアドレスの取得（ログオンヒストリのため)
        localHost = System.Net.Dns.GetHostName()

        ' Only the first address returned for the host name is stored.
        localIP = System.Net.Dns.GetHostAddresses(localHost)
        AppClass.cSub.MeIPAddress = localIP(0).ToString()

        'バージョン情報の初期化
        AppClass.cSub.SetSystemVersion("3.00")

        '2010/11/02
        '   RsLoginLockConflict対応
        If Not cClientSettings.Instance.Address.Equals(ServerUrl) Then
            ' A server URL that differs from the stored address resets LoginStatus to 0 before the
            ' request, so a login state from another server is not carried over.
            AppClass.cSub.LoginStatus = 0
        End If

        ' This result gates every status bar call below. StatusBarDisplayStart here and
        ' StatusBarDisplayEnd at the end both run only when it is True, which keeps them paired.
        Dim sts As Boolean = AppClass.cSub.CellInputEditCheck(0)
        If sts = True Then
            'ステータスバーに表示
            AppClass.cSub.StatusBarDisplayStart()
            AppClass.cSub.StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_123"))
        End If

        'IEプロキシ設定を更新する
        Call IEproxySettingCheck(ServerName)

        Dim retCnt As Integer

        Dim strXML As String

        ' An empty err means success, and every failing branch below puts a code in it.
        err = ""

        ' Cleared once per RsLogin call, not on each pass of the loop.
        ApiRcnt = 0

        ' The loop normally runs once and leaves through Exit Do. Only a Continue Do sends the
        ' same login text again.
        Do
            Dim StrLogin As String
            ' Built fresh on each pass. Example: user abc and password xyz give the lines
            ' RS_MODE:=LOGIN, RS_ID:=abc, RS_PWD:=xyz, the RS_CLVER line with the client version,
            ' and RS_CL_ENABLE_VERSIONS:=0:3.00 then a tab then 2:3.01.
            StrLogin = _
                        "RS_MODE:=LOGIN" & ControlChars.CrLf & _
                        RS_ID & UserName & Environment.NewLine & _
                        RS_PWD & Password & Environment.NewLine & _
                        RS_CLVER & GetClientVersion() & Environment.NewLine & _
                        RS_CL_ENABLE_VERSIONS & "0:3.00" & vbTab & "2:3.01" & Environment.NewLine


            Try
                ' Sends the text to the service URL under CMD_USERCTL. An empty reply is not
                ' parsed and is reported as -909, the same code the Catch uses.
                strXML = Rsexecute(0, ServerUrl & RS_SVC, CMD_USERCTL, StrLogin)
                If strXML.Length = 0 Then
                    err = "-909"
                Else
                    parser.create(strXML)

                    ' Read with an empty default; an empty value skips the edition check and goes
                    ' straight to the status.
                    Dim strVersion As String = parser.getCDataEx("version", "")
                    If strVersion.Length <> 0 Then
                        If (strVersion.Equals("3.00")) Then
                            Dim iEdition As Integer = parser.getCDataEx("edition", "0")

                            If iEdition <> 0 Then
                                If strVersion.CompareTo("3.00") < 0 Then
                                    AppClass.cSub.SetSystemVersion("3.01")
                                    Continue Do
                                End If
                            End If
                        End If
                    End If

                    ' An empty status means the login was accepted, and the user name and password
                    ' are then stored on cSub.
                    res = parser.getCData("status")
                    If res.Length = 0 Then
                        'OKの場合
                        AppClass.cSub.PassUserID = UserName
                        AppClass.cSub.PassWord = Password

                        ' LoginCommonResponse(0) runs in all three accepted branches (success,
                        ' C2140 and C2150), after the credentials or the address have been set.
                        LoginCommonResponse(0)
                        err = ""
                    ElseIf res.Equals(C2140) Then
                        'パスワード変更依頼の場合
                        cClientSettings.Instance.Address = ServerUrl
                        LoginCommonResponse(0)

                        If sts = True Then
                            'ステータスバーに表示
                            AppClass.cSub.StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_128"))
                        End If

                        ' err keeps C2140 unless the dialog reports OK through OutPara1. If it
                        ' does not, RsLogout2 ends the session and C2140 is returned.
                        err = res

                        AppClass.cSub.PassUserID = UserName
                        AppClass.cSub.PassWord = Password
                        Dim PasswordChangeForm = New PasswordChangeDialog(AppClass)
                        ' Reset before the dialog so that a value left from an earlier dialog
                        ' cannot be read as OK; a value of 1 afterwards means the change was
                        ' confirmed.
                        AppClass.cSub.OutPara1 = 0

                        ' Finally disposes the dialog even if ShowDialog throws; such an exception
                        ' still reaches the outer Catch and becomes -909.
                        Try
                            PasswordChangeForm.ShowDialog()
                        Finally
                            If (PasswordChangeForm IsNot Nothing) Then
                                PasswordChangeForm.Dispose()
                            End If
                        End Try
                        If AppClass.cSub.OutPara1 = 1 Then
                            'ＯＫの場合
                            err = ""
                        Else
                            'ログアウトする
                            RsLogout2()
                        End If

                    ElseIf res.Equals(C2150) Then
                        'パスワード警告の場合
                        cClientSettings.Instance.Address = ServerUrl

                        ' For C2150 the code is set here but cleared at the end of the branch, so
                        ' the login goes ahead whether or not the user changes the password.
                        err = res

                        AppClass.cSub.PassUserID = UserName
                        AppClass.cSub.PassWord = Password

                        LoginCommonResponse(0)

                        ' The message joins two texts around the reply's passwordLimit value.
                        ' DefaultButton2 makes No the default, and 6, the Yes result, is the only
                        ' answer that opens the dialog.
                        ret = MsgBox(AppClass.cSub.GetDrsumString("MSG_053") & parser.getCData("passwordLimit") & AppClass.cSub.GetDrsumString("MSG_054"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, AppClass.cSub.GetDrsumString("MSG_000"))
                        If ret = 6 Then
                            If sts = True Then
                                'ステータスバーに表示
                                AppClass.cSub.StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_128"))
                            End If
                            ' Unlike the C2140 branch, OutPara1 is not checked after this dialog,
                            ' so its outcome does not affect err.
                            Dim PasswordChangeForm = New PasswordChangeDialog(AppClass)
                            AppClass.cSub.OutPara1 = 0

                            Try
                                PasswordChangeForm.ShowDialog()
                            Finally
                                If (PasswordChangeForm IsNot Nothing) Then
                                    PasswordChangeForm.Dispose()
                                End If
                            End Try
                        End If
                        err = ""
                    Else
                        ' For any other status, True from RsApiErrorMsgDisplay resends the login,
                        ' while False returns the status code itself as the error.
                        If RsApiErrorMsgDisplay(res) = False Then
                            err = res
                        Else
                            Continue Do
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any exception from the request or from the branches above is shown to the user
                ' and mapped to -909.
                ExceptionMessageDisplay(ex, 0)
                err = "-909"
            End Try

            ' Reached by every pass that does not take Continue Do, so the loop cannot spin
            ' without a new request.
            Exit Do
        Loop

        ' The follow-up steps run only after a successful login, in this order.
        If err.Length = 0 Then
            '20180716
            Dim sts2 As Integer
            retCnt = 0


            ' Runs first, ahead of the IsDatalizerExpress checks below.
            AppClass.cSub.ExpressEditionInitPro()

            If sts = True Then
                '［ステータスバーに表示］ログインしました
                AppClass.cSub.StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_124"))
            End If

            ' Cleared on every successful login.
            AppClass.cSub.DefaultSheetName = ""

            '２０１０／９／１０　ＤＳＩファイル・ＬＡＳＴＵＳＥをログイン時に読む。
            '２０１１ ／１２／２７
            If AppClass.cSub.IsDatalizerExpress = False Then
                ' Profile data is read only when IsDatalizerExpress is False and system parameter
                ' 3 is True. Both reads use the same server URL and are followed by
                ' ProFileReadAfterPro(3).
                If AppClass.cSub.GetDatalizerSystemPara(3) = True Then
                    Call RsGetProFileData(1, ServerUrl)
                    Call RsGetProFileData(2, ServerUrl)
                    Call AppClass.cSub.ProFileReadAfterPro(3)
                End If
            End If

            ' Its result stays in sts2 and decides the login status below, unless RsDPVER
            ' overwrites it.
            sts2 = RsSystemInfo(ServerUrl, "", 1, 0)
            If AppClass.cSub.IsDatalizerExpress = True Then
                ' With IsDatalizerExpress the document always takes NullDispData. Otherwise the
                ' client setting is copied only when the document has no replacement yet, so an
                ' existing document value is kept.
                cDoc.SetNullDispReplace(AppClass.cSub.NullDispData)
            Else
                If cDoc.GetNullDispReplace.Length = 0 Then
                    cDoc.SetNullDispReplace(cClientSettings.Instance.DocNullDispReplace)
                End If
            End If

            '2014/08/06,20140818
            '2017/11/28
            cDoc.SetDocumentSaved(False)

            'システムの照合を実行する
            If sts = True AndAlso cClientSettings.Instance.SysUpdateCheck = 0 Then
                'ステータスバーに表示
                AppClass.cSub.StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_125"))
                ' Runs only when the status bar is in use and SysUpdateCheck is 0. Its result
                ' replaces the RsSystemInfo result in sts2.
                sts2 = RsDPVER(ServerUrl, 1)
            End If

            '関数名称などを取得する
            If AppClass.cSub.IsDatalizerExpress = False Then
                Call RsGetSqlFunctionList(ServerUrl)
            End If


            '2014/06/12ログイン処理の再構築（高速化）
            'ドキュメントファイル内のシート、チャートの存在をサーバーに問い合わせる
            'ドキュメントファイルに関連付いたＤＳＩ項目の登録

            Cursor.Current = Cursors.WaitCursor
            'ステータスバーに表示
            If sts = True Then
                AppClass.cSub.StatusBarDisplay(AppClass.cSub.GetDrsumString("MSG_127"))
            End If
            ' Stored here so the address is already set when WorkBookDsiInfoRead runs.
            cClientSettings.Instance.Address = ServerUrl
            AppClass.cSub.WorkBookDsiInfoRead()

            ret = sts2
            ' Example: sts2 of -1 with ApiReturn P0040 returns P0040 and leaves LoginStatus alone.
            ' -1 with any other ApiReturn leaves err empty while LoginStatus is not set to Login.
            ' A value of 0 or more sets Login.
            If ret < 0 Then
                If ApiReturn.Equals("P0040") Then
                    err = "P0040"
                End If
            Else
                AppClass.cSub.LoginStatus = DrsumLoginStatus.Login
            End If

            '１）シートの表示・非表示状態の復元（非表示の場合）
            AppClass.cSub.SheetDisplayOrHidden(1)

            '２）DSIｰ＞シート、テンプレートシートの対象DSIｰがあるシートの復元（存在する場合)
            '再表示
            AppClass.cSub.ExcelMenuToolBarUpdate(1)
        End If
        ' Closes the status bar display opened at the start, on both the success and the failure
        ' paths.
        If sts = True Then
            AppClass.cSub.StatusBarDisplayEnd()
        End If
        ' Runs whatever the outcome of the login.
        cClientSettings.Instance.SetDefault2()


        ' Every path that reaches the end restores the cursor saved before the request.
        Cursor.Current = loginCursor

        ' Empty on success, otherwise the error code chosen above.
        Return err
    End Function

End Class
