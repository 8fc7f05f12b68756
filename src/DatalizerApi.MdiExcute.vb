' Client-side calls to a server service: read the system variable definitions; fetch, upload or
' delete the SYSTEM or DEFAULT profile; run a single-document MDI request and a multi-document
' join request; and cancel either run. Each method follows one pattern. It saves the cursor in the
' shared preCursor field and shows the wait cursor, resets ApiRcnt, builds a line-based request,
' sends it through Rsexecute, loads the reply into the shared parser and checks its status
' element. The surrounding Do loop repeats only when RsApiErrorMsgDisplay returns True for a
' status; every other outcome leaves it through Exit Do, after which the cursor is restored.
' Results go back as return codes and as reply values stored on cDoc, on the joined documents and
' on AppClass.cSub, while MdiCancelId is nonzero only during an MDI run.
Option Strict Off
Option Explicit On

Imports System.Xml

Partial Public Class DatalizerApi
    Inherits DataPaste

#Region "メンバー変数"

    'データ処理のリトライ回数

#End Region

#Region "定数定義"

    'データ送信時の定数

    '追加機能内で使用する変数

#End Region

#Region "データ受信＆プロフィル制御系"

    ' ******************************************************************************
    '    機能      : システム変数定義をサーバーより取得する
    '
    '    返り値    : String : システム変数定義
    '
    '    機能説明  : システム変数定義をサーバーより取得する
    '
    '    備考      : 
    ' ******************************************************************************
    Public Function RsGetSystemVarList() As String

        'カーソル変更(砂時計)
        preCursor = Windows.Forms.Cursor.Current
        ' The wait cursor stays up until the restore after the loop. Every branch leaves the loop
        ' through Exit Do inside the Try or Catch, so that restore runs on success and on failure.
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Serves as both the request body and the result. It stays empty on every failure path, so
        ' the caller gets an empty string for an empty reply, an error status or an exception.
        Dim cXmlData As String = ""             '返送するＸＭＬデータ
        Dim sXmlData As String
        Dim cStatus As String

        'データ処理リトライカウントクリア
        ApiRcnt = 0

        ' Normally runs once. It repeats only when RsApiErrorMsgDisplay returns True, because Exit
        ' Try then falls through to Loop while every other branch uses Exit Do. On a repeat the
        ' request body is still the empty string.
        Do
            Try

                '---------------------------------------------------------------------------
                '  システム変数取得
                '---------------------------------------------------------------------------
                sXmlData = Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_SYSVAR, cXmlData)
                ' An empty reply is the failure signal from Rsexecute; the method gives up without
                ' another pass.
                If sXmlData.Length = 0 Then
                    cXmlData = ""
                    Exit Do
                End If

                ' parser is shared by every method here and holds only the latest reply, so all
                ' following reads refer to this response.
                parser.create(sXmlData)
                cStatus = parser.getCData("status")
                ' A non-empty status element marks a server-side error; only a True answer from
                ' RsApiErrorMsgDisplay sends the request again.
                If cStatus.Length <> 0 Then
                    If RsApiErrorMsgDisplay(cStatus) = True Then
                        Exit Try
                    End If
                    cXmlData = ""
                    Exit Do
                End If

                '返り値の確認(データの種類だけ返る)
                cXmlData = parser.getCDataEx("data", "")
                ' getCDataEx returns the given default '' when the data element is absent, so a
                ' reply without data also yields an empty string.
                Exit Do

            Catch ex As Exception
                ' Exceptions from sending or parsing are shown to the user and end the method with
                ' an empty result instead of propagating.
                ExceptionMessageDisplay(ex, 0)
                cXmlData = ""
                Exit Do
            End Try
        Loop

        'カーソルを元に戻す
        Windows.Forms.Cursor.Current = preCursor

        'データを返す
        Return cXmlData

    End Function

    ' ******************************************************************************
    '    機能      : プロフィールデータをサーバーから受信する
    '
    '    返り値    : Int32 : 0成功  -1エラー
    '
    '    機能説明  : 追加機能のプロフィールデータをサーバーから受信する
    '
    '    備考      : 
    ' ******************************************************************************
    Public Function RsGetProFileData(ByVal ProfileId As Int32, ByVal Url As String) As Int32

        'カーソル変更(砂時計)
        preCursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The request text is rebuilt at the top of every pass, so a repeated pass sends a fresh
        ' request rather than an appended one.
        Dim cXmlData As String          '返送するＸＭＬデータ
        Dim sXmlData As String
        Dim cRet As Int32               '返り値
        Dim cStatus As String

        cXmlData = ""
        cRet = 0            '返り値初期化
        'データ処理リトライカウントクリア
        ApiRcnt = 0

        ' Repeats only when RsApiErrorMsgDisplay returns True; empty replies, other status errors,
        ' exceptions and success all leave through Exit Do.
        Do

            '返送用のＸＭＬデータを作成
            cXmlData = "RS_MODE:=DATA" + vbCrLf
            ' The request is line based, each line being a key prefix followed by its value: mode
            ' DATA, then the user id from AppClass.cSub.PassUserID, then the profile id.
            cXmlData += RS_USER + AppClass.cSub.PassUserID + System.Environment.NewLine 'ユーザーIDをセット
            ' ProfileId 1 selects SYSTEM; any other value, including 0 or a negative number,
            ' selects DEFAULT. The same test later picks which configuration reader loads the
            ' reply.
            If ProfileId = 1 Then
                'プロフィル情報をセット
                cXmlData += "RS_PROFID:=SYSTEM" + System.Environment.NewLine
            Else
                cXmlData += "RS_PROFID:=DEFAULT" + System.Environment.NewLine
            End If

            Try

                '---------------------------------------------------------------------------
                '  プロフィールデータ取得
                '---------------------------------------------------------------------------

                If Url.Length <> 0 Then
                    ' A non-empty Url overrides the configured server address; an empty Url falls
                    ' back to cClientSettings.Instance.Address. RS_SVC is appended in both cases.
                    sXmlData = Rsexecute(1, Url + RS_SVC, CMD_PROFCTL, cXmlData)    '送受信処理(異常発生時空文字列が返る)
                Else
                    sXmlData = Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_PROFCTL, cXmlData)    '送受信処理(異常発生時空文字列が返る)
                End If
                ' Empty reply from Rsexecute: returns -1 with no retry.
                If sXmlData.Length = 0 Then
                    cRet = -1
                    Exit Do
                End If

                parser.create(sXmlData)

                'エラーの確認(異常発生時ステータスが返る)
                cStatus = parser.getCData("status")
                ' Status error: -1 unless RsApiErrorMsgDisplay asks for another pass.
                If cStatus.Length <> 0 Then
                    If RsApiErrorMsgDisplay(cStatus) = True Then
                        Exit Try
                    End If
                    cRet = -1
                    Exit Do
                End If

                '返り値の確認(データがある場合列情報が返る)
                cXmlData = parser.getCDataEx("data", "")
                ' A reply without data still counts as success (0) and leaves the local
                ' configuration untouched; ProFileReadAfterPro runs only when data arrived.
                If cXmlData.Length <> 0 Then
                    'プロフィールデータの書き込み
                    Dim xm As XMLMake = New XMLMake(AppClass)
                    ' XMLMake loads the reply text into the system configuration for profile 1 and
                    ' into the property configuration otherwise. It is disposed straight after the
                    ' read.
                    If ProfileId = 1 Then
                        xm.SystemConfigXmlRead(cXmlData)
                    Else
                        xm.PropertyConfigXmlRead(cXmlData)
                    End If
                    xm.Dispose()
                    ' Called after the configuration has been read, so it works on the new values;
                    ' it receives the same ProfileId that chose the reader.
                    AppClass.cSub.ProFileReadAfterPro(ProfileId)
                End If

                cRet = 0
                Exit Do

            Catch ex As Exception
                ' Any exception, including one from XMLMake or ProFileReadAfterPro, is shown and
                ' turned into -1.
                ExceptionMessageDisplay(ex, 0)
                cRet = -1
                Exit Do
            End Try
        Loop

        'カーソルを元に戻す
        Windows.Forms.Cursor.Current = preCursor

        'データを返す
        Return cRet

    End Function

    ' ******************************************************************************
    '    機能      : プロフィールデータをサーバに送信する
    '
    '    返り値    : Int32 : 0成功  -1エラー
    '
    '    機能説明  : 追加機能のプロフィールデータをサーバーへ送信する
    '
    '    備考      : 
    ' ******************************************************************************
    Public Function RsUpdateProFileData(ByVal ProfileId As Int32) As Int32

        'カーソル変更(砂時計)
        preCursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim cXmlData As String          '返送するＸＭＬデータ
        Dim sXmlData As String
        Dim cRet As Int32               '返り値
        Dim cStatus As String

        cXmlData = ""
        cRet = 0            '返り値初期化
        'データ処理リトライカウントクリア
        ApiRcnt = 0

        ' Each pass rebuilds the request from the current local configuration, so a repeated pass
        ' uploads the values as they are at that moment.
        Do
            '返送用のＸＭＬデータを作成
            cXmlData = "RS_MODE:=UPDATE" + vbCrLf
            cXmlData += RS_USER + AppClass.cSub.PassUserID + System.Environment.NewLine 'ユーザーIDをセット
            ' Same rule as the fetch: 1 means SYSTEM, anything else DEFAULT.
            If ProfileId = 1 Then
                'プロフィル情報をセット
                cXmlData += "RS_PROFID:=SYSTEM" + System.Environment.NewLine
            Else
                cXmlData += "RS_PROFID:=DEFAULT" + System.Environment.NewLine
            End If

            ' Serializes the matching local configuration and appends it after RS_PROFDATA,
            ' mirroring the reader choice in RsGetProFileData. This runs before the Try, so
            ' exceptions raised while building it are not handled by this method's Catch.
            Dim xm As XMLMake = New XMLMake(AppClass)
            If ProfileId = 1 Then
                cXmlData += RS_PROFDATA + xm.SystemConfigXmlMake() + System.Environment.NewLine
            Else
                cXmlData += RS_PROFDATA + xm.PropertyConfigXmlMake() + System.Environment.NewLine
            End If
            xm.Dispose()

            Try

                '---------------------------------------------------------------------------
                '  プロフィールデータ更新
                '---------------------------------------------------------------------------

                sXmlData = Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_PROFCTL, cXmlData)    '送受信処理(異常発生時空文字列が返る)
                ' Empty reply from Rsexecute: returns -1 with no retry.
                If sXmlData.Length = 0 Then
                    cRet = -1
                    Exit Do
                End If

                parser.create(sXmlData)

                'エラーの確認(異常発生時ステータスが返る)
                cStatus = parser.getCData("status")
                If cStatus.Length <> 0 Then
                    If RsApiErrorMsgDisplay(cStatus) = True Then
                        Exit Try
                    End If
                    cRet = -1
                    Exit Do
                End If

                ' Success needs only an empty status; no other element of the reply is read.
                cRet = 0
                Exit Do

            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                cRet = -1
                Exit Do
            End Try
        Loop

        'カーソルを元に戻す
        Windows.Forms.Cursor.Current = preCursor

        'データを返す
        Return cRet

    End Function

    ' ******************************************************************************
    '    機能      : プロフィールデータをサーバから削除する
    '
    '    返り値    : Int32 : 0成功  -1エラー
    '
    '    機能説明  : 追加機能のプロフィールデータをサーバーから削除する
    '
    '    備考      : 
    ' ******************************************************************************
    Public Function RsDeleteProFileData(ByVal ProfileId As Int32) As Int32

        'カーソル変更(砂時計)
        preCursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim cXmlData As String          '返送するＸＭＬデータ
        Dim sXmlData As String
        Dim cRet As Int32               '返り値
        Dim cStatus As String

        cXmlData = ""
        cRet = 0            '返り値初期化
        'データ処理リトライカウントクリア
        ApiRcnt = 0

        ' The DELETE request carries only the mode, user and profile lines; no configuration data
        ' is sent.
        Do
            '返送用のＸＭＬデータを作成
            cXmlData = "RS_MODE:=DELETE" + vbCrLf
            cXmlData += RS_USER + AppClass.cSub.PassUserID + System.Environment.NewLine 'ユーザーIDをセット
            ' 1 deletes the SYSTEM profile and every other value the DEFAULT one.
            If ProfileId = 1 Then
                'プロフィル情報をセット
                cXmlData += "RS_PROFID:=SYSTEM" + System.Environment.NewLine
            Else
                cXmlData += "RS_PROFID:=DEFAULT" + System.Environment.NewLine
            End If

            Try

                '---------------------------------------------------------------------------
                '  プロフィールデータ削除
                '---------------------------------------------------------------------------

                sXmlData = Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_PROFCTL, cXmlData)    '送受信処理(異常発生時空文字列が返る)
                If sXmlData.Length = 0 Then
                    cRet = -1
                    Exit Do
                End If

                parser.create(sXmlData)

                'エラーの確認(異常発生時ステータスが返る)
                cStatus = parser.getCData("status")
                If cStatus.Length <> 0 Then
                    If RsApiErrorMsgDisplay(cStatus) = True Then
                        Exit Try
                    End If
                    cRet = -1
                    Exit Do
                End If

                ' Success needs only an empty status in the reply.
                cRet = 0
                Exit Do

            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                cRet = -1
                Exit Do
            End Try
        Loop

        'カーソルを元に戻す
        Windows.Forms.Cursor.Current = preCursor

        'データを返す
        Return cRet

    End Function
