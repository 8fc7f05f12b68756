' Fetches the V3 server's system information, parses the reply, and copies its values into the
' shared AppClass.cSub state and the cClientSettings singleton. RsSystemInfo builds a short text
' request, sends it through Rsexecute, loads the reply into the shared parser, and then reads each
' setting by tag name through getCDataEx, whose second argument is the fallback value. A non-empty
' status tag goes to RsApiErrorMsgDisplay, which decides whether the whole request is rebuilt and
' sent again. Server-wide restrictions, marks and colors are read first, and then the per-document
' defaults, each under its own condition on Para and the reply. The caller's cursor is saved in
' the preCursor field on entry and restored after the loop.
Imports Microsoft.Office.Interop
Imports System.Web.Services.Protocols
Imports WSE = System.Web.Services.Protocols


Partial Public Class DatalizerApi
    Inherits DataPaste
    Implements IDisposable

    '-------------------------------------------------------------------------------
    ' RsSystemInfo
    ' V3システム情報要求
    ' V3サーバのシステム情報を読み込む
    '-------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns 0 on success, -1 for an empty reply or a status error that is not retried, and -909
    ''' on an exception. Para selects the scope: 0 applies everything, 1 and 3 apply only the row
    ''' limits and timeout, and 2 applies only the document defaults.
    ''' </summary>
    Public Function RsSystemInfo(ByVal Url As String, ByVal EAsvr As String, ByVal Id As Integer, ByVal Para As Integer) As Integer
        ' Raw reply text from Rsexecute. It is loaded into parser before any tag is read.
        Dim result As String
        ' Scratch string that is reused throughout: first the request body, then each tag value in
        ' turn before it is converted and stored.
        Dim inData As String

        ' Integer scratch for numeric tags and clamped sizes. Assigning getCDataEx results to it
        ' directly relies on implicit string-to-integer conversion, so a non-numeric value throws
        ' and ends in the Catch with -909.
        Dim ea As Integer
        Dim i As Integer
        ' Holds the status text first, and later the macro name when the book and macro parts are
        ' joined.
        Dim d_msg As String
        ' Holds the pieces of each delimited tag (comma-separated locales, colon-separated marks
        ' and options) while they are checked or rewritten.
        Dim tmpary() As String
        ' Builds the five-entry list that is stored in MultiSettingInfo.
        Dim sList As ArrayList

        ' The previous cursor is kept in the preCursor field so the code after the loop can put it
        ' back, whichever way the loop exits.
        preCursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        ''サーバータイムアウト設定(140414)
        AppClass.cSub.ServerTimeout = 0
        ' The counter is reset once before the first request. Retries inside the loop do not reset
        ' it again.
        ApiRcnt = 0

        ' The loop exists only for retries. Every path ends with Exit While except the Continue
        ' While after RsApiErrorMsgDisplay returns True. This method has no retry limit of its
        ' own.
        While (1)
            ' The request body is rebuilt on each pass, so a retry sends the same lines again.
            inData = RS_SERVER & EAsvr & Environment.NewLine
            ' When Id is 1, the body starts with the mode line set to ALL in place of the server
            ' line, so only the mode and locale lines are sent.
            If Id = 1 Then
                inData = RS_MODE & "ALL" & Environment.NewLine
            End If
            ' The client's display locale is always appended last, so the reply's text values can
            ' follow the client language.
            inData = inData & RS_LOCALE & AppClass.cSub.GetSystemDispLocal() & Environment.NewLine
            Try
                ' Sends the body with the system-information command to Url plus the service
                ' suffix. Any exception raised here or during parsing below is handled by the
                ' Catch, not by this If.
                result = Rsexecute(0, Url & RS_SVC, CMD_SYSINF, inData)
                ' An empty reply is treated as a failure. It returns -1 without retrying and
                ' without touching any stored setting.
                If result.Length = 0 Then
                    RsSystemInfo = -1
                    Exit While
                End If
                ' Loads the reply into the shared parser. Every getCData and getCDataEx call below
                ' reads from this reply until the next create.
                parser.create(result)
                d_msg = parser.getCData("status")
                ' A non-empty status means the server reported a problem. RsApiErrorMsgDisplay
                ' shows it, and its Boolean result chooses between resending the request and
                ' returning -1.
                If d_msg.Length <> 0 Then
                    If RsApiErrorMsgDisplay(d_msg) Then
                        Continue While
                    End If
                    RsSystemInfo = -1
                    Exit While
                End If
                ' Para 0 is the only mode that refreshes server-wide state: status, locales,
                ' special-row marks, feature restrictions, colors, timeouts and client switches.
                If Para = 0 Then
                    ''EA最終結果状態
                    inData = parser.getCDataEx("EA_status", "")
                    AppClass.cSub.EAstatus = inData
                    ''RS最終結果状態
                    ea = parser.getCDataEx("RS_status", "0")
                    AppClass.cSub.RSstatus = ea

                    ''使用可能言語リスト一覧
                    inData = parser.getCDataEx("localeList", "")
                    ' Each locale code is mapped to its Windows LCID: "ja" to 1041, "en" to 1033,
                    ' "cn" to 2052, and any other code to 1033. For example, "ja,cn,fr" becomes
                    ' "1041,2052,1033". An empty localeList splits into one empty element, so it
                    ' is stored as "1033".
                    tmpary = Split(inData, ",")
                    For i = 0 To UBound(tmpary)
                        Select Case tmpary(i)
                            Case "ja"
                                inData = "1041"
                            Case "en"
                                inData = "1033"
                            Case "cn"
                                inData = "2052"
                            Case Else
                                inData = "1033"
                        End Select
                        tmpary(i) = inData
                    Next i
                    inData = Join(tmpary, ",")
                    AppClass.cSub.LocaleList = inData

                    ''特殊行定義のインデックス
                    inData = parser.getCDataEx("sortMark", "")
                    ' A sortMark value must have at least two colon-separated parts and neither of
                    ' the first two may be empty. Otherwise the stored SortMark string is used.
                    ' For example, "5:7" is kept as {"5","7"}, while "5" or "5:" falls back. The
                    ' checked string is split again when it is stored.
                    tmpary = Split(inData, ":")
                    If tmpary.Length < 2 Then
                        inData = AppClass.cSub.GetDrsumString("SortMark")
                    Else
                        If tmpary(0).Length = 0 Or tmpary(1).Length = 0 Then
                            inData = AppClass.cSub.GetDrsumString("SortMark")
                        End If
                    End If
                    AppClass.cSub.SortMarkCode = Split(inData, ":")
                    ''特殊行「表示」定義のインデックス
                    inData = parser.getCDataEx("visibleMark", "")
                    ' visibleMark follows the same rule as sortMark: it needs two non-empty
                    ' leading parts, and otherwise the stored DispMark string is used.
                    tmpary = Split(inData, ":")
                    If tmpary.Length < 2 Then
                        inData = AppClass.cSub.GetDrsumString("DispMark")
                    Else
                        If tmpary(0).Length = 0 Or tmpary(1).Length = 0 Then
                            inData = AppClass.cSub.GetDrsumString("DispMark")
                        End If
                    End If
                    AppClass.cSub.DispMarkCode = Split(inData, ":")
                    ''特殊行「非表示」定義のインデックス
                    inData = parser.getCDataEx("suppressMark", "")
                    ' suppressMark follows the same rule, with the stored SuppMark string as the
                    ' fallback.
                    tmpary = Split(inData, ":")
                    If tmpary.Length < 2 Then
                        inData = AppClass.cSub.GetDrsumString("SuppMark")
                    Else
                        If tmpary(0).Length = 0 Or tmpary(1).Length = 0 Then
                            inData = AppClass.cSub.GetDrsumString("SuppMark")
                        End If
                    End If
                    AppClass.cSub.SuppMarkCode = Split(inData, ":")

                    ''特殊行定義「TotalTitle展開」定義のインデックス
                    inData = parser.getCDataEx("totalMark", "")
                    ' totalMark needs three colon-separated parts with non-empty first three. For
                    ' example, "1:2:" falls back to the stored TotalMark string, while "1:2:3" is
                    ' kept.
                    tmpary = Split(inData, ":")
                    If tmpary.Length < 3 Then
                        inData = AppClass.cSub.GetDrsumString("TotalMark")
                    Else
                        If tmpary(0).Length = 0 Or tmpary(1).Length = 0 Or tmpary(2).Length = 0 Then
                            inData = AppClass.cSub.GetDrsumString("TotalMark")
                        End If
                    End If
                    AppClass.cSub.TotalMarkCode = Split(inData, ":")
                    ''EA通信不能メッセージ
                    inData = parser.getCDataEx("networkMessage", "")
                    AppClass.cSub.NetworkMessage = inData

                    ''使用不可能な機能・リソースシンボルテーブル 基幹(2007/4/5)
                    ''--------------------------------------------------------------------
                    ''レイアウト
                    inData = parser.getCDataEx("impossibleLayout", "")
                    AppClass.cSub.ImpossibleLayout = inData
                    inData = parser.getCDataEx("impossibleLayout_authType", "1")
                    AppClass.cSub.ImpossibleLayout_authType = CInt(inData)
                    ''項目ドリルダウン
                    inData = parser.getCDataEx("impossibleDrillDown", "")
                    AppClass.cSub.ImpossibleDrillDown = inData
                    inData = parser.getCDataEx("impossibleDrillDown_authType", "1")
                    AppClass.cSub.ImpossibleDrillDown_authType = CInt(inData)
                    ''ドリルスルー
                    inData = parser.getCDataEx("impossibleDrillthrogh", "")
                    AppClass.cSub.ImpossibleDrillThrogh = inData
                    inData = parser.getCDataEx("impossibleDrillthrogh_authType", "1")
                    AppClass.cSub.ImpossibleDrillThrogh_authType = CInt(inData)
                    ''拡張集計
                    inData = parser.getCDataEx("impossiblePostCalc", "")
                    AppClass.cSub.ImpossiblePostCalc = inData
                    inData = parser.getCDataEx("impossiblePostCalc_authType", "1")
                    AppClass.cSub.ImpossiblePostCalc_authType = CInt(inData)
                    ''項目フォーマット
                    inData = parser.getCDataEx("impossibleFormat", "")
                    AppClass.cSub.ImpossibleFormat = inData
                    inData = parser.getCDataEx("impossibleFormat_authType", "1")
                    AppClass.cSub.ImpossibleFormat_authType = CInt(inData)
                    ''検索
                    inData = parser.getCDataEx("impossibleSearch", "")
                    AppClass.cSub.ImpossibleSearch = inData
                    inData = parser.getCDataEx("impossibleSearch_authType", "1")
                    AppClass.cSub.ImpossibleSearch_authType = CInt(inData)

                    ''フィルタ
                    inData = parser.getCDataEx("impossibleFillter", "")
                    AppClass.cSub.ImpossibleFillter = inData
                    inData = parser.getCDataEx("impossibleFillter_authType", "1")
                    AppClass.cSub.ImpossibleFillter_authType = CInt(inData)

                    ''パターン実行
                    inData = parser.getCDataEx("impossibleDrillPattern", "")
                    AppClass.cSub.ImpossibleDrillPattern = inData
                    inData = parser.getCDataEx("impossibleDrillPattern_authType", "1")
                    AppClass.cSub.ImpossibleDrillPattern_authType = CInt(inData)

                    ''検索実行
                    inData = parser.getCDataEx("impossibleSearchInput", "")
                    AppClass.cSub.ImpossibleSearchInput = inData
                    inData = parser.getCDataEx("impossibleSearchInput_authType", "1")
                    AppClass.cSub.ImpossibleSearchInput_authType = CInt(inData)

                    ''パターン選択
                    inData = parser.getCDataEx("impossibleSearchSelect", "")
                    AppClass.cSub.ImpossibleSearchSelect = inData
                    inData = parser.getCDataEx("impossibleSearchSelect_authType", "1")
                    AppClass.cSub.ImpossibleSearchSelect_authType = CInt(inData)

                    ''新規ファイル
                    inData = parser.getCDataEx("impossibleNewFile", "")
                    AppClass.cSub.ImpossibleNewFile = inData
                    inData = parser.getCDataEx("impossibleNewFile_authType", "1")
                    AppClass.cSub.ImpossibleNewFile_authType = CInt(inData)

                    ''ディレクトリ操作コマンドグループ
                    inData = parser.getCDataEx("dirMainteGroup", "")
                    AppClass.cSub.ImpossibleDirMainteGroup = inData
                    inData = parser.getCDataEx("dirMainteGroup_authType", "1")
                    AppClass.cSub.ImpossibleDirMainteGroup_authType = CInt(inData)

                    ''列変更可否定義の操作対象(2007/7/18)
                    ''--------------------------------------------------------------------
                    inData = parser.getCDataEx("possibleColumnChange", "")
                    AppClass.cSub.ImpossibleColumnChange = inData
                    inData = parser.getCDataEx("possibleColumnChange_authType", "1")
                    AppClass.cSub.ImpossibleColumnChange_authType = CInt(inData)

                    ''出力タイプ指定  クライアント使用不能出力
                    inData = parser.getCDataEx("possiblePdfOutput", "")
                    AppClass.cSub.ImpossiblePdfOutput = inData
                    inData = parser.getCDataEx("possiblePdfOutput_authType", "1")
                    AppClass.cSub.ImpossiblePdfOutput_authType = CInt(inData)
                    inData = parser.getCDataEx("possibleWebOutput", "")
                    AppClass.cSub.ImpossibleWebOutput = inData
                    inData = parser.getCDataEx("possibleWebOutput_authType", "1")
                    AppClass.cSub.ImpossibleWebOutput_authType = CInt(inData)

                    ''デフォルト色設定情報
                    ''RowTitle
                    inData = parser.getCDataEx("rowTitleColor", "")
                    ' DefultColorConvert takes a slot number from 1 to 8, in the order given by
                    ' the comments: row title, row data, column title, column data, sum title, sum
                    ' data, sum total and all total. An absent tag passes an empty string to it.
                    AppClass.cSub.DefultColorConvert(1, inData)
                    ''RowData
                    inData = parser.getCDataEx("rowColor", "")
                    AppClass.cSub.DefultColorConvert(2, inData)
                    ''ColTitle
                    inData = parser.getCDataEx("colTitleColor", "")
                    AppClass.cSub.DefultColorConvert(3, inData)
                    ''ColData
                    inData = parser.getCDataEx("colColor", "")
                    AppClass.cSub.DefultColorConvert(4, inData)
                    ''Sum.Title
                    inData = parser.getCDataEx("sumTitleColor", "")
                    AppClass.cSub.DefultColorConvert(5, inData)
                    ''Sum.Data
                    inData = parser.getCDataEx("sumColor", "")
                    AppClass.cSub.DefultColorConvert(6, inData)
                    ''Total.SumData
                    inData = parser.getCDataEx("sumTotalColor", "")
                    AppClass.cSub.DefultColorConvert(7, inData)
                    ''Total.AllTotal
                    inData = parser.getCDataEx("allTotalColor", "")
                    AppClass.cSub.DefultColorConvert(8, inData)
                    ''シート名
                    inData = parser.getCDataEx("sheet", cClientSettings.Instance.DocSheetName)
                    AppClass.cSub.DefaultSheetName = inData
                    ''テーブルコードリンクチェック
                    inData = parser.getCDataEx("linkCheck", "0")
                    AppClass.cSub.TableLinkFlag = CInt(inData)
                    ''データ取得件数上限(通常)
                    ea = parser.getCDataEx("listCount", "1000")
                    AppClass.cSub.SetSystemDataLowDefault(ea)
                    ''サーバータイムアウト基本値設定(140415)
                    inData = parser.getCDataEx("timeout", "")
                    ' An absent or empty timeout leaves the previous default in place rather than
                    ' storing zero.
                    If inData.Length <> 0 Then
                        AppClass.cSub.SetSystemRsTimeOutDefault(CInt(inData))
                    End If
                    ''タイムアウト倍率(140723)
                    inData = parser.getCDataEx("timeoutRate", "")
                    If inData.Length <> 0 Then
                        AppClass.cSub.SetSystemRsTimeOutRate(CInt(inData))
                    End If
                    ''ログイン情報保存(150511)
                    inData = parser.getCDataEx("displayLoginSave", "1")
                    If inData.Length <> 0 Then
                        cClientSettings.Instance.SysLoginSave = CInt(inData)
                    End If
                    ''ウインドウフレーム表示(150521)
                    inData = parser.getCDataEx("windowFrame", "0")
                    If inData.Length <> 0 Then
                        cClientSettings.Instance.SysWindowFrame = CInt(inData)
                    End If
                    ''フォーマット自動更新(2014/7/4)
                    inData = parser.getCDataEx("FomatFileAutoUpdate", "1")
                    If inData.Length <> 0 Then
                        cClientSettings.Instance.SysFormatUpdate = CInt(inData)
                    End If
                    ''Excel保存メニューマスク
                    inData = parser.getCDataEx("ExcelSaveMask", "0")
                    If inData.Length <> 0 Then
                        cClientSettings.Instance.SysExcelMenuSave = CInt(inData)
                    End If
                    ''Excel印刷メニューマスク
                    inData = parser.getCDataEx("ExcelPrintMask", "0")
                    If inData.Length <> 0 Then
                        cClientSettings.Instance.SysExcelMenuPrint = CInt(inData)
                    End If
                    ''ニックネーム表示制御
                    inData = parser.getCDataEx("nickNameDisp", "0")
                    If inData.Length <> 0 Then
                        cClientSettings.Instance.SysNickNameDisp = CInt(inData)
                    End If
                    ''マルチ前処理・後処理情報(2016/03/08)
                    If cClientSettings.Instance.MultiSettingInfo.Count = 0 Then

                        ' マルチ前処理・後処理情報の取得　基本パラメータ取得
                        sList = New ArrayList()
                        sList.Clear()

                        '''処理タイプ
                        inData = parser.getCDataEx("multiActionType", "0")
                        ' Only "0" maps to MULTI. Any other value, including an unexpected one,
                        ' becomes JOIN_SUM.
                        If inData.Equals("0") Then
                            inData = "MULTI"
                        Else
                            inData = "JOIN_SUM"
                        End If

                        '''処理タイプ
                        sList.Add(inData)
                        '''公開制御
                        inData = parser.getCDataEx("multiPublic", "1")
                        sList.Add(inData)
                        '''例外項目
                        inData = parser.getCDataEx("multiException", "0")
                        sList.Add(inData)
                        '''ウィンドウ固定
                        inData = parser.getCDataEx("multiFreezePanes", "1")
                        sList.Add(inData)
                        ''自動実行制御 
                        inData = parser.getCDataEx("multiAutorun", "0")
                        sList.Add(inData)

                        ' マルチ前処理・後処理情報の保存
                        cClientSettings.Instance.MultiSettingInfo = sList
                    End If

                    ''ExtOption
                    inData = parser.getCDataEx("clientExtOption", "")
                    ' The extension options are colon-separated names, and only JoinField is acted
                    ' on. For example, "JoinField:Other" sets the mask to 1 and ignores "Other".
                    ' Nothing in this method resets the mask to 0.
                    If inData.Length <> 0 Then
                        tmpary = Split(inData, ":")
                        For i = 0 To UBound(tmpary)
                            Select Case tmpary(i)
                                Case "JoinField"
                                    AppClass.cSub.JoinFieldPostCalcMask = 1
                                Case Else
                            End Select
                        Next i
                    End If

                    ''null表示用コード取得
                    If AppClass.cSub.IsDatalizerExpress Then
                        inData = parser.getCDataEx("nullDispCode", "")
                        AppClass.cSub.NullDispData = inData
                    End If

                    ''ローカル言語対応部の再読み込み
                    If ExcelApi.GetExcelVersion(AppClass) = 0 Then
                        AppClass.cmdutil.Locale(cClientSettings.Instance.GetSysLocaleCnv)
                    End If

                End If
                ''キテン基本値
                inData = cClientSettings.Instance.DocSKiten
                ' Document defaults are applied when the server sets overWrite to 0, when no start
                ' cell is stored yet, or when Para is not 0. With Para 0 and a stored start cell,
                ' a reply without overWrite keeps the user's document settings. Or evaluates all
                ' three tests.
                If parser.getCDataEx("overWrite", "1").Equals("0") Or inData.Length = 0 Or Para <> 0 Then
                    ''クライアント設定情報
                    ''データ取得件数上限(明細)
                    If Para = 0 Or Para = 1 Or Para = 3 Then
                        ea = parser.getCDataEx("listCount", "1000")
                        AppClass.cSub.SetSystemDataLow(ea)
                        ' The detail and summary read limits each default to 10000 when the tag is
                        ' absent.
                        ea = parser.getCDataEx("readCountDT", "10000")
                        AppClass.cSub.SetSystemDBIListLow(ea)
                        ea = parser.getCDataEx("readCountSum", "10000")
                        AppClass.cSub.SetSystemMDIListLow(ea)
                        ''サーバータイムアウト(140414)
                        inData = parser.getCDataEx("timeout", "")
                        ' As with the default timeout, an empty value keeps the current server
                        ' timeout.
                        If inData.Length <> 0 Then
                            AppClass.cSub.SetSystemRsTimeOut(CInt(inData))
                        End If
                    End If
                    ''デフォルトシート名リセット0=ALL ,1=PARAM ,2=INFO ,3=LIST
                    If Para = 0 Or Para = 2 Then
                        inData = parser.getCDataEx("sheet", cClientSettings.Instance.DocSheetName)
                        ''シート名が取得できない場合は"Datalizer"
                        If inData.Length = 0 Then
                            inData = "Datalizer"
                        End If
                        cClientSettings.Instance.DocSheetName = inData
                        ''開始セルアドレス (既存情報の値を判定)
                        inData = parser.getCDataEx("startCell", "$A2")
                        ' A start cell that fails CellNoInputCheck is replaced with "$A2" instead
                        ' of being stored.
                        If AppClass.cSub.CellNoInputCheck(0, inData) = False Then
                            inData = "$A2"
                        End If
                        cClientSettings.Instance.DocSKiten = inData
                        ''取得行数
                        inData = parser.getCDataEx("getRows", cClientSettings.Instance.DocSizeLow)
                        ea = CInt(inData)
                        '' 65535 -1 - 2(XP-仕様対応) = 65532
                        If ea > 65532 Then ea = 65532
                        cClientSettings.Instance.DocSizeLow = ea
                        ''取得列数
                        inData = parser.getCDataEx("getCols", cClientSettings.Instance.DocSizeColumn)
                        ' The column count is capped at 255. For example, 300 becomes 255, and an
                        ' absent tag keeps the current value.
                        ea = CInt(inData)
                        If ea > 255 Then ea = 255
                        cClientSettings.Instance.DocSizeColumn = ea
                        ''行確認
                        inData = parser.getCDataEx("confirmRows", cClientSettings.Instance.DocSListtWait)
                        ' An empty confirmRows value becomes "0" before conversion, so CInt never
                        ' sees an empty string.
                        If inData.Length = 0 Then
                            inData = "0"
                        End If
                        cClientSettings.Instance.DocSListtWait = CInt(inData)
                        ''集計グルーピング設定
                        inData = parser.getCDataEx("groupSuppress", "1")
                        ' Any non-zero number turns grouping suppression on. For example, "2"
                        ' gives True.
                        cClientSettings.Instance.DocGroupSup = (CInt(inData) <> 0)

                        ''行列固定(ver3.2.0.4 2007.12.10)
                        inData = parser.getCDataEx("freezePanels", "1")
                        cClientSettings.Instance.DocFreezePanes = (CInt(inData) <> 0)
                        ''行列固定セル情報(2012/5/17)
                        cClientSettings.Instance.DocFreezePanesCell = ""

                        ''タイトル表示
                        inData = parser.getCDataEx("displayTitle", "0")
                        cClientSettings.Instance.DocTitleDisp = (CInt(inData) <> 0)
                        ''小数点
                        ''小数点表示桁数
                        inData = parser.getCDataEx("decimalCount", cClientSettings.Instance.DocSyosuuKeta)
                        ' The decimal count falls back to the current value, treats empty as 0,
                        ' and is capped at 6. Decimal display is turned on for any value above 0.
                        ' For example, "8" stores 6 and sets display to True.
                        If inData.Length = 0 Then
                            inData = "0"
                        End If
                        ea = CInt(inData)
                        If ea > 6 Then ea = 6
                        cClientSettings.Instance.DocSyosuuKeta = ea
                        If ea = 0 Then
                            cClientSettings.Instance.DocSyosuuDisp = False
                        Else
                            cClientSettings.Instance.DocSyosuuDisp = True
                        End If
                        ''小数点値
                        '''データ―カットは設定としてはあるが制御
                        inData = parser.getCDataEx("decimalType", "0")
                        cClientSettings.Instance.DocSyosuuType = CInt(inData)

                        ''合計表示内容
                        inData = parser.getCDataEx("totalDisplayType", cClientSettings.Instance.DocTotalDspId + 1)
                        cClientSettings.Instance.DocTotalDspId = CInt(inData) - 1
                        ''合計表示ラベル表示
                        inData = parser.getCDataEx("totalLabel", "0")
                        cClientSettings.Instance.DocTotalDisp = (CInt(inData) <> 0)

                        ''集計レイアウト
                        inData = parser.getCDataEx("sumLayout", cClientSettings.Instance.DocSyuukeiLayout + 1)
                        cClientSettings.Instance.DocSyuukeiLayout = CInt(inData) - 1
                        ''行合計位置
                        inData = parser.getCDataEx("rowTotal", cClientSettings.Instance.DocGSortCId1 + 1)
                        cClientSettings.Instance.DocGSortCId1 = CInt(inData) - 1
                        ''列合計位置
                        inData = parser.getCDataEx("colTotal", cClientSettings.Instance.DocRSortCId1 + 1)
                        cClientSettings.Instance.DocRSortCId1 = CInt(inData) - 1

                        ''ブロック数
                        inData = parser.getCDataEx("blockCount", "1")
                        ea = CInt(inData)
                        ''ブロック並び
                        inData = parser.getCDataEx("blockType", "1")
                        If CInt(inData) = 1 Then
                            cClientSettings.Instance.DocSyuukeiGyoSuu = ea
                            cClientSettings.Instance.DocSyuukeiRetuSuu = 0
                        Else
                            cClientSettings.Instance.DocSyuukeiRetuSuu = ea
                            cClientSettings.Instance.DocSyuukeiGyoSuu = 0
                        End If
                        ''検索ボタンの表示
                        inData = parser.getCDataEx("displaySearch", "0")
                        ' The search button value is stored as the raw integer, not as a Boolean.
                        cClientSettings.Instance.DocKensaku = (CInt(inData))

                        ''空白列表示（2007/2/8）
                        inData = parser.getCDataEx("displayBlankCol", "0")
                        cClientSettings.Instance.DocColSpaceDisp = CInt(inData)

                        ''拡張API仕様対応(2007/2/13)
                        '拡張API機能例外通知制御
                        ''例外処理通知制御
                        inData = parser.getCDataEx("extExceptionAction", "0")
                        cClientSettings.Instance.DocExtErrorAction = CInt(inData)

                        ''拡張API機能対応　基本編集
                        inData = parser.getCDataEx("basicEdit", "1")
                        cClientSettings.Instance.DocBaseEdit = (CInt(inData))

                        ''拡張集計処理において存在する集計行の算式を全て参照する
                        inData = parser.getCDataEx("sumFormatting", "1")
                        cClientSettings.Instance.DocSSyoshikiAll = (CInt(inData))
                        ''拡張集計処理において存在する行項目の算式を全て参照する
                        inData = parser.getCDataEx("rowItemFormatting", "1")
                        cClientSettings.Instance.DocJSyoshikiAll = (CInt(inData))
                        ''拡張集計処理において存在する列項目の算式を全て参照する
                        inData = parser.getCDataEx("colItemFormatting", "1")
                        cClientSettings.Instance.DocCSyoshikiAll = (CInt(inData))
                        ''合計表示内容の算式参照制御
                        inData = parser.getCDataEx("totalFormatting", "0")
                        cClientSettings.Instance.DocGSyoshiki = (CInt(inData))

                        ''拡張集計キー桁数(ver3.2.0.3 2007.12.1) レイアウト一覧のパラメータ
                        inData = parser.getCDataEx("baseColWidth", "0")
                        cClientSettings.Instance.DocKetaId = CInt(inData)
                        ''合計表示内容の算式サポート対応(ver3.2.0.3 2007.12.1)
                        inData = parser.getCDataEx("totalFormattingType", "0")
                        ' Only "0" turns formula support for the total display on. Any other value
                        ' turns it off.
                        If inData.Equals("0") Then
                            cClientSettings.Instance.DocTotalDispSet = True
                        Else
                            cClientSettings.Instance.DocTotalDispSet = False
                        End If

                        ''マクロファイル名
                        inData = parser.getCDataEx("macroBook", "")
                        ' The macro book and name are joined as "book!name" when both are present.
                        ' For example, "Sales.xlsm" and "Run" give "Sales.xlsm!Run". When only one
                        ' is present, that one is stored alone, and when both are empty the name
                        ' is empty.
                        d_msg = parser.getCDataEx("macroName", "")
                        If inData.Length <> 0 Then
                            If d_msg.Length <> 0 Then
                                inData = inData & "!" & d_msg
                            End If
                        Else
                            inData = d_msg
                        End If
                        cClientSettings.Instance.DocMacroName = inData
                        ''マクロ実行条件
                        inData = parser.getCDataEx("macroExecute", "0")
                        cClientSettings.Instance.DocMacroRun = (CInt(inData) <> 0)
                        ''自動実行(ever2.0.0.2)
                        inData = parser.getCDataEx("autoExecute", "0")
                        cClientSettings.Instance.DocAutoRun = CInt(inData)
                        ''全体実行 'release2.1.0.2
                        inData = parser.getCDataEx("allExecute", "1")
                        cClientSettings.Instance.DocAllRun = CInt(inData)
                        ''Excel動作状態
                        inData = parser.getCDataEx("excelMode", "0")
                        cClientSettings.Instance.DocRunExcelMode = CInt(inData)
                        ''ファイル公開制御
                        inData = parser.getCDataEx("filePublic", "1") ''(2009/06/03)
                        cClientSettings.Instance.DocFilePublic = CInt(inData)

                        ''他者実行
                        inData = parser.getCDataEx("otherExecute", "1")
                        cClientSettings.Instance.DocRunPermission = CInt(inData)
                        ''マルチ前処理・後処理
                        sList = New ArrayList()
                        sList.Clear()
                        '''処理タイプ(2013/04/03)
                        inData = parser.getCDataEx("multiActionType", "0")
                        If inData.Equals("0") Then
                            inData = "MULTI"
                        Else
                            inData = "JOIN_SUM"
                        End If
                        sList.Add(inData)
                        '''公開制御(2013/04/03)
                        inData = parser.getCDataEx("multiPublic", "0")
                        sList.Add(inData)
                        '''例外項目(2013/04/03)
                        inData = parser.getCDataEx("multiException", "1")
                        sList.Add(inData)
                        '''多ウィンドウ(2013/04/03)
                        inData = parser.getCDataEx("multiFreezePanes", "1")
                        sList.Add(inData)
                        ''自動実行制御(2014/02/05)
                        inData = parser.getCDataEx("multiAutorun", "0")
                        sList.Add(inData)
                        ' マルチ前処理・後処理情報の保存
                        cClientSettings.Instance.MultiSettingInfo = sList

                        ''Ver12データ設定
                        inData = parser.getCDataEx("v12.getRows", cClientSettings.Instance.DocSizeLow2)
                        ' The extended grid limits fall back to their current values and are
                        ' capped at 1048572 rows and 16383 columns.
                        ea = CInt(inData)
                        If ea > 1048572 Then ea = 1048572
                        cClientSettings.Instance.DocSizeLow2 = ea
                        inData = parser.getCDataEx("v12.getCols", cClientSettings.Instance.DocSizeColumn2)
                        ea = CInt(inData)
                        If ea > 16383 Then ea = 16383
                        cClientSettings.Instance.DocSizeColumn2 = ea

                        ''MDI処理
                        inData = parser.getCDataEx("mdi.sortEncode", cClientSettings.Instance.DocMdiSortBase)
                        cClientSettings.Instance.DocMdiSortBase = CInt(inData)
                        inData = parser.getCDataEx("mdi.limitCount", cClientSettings.Instance.DocMdiFirstSumSize)
                        cClientSettings.Instance.DocMdiFirstSumSize = CInt(inData)
                        ' An empty limit type becomes "1" before conversion.
                        inData = parser.getCDataEx("mdi.limitType", cClientSettings.Instance.DocMdiFirstSumMode)
                        If inData.Length = 0 Then
                            inData = "1"
                        End If
                        cClientSettings.Instance.DocMdiFirstSumMode = CInt(inData)
                        ' The total and subtotal titles and the null replacement text are stored
                        ' as strings, with the current values as fallbacks.
                        inData = parser.getCDataEx("mdi.totalTitle", cClientSettings.Instance.DocTotalDispData)
                        cClientSettings.Instance.DocTotalDispData = inData
                        inData = parser.getCDataEx("mdi.subTotalTitle", cClientSettings.Instance.DocGrundTotalDispData)
                        cClientSettings.Instance.DocGrundTotalDispData = inData
                        inData = parser.getCDataEx("nullCode", cClientSettings.Instance.DocNullDispReplace)


                        cClientSettings.Instance.DocNullDispReplace = inData
                        ''DBI処理
                        inData = parser.getCDataEx("dbi.csv.encode", cClientSettings.Instance.DocCsvEncodeType)
                        cClientSettings.Instance.DocCsvEncodeType = CInt(inData)
                        inData = parser.getCDataEx("cache.mode", cClientSettings.Instance.DocCacheMode)
                        cClientSettings.Instance.DocCacheMode = CInt(inData)
                        ' The cache limit is stored as returned, without conversion.
                        inData = parser.getCDataEx("cache.limit", cClientSettings.Instance.DocCacheLimit)
                        cClientSettings.Instance.DocCacheLimit = inData
                        inData = parser.getCDataEx("calc.direction", cClientSettings.Instance.DocCalcDirection)
                        cClientSettings.Instance.DocCalcDirection = CInt(inData)

                        ' V3.0.2.3
                        inData = parser.getCDataEx("sheetClearType", "1")
                        cClientSettings.Instance.DocSheetClearType = CInt(inData)
                    End If
                    ' Display control defaults are reset only for Para 0, and only when the
                    ' overwrite condition above held.
                    If Para = 0 Then
                        cDoc.DispCtlDefultReset()
                    End If
                End If
                ' Success is returned only after every read and conversion above has completed
                ' without an exception.
                RsSystemInfo = 0
                Exit While

            Catch e As System.Exception
                ' Any exception is shown to the user and reported as -909, and the loop ends
                ' without retrying. Settings stored before the failing line are kept.
                ExceptionMessageDisplay(e, 0)
                RsSystemInfo = -909
                Exit While
            End Try
        End While

        ' Every exit from the loop reaches this line, so the cursor saved on entry is restored
        ' after success, -1 and -909 alike.
        System.Windows.Forms.Cursor.Current = preCursor

    End Function

End Class
