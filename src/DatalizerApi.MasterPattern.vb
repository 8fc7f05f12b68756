' Sends requests to a Datalizer server and applies its replies: MSF file read, write and delete,
' calculation lists, version checks, definition conversion, file info, screen patterns, master
' patterns, directories and SQL definitions. Each method builds a text payload of lines such as
' RS_MODE:=READ, posts it through Rsexecute to a server address joined with RS_SVC and a command
' constant, loads the reply into the shared parser, and reads its status field. An empty status
' means success; most methods then copy RS_ACD into both cClientSettings.Instance and cDoc before
' reading result fields. A non-empty status goes to RsApiErrorMsgDisplay, and a True answer makes
' the While loop rebuild and resend the request. Every method saves the cursor in the shared
' preCursor field, shows the wait cursor, resets the shared ApiRcnt to zero before its loop and
' restores the cursor afterwards; Option Strict Off is what lets While (1) and If x.Length Then
' treat integers as Booleans.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Partial Public Class DatalizerApi
	Inherits DataPaste
	Implements System.IDisposable

    '-----------------------------------------------------------------------------------
    'MSFファイルの制御
    '
    '[引き数] Id 1:データ読込 , 2:データ書込(データ上書き保存) , 3:データ削除
    '         filepath ファイルパス
    '         fileid ファイルID
    '[戻り値] 0:正常、0以外:異常
    '-----------------------------------------------------------------------------------
    Function RsMSFCtlEx(ByVal Id As Integer _
                      , ByVal filepath As String _
                      , ByVal fileid As String _
                ) As Integer

        Dim EncodeData As String
        Dim rData As String
        Dim retCD As String
        Dim gId As Integer
        ' EntryFlg starts False and is set only when the user answers Yes to the M3823 prompt; it
        ' survives into the next pass of the loop, where a write request then gains the
        ' RS_ENTRY:=1 line.
        Dim EntryFlg As Boolean
        Dim msgStr As String

        ' preCursor is a field shared by every request method in this class, so it holds only this
        ' call's cursor; each Exit While below lands on the restore at the end of the method.
        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        EntryFlg = False

        ' ApiRcnt is shared by all the request methods here, and each of them sets it back to zero
        ' before its own loop.
        ApiRcnt = 0
        ' The loop runs until an Exit While; a pass ends without one only when the user accepts
        ' the M3823 prompt or RsApiErrorMsgDisplay returns True, and the next pass rebuilds the
        ' whole payload from the arguments.
        While (1)
            ' Id 1 reads, 2 writes, and any other value, for example 0 or 4, falls through to
            ' DELETE.
            If Id = 1 Then                      'モード別分岐
                EncodeData = "RS_MODE:=READ" & vbCrLf
            ElseIf Id = 2 Then
                EncodeData = "RS_MODE:=WRITE" & vbCrLf
            Else
                EncodeData = "RS_MODE:=DELETE" & vbCrLf
            End If
            ' An empty path or file ID leaves its line out of the payload rather than sending an
            ' empty value; a non-zero Length counts as True.
            If filepath.Length Then                     'MSFファイルパス
                EncodeData = EncodeData & RS_RUNFILE & filepath & System.Environment.NewLine
            End If
            If fileid.Length Then                       'MSFファイルID
                EncodeData = EncodeData & RS_FILEID & fileid & System.Environment.NewLine
            End If
            ' Only a write carries the check flag, the modifier and timestamp held in cMDoc (which
            ' the read and write branches below refresh from each reply), the info XML and the
            ' view parameters.
            If Id = 2 Then                                                  'データ上書き保存の場合
                EncodeData = EncodeData & "RS_CHECK:=1" & System.Environment.NewLine
                EncodeData = EncodeData & RS_MODUSER & AppClass.cMDoc.GetMultiInfoModifiedUser() & System.Environment.NewLine                  '更新者
                EncodeData = EncodeData & RS_MODTIMESTAMP & AppClass.cMDoc.GetMultiInfoModefiedTimeStamp() & System.Environment.NewLine        '更新日時
                ' The target path is stored in cMDoc before MultiInfoMakeXml is called on the next
                ' line, so that call runs after the name has changed.
                AppClass.cMDoc.SetMultiInfoFileName(filepath)                                                            '実行ファイル情報
                EncodeData = EncodeData & RS_INFO & AppClass.cMDoc.MultiInfoMakeXml() & System.Environment.NewLine
                ' This line appears only on a pass after the user confirmed the M3823 prompt, so
                ' the first write attempt never carries it.
                If EntryFlg Then
                    EncodeData = EncodeData & "RS_ENTRY:=1" & System.Environment.NewLine                                            'MSFエントリーフラグ
                End If
                EncodeData = EncodeData & RS_VIEW_PARAM & AppClass.cMDoc.GetMultiViewParamDataXml() & System.Environment.NewLine              '画面パラメータ
            End If

            Try                                                             'datalizer API実行
                ' The URL is the configured client address joined with RS_SVC, and CMD_MSFCTL
                ' selects the file-control command on the server.
                rData = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_MSFCTL, EncodeData)
                ' An empty reply is a failure: the result is -1 and no message is shown here.
                If rData.Length = 0 Then
                    RsMSFCtlEx = -1
                    Exit While
                End If
                ' The reply is loaded into the shared parser; the getCData calls below read fields
                ' from that loaded reply.
                parser.create(rData)                                            '返り値の解析
                retCD = parser.getCData("status")                               '処理コードの取得
                If retCD.Length Then
                    ' M3823 is checked before the generic error display: the server's message is
                    ' shown in a Yes/No box, Yes retries with the entry flag set and No returns
                    ' -1.
                    If retCD.Equals(M3823) Then
                        msgStr = parser.getCData("message")
                        gId = MsgBox(msgStr, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, AppClass.cSub.GetDrsumString("MSG_000"))  '【200326S】
                        If gId = MsgBoxResult.Yes Then                                  'はい 
                            EntryFlg = True
                            ' The jump goes to the label just before End While, so the loop starts
                            ' over; for Id 2 the rebuilt payload now includes RS_ENTRY:=1, while
                            ' for Id 1 or 3 the same request is simply sent again.
                            GoTo ContinueFor
                        Else                                                            '処理中断
                            RsMSFCtlEx = -1
                            Exit While
                        End If
                    End If
                    ' Any other status code goes to RsApiErrorMsgDisplay; False ends with -1, and
                    ' True falls out of this If to the end of the pass, so the request is resent.
                    If RsApiErrorMsgDisplay(retCD) = False Then                         'エラーコード別表示処理
                        RsMSFCtlEx = -1
                        Exit While
                    End If
                Else
                    ' Success is an empty status; the RS_ACD access code from the reply is stored
                    ' both in the settings singleton and in cDoc.
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")     'アクセスコード更新
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))                   'アクセスコード更新

                    ' A read copies the run file name, file ID, run image, view image, modifier
                    ' and timestamp into cMDoc in that order.
                    If Id = 1 Then                                                  'データ読込
                        rData = parser.getCDataEx("runFile", "")
                        AppClass.cMDoc.SetMultiInfoFileName(rData)                           '実行ファイル名保存 
                        rData = parser.getCData("fileId")
                        AppClass.cMDoc.SetMultiInfoFileId(rData)
                        rData = parser.getCData("runImage")
                        ' A negative result from loading the run image stops with -908; by then
                        ' the name and file ID are already stored, while the view image, modifier
                        ' and timestamp are not touched.
                        If AppClass.cMDoc.MultiInfoReadXmlData(rData) < 0 Then               '内部データへ反映 
                            RsMSFCtlEx = -908
                            Exit While
                        End If
                        rData = parser.getCData("viewImage")
                        AppClass.cMDoc.SetMultiViewParamDataXml(rData)                       '画面パラメータへ反映
                        rData = parser.getCData("modifiedUser")
                        AppClass.cMDoc.SetMultiInfoModifiedUser(rData)                       '更新者を保存 
                        rData = parser.getCData("modifiedTimeStamp")
                        AppClass.cMDoc.SetMultiInfoModefiedTimeStamp(rData)                  '更新日時を保存 
                        AppClass.cMDoc.MultiInfoJoinFileNameSave()                           'ディレクトリを連結して実行ファイル情報を保存（ローカルファイルがある場合は保存しない）
                    ElseIf Id = 2 Then                                              'データ上書き保存の場合
                        ' A write reply refreshes the name, ID, modifier and timestamp in cMDoc,
                        ' then clears the saved flag and empties LinkFileJobStatus.
                        rData = parser.getCDataEx("runFile", "")
                        AppClass.cMDoc.SetMultiInfoFileName(rData)                           '実行ファイル名保存 
                        rData = parser.getCData("fileId")
                        AppClass.cMDoc.SetMultiInfoFileId(rData)
                        rData = parser.getCData("modifiedUser")
                        AppClass.cMDoc.SetMultiInfoModifiedUser(rData)                       '更新者を保存 
                        rData = parser.getCData("modifiedTimeStamp")
                        AppClass.cMDoc.SetMultiInfoModefiedTimeStamp(rData)                  '更新日時を保存 
                        AppClass.cMDoc.SetMultiInfoSaved(False)                              '保存済みフラグを解除
                        AppClass.cMDoc.LinkFileJobStatus = ""
                    End If
                    ' A delete, or any Id other than 1 or 2, reads nothing back and returns 0 once
                    ' the status is empty.
                    RsMSFCtlEx = 0
                    Exit While
                End If
            Catch ex As Exception
                ' Any exception from the request or from applying the reply is shown and returned
                ' as -909; a read may already have stored some fields in cMDoc before it was
                ' thrown.
                ExceptionMessageDisplay(ex, 0)
                RsMSFCtlEx = -909
                Exit While
            End Try