#End Region

#Region "MDI関連"

    ' ******************************************************************************
    '    機能      : MDIデータをサーバーより取得
    '
    '    返り値    : Int32 : 0成功  -1エラー
    '
    '    機能説明  : MDIデータをサーバーより取得
    '                
    '    備考      : 
    ' ******************************************************************************
    Public Function RsMDIExcute() As Int32

        'カーソル変更(砂時計)
        preCursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        Dim datalizernow As String
        Dim cXmlData As String
        Dim sXmlData As String
        Dim cStatus As String
        Dim cRet As Int32
        Dim cWork As Int32
        Dim filterSearch As String = ""

        ' MdiCancelId stays 1 for the whole run and returns to 0 after the loop; RsMDIJoinExcute
        ' uses 2 for the same flag.
        AppClass.cSub.MdiCancelId = 1 '中止ボタン処理中断  
        'データ処理リトライカウントクリア
        ApiRcnt = 0

        ' Each pass rebuilds the whole request from cDoc's current state. Control information and
        ' PostScript settings are refreshed first so that the form data written next reflects
        ' them.
        Do '失敗時やり直し
            '画面情報を制御情報にセット
            cDoc.DispCtlInfoMake()

            '----ADD 2007/03/26 PostScript設定------ 
            cDoc.SetPostScriptSet()
            ' SetFilterDetails('') is called only when no pending filter search exists; when one
            ' is pending, the stored details are left as they are before the form data is written.
            If cDoc.GetFilterSearch.Length = 0 Then
                'フィルタ＆検索条件保存
                cDoc.SetFilterDetails("")
            End If

            ' The request body begins with the form description from YoushikiFileWrite2(0);
            ' condition, summary condition and null-replacement lines are appended after it.
            cXmlData = cDoc.YoushikiFileWrite2(0)

            '条件セット
            If cDoc.GetFilterSearch.Length = 0 Then
                'フィルタ＆検索条件保存
                datalizernow = cDoc.GetCLMDIConditionMake()
                ' SetFilterDetailsAfter is given False when the condition is built from the
                ' document and True in the pending-filter branch below.
                cDoc.SetFilterDetailsAfter(False)
            Else
                datalizernow = cDoc.GetFilterSearch()
                ' The pending filter search is used once and then cleared. It is kept in
                ' filterSearch and restored before a pass repeated after re-login.
                filterSearch = datalizernow
                cDoc.SetFilterSearch("")
                cDoc.SetFilterDetailsAfter(True)
            End If

            ' If the condition contains a tab followed by the system delimiter, it is split. The
            ' first part becomes the WHERE line and the second the LINK line, so 'A' + Tab +
            ' delimiter + 'B' sends WHERE A and LINK B. Parts after the second are not sent;
            ' without the separator the whole text is the WHERE line and no LINK line is added.
            If VBStrings.InStr(datalizernow, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                Dim dataarr() As String
                dataarr = Split(datalizernow, vbTab & AppClass.cSub.GetSystemCondDelmit)
                cXmlData += RS_WHERE + dataarr(0) + System.Environment.NewLine
                cXmlData += RS_LINK + dataarr(1) + System.Environment.NewLine
            Else
                cXmlData += RS_WHERE + datalizernow + System.Environment.NewLine
            End If


            ' The summary search condition is converted with the fixed arguments 1 and 11. HAVING
            ' and HLINK lines are added only when the result contains the same tab-and-delimiter
            ' separator, so a result without it sends neither.
            datalizernow = cDoc.SearchCalConditionConvertLink(cDoc.GetSumSearchCal, 1, 11)
            If VBStrings.InStr(datalizernow, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                Dim dataarr() As String
                dataarr = Split(datalizernow, vbTab & AppClass.cSub.GetSystemCondDelmit)
                cXmlData += RS_HAVING + dataarr(0) + System.Environment.NewLine
                cXmlData += RS_HLINK + dataarr(1) + System.Environment.NewLine
            End If

            ' Sort data and sort id are cleared on every pass once the conditions are in the
            ' request.
            cDoc.SetFilterSortData("")
            cDoc.SetFilterSortId(0)

            ' The null replacement line is sent only when a replacement text is set.
            If cDoc.GetNullDispReplace().Length <> 0 Then
                cXmlData += RS_REPLACE_NULL + cDoc.GetNullDispReplace + System.Environment.NewLine
            End If

            Try
                'MDICANCELで中止できるように変更
                sXmlData = Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_CLMDI, cXmlData)    '送受信処理(異常発生時空文字列が返る)
                ' Empty reply from Rsexecute: returns -1 with no retry.
                If sXmlData.Length = 0 Then
                    cRet = -1
                    Exit Do
                End If

                parser.create(sXmlData)

                'エラーの確認(異常発生時ステータスが返る)
                cStatus = parser.getCData("status")
                ' Status error: -1 in general and -120010 for status C5300, unless
                ' RsApiErrorMsgDisplay asks for another pass.
                If cStatus.Length <> 0 Then
                    '受信
                    If RsApiErrorMsgDisplay(cStatus) = True Then
                        If filterSearch.Length <> 0 Then
                            cDoc.SetFilterSearch(filterSearch)
                        End If
                        Exit Try
                    End If
                    'エラー作成
                    cRet = -1
                    '工程5300の場合は特殊で、キャンセルとする
                    If cStatus.Equals("C5300") Then
                        '工程5300の場合は特殊で、キャンセルとする
                        cRet = -120010
                    End If
                    Exit Do
                End If
                'アクセスコードをセット
                cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                ' The access code from RS_ACD is stored both in the client settings and on the
                ' document.
                cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                '---------------------------------------------------------------------------
                '  ＭＤＩ情報保存
                '---------------------------------------------------------------------------
                '    *** 親ＤＢ取得行数 ***
                cWork = CInt(parser.getCData("EARows"))
                ' Count elements are read without defaults and converted with CInt; a non-numeric
                ' value makes CInt throw, which ends the run through the Catch with -909.
                cDoc.SetDspEaTGyoSuu(cWork)
                '    *** 親ＤＢ取得列数 ***
                cWork = CInt(parser.getCData("EACols"))
                cDoc.SetDspEaTRetuSuu(cWork)
                '    *** 親ＤＢ表示行数 ***
                cWork = CInt(parser.getCData("RSRows"))
                cDoc.SetDspEaGyoSuu(cWork)
                '    *** 親ＤＢ表示列数 ***
                cWork = CInt(parser.getCData("RSCols"))
                cDoc.SetDspEaRetuSuu(cWork)
                '    *** 表示行数 ***		
                cWork = CInt(parser.getCData("rowCount"))
                ' Display rows are stored one higher than the reply value: rowCount 9 is stored as
                ' 10. The column count below follows the same rule.
                cWork = cWork + 1
                cDoc.SetDspRsGyoSuu(cWork)
                '    *** 表示列数 ***		
                cWork = CInt(parser.getCData("colCount"))
                cWork = cWork + 1
                cDoc.SetDspRsRetuSuu(cWork)

                '    *** 集計前データ行数 ***
                cWork = CInt(parser.getCData("CRSTotalRows"))
                cDoc.SetCrsTotLow(cWork)

                '    *** 集計後データ行数 ***
                cWork = CInt(parser.getCData("CRSSumedRows"))
                cDoc.SetCrsObjLow(cWork)

                '    *** クロス項目(列) ***
                cXmlData = parser.getCData("colIndex")
                ' Mid from position 3 drops the first two characters before storing, so 'abXYZ'
                ' stores 'XYZ' and text of two characters or fewer stores ''. Column indexes go to
                ' slot 2 and row indexes to slot 1.
                cDoc.SetControlData(2, VBStrings.Mid(cXmlData, 3))
                '    *** スパン項目(行) ***	
                cXmlData = parser.getCData("rowIndex")
                cDoc.SetControlData(1, VBStrings.Mid(cXmlData, 3))
                '    *** 制限順位項目(ソート項目) ***		
                cXmlData = parser.getCData("rankSortIndex")
                cDoc.SetRankSortIndex(cXmlData)
                '    *** サーバ処理・サーバ通信時間 ***		
                cXmlData = parser.getCData("totalTime")
                cDoc.SetDRSRunTime(cXmlData)
                '    *** サーバ処理時間 ***
                cXmlData = parser.getCData("drsumTime")
                cDoc.SetDSoapTime(cXmlData)
                '    *** 削除行数 ***	
                cXmlData = parser.getCDataEx("removeLineDirection", "0")
                ' removeLineDirection defaults to '0'. The column removal list is always replaced,
                ' but the row list is updated only when the direction is 2; otherwise
                ' RowSpcDelList keeps its previous value.
                AppClass.cSub.SpcDelId = CInt(cXmlData)
                '    *** 削除行セット(列) ***	
                cXmlData = parser.getCDataEx("removeColIndex", "")
                AppClass.cSub.ColSpcDelList = cXmlData
                If AppClass.cSub.SpcDelId = 2 Then '行と列
                    '    *** 削除行セット(行) ***	
                    cXmlData = parser.getCDataEx("removeRowIndex", "")
                    AppClass.cSub.RowSpcDelList = cXmlData
                End If
                '    *** キープアクション(行) ***		
                cXmlData = parser.getCDataEx("rowAction", "")
                ' These action and base-item elements default to '', so a reply without one passes
                ' '' to the setter rather than leaving the earlier value alone.
                cDoc.SetMdiActionRowData(cXmlData)
                '    *** キープアクション(列) ***		
                cXmlData = parser.getCDataEx("colAction", "")
                cDoc.SetMdiActionColData(cXmlData)
                '    *** キープアクション(集計) ***		
                cXmlData = parser.getCDataEx("sumAction", "")
                cDoc.SetMdiActionSumData(cXmlData)
                '    *** キープアクション(計) ***		
                cXmlData = parser.getCDataEx("sumTitleAction", "")
                cDoc.SetMdiActionSumTitle(cXmlData)
                '    *** キープアクション(ベース行) ***			
                cXmlData = parser.getCDataEx("rowAttr", "")
                cDoc.SetMdiMasterRowItem(cXmlData)
                '    *** キープアクション(ベース列) ***			
                cXmlData = parser.getCDataEx("colAttr", "")
                cDoc.SetMdiMasterColItem(cXmlData)
                'スペース行削除
                cDoc.SetSpaceRowDelete(1)
                '    *** データベースバージョン名 ***		
                cXmlData = parser.getCDataEx("dbVerName", "")
                ' The version name, version and warning are stored in every mode; the cache and
                ' filter values below are read only when IsDatalizerExpress is False.
                cDoc.SetResDBVersion(cXmlData)
                '    *** データベースバージョン ***		
                cXmlData = parser.getCDataEx("dbVersion", "")
                cDoc.SetEAVersion(cXmlData)
                '    *** 警告 ***		
                cXmlData = parser.getCDataEx("warning", "")
                cDoc.SetResWarning(cXmlData)
                'リモート時は対象外
                If Not AppClass.cSub.IsDatalizerExpress Then
                    '    *** キャッシュデータ日付 ***		
                    cXmlData = parser.getCDataEx("cacheDataTime", "")
                    cDoc.SetResCacheDataTime(cXmlData)
                    '    *** フィルタリソースの有無 ***		
                    cXmlData = parser.getCDataEx("filterResult", "")
                    cDoc.SetResFilterResult(cXmlData)
                    '    *** フィルタ結果情報 ***		
                    cXmlData = parser.getCDataEx("filterOutput", "")
                    ' filterOutput is read as two comma-separated numbers. An absent value becomes
                    ' '0,-1', and an empty second part becomes -1, so '7,' stores 7 and -1.
                    If cXmlData.Length = 0 Then
                        cXmlData = "0,-1"
                    End If
                    Dim cArray() As String
                    cArray = Split(cXmlData, ",")
                    cDoc.SetResFilterOutput1(CInt(cArray(0)))
                    If cArray(1).Length = 0 Then
                        cArray(1) = "-1"
                    End If
                    cDoc.SetResFilterOutput2(CInt(cArray(1)))
                End If

                '---------------------------------------------------------------------------
                '　ＲＳ貼付処理
                '---------------------------------------------------------------------------
                '   貼付データセット
                SetPasteData(parser.getCData("data"))
                ' next defaults to 0, and only 1 starts the follow-up loop. That loop keeps
                ' calling RsMdiDbiNextList with the workFile name until it returns 0 or less. cRet
                ' is then set to 0 whatever that last value was.
                cWork = CInt(parser.getCDataEx("next", 0))
                '   データが続く場合
                If cWork = 1 Then
                    cXmlData = parser.getCData("workFile")
                    Do
                        '　ClearWorkFile終了するまで繰り返し(エラーでぬける)
                        cRet = RsMdiDbiNextList(1, cXmlData)
                    Loop Until cRet <= 0
                End If
                cRet = 0
                Exit Do

            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                ' Exceptions here return -909, unlike the -1 used by the profile methods.
                cRet = -909
                Exit Do
            End Try
        Loop

        ' Runs after every exit from the loop, success or failure, before the cancel flag is
        ' cleared.
        cDoc.SetDUpDownId(0) 'データの送り数を戻す

        AppClass.cSub.MdiCancelId = 0 '中止ボタン処理中断       
        'カーソルを元に戻す
        Windows.Forms.Cursor.Current = preCursor
        'データを返す
        Return cRet

    End Function

    ' ******************************************************************************
    '    機能      : MDI中止処理
    '
    '    返り値    : Int32 : 0成功  -1エラー
    '
    '    機能説明  : MDI中止処理
    '
    '    備考      : 
    ' ******************************************************************************
    Public Function RsMDIExcuteCancel() As Int32

        'カーソル変更(砂時計)
        preCursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


        Dim cXmlData As String
        Dim sXmlData As String
        Dim cStatus As String
        Dim cRet As Int32

        'データ処理リトライカウントクリア
        ApiRcnt = 0

        ' Sends AppClass.cSub.MdiCancelData unchanged as the request body with CMD_MDICANCEL. The
        ' body is re-read on each pass.
        Do
            '中止データをセット
            cXmlData = AppClass.cSub.MdiCancelData

            Try
                sXmlData = Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_MDICANCEL, cXmlData)    '送受信処理(異常発生時空文字列が返る)
                If sXmlData.Length = 0 Then
                    cRet = -1
                    Exit Do
                End If

                parser.create(sXmlData)

                'エラーの確認(異常発生時ステータスが返る)
                cStatus = parser.getCData("status")
                If cStatus.Length <> 0 Then
                    If RsApiErrorMsgDisplay(cStatus) = True Then
                        Exit Try
                    End If
                    ' Same result codes as RsMDIExcute: -1 in general, -120010 for C5300 and -909
                    ' on exception.
                    cRet = -1
                    '工程5300の場合は特殊で、キャンセルとする
                    If cStatus.Equals("C5300") Then
                        '工程5300の場合は特殊で、キャンセルとする
                        cRet = -120010
                    End If
                    Exit Do
                End If

                cRet = 0
                Exit Do

            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                cRet = -909
                Exit Do
            End Try
        Loop

        'カーソルを元に戻す
        Windows.Forms.Cursor.Current = preCursor
        'データを返す
        Return cRet

    End Function

    ''' <summary>
    ''' Runs one join request over the documents selected in the multi-file list. It returns 0 on
    ''' success and -1 on an empty reply or status error. It returns -120010 for status C5300, -908
    ''' when fewer than two documents match or the reply has no data, and -909 on an exception.
    ''' </summary>
    Public Function RsMDIJoinExcute() As Integer

        'カーソル変更(砂時計)
        preCursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' MdiCancelId is 2 while the join runs, distinguishing it from the single MDI run's 1; it
        ' is cleared before returning.
        AppClass.cSub.MdiCancelId = 2 '中止ボタン処理中断  

        Dim datalizernow As String
        Dim cXmlData As String
        Dim sXmlData As String
        Dim cStatus As String
        Dim cRet As Int32
        Dim cWork As Int32
        ' VB sizes the array by its upper bound, so it has one slot more than the list count; slot
        ' i lines up with file-list entry i and the last slot stays Nothing.
        Dim docs(AppClass.cMDoc.GetMultiInfoFileListCount) As Document
        Dim itemIndex As Integer
        Dim cntIndex As Integer
        Dim docIndex As Integer = 0
        Dim filelist As CommonTypeDef.MultiFileListInfo
        Dim joinXml As XmlNode
        Dim joinNodeList As XmlNodeList
        Dim execIndex As Int32   '複数結合用　実行してる回数
        Dim isSaved As Boolean

        For i As Integer = 0 To UBound(docs)
            docs(i) = Nothing
        Next

        cntIndex = 0
        ' Each list entry marked Execute '1' is matched against the open documents by comparing
        ' its FileName with GetFileId. The slot keeps the first match or is reset to Nothing when
        ' none matches. cntIndex counts the entries that found a document.
        For itemIndex = 0 To AppClass.cMDoc.GetMultiInfoFileListCount - 1
            filelist = AppClass.cMDoc.GetMultiInfoFileList(itemIndex)
            If filelist.Execute.Equals("1") Then
                For docIndex = 0 To AppClass.GetDocumentCount - 1
                    docs(itemIndex) = AppClass.GetDocument(docIndex)
                    If filelist.FileName.Equals(docs(itemIndex).GetFileId) Then
                        cntIndex += 1
                        Exit For
                    End If
                    docs(itemIndex) = Nothing
                Next
            End If
        Next

        ' At least two matched documents are needed; otherwise a message is shown and -908 is
        ' returned without contacting the server.
        If cntIndex >= 2 Then

            'データ処理リトライカウントクリア
            ApiRcnt = 0

            Do '失敗時やり直し
                '返送用のＸＭＬデータを作成
                cXmlData = RS_START + System.Environment.NewLine
                ' A header block from MultiInfoMakeXml and the optional null replacement precede
                ' the per-document blocks.
                cXmlData += RS_INFO + AppClass.cMDoc.MultiInfoMakeXml + System.Environment.NewLine 'ディスク使用データ
                If cDoc.GetNullDispReplace().Length <> 0 Then
                    cXmlData += RS_REPLACE_NULL + cDoc.GetNullDispReplace + System.Environment.NewLine
                End If
                cXmlData += RS_END + System.Environment.NewLine


                '設定にそって流す
                cntIndex = 0
                ' Adds one RS_START to RS_END block per matched document in list order and stops
                ' after four blocks, so a fifth or later match is not sent.
                For itemIndex = 0 To UBound(docs)
                    If Not docs(itemIndex) Is Nothing Then
                        ' The saved flag is read before the document is prepared and written back
                        ' afterwards, so building the request leaves that flag as it was.
                        isSaved = docs(itemIndex).GetDocumentSaved()
                        filelist = AppClass.cMDoc.GetMultiInfoFileList(itemIndex)

                        '集計条件が設定されている場合はセット
                        If filelist.SearchData.Length() <> 0 Then
                            ' A non-empty SearchData on the list entry replaces the document's
                            ' summary search condition before it is converted below.
                            docs(itemIndex).SetSearchCal(filelist.SearchData)
                        End If

                        '----ADD 2007/03/26 PostScript設定------ 
                        '画面情報を制御情報にセット
                        docs(itemIndex).DispCtlInfoMake()
                        docs(itemIndex).SetPostScriptSet()

                        'フィルタ＆検索条件保存
                        docs(itemIndex).SetFilterDetails("")

                        cXmlData += RS_START + System.Environment.NewLine
                        cXmlData += docs(itemIndex).YoushikiFileWrite2(0) '非DISK使用データ

                        '条件セット
                        If docs(itemIndex).GetFilterSearch.Length = 0 Then
                            'フィルタ＆検索条件保存
                            datalizernow = docs(itemIndex).GetCLMDIConditionMake()
                            docs(itemIndex).SetFilterDetailsAfter(False)
                        Else
                            datalizernow = docs(itemIndex).GetFilterSearch()
                            docs(itemIndex).SetFilterSearch("")
                            docs(itemIndex).SetFilterDetailsAfter(True)
                        End If

                        ' Same split rule as the single run: text before the tab-and-delimiter
                        ' separator goes to WHERE, text after it to LINK.
                        If VBStrings.InStr(datalizernow, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                            Dim dataarr() As String
                            dataarr = Split(datalizernow, vbTab & AppClass.cSub.GetSystemCondDelmit)
                            cXmlData += RS_WHERE + dataarr(0) + System.Environment.NewLine
                            cXmlData += RS_LINK + dataarr(1) + System.Environment.NewLine
                        Else
                            cXmlData += RS_WHERE + datalizernow + System.Environment.NewLine
                        End If
                        datalizernow = docs(itemIndex).SearchCalConditionConvertLink(docs(itemIndex).GetSumSearchCal, 1, 11)
                        If VBStrings.InStr(datalizernow, vbTab & AppClass.cSub.GetSystemCondDelmit) <> 0 Then
                            Dim dataarr() As String
                            dataarr = Split(datalizernow, vbTab & AppClass.cSub.GetSystemCondDelmit)
                            cXmlData += RS_HAVING + dataarr(0) + System.Environment.NewLine
                            cXmlData += RS_HLINK + dataarr(1) + System.Environment.NewLine
                        End If
                        docs(itemIndex).SetFilterSortData("")
                        docs(itemIndex).SetFilterSortId(0)
                        docs(itemIndex).SetDocumentSaved(isSaved)

                        cXmlData += RS_END + System.Environment.NewLine
                        cntIndex += 1
                        If (cntIndex = 4) Then
                            Exit For
                        End If
                    End If
                Next
                Try
                    'MDICANCELで中止できるように変更
                    sXmlData = Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_CLMDIJOIN, cXmlData)    '送受信処理(異常発生時空文字列が返る)
                    If sXmlData.Length = 0 Then
                        cRet = -1
                        Exit Do
                    End If

                    parser.create(sXmlData)

                    'エラーの確認(異常発生時ステータスが返る)
                    cStatus = parser.getCData("status")
                    If cStatus.Length <> 0 Then
                        '受信
                        If RsApiErrorMsgDisplay(cStatus) = True Then
                            Exit Try
                        End If
                        'エラー作成
                        cRet = -1
                        '工程5300の場合は特殊で、キャンセルとする
                        If cStatus.Equals("C5300") Then
                            '工程5300の場合は特殊で、キャンセルとする
                            cRet = -120010
                        End If
                        Exit Do
                    End If
                    'アクセスコードをセット
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))

                    '各ドキュメントの値をセットする
                    parserJoin = New XMLParser()
                    ' parserJoin is created fresh for each request and reused for every result
                    ' node. parser still holds the whole reply for the shared values read after
                    ' the node loop.
                    joinNodeList = parser.getCDataNodeList("result")

                    For i As Integer = 0 To joinNodeList.Count - 1

                        joinXml = joinNodeList.Item(i)
                        If (Not joinXml Is Nothing) Then
                            'resultのファイルindexを取得
                            execIndex = CInt(joinXml.Attributes.Item(0).Value)
                            '配列indexに直す
                            execIndex -= 1
                            ' The first attribute of each result node is a 1-based file index, so
                            ' subtracting one gives the docs slot: attribute '2' updates docs(1).
                            ' The inner XML is wrapped in a result element so parserJoin can read
                            ' that document's values.
                            cXmlData = joinXml.InnerXml
                            cXmlData = "<result>" + cXmlData + "</result>"
                            'XMLパーサに位置指定子を移す
                            parserJoin.create(cXmlData)

                            '---------------------------------------------------------------------------
                            '  ＭＤＩ情報保存
                            '---------------------------------------------------------------------------
                            '    *** 親ＤＢ取得行数 ***
                            cWork = CInt(parserJoin.getCDataEx("EARows", "0"))
                            ' Per-document counts default to '0' when absent, so missing elements
                            ' store 0 instead of throwing in CInt.
                            docs(execIndex).SetDspEaTGyoSuu(cWork)
                            '    *** 親ＤＢ取得列数 ***
                            cWork = CInt(parserJoin.getCDataEx("EACols", "0"))
                            docs(execIndex).SetDspEaTRetuSuu(cWork)
                            '    *** 親ＤＢ表示行数 ***
                            cWork = CInt(parserJoin.getCDataEx("RSRows", "0"))
                            docs(execIndex).SetDspEaGyoSuu(cWork)
                            '    *** 親ＤＢ表示列数 ***
                            cWork = CInt(parserJoin.getCDataEx("RSCols", "0"))
                            docs(execIndex).SetDspEaRetuSuu(cWork)
                            '    *** 集計前データ行数 ***
                            cWork = CInt(parserJoin.getCDataEx("CRSTotalRows", "0"))
                            docs(execIndex).SetCrsTotLow(cWork)
                            '    *** 集計後データ行数 ***
                            cWork = CInt(parserJoin.getCDataEx("CRSSumedRows", "0"))
                            docs(execIndex).SetCrsObjLow(cWork)
                            '    *** サーバ処理・サーバ通信時間 ***		
                            cXmlData = parserJoin.getCDataEx("totalTime", "")
                            docs(execIndex).SetDRSRunTime(cXmlData)
                            '    *** サーバ処理時間 ***
                            cXmlData = parserJoin.getCDataEx("drsumTime", "")
                            docs(execIndex).SetDSoapTime(cXmlData)
                            '    *** データベースバージョン名 ***		
                            cXmlData = parser.getCDataEx("dbVerName", "")
                            cDoc.SetResDBVersion(cXmlData)
                            '    *** データベースバージョン ***		
                            cXmlData = parser.getCDataEx("dbVersion", "")
                            cDoc.SetEAVersion(cXmlData)
                            '    *** 警告 ***		
                            cXmlData = parserJoin.getCDataEx("warning", "")
                            docs(execIndex).SetResWarning(cXmlData)
                            'リモート時は対象外
                            If Not AppClass.cSub.IsDatalizerExpress Then
                                'キャッシュデータ日付
                                cXmlData = parserJoin.getCDataEx("cacheDataTime", "")
                                docs(execIndex).SetResCacheDataTime(cXmlData)
                                'フィルタリソースの有無
                                cXmlData = parserJoin.getCDataEx("filterResult", "")
                                docs(execIndex).SetResFilterResult(cXmlData)
                                'フィルタ結果情報
                                cXmlData = parserJoin.getCDataEx("filterOutput", "")
                                If cXmlData.Length = 0 Then
                                    cXmlData = "0,-1"
                                End If
                                Dim cArray() As String
                                cArray = Split(cXmlData, ",")
                                docs(execIndex).SetResFilterOutput1(CInt(cArray(0)))
                                If cArray(1).Length = 0 Then
                                    cArray(1) = "-1"
                                End If
                                docs(execIndex).SetResFilterOutput2(CInt(cArray(1)))
                            End If
                        End If
                    Next

                    ' parserJoin is disposed once all result nodes have been applied.
                    parserJoin.Dispose()

                    '    *** クロス項目(列) ***
                    cXmlData = parser.getCDataEx("colIndex", "")
                    ' From here on the values describe the joined result as a whole and are stored
                    ' on cDoc and AppClass.cSub, not on the individual documents.
                    cDoc.SetControlData(2, VBStrings.Mid(cXmlData, 3))
                    '    *** スパン項目(行) ***	
                    cXmlData = parser.getCDataEx("rowIndex", "")
                    cDoc.SetControlData(1, VBStrings.Mid(cXmlData, 3))
                    '    *** 表示行数 ***		
                    cWork = CInt(parser.getCDataEx("rowCount", "0"))
                    cWork = cWork + 1
                    ' Stored one higher than the reply, as in the single run; a missing count
                    ' becomes 0 and is stored as 1.
                    cDoc.SetDspRsGyoSuu(cWork)
                    '    *** 表示列数 ***		
                    cWork = CInt(parser.getCDataEx("colCount", "0"))
                    cWork = cWork + 1
                    cDoc.SetDspRsRetuSuu(cWork)

                    '    *** 削除行数 ***	
                    cXmlData = parser.getCDataEx("removeLineDirection", "0")
                    AppClass.cSub.SpcDelId = CInt(cXmlData)
                    '    *** 削除行セット(列) ***	
                    cXmlData = parser.getCDataEx("removeColIndex", "")
                    AppClass.cSub.ColSpcDelList = cXmlData
                    If AppClass.cSub.SpcDelId = 2 Then '行と列
                        '    *** 削除行セット(行) ***	
                        cXmlData = parser.getCDataEx("removeRowIndex", "")
                        AppClass.cSub.RowSpcDelList = cXmlData
                    End If
                    '    *** キープアクション(行) ***		
                    cXmlData = parser.getCDataEx("rowAction", "")
                    cDoc.SetMdiActionRowData(cXmlData)
                    '    *** キープアクション(列) ***		
                    cXmlData = parser.getCDataEx("colAction", "")
                    cDoc.SetMdiActionColData(cXmlData)
                    '    *** キープアクション(集計) ***		
                    cXmlData = parser.getCDataEx("sumAction", "")
                    cDoc.SetMdiActionSumData(cXmlData)
                    '    *** キープアクション(計) ***		
                    cXmlData = parser.getCDataEx("sumTitleAction", "")
                    cDoc.SetMdiActionSumTitle(cXmlData)
                    '    *** キープアクション(ベース行) ***			
                    cXmlData = parser.getCDataEx("rowAttr", "")
                    cDoc.SetMdiMasterRowItem(cXmlData)
                    '    *** キープアクション(ベース列) ***			
                    cXmlData = parser.getCDataEx("colAttr", "")
                    cDoc.SetMdiMasterColItem(cXmlData)
                    'スペース行削除
                    cDoc.SetSpaceRowDelete(1)

                    '---------------------------------------------------------------------------
                    '　ＲＳ貼付処理
                    '---------------------------------------------------------------------------
                    '   貼付データセット
                    cXmlData = parser.getCDataEx("data", "")
                    ' An empty data element returns -908 without pasting anything.
                    If cXmlData.Length <> 0 Then
                        SetPasteData(cXmlData)

                        ' Same follow-up rule as the single run: only next = 1 pulls further data,
                        ' and cRet becomes 0 once RsMdiDbiNextList returns 0 or less.
                        cWork = CInt(parser.getCDataEx("next", 0))
                        '   データが続く場合
                        If cWork = 1 Then
                            '　ClearWorkFile終了するまで繰り返し(エラーでぬける)
                            cXmlData = parser.getCData("workFile")
                            Do
                                cRet = RsMdiDbiNextList(1, cXmlData)
                            Loop Until cRet <= 0
                        End If
                        cRet = 0
                    Else
                        '伝票無し
                        cRet = -908
                    End If
                    Exit Do

                Catch ex As Exception
                    ExceptionMessageDisplay(ex, 0)
                    cRet = -909
                    Exit Do
                End Try
            Loop
            ' Reached on every exit from the join loop; the too-few-documents branch skips it.
            cDoc.SetDUpDownId(0) 'データの送り数を戻す
        Else
            ' The message and title texts come from GetDrsumString using resource keys.
            MsgBox(AppClass.cSub.GetDrsumString("MSG_244"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
            cRet = -908
        End If

        'MDI Join完了
        AppClass.cSub.MdiCancelId = 0 '中止ボタン処理中断  

        'カーソルを元に戻す
        Windows.Forms.Cursor.Current = preCursor
        'データを返す
        Return cRet

    End Function

    ' ******************************************************************************
    '    機能      : MDI中止処理
    '
    '    返り値    : Int32 : 0成功  -1エラー
    '
    '    機能説明  : MDI中止処理
    '
    '    備考      : 
    ' ******************************************************************************
    Public Function RsJoinMDIExcuteCancel() As Int32

        'カーソル変更(砂時計)
        preCursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim cXmlData As String
        Dim sXmlData As String
        Dim cStatus As String
        Dim cRet As Int32

        'データ処理リトライカウントクリア
        ApiRcnt = 0

        ' Sends MdiCancelData with CMD_JOINCANCEL instead of CMD_MDICANCEL; the status handling
        ' and the -1, -120010 and -909 results match RsMDIExcuteCancel.
        Do
            '中止データをセット
            cXmlData = AppClass.cSub.MdiCancelData

            Try
                sXmlData = Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_JOINCANCEL, cXmlData)    '送受信処理(異常発生時空文字列が返る)
                If sXmlData.Length = 0 Then
                    cRet = -1
                    Exit Do
                End If

                parser.create(sXmlData)

                'エラーの確認(異常発生時ステータスが返る)
                cStatus = parser.getCData("status")
                If cStatus.Length <> 0 Then
                    If RsApiErrorMsgDisplay(cStatus) = True Then
                        Exit Try
                    End If
                    cRet = -1
                    '工程5300の場合は特殊で、キャンセルとする
                    If cStatus.Equals("C5300") Then
                        '工程5300の場合は特殊で、キャンセルとする
                        cRet = -120010
                    End If
                    Exit Do
                End If

                ' Success needs only an empty status in the reply.
                cRet = 0
                Exit Do

            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                cRet = -909
                Exit Do
            End Try
        Loop

        'カーソルを元に戻す
        Windows.Forms.Cursor.Current = preCursor
        'データを返す
        Return cRet

    End Function
#End Region

End Class