' Target of the GoTo after the M3823 confirmation; reaching it repeats the loop.
ContinueFor:
        End While
        ' The return value has been set by whichever branch ended the loop; only the cursor is
        ' left to restore.
        Cursor.Current = preCursor
    End Function

    '-----------------------------------------------------------------------------------
    'DSI定義情報の制御
    '
    '[引き数] Data 計算文字列
    '[戻り値] 0:正常、0以外:異常
    '-----------------------------------------------------------------------------------
    Function RsCALCINF(ByVal Data As String) As Integer

        Dim rData As String
        Dim retCD As String
        Dim EncodeData As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' Reset for this call, as in every method here.
        ApiRcnt = 0
        While (1)
            ' An empty Data asks for the list of calculation definitions; otherwise Data is sent
            ' whole as the RS_CALCSTRING value.
            If Data.Length = 0 Then
                EncodeData = "RS_MODE:=LIST" & vbCrLf
            Else
                EncodeData = "RS_MODE:=CALC" & vbCrLf
                EncodeData = EncodeData & "RS_CALCSTRING:=" & Data & System.Environment.NewLine
            End If
            Try
                ' CMD_CALCINF on the configured address; an empty reply returns -1.
                rData = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_CALCINF, EncodeData)
                If rData.Length = 0 Then
                    RsCALCINF = -1
                    Exit While
                End If
                parser.create(rData)                                    '返り値の解析
                retCD = parser.getCData("status")                       '処理コードの取得
                ' A non-empty status goes to RsApiErrorMsgDisplay: False returns -1, True resends
                ' the same request on the next pass.
                If retCD.Length Then
                    If RsApiErrorMsgDisplay(retCD) = False Then         'エラーコード別表示処理
                        RsCALCINF = -1
                        Exit While
                    End If
                Else
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")     'アクセスコード更新
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))       'アクセスコード更新
                    ' The same Data test chooses where the result goes: CalcList after a list
                    ' request, CalcStrData after a calculation; the result is stored on
                    ' AppClass.cSub instead of being returned, so callers read it there after a 0
                    ' result.
                    If Data.Length = 0 Then
                        AppClass.cSub.CalcList = parser.getCDataEx("calcList", "") '計算書リスト
                    Else
                        AppClass.cSub.CalcStrData = parser.getCDataEx("returnString", "") '計算書結果文字列の返却
                    End If
                    RsCALCINF = 0
                    Exit While
                End If
            Catch ex As Exception
                ' -909 sets an exception apart from an empty reply or a rejected status, both of
                ' which return -1.
                ExceptionMessageDisplay(ex, 0)
                RsCALCINF = -909
                Exit While
            End Try
        End While
        Cursor.Current = preCursor
    End Function

    '-----------------------------------------------------------------------------------
    'データベースバージョンの確認（Datalizerバージョンアップチェック）
    '
    '[引き数] Url サーバURL , Id 0:自動チェック 1:手動チェック
    '[戻り値] 0:正常、0以外:異常
    '-----------------------------------------------------------------------------------
    Function RsDPVER(ByVal Url As String _
                   , ByVal Id As Integer _
                ) As Integer

        Dim EncodeData As String
        Dim Rdata As String
        Dim Ret As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ApiRcnt = 0
        While (1)
            ' The payload is rebuilt on every pass, starting with the CHK mode line.
            EncodeData = "RS_MODE:=CHK" & vbCrLf
            ' Excel version 12 or later sends RS_EXCELTYPE:=1 and older versions send 0; the
            ' client version line is the same in both branches. CInt turns a version text such as
            ' 16.0 into 16.
            If CInt(AppClass.ThisApplication.Version) >= 12 Then
                EncodeData = EncodeData & RS_CLVER & GetClientVersion() & System.Environment.NewLine
                EncodeData = EncodeData & "RS_EXCELTYPE:=1" & System.Environment.NewLine                '【150115S】
            Else
                EncodeData = EncodeData & RS_CLVER & GetClientVersion() & System.Environment.NewLine
                EncodeData = EncodeData & "RS_EXCELTYPE:=0" & System.Environment.NewLine                '【150115S】
            End If
            Try
                ' This request goes to the Url argument joined with RS_SVC, not to
                ' cClientSettings.Instance.Address, so the caller decides which server is checked.
                Rdata = Rsexecute(1, Url & RS_SVC, CMD_DPVER, EncodeData)
                If Rdata.Length = 0 Then
                    RsDPVER = -1
                    Exit While
                End If
                ' The reply is parsed the same way as in the other methods; only the fields read
                ' afterwards differ.
                parser.create(Rdata)                                    '返り値の解析
                Ret = parser.getCData("status")                         '処理コードの取得
                If Ret.Length Then
                    If RsApiErrorMsgDisplay(Ret) = False Then           'エラーコード別表示処理
                        RsDPVER = -1
                        Exit While
                    End If
                Else
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")     'アクセスコード更新
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))       'アクセスコード更新

                    ' EncodeData is reused to hold the versionList field, which is stored on cSub
                    ' whether or not it is empty.
                    EncodeData = parser.getCDataEx("versionList", "")   'バージョンリスト
                    AppClass.cSub.VersionList = EncodeData                       '【150125S】
                    ' An empty list returns 1, not 0; the informational message appears only when
                    ' Id is 2, so calls with Id 0 or 1 stay silent.
                    If EncodeData.Length = 0 Then
                        If Id = 2 Then
                            MsgBox("Datalizer for Excel " & AppClass.cSub.GetDrsumString("MSG_112"), MsgBoxStyle.Information, AppClass.cSub.GetDrsumString("MSG_000"))

                        End If
                        RsDPVER = 1
                        Exit While
                    Else
                        ' A non-empty list with any non-zero Id passes Id and Url to
                        ' DatalizerNewVersionUpdate; Id 0 only records the list. Both cases return
                        ' 0.
                        If Id Then
                            AppClass.cSub.DatalizerNewVersionUpdate(Id, Url)                  'Datalizer更新処理
                        End If                                                                                                                '【211015s】
                    End If
                    RsDPVER = 0
                    Exit While
                End If
            Catch ex As Exception
                ' An exception returns -909, as in the other integer-returning methods.
                ExceptionMessageDisplay(ex, 0)
                RsDPVER = -909
                Exit While
            End Try
        End While

        Cursor.Current = preCursor
    End Function

    '-----------------------------------------------------------------------------------
    'DSI定義情報の変換（DSI定義情報の新バージョン変換）
    '
    '[引き数] Id 1:既存呼び出し , 2:新規呼び出し
    '         oldVer 変換元バージョン
    '         data 変換元データ
    '[戻り値] "" : 失敗 , "" < 成功
    '-----------------------------------------------------------------------------------
    Function RsDsiConvert(ByVal Id As Integer _
                        , ByVal oldVer As String _
                        , ByVal data As String _
              ) As String

        Dim EncodeData As String
        Dim Rdata As String
        Dim Ret As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' An empty string is the failure value, and each failure path below sets it again before
        ' leaving the loop.
        RsDsiConvert = ""                                               '処理エラーで初期化
        ApiRcnt = 0
        While (1)
            ' Each request starts with the fixed RS_VERSION line and the source version line,
            ' followed by the definition body, which has no key of its own.
            EncodeData = "RS_VERSION:=3.01" & System.Environment.NewLine
            EncodeData = EncodeData & RS_OLDVERSION & oldVer & System.Environment.NewLine
            ' Id 1 serializes the definition currently in cDoc with YoushikiFileWrite2(0); any
            ' other Id sends the caller's data unchanged.
            If Id = 1 Then
                EncodeData = EncodeData & cDoc.YoushikiFileWrite2(0)        '出力イメージ作成
            Else
                EncodeData = EncodeData & data
            End If
            Try
                ' CMD_DSICNV on the configured address.
                Rdata = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_DSICNV, EncodeData)
                If Rdata.Length = 0 Then
                    RsDsiConvert = ""                                           '処理エラー
                    Exit While
                End If
                parser.create(Rdata)                                            '返り値の解析
                Ret = parser.getCData("status")                                 '処理コードの取得
                If Ret.Length Then
                    If RsApiErrorMsgDisplay(Ret) = False Then                   'エラーコード別表示処理
                        RsDsiConvert = ""
                        Exit While
                    End If
                Else
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")     'アクセスコード更新
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))               'アクセスコード更新
                    ' runImage holds the converted definition text.
                    EncodeData = parser.getCData("runImage")                    'DSI定義情報文字列のセット
                    ' For Id 1 the converted text is loaded back into cDoc with YoushikiFileRead2;
                    ' a non-zero result makes the call return an empty string.
                    If Id = 1 Then                                              '既存呼び出し
                        If cDoc.YoushikiFileRead2(EncodeData, 1, "") <> 0 Then
                            RsDsiConvert = ""
                            Exit While
                        End If
                    End If
                    ' Success returns the converted text itself, so the caller cannot tell an
                    ' empty runImage apart from a failure.
                    RsDsiConvert = EncodeData
                    Exit While
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                RsDsiConvert = ""
                Exit While
            End Try
        End While
        Cursor.Current = preCursor
    End Function

    '-----------------------------------------------------------------------------------
    'ローカルファイルに対応するデータベースのファイルを検索し、ファイル情報を返す
    '
    '[引き数] FileId 【220525S】ファイルID
    '[戻り値] ファイル情報XML
    '-----------------------------------------------------------------------------------
    Function RsFileInfoEx(ByVal FileId As String) As String      '【220525S】

        Dim EncodeData As String
        Dim Rdata As String
        Dim retCD As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' An empty string is returned on every failure path.
        RsFileInfoEx = ""
        ApiRcnt = 0
        While (1)
            ' Only the file ID line is sent; unlike most requests here, the payload has no RS_MODE
            ' line.
            EncodeData = RS_FILEID & FileId & System.Environment.NewLine                '【220525S】ファイルID
            Try
                ' CMD_FILEINF on the configured address.
                Rdata = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_FILEINF, EncodeData)   'datalizer API実行
                If Rdata.Length = 0 Then
                    RsFileInfoEx = ""
                    Exit While
                End If
                parser.create(Rdata)                                    '返り値の解析
                retCD = parser.getCData("status")                       '処理コードの取得
                If retCD.Length Then
                    If RsApiErrorMsgDisplay(retCD) = False Then         'エラーコード別表示処理
                        RsFileInfoEx = ""
                        Exit While
                    End If
                Else
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")     'アクセスコード更新
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))       'アクセスコード更新

                    ' Five fields are joined in fixed order (type, title, comment, modifier,
                    ' timestamp) with GetSystemCondDelmit between them: values t, ti, c, u, s and
                    ' delimiter x give t x ti x c x u x s, four delimiters for five fields, and
                    ' empty fields keep their positions.
                    EncodeData = parser.getCData("type")                'ファイルタイプ
                    EncodeData = EncodeData & AppClass.cSub.GetSystemCondDelmit() & parser.getCData("title")                     '表題
                    EncodeData = EncodeData & AppClass.cSub.GetSystemCondDelmit() & parser.getCData("comment")                   'コメント
                    EncodeData = EncodeData & AppClass.cSub.GetSystemCondDelmit() & parser.getCData("modifiedUser")              '更新者
                    EncodeData = EncodeData & AppClass.cSub.GetSystemCondDelmit() & parser.getCData("modifiedTimeStamp")        '更新日時
                    RsFileInfoEx = EncodeData
                    Exit While
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                RsFileInfoEx = ""
                Exit While
            End Try
        End While
        Cursor.Current = preCursor
    End Function

    '-----------------------------------------------------------------------------------
    '画面パターン
    '
    ' 画面パターン制御
    '[引き数] Id   1:一覧  2:ダウンロード  3:追加  4:更新  5:削除  6:コピー
    '         PersonalArea  0:共通  1:個人
    '         SearchId      更新、削除、コピー、ダウンロード
    '         SearchData    追加、更新
    '         SearchTitle   追加、更新
    '         CopyArea      コピー先
    '[戻り値] 
    '-----------------------------------------------------------------------------------
    Function RsSearchPatternEx(ByVal Id As Integer _
                            , ByVal SearchId As String _
                            , ByVal SearchData As String _
                            , ByVal SearchTitle As String _
                            , ByVal PersonalArea As Integer _
                            , ByVal CopyArea As Integer) As String

        Dim Rdata As String
        Dim retCD As String
        Dim Ptn() As String
        Dim selectStr As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' selectStr first holds the request payload and is later overwritten with the result, so
        ' one variable carries both.
        selectStr = ""
        ApiRcnt = 0
        While (1)
            ' Id 1 lists, 2 downloads SearchId, 3 adds, 4 updates SearchId, 5 deletes SearchId and
            ' 6 copies SearchId to CopyArea.
            Select Case Id
                Case 1 '一覧
                    selectStr = "RS_MODE:=LIST" & vbCrLf
                Case 2 'ダウンロード
                    selectStr = "RS_MODE:=DATA" & vbCrLf
                    selectStr = selectStr & RS_SEARCHID & SearchId & System.Environment.NewLine
                Case 3 '追加
                    selectStr = "RS_MODE:=ADD" & vbCrLf
                    ' When SearchData contains a tab followed by the system delimiter, the text
                    ' before it is sent as RS_WHERE and the text after it as RS_LINK; for example,
                    ' cond, tab, delimiter, link sends WHERE cond and LINK link. A third piece is
                    ' dropped, and without the separator the whole text becomes the WHERE line.
                    If VBStrings.InStr(SearchData, vbTab & AppClass.cSub.GetSystemCondDelmit()) Then 'タブが含まれているとき
                        Ptn = Split(SearchData, vbTab & AppClass.cSub.GetSystemCondDelmit())
                        selectStr = selectStr & RS_WHERE & Ptn(0) & System.Environment.NewLine
                        selectStr = selectStr & RS_LINK & Ptn(1) & System.Environment.NewLine
                    Else
                        selectStr = selectStr & RS_WHERE & SearchData & System.Environment.NewLine
                    End If
                    selectStr = selectStr & RS_TITLE & SearchTitle & System.Environment.NewLine
                Case 4 '更新
                    selectStr = "RS_MODE:=UPDATE" & vbCrLf
                    selectStr = selectStr & RS_SEARCHID & SearchId & System.Environment.NewLine
                    ' Same split as in the add case, placed after the SearchId line.
                    If VBStrings.InStr(SearchData, vbTab & AppClass.cSub.GetSystemCondDelmit()) Then 'タブが含まれているとき
                        Ptn = Split(SearchData, vbTab & AppClass.cSub.GetSystemCondDelmit())
                        selectStr = selectStr & RS_WHERE & Ptn(0) & System.Environment.NewLine
                        selectStr = selectStr & RS_LINK & Ptn(1) & System.Environment.NewLine
                    Else
                        selectStr = selectStr & RS_WHERE & SearchData & System.Environment.NewLine
                    End If
                    selectStr = selectStr & RS_TITLE & SearchTitle & System.Environment.NewLine
                Case 5 '削除
                    selectStr = "RS_MODE:=DELETE" & vbCrLf
                    selectStr = selectStr & RS_SEARCHID & SearchId & System.Environment.NewLine
                Case 6 'コピー
                    selectStr = "RS_MODE:=COPY" & vbCrLf
                    selectStr = selectStr & RS_SEARCHID & SearchId & System.Environment.NewLine
                    ' CopyArea is an Integer appended as its decimal text, so 1 becomes the text
                    ' 1.
                    selectStr = selectStr & RS_COPYAREA & CopyArea & System.Environment.NewLine
            End Select

            ' Every request, whatever its Id, ends with the personal-area value (0 shared, 1
            ' personal, according to the header).
            selectStr = selectStr & RS_PERSONALAREA & PersonalArea & System.Environment.NewLine                     '0:共通 , 1:ユーザー

            ' The NULL display replacement is sent only when cDoc holds a non-empty one.
            If cDoc.GetNullDispReplace().Length Then                    'NULL表示時置換                               '[161104S]
                selectStr = selectStr & RS_REPLACE_NULL & cDoc.GetNullDispReplace() & System.Environment.NewLine
            End If

            Try
                ' CMD_SEARCHPTN on the configured address.
                Rdata = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_SEARCHPTN, selectStr)   'datalizer API実行
                If Rdata.Length = 0 Then
                    ' The failure result is the bare system delimiter, which callers can tell
                    ' apart from the empty-string success result of Ids 3 to 6.
                    selectStr = AppClass.cSub.GetSystemCondDelmit()
                    Exit While
                End If
                parser.create(Rdata)                                    '返り値の解析
                retCD = parser.getCData("status")                       '処理コードの取得
                If retCD.Length Then
                    If RsApiErrorMsgDisplay(retCD) = False Then         'エラーコード別表示処理
                        selectStr = AppClass.cSub.GetSystemCondDelmit()
                        Exit While
                    End If
                Else
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")     'アクセスコード更新
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))       'アクセスコード更新
                    ' Ids 1 and 2 return the data field; Ids 3 to 6 return an empty string on
                    ' success.
                    Select Case Id
                        Case 1  '一覧
                            selectStr = parser.getCData("data")     '検索パターンセット
                            Exit While
                        Case 2  'ダウンロード
                            selectStr = parser.getCData("data")
                            Exit While
                        Case 3  '追加
                            selectStr = ""
                            Exit While
                        Case 4  '更新
                            selectStr = ""
                            Exit While
                        Case 5  '削除
                            selectStr = ""
                            Exit While
                        Case 6  'コピー
                            selectStr = ""
                            Exit While
                    End Select
                    Exit While
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                ' An exception returns the same delimiter as the other failures.
                selectStr = AppClass.cSub.GetSystemCondDelmit()
                Exit While
            End Try
        End While
        ' The function result is assigned only once, after the loop ends.
        RsSearchPatternEx = selectStr
        Cursor.Current = preCursor
    End Function

    '-----------------------------------------------------------------------------------
    'マスタパターン一覧の取得
    '
    '[戻り値]　XMLパターンリストデータセット
    '-----------------------------------------------------------------------------------
    Function RsMasterPatternList() As ArrayList

        Dim EncodeData As String
        Dim Rdata As String
        Dim retCD As String
        ' The list starts empty and is replaced only on success, so every failure path returns an
        ' empty list, which looks the same as a server list with no entries.
        Dim arrData As New ArrayList()
        Dim xml As XMLMake

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        EncodeData = ""
        ApiRcnt = 0
        ' XMLMake is created before the loop and disposed after it, so one instance serves any
        ' retries.
        xml = New XMLMake(AppClass)  'XML変換クラスの初期化

        While (1)
            EncodeData = "RS_MODE:=LIST" & vbCrLf
            Try
                ' CMD_MASTERPTN with LIST mode; add, update and delete below use the same command
                ' with other modes.
                Rdata = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_MASTERPTN, EncodeData)   'datalizer API実行
                If Rdata.Length = 0 Then
                    arrData.Clear()
                    Exit While
                End If
                parser.create(Rdata)                                    '返り値の解析
                retCD = parser.getCData("status")                       '処理コードの取得
                If retCD.Length Then
                    If RsApiErrorMsgDisplay(retCD) = False Then         'エラーコード別表示処理
                        EncodeData = AppClass.cSub.GetSystemCondDelmit()
                        Exit While
                    End If
                Else
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")     'アクセスコード更新
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))       'アクセスコード更新
                    ' The data field is taken as XML with getCDataXml and turned into the list by
                    ' MasterPatternXmlReadList.
                    EncodeData = parser.getCDataXml("data")     'パターンリストデータをXMLにして返す
                    arrData = xml.MasterPatternXmlReadList(EncodeData)
                    Exit While
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                arrData.Clear()
                Exit While
            End Try

        End While

        ' Disposal is reached on every path that gets into the loop, because exceptions inside the
        ' Try are caught and end the loop with Exit While.
        xml.Dispose()  'XML変換クラスの解放
        Cursor.Current = preCursor
        RsMasterPatternList = arrData

    End Function

    '-----------------------------------------------------------------------------------
    'マスタパターン追加
    '
    '[引き数] MasterData    マスタパターンデータ
    '         MasterTitle   マスタパターンタイトル
    '[戻り値]
    '-----------------------------------------------------------------------------------
    Function RsMasterPatternAdd(ByVal MasterData As CommonTypeDef.ExtMasterPatternInfo _
                              , ByVal MasterTitle As String) As String

        Dim EncodeData As String
        Dim Rdata As String
        Dim retCD As String
        Dim xml As XMLMake

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        EncodeData = ""
        ApiRcnt = 0
        xml = New XMLMake(AppClass)  'XML変換クラスの初期化

        While True
            ' The add payload is mode, title and then the master pattern data serialized to XML as
            ' the RS_INFO line, rebuilt on each pass.
            EncodeData = "RS_MODE:=ADD" & vbCrLf
            EncodeData = EncodeData & RS_TITLE & MasterTitle & System.Environment.NewLine

            EncodeData = EncodeData & RS_INFO & xml.MasterPatternXmlMake(MasterData) & System.Environment.NewLine   'マスタパターンデータをXMLにして設定

            Try
                Rdata = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_MASTERPTN, EncodeData)   'datalizer API実行
                If Rdata.Length = 0 Then
                    ' Failure returns the system delimiter and success returns an empty string,
                    ' the same convention as RsSearchPatternEx.
                    EncodeData = AppClass.cSub.GetSystemCondDelmit()
                    Exit While
                End If
                parser.create(Rdata)                                    '返り値の解析
                retCD = parser.getCData("status")                       '処理コードの取得
                If retCD.Length Then
                    If RsApiErrorMsgDisplay(retCD) = False Then         'エラーコード別表示処理
                        EncodeData = AppClass.cSub.GetSystemCondDelmit()
                        Exit While
                    End If
                Else
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")     'アクセスコード更新
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))       'アクセスコード更新

                    ' Nothing is read from a successful reply apart from the access code.
                    EncodeData = ""
                    Exit While
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                EncodeData = AppClass.cSub.GetSystemCondDelmit()
                Exit While
            End Try
        End While

        ' The XML helper is released before returning, whatever the outcome.
        xml.Dispose()  'XML変換クラスの解放
        Cursor.Current = preCursor
        RsMasterPatternAdd = EncodeData

    End Function

    '-----------------------------------------------------------------------------------
    'マスタパターン更新
    '
    '[引き数] MasterData    更新マスタパターンデータ
    '         MasterId      更新マスタパターンID
    '[戻り値]
    '-----------------------------------------------------------------------------------
    Function RsMasterPatternUpdate(ByVal MasterId As String _
                                 , ByVal MasterData As CommonTypeDef.ExtMasterPatternInfo _
                                 , ByVal MasterTitle As String) As String

        Dim EncodeData As String
        Dim Rdata As String
        Dim retCD As String
        Dim xml As XMLMake

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        EncodeData = ""
        ApiRcnt = 0
        xml = New XMLMake(AppClass)  'XML変換クラスの初期化

        While True
            EncodeData = "RS_MODE:=UPDATE" & vbCrLf
            ' Same as the add request plus RS_MASTERID naming the pattern to replace; the
            ' arguments come in the order MasterId, MasterData, MasterTitle.
            EncodeData = EncodeData & RS_MASTERID & MasterId & System.Environment.NewLine
            EncodeData = EncodeData & RS_TITLE & MasterTitle & System.Environment.NewLine

            EncodeData = EncodeData & RS_INFO & xml.MasterPatternXmlMake(MasterData) & System.Environment.NewLine   'マスタパターンデータをXMLにして設定

            Try
                Rdata = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_MASTERPTN, EncodeData)   'datalizer API実行
                If Rdata.Length = 0 Then
                    ' Empty reply: system delimiter, as in add.
                    EncodeData = AppClass.cSub.GetSystemCondDelmit()
                    Exit While
                End If
                parser.create(Rdata)                                    '返り値の解析
                retCD = parser.getCData("status")                       '処理コードの取得
                If retCD.Length Then
                    If RsApiErrorMsgDisplay(retCD) = False Then         'エラーコード別表示処理
                        EncodeData = AppClass.cSub.GetSystemCondDelmit()
                        Exit While
                    End If
                Else
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")     'アクセスコード更新
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))       'アクセスコード更新

                    ' An empty string marks success.
                    EncodeData = ""
                    Exit While
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                EncodeData = AppClass.cSub.GetSystemCondDelmit()
                Exit While
            End Try
        End While

        xml.Dispose()  'XML変換クラスの解放
        Cursor.Current = preCursor
        RsMasterPatternUpdate = EncodeData

    End Function

    '-----------------------------------------------------------------------------------
    'マスタパターン削除
    '
    '[引き数] MasterId       削除マスタパータンID   
    '[戻り値]
    '-----------------------------------------------------------------------------------
    Function RsMasterPatternDelete(ByVal MasterId As String) As String

        Dim EncodeData As String
        Dim Rdata As String
        Dim retCD As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        EncodeData = ""
        ApiRcnt = 0
        While (1)
            EncodeData = "RS_MODE:=DELETE" & vbCrLf
            ' Only the ID is sent, so this method needs no XMLMake, unlike add and update.
            EncodeData = EncodeData & RS_MASTERID & MasterId & System.Environment.NewLine

            Try
                Rdata = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_MASTERPTN, EncodeData)   'datalizer API実行
                If Rdata.Length = 0 Then
                    EncodeData = AppClass.cSub.GetSystemCondDelmit()
                    Exit While
                End If
                parser.create(Rdata)                                    '返り値の解析
                retCD = parser.getCData("status")                       '処理コードの取得
                If retCD.Length Then
                    If RsApiErrorMsgDisplay(retCD) = False Then         'エラーコード別表示処理
                        EncodeData = AppClass.cSub.GetSystemCondDelmit()
                        Exit While
                    End If
                Else
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")     'アクセスコード更新
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))       'アクセスコード更新

                    EncodeData = ""
                    Exit While
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                EncodeData = AppClass.cSub.GetSystemCondDelmit()
                Exit While
            End Try
        End While
        Cursor.Current = preCursor
        ' An empty string on success, the system delimiter on failure.
        RsMasterPatternDelete = EncodeData

    End Function

    '-----------------------------------------------------------------------------------
    'ディレクトリの制御
    '
    '[引き数] Id 1:追加 , 2:削除 , 3:変更 , 4:コピー , 5:移動 , 6:権限設定
    '         Dir ディレクトリ ID ,名称 ,パス,
    '         NewDir 変更、コピー、移動 ID ,名称 ,パス,              
    '         DirId ディレクトリ ID ,名称 ,パス,
    '         NewDirId 変更、コピー、移動の時of 権限設定の時                    
    '[戻り値] 0:正常、0以外:異常
    '-----------------------------------------------------------------------------------
    Function RsDirControlEx(ByVal Id As Integer _
                          , ByVal Dir As String _
                          , ByVal NewDir As String _
                          , ByVal DirId As String _
                          , ByVal NewDirId As String _
                           ) As Integer

        Dim EncodeData As String
        Dim Rdata As String
        Dim retCD As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' Starts at 0; each exit path overwrites it.
        RsDirControlEx = 0

        EncodeData = ""

        ApiRcnt = 0
        While (1)

            ' Id picks the mode: 1 ADD, 2 DELETE, 3 RENAME, 4 COPY, 5 MOVE, 6 AUTH; any other Id
            ' leaves the payload empty.
            Select Case Id
                Case 1
                    EncodeData = "RS_MODE:=ADD" & vbCrLf
                    ' Add sends NewDir even when it is empty, while the other modes skip empty
                    ' arguments.
                    EncodeData = EncodeData & RS_NEWDIR & NewDir & System.Environment.NewLine           '追加するディレクトリ    
                Case 2
                    EncodeData = "RS_MODE:=DELETE" & vbCrLf
                    If DirId.Length Then
                        EncodeData = EncodeData & RS_DIRID & DirId & System.Environment.NewLine         'ディレクトリ 
                    End If
                Case 3
                    EncodeData = "RS_MODE:=RENAME" & vbCrLf
                    If Dir.Length Then
                        EncodeData = EncodeData & RS_DIR & Dir & System.Environment.NewLine             'ディレクトリ 
                    End If
                    If NewDir.Length Then
                        EncodeData = EncodeData & RS_NEWDIR & NewDir & System.Environment.NewLine       '変更 
                    End If
                    If DirId.Length Then
                        EncodeData = EncodeData & RS_DIRID & DirId & System.Environment.NewLine         'ディレクトリID 
                    End If
                Case 4
                    EncodeData = "RS_MODE:=COPY" & vbCrLf
                    If Dir.Length Then
                        EncodeData = EncodeData & RS_DIR & Dir & System.Environment.NewLine             'ディレクトリ 
                    End If
                    If NewDir.Length Then
                        EncodeData = EncodeData & RS_NEWDIR & NewDir & System.Environment.NewLine       '変更 
                    End If
                    If DirId.Length Then
                        EncodeData = EncodeData & RS_DIRID & DirId & System.Environment.NewLine         'ディレクトリ 
                    End If
                    If NewDirId.Length Then
                        EncodeData = EncodeData & RS_NEWDIRID & NewDirId & System.Environment.NewLine   '変更 
                    End If
                Case 5
                    EncodeData = "RS_MODE:=MOVE" & vbCrLf
                    If Dir.Length Then
                        EncodeData = EncodeData & RS_DIR & Dir & System.Environment.NewLine             'ディレクトリ 
                    End If
                    If NewDir.Length Then
                        EncodeData = EncodeData & RS_NEWDIR & NewDir & System.Environment.NewLine       '変更 
                    End If
                    If DirId.Length Then
                        EncodeData = EncodeData & RS_DIRID & DirId & System.Environment.NewLine         'ディレクトリ 
                    End If
                    If NewDirId.Length Then
                        EncodeData = EncodeData & RS_NEWDIRID & NewDirId & System.Environment.NewLine   '変更 
                    End If
                Case 6
                    ' AUTH reuses the parameters: NewDir goes out as RS_GROUPID and NewDirId as
                    ' RS_AUTHTYPE, not as directory values.
                    EncodeData = "RS_MODE:=AUTH" & vbCrLf
                    If DirId.Length Then
                        EncodeData = EncodeData & RS_DIRID & DirId & System.Environment.NewLine         'ディレクトリ ID
                    End If
                    If NewDir.Length Then
                        EncodeData = EncodeData & RS_GROUPID & NewDir & System.Environment.NewLine      '変更     グループID
                    End If
                    If NewDirId.Length Then
                        EncodeData = EncodeData & RS_AUTHTYPE & NewDirId & System.Environment.NewLine   '変更     グループ権限
                    End If
            End Select
            Try
                ' CMD_DIRCTL on the configured address.
                Rdata = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_DIRCTL, EncodeData)     'datalizer API実行
                If Rdata.Length = 0 Then
                    RsDirControlEx = -1
                    Exit While
                End If
                parser.create(Rdata)                                        '返り値の解析
                retCD = parser.getCData("status")                           '処理コードの取得
                If retCD.Length Then
                    If RsApiErrorMsgDisplay(retCD) = False Then             'エラーコード別表示処理
                        RsDirControlEx = -1
                        Exit While
                    End If
                Else
                    cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")     'アクセスコード更新
                    cDoc.SetAccessCode(parser.getCData("RS_ACD"))           'アクセスコード更新
                    RsDirControlEx = 0
                    Exit While
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                ' -909 on an exception, -1 on an empty reply or a rejected status, 0 on success.
                RsDirControlEx = -909
                Exit While
            End Try
        End While

        Cursor.Current = preCursor
    End Function

    '-----------------------------------------------------------------------------------
    'SQL文定義の取得（SQL文定義一覧の取得）
    '
    '[戻り値] SQL文ID文字列
    '-----------------------------------------------------------------------------------
    Function RsGetSqlPatternList() As String

        Dim EncodeData As String
        Dim Rdata As String
        Dim retCD As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        EncodeData = ""
        ApiRcnt = 0
        While (1)
            ' LIST mode on CMD_SQLPTN, rebuilt on each pass.
            EncodeData = "RS_MODE:=LIST" & vbCrLf
            Try
                Rdata = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_SQLPTN, EncodeData)      'datalizer API実行
                If Rdata.Length = 0 Then
                    RsGetSqlPatternList = ""
                    Exit While
                End If
                parser.create(Rdata)                                    '返り値の解析
                retCD = parser.getCData("status")                       '処理コードの取得
                If retCD.Length Then
                    If RsApiErrorMsgDisplay(retCD) = False Then         'エラーコード別表示処理
                        RsGetSqlPatternList = ""
                        Exit While
                    End If
                Else
                    ' Unlike most methods here, a successful reply is not used to refresh the
                    ' access code; the data field is returned as it is.
                    EncodeData = parser.getCDataEx("data", "")          'データベースIDリストをセットする                   【100526S】
                    RsGetSqlPatternList = EncodeData
                    Exit While
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                ' An empty string is both the failure value and what an empty list would return.
                RsGetSqlPatternList = ""
                Exit While
            End Try
        End While
        Cursor.Current = preCursor
    End Function

    '-----------------------------------------------------------------------------------
    'SQL文定義の取得（任意のＳＱＬ文定義を取得する）
    '
    '[引き数] Pid SQL文ID
    '[戻り値] SQL文実行結果データ
    '-----------------------------------------------------------------------------------
    Function RsGetSqlPatternId(ByVal Pid As String) As String

        Dim EncodeData As String
        Dim Rdata As String
        Dim retCD As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        EncodeData = ""
        ApiRcnt = 0
        While (1)
            ' PARAMETER mode with RS_PTNID carrying Pid.
            EncodeData = "RS_MODE:=PARAMETER" & vbCrLf
            EncodeData = EncodeData & RS_PTNID & Pid & System.Environment.NewLine
            Try
                Rdata = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_SQLPTN, EncodeData)     'datalizer API実行
                If Rdata.Length = 0 Then
                    RsGetSqlPatternId = ""
                    Exit While
                End If
                parser.create(Rdata)                                    '返り値の解析
                retCD = parser.getCData("status")                       '処理コードの取得
                If retCD.Length Then
                    If RsApiErrorMsgDisplay(retCD) = False Then         'エラーコード別表示処理
                        RsGetSqlPatternId = ""
                        Exit While
                    End If
                Else
                    ' Returns the param field; an empty string marks failure, so an empty param
                    ' also reads as a failure. As in RsGetSqlPatternList, RS_ACD is not stored.
                    EncodeData = parser.getCDataEx("param", "")
                    RsGetSqlPatternId = EncodeData
                    Exit While
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)
                RsGetSqlPatternId = ""
                Exit While
            End Try
        End While
        Cursor.Current = preCursor
    End Function

End Class
