''' <summary>
''' Holds compile-time constants and plain value-type records that the rest of the add-in shares.
''' The constants cover names and versions, caps on axes and aggregations, database type keywords,
''' custom document property keys, pattern marker strings, reserved item IDs, sheet grid limits, web
''' parameter keys and MIME types. DispCtlInfo is the central report record, and it embeds several
''' of the other structures by value: PostExpressInfo, DrillGroupInfo, DPatternInfo and
''' ViewParamInfo. Every member is a constant or a structure with no behaviour, so the code that
''' fills and reads these records has to keep every rule about counts, lengths and legal values.
''' </summary>
Public Class CommonTypeDef
    '**********************************************
    '　エンジン、バージョン関連 
    '**********************************************
    Public Const DatalizerEngineName As String = "Dr.Sum EA"                           'エンジン名
    ''' <summary>
    ''' Standard and Express name texts sit side by side, with matching API version constants
    ''' further down. Nothing in this class picks the edition, so the code that does must use the
    ''' pair that belongs together.
    ''' </summary>
    Public Const DatalizerProductName As String = "Datalizer for Excel"          '製品名
    Public Const DatalizerProductName_Express As String = "Datalizer Express for Excel"          '製品名
    ''' <summary>
    ''' Public Const values are copied into each referencing assembly when that assembly is
    ''' compiled. A change to this or any other constant here takes effect elsewhere only after the
    ''' code using it is rebuilt.
    ''' </summary>
    Public Const DatalizerVersion As String = "3.01"         'バージョン
    Public Const DatalizerBuild As String = "0004"                                     '
    ''' <summary>
    ''' The installer name repeats the version and build digits as literal text instead of being
    ''' built from the two constants above, so a change to either needs the same edit here.
    ''' </summary>
    Public Const DatalizerMsiName As String = "DlClientCN2007.3.01.0004"               'msiファイル名
    ''' <summary>
    ''' Underscore-led suffix text that is separate from the version constant and not derived from
    ''' it, so the two can drift apart if only one is edited.
    ''' </summary>
    Public Const BookConvertVersion As String = "_Ver30"     'BookConvert用バージョン
    Public Const DsiFormatVersion As String = "4.15"           'MSIフォーマットバージョン
    Public Const DatalizerEdition As String = "" 'バージョン
    ''' <summary>
    ''' Three API version constants follow. The Express one equals this default while the Expert one
    ''' differs, so a comparison of version text must use the constant for the edition in question.
    ''' </summary>
    Public Const DatalizerApiVersion As String = "3.00"         'ApiDLLバージョン
    Public Const DatalizerApiVersion_Express As String = "3.00"         'ApiDLLバージョン
    Public Const DatalizerApiVersion_Expert As String = "3.01"         'ApiDLLバージョン
    Public Const RibbonName As String = "Datalizer"             'リボン名
    Public Const AssemblyName As String = "DrSumEADatalizer" 'アセンブリ名
    Public Const ExpressConText As String = "datalizer"         'Expressデフォルトコネクション文字列

    Public Const ServicesName As String = "services"            'SOAPデフォルトサービス名

    ''' <summary>
    ''' The first three API error codes are letter-and-digit strings. The fourth, below them, is a
    ''' negative Integer, so it must be compared with a numeric return code and never with these
    ''' strings.
    ''' </summary>
    Public Const ApiError01 As String = "S2180"            'APIエラー
    Public Const ApiError02 As String = "C5300"            'APIエラー
    Public Const ApiError03 As String = "P0040"            'APIエラー
    Public Const ApiError02_1 As Integer = -120010            'APIエラー

    ''' <summary>
    ''' Key tokens for file read failures, not message text. The three differ only in their trailing
    ''' digit, so an exact comparison is needed to tell them apart.
    ''' </summary>
    Public Const ReadErrorXml1 As String = "ReadError1"    'ファイル読み込みエラー
    Public Const ReadErrorXml2 As String = "ReadError2"    'ファイル読み込みエラー2
    Public Const ReadErrorXml3 As String = "ReadError3"    'ファイル読み込みエラー3

    '**********************************************
    '　シート名
    '**********************************************
    Public Const DatalizerDisplaySheetName As String = "Datalizer_Sheet1"             'シート名
    ''' <summary>
    ''' Both fixed sheet names share the same prefix and underscore, so a test on that prefix alone
    ''' matches either sheet. Compare the whole name to pick one.
    ''' </summary>
    Public Const DatalizerConvertSheetName As String = "Datalizer_Convert"         'シート名


    '**********************************************



    '**********************************************
    '　マクロ動作字源
    '**********************************************
    Public Const Jigen_Max As Integer = 192                                 '軸最大値
    ''' <summary>
    ''' The combined row-and-column cap is 64, the same value as the separate row, column and
    ''' aggregation caps that follow. The 192 axis cap just above equals three of them added
    ''' together, 64 + 64 + 64.
    ''' </summary>
    Public Const Gyo_Retu_Max As Integer = 64                               '行列最大数
    Public Const Gyo_Max As Integer = 64                                    '行最大数
    Public Const Retu_Max As Integer = 64                                   '列最大数
    Public Const Syuukei_Max As Integer = 64                                '集計最大数
    ''' <summary>
    ''' Up to 64 aggregation items may be defined but only 32 per run. With 40 items, a test against
    ''' the definition cap passes while one against this run cap fails.
    ''' </summary>
    Public Const SyuukeiRun_Max As Integer = 32                             '集計実行最大数
    ''' <summary>
    ''' Fixed caps. The count-and-array structures further down, such as PostExpressInfo and
    ''' DrillGroupInfo, have no size of their own, and nothing in those types holds their counts to
    ''' these values.
    ''' </summary>
    Public Const PostList_Max As Integer = 32                               'POST計算最大数
    Public Const DGroup_Max As Integer = 32                                 'ドリルグループ数最大
    Public Const Pattern_Max As Integer = 16                                '集計パータン最大数
    '**********************************************
    'DBレイアウト定数
    '**********************************************
    Public Const LM_CHAR As String = "CHAR"             '文字
    ''' <summary>
    ''' Keyword matching must use whole values. VARCHAR ends in CHAR and INTEGER begins with INT, so
    ''' a Contains or StartsWith test for CHAR or INT also accepts VARCHAR or INTEGER.
    ''' </summary>
    Public Const LM_VARCHAR As String = "VARCHAR"             '可変文字
    Public Const LM_INTEGER As String = "INTEGER"             '整数
    ''' <summary>
    ''' INT and INTEGER are both listed, as are DOUBLE and REAL further down. A check meant to catch
    ''' every integer or every floating type has to test both spellings.
    ''' </summary>
    Public Const LM_INT As String = "INT"             '整数
    Public Const LM_DOUBLE As String = "DOUBLE"             '浮動小数点
    Public Const LM_REAL As String = "REAL"             '浮動小数点
    Public Const LM_NUMERIC As String = "NUMERIC"             '数値
    Public Const LM_DATE As String = "DATE"             '日付
    ''' <summary>
    ''' TIME is also the first four letters of TIMESTAMP on the next line, so the whole-value rule
    ''' applies when telling time columns from timestamp columns.
    ''' </summary>
    Public Const LM_TIME As String = "TIME"             '時刻
    Public Const LM_TIMESTAMP As String = "TIMESTAMP"             'タイムスタンプ
    Public Const LM_OBJECT As String = "OBJECT"                  'OBJECT
    Public Const LM_INTERVAL As String = "INTERVAL"                  'INTERVAL

    '----------------------------------------------------------------------
    'カスタムドキュメントプロパティ定数
    '----------------------------------------------------------------------
    Public Const CDOldAssemblyLocation As String = "_AssemblyLocation0" 'Excel標準機能のvbaアセンブリパス
    ''' <summary>
    ''' Workbook custom properties are found by these exact key strings, with a trailing 0
    ''' separating the standard pair from this add-in's pair. Swapping or renaming a key breaks the
    ''' lookup in workbooks already saved with it.
    ''' </summary>
    Public Const CDOldAssemblyName As String = "_AssemblyName0"         'Excel標準機能のvbaアセンブリ名
    Public Const CDAssemblyLocation As String = "_AssemblyLocation"     'Datailzerのアセンブリパス
    Public Const CDAssemblyName As String = "_AssemblyName"             'Datailzerのアセンブリ名

    ''' <summary>
    ''' Report settings are looked up under these exact keys, so renaming one orphans the values
    ''' stored under the old key in existing workbooks. All but the last key in this group start
    ''' with Dsm.
    ''' </summary>
    Public Const CDAutoRun As String = "DsmAutoRun"                 '自動実行定数
    Public Const CDDocName1 As String = "DsmRsDocName"              '帳票名定数1
    Public Const CDDocName2 As String = "DsmRsDocName2"             '帳票名定数2
    Public Const CDQueryInfo As String = "DsmQueryInfo"             '動的集計情報
    Public Const CDPropetyInfo As String = "DsmPropetyInfo"         '出力情報
    Public Const CDItemListInfo As String = "DsmItemListInfo"       '項目情報
    Public Const CDConditionInfo As String = "DsmConditionInfo"     '抽出条件情報
    Public Const CDCalculationInfo As String = "DsmCalculationInfo" '計算項目・絞込み条件情報・ユーザ情報
    Public Const CDDrsumInfo As String = "DrsumInfo"                '共通情報

    ''' <summary>
    ''' Each multi-database key pairs with a single-file key above: the two document names, the info
    ''' block and the auto-run flag.
    ''' </summary>
    Public Const CDMultiDocName1 As String = "DsmMultiDocName"      '対象複数名定数(マルチデータベース)
    Public Const CDMultiDocName2 As String = "DsmMultiDocName2"     '対象複数名別名定数(マルチデータベース)
    Public Const CDMultiInfo As String = "DsmMultiInfo"             'MULTI情報(マルチデータベース)
    Public Const CDMultiAutoRun As String = "DsmMultiAutoRun"       '自動実行定数(マルチデータベース)


    Public Const CDDatalizerEdition As String = "DsmDatalizerEdition"  '起動時のDatalizerリターンコード
    Public Const CDPropertyCompress As String = "DsmPropertyCompress"  '出力時に展開圧縮を行う
    Public Const CDServerUrl As String = "DsmServerUrl"                              'サーバURL
    '----------------------------------------------------------------------
    'アドイン定数
    '----------------------------------------------------------------------
    Public Const AddinBookName As String = "Drsum.xla"              'アドインブック名
    ''' <summary>
    ''' The add-in book name carries the legacy .xla add-in extension, while the menu name is bare
    ''' text with no extension.
    ''' </summary>
    Public Const AddinMenuName As String = "DrSum"                  'アドインメニュー名

    '----------------------------------------------------------------------
    '同名データパターン定常定義
    '----------------------------------------------------------------------
    Public Const CND_LINK As String = "*"
    ''' <summary>
    ''' The link and output markers are the same single asterisk, so a comparison against one always
    ''' matches the other as well. Only the link end marker, @, differs.
    ''' </summary>
    Public Const CND_LINK_END As String = "@"
    Public Const CND_OUT As String = "*"
    ''' <summary>
    ''' Each bracketed marker starts with /@* and ends with *-/. A marker whose name begins
    ''' another's still cannot match it as a whole string: /@*subquery*-/ is not found inside
    ''' /@*subqueryany*-/.
    ''' </summary>
    Public Const CND_DATAPTN As String = "/@*ptn*-/"
    Public Const CND_DATALNK As String = "/@*lnk*-/"
    Public Const CND_ITEM As String = "/@*column*-/"
    Public Const CND_SUBQUERY As String = "/@*subquery*-/"
    Public Const CND_SUBQUERY_ANY As String = "/@*subqueryany*-/"
    Public Const CND_SUBQUERY_ALL As String = "/@*subqueryall*-/"
    ''' <summary>
    ''' The same closing rule keeps /@*null*-/ from matching inside /@*sqlnull*-/, because in the
    ''' second one the word null follows sql rather than /@*.
    ''' </summary>
    Public Const CND_NULL As String = "/@*null*-/"
    Public Const CND_SQL_NULL As String = "/@*sqlnull*-/"

    ''' <summary>
    ''' A bare word with no bracket markers, distinct from the null marker strings just above.
    ''' </summary>
    Public Const EA_NULL_CODE As String = "NULL"

    ''' <summary>
    ''' These pattern strings overlap: the first is the opening five characters of the second. A
    ''' StartsWith or Contains test for DATA_PATTERN1 therefore also succeeds on DATA_PATTERN2, so
    ''' the longer one has to be tested first.
    ''' </summary>
    Public Const DATA_PATTERN1 As String = "*@/-*"

    Public Const DATA_PATTERN2 As String = "*@/-*-*"


    ''' <summary>
    ''' The third pattern holds the same symbols in another order, so it shares no opening with the
    ''' first two.
    ''' </summary>
    Public Const DATA_PATTERN3 As String = "*-/@*"

    ''' <summary>
    ''' The fourth adds a colon after @ and the fifth adds -* before the slash. Neither contains the
    ''' first pattern as a substring.
    ''' </summary>
    Public Const DATA_PATTERN4 As String = "*@:/-*"
    Public Const DATA_PATTERN5 As String = "*@-*/-*"

    'Datailzer登録URL
    Public Const HomePage_Adr As String = "http://"
    ''' <summary>
    ''' Both hold only a scheme prefix ending in a double slash, one plain and one TLS. Text joined
    ''' after them must start with the host name, not another slash.
    ''' </summary>
    Public Const HomePage_Adr_SSL As String = "https://"


    '
    Public Const PostCalItemId As Integer = 1000  'POST計算ITEMID
    ''' <summary>
    ''' Reserved item IDs sit at spaced values: 1000 for post calculation, 1100 for its pattern,
    ''' 2000 for free-input items, and &amp;HBB8 (3000) for the two constants after them.
    ''' </summary>
    Public Const PostCalPatternId As Integer = 1100  'POST計算パータンITEMID
    '
    Public Const SqlItemId As Integer = 2000             '自由入力項目ITEMID
    ''' <summary>
    ''' This constant and the next are both &amp;HBB8, which is 3000, so an item ID test cannot tell
    ''' an EXPOST item from an extension item. Anything that must separate them needs another field.
    ''' </summary>
    Public Const ExPostCalItemId As Integer = &HBB8           'EXPOST計算ITEMID
    Public Const ExternalItemId As Integer = &HBB8             '拡張項目ITEMID
    Public Const ExPostCalId As String = "@666@"           'EXPOST計算確認ID

    Public Const ItemColor1 As Integer = 15
    ''' <summary>
    ''' The second and third item colour values are both 48, so the two cannot be told apart by
    ''' value. The first is 15.
    ''' </summary>
    Public Const ItemColor2 As Integer = 48
    Public Const ItemColor3 As Integer = 48

    'MULTI再構成タイプ
    Public Const MultiType1 As String = "MULTI"
    ''' <summary>
    ''' Restructure types are compared as text. MultiJoinCount on the lines below is a plain Integer
    ''' of 4, not one of these type names.
    ''' </summary>
    Public Const MultiType2 As String = "JOIN_SUM"
    'MULTI再構成のJOIN型とSUM型内部定数値
    Public Const MultiJoinCount As Integer = 4


    '----------------------------------------------------------------------
    '拡張子定数
    '----------------------------------------------------------------------
    Public Const ExtensionXml As String = ".xml"
    ''' <summary>
    ''' Both extensions include the leading dot, the same form Path.GetExtension returns. They can
    ''' be compared with its result directly and appended to a bare file name without adding a dot.
    ''' </summary>
    Public Const ExtensionMsf As String = ".msf"

    'パスワード表示文字列
    Public Const PasswordDisp As String = "*******"

    'Xml形式MaxItem
    Public Const SqlItem_Max As Integer = 100

    'Xml形式MaxConditionFormat
    Public Const CondFormat_MAX As Integer = 16


    'Excel2003行列最大
    Public Const Excel2003Row_MAX As Integer = 65532
    ''' <summary>
    ''' Limits for the older .xls sheet: 65532 rows is four fewer than the 65,536-row grid, and 255
    ''' columns is one fewer than its 256. A fit check against these stops just short of the full
    ''' sheet.
    ''' </summary>
    Public Const Excel2003Col_MAX As Integer = 255

    'Excel2007行列最大
    Public Const Excel2007Row_MAX As Integer = 1048572
    ''' <summary>
    ''' The .xlsx limits keep the same margins: 1048572 is 1,048,576 less four, and 16383 is 16,384
    ''' less one.
    ''' </summary>
    Public Const Excel2007Col_MAX As Integer = 16383

    ' フィルタ機能用の定数
    Public Const FILTER_PATTERN As String = "PTN"


    'WebApi用パラメータキー定数
    Public Const PARAMETERKEY_CACHEMODE As String = "cache.mode"
    ''' <summary>
    ''' Parameter key names are used as written. The two cache keys share the cache. prefix, while
    ''' dbDate and maskCode use camel case.
    ''' </summary>
    Public Const PARAMETERKEY_CACHELIMIT As String = "cache.limit"
    Public Const PARAMETERKEY_DBDATE As String = "dbDate"
    Public Const PARAMETERKEY_DATA As String = "data"
    Public Const PARAMETERKEY_MASKCODE As String = "maskCode"

    'WebApiMimeType定数
    Public Const MIMETYPE_PDF As String = "application/pdf"
    ''' <summary>
    ''' Standard MIME types for PDF, the older binary .xls and the Open XML .xlsx format. They come
    ''' in the same order as the output type words near the end of the constants.
    ''' </summary>
    Public Const MIMETYPE_XLS As String = "application/vnd.ms-excel"
    Public Const MIMETYPE_XLSX As String = "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet"

    ' チャート用定数
    Public Const CHART_MAX As Integer = 100
    ''' <summary>
    ''' If every chart used its full condition allowance, 100 charts with 5 conditions each would
    ''' hold 500 condition entries.
    ''' </summary>
    Public Const CHART_CONDITION_MAX As Integer = 5

    ''' <summary>
    ''' The wildcard is the temporary base name followed by * and .pdf. A directory search with it
    ''' returns every PDF whose name starts with that base, for example the base name plus a numeric
    ''' suffix.
    ''' </summary>
    Public Const TEMP_FILE_NAME As String = "Datalizer"
    Public Const PDF_FILE_WILDCARD As String = "Datalizer*.pdf"

    ''' <summary>
    ''' 131072 is 128 × 1024, which is 2 to the power 17.
    ''' </summary>
    Public Const DECOMPRESS_MAX As Integer = 131072
    'WebApi用パラメータ用定数
    Public Const OUTPUTTYPE_PDF As String = "pdf"
    ''' <summary>
    ''' Output type words are lowercase and have no leading dot, unlike the file extension constants
    ''' above. They line up with the three MIME types in the same order.
    ''' </summary>
    Public Const OUTPUTTYPE_XLS As String = "xls"
    Public Const OUTPUTTYPE_XLSX As String = "xlsx"


    '----------------------------------------------------------
    '　ディスプレイ制御情報
    '----------------------------------------------------------
    Public Structure DispCtlInfo
        ''' <summary>
        ''' Two separate version texts: one for the running program and one read back from stored
        ''' data, so the two can be compared.
        ''' </summary>
        Public Version As String                'バージョン
        Public ReadVersion As String            'データバージョン
        ''' <summary>
        ''' Axis total is an Integer held apart from the per-axis count fields further down, so it
        ''' is not recomputed when they change.
        ''' </summary>
        Public JigenTotal As Integer            '指定軸総数
        ''' <summary>
        ''' Busy flag. Because this is a field of a value type, setting it on a copy of the
        ''' structure leaves the original unchanged, so code must write to the same variable others
        ''' read.
        ''' </summary>
        Public DBusy As Boolean                  '実行中フラグ
        Public BookName As String               'ブック名
        Public SheetName As String              'シート名
        Public WSheetName As String             'ワークシート名
        Public SyosuuDisp As Boolean            '小数点表示
        ''' <summary>
        ''' Start, end and run positions are held as text, not as row and column numbers.
        ''' </summary>
        Public SKiten As String                 '開始位置
        Public EKiten As String                 '終了位置
        Public JKiten As String                 '実行位置
        ''' <summary>
        ''' Format-run flags for the X, Y and D directions, plus one for rows and columns together.
        ''' Each is a separate Boolean that defaults to False.
        ''' </summary>
        Public JSyoshikiAll As Boolean          '定式実行（X）
        Public CSyoshikiAll As Boolean          '定式実行（Y）
        Public SSyoshikiAll As Boolean          '定式実行(D)
        Public GSyoshiki As Boolean             '行列定式実行
        Public BaseEdit As Boolean              '表示制御ベース編集
        Public GroupSup As Boolean              'グループ集計抑制
        Public DragCtl As Boolean               'ドラッグ制御中
        Public ClossList As Boolean             'ドラッグ制御中

        '********************************
        '★テーブル情報
        '********************************

        Public DBName As String                 'DB名称
        ''' <summary>
        ''' The table's update time and the other time fields below are held as strings, so ordering
        ''' them means parsing them first.
        ''' </summary>
        Public TableName As String              'テーブル名
        Public TableComment As String           'コメント
        Public TableType As Integer             'テーブル種別
        Public TableUpTime As String            '更新日時
        Public TeiFilePath As String            '定型ファイルパス
        Public TeiFileName As String            '定型ファイル名
        Public TeiLastUser As String            '定型更新者
        Public TeiLastTime As String            '定型更新日時
        Public TeiComment As String             '定型コメント
        Public AccessCode As String             'アクセスコード
        Public SyuukeiKind As Integer           '集計区分
        Public PostScript As String             'POST定型
        ''' <summary>
        ''' Four control codes held as separate Integers, each 0 in a new structure.
        ''' </summary>
        Public BigenLow As Integer              '第４軸制御コード
        Public SizeLow As Integer               '特別サイズ制御コード
        Public DSizeLow As Integer              'DSIZE特別サイズ制御コード
        Public SizeColumn As Integer            'SIZE項目カラム番号
        ''' <summary>
        ''' Four independent row-and-column count pairs follow: T, EA display, extracted and
        ''' displayed. Updating one pair does not touch the others.
        ''' </summary>
        Public EaTGyoSuu As Integer             'T行数
        Public EaTRetuSuu As Integer            'T列数
        Public EaGyoSuu As Integer              'EA表示行数
        Public EaRetuSuu As Integer             'EA表示列数
        Public RsGyoSuu As Integer              '抽出行数
        Public RsRetuSuu As Integer             '抽出列数
        Public GyoSuu As Integer                '表示行数
        Public RetuSuu As Integer               '表示列数
        Public CrsTotLow As Integer             '総合計制御
        Public CrsObjLow As Integer             '計制御
        ''' <summary>
        ''' Timestamps for each stage of a run are kept as text, so any elapsed-time figure needs
        ''' them parsed first.
        ''' </summary>
        Public DRunRSTime As String             '実行開始時間
        Public DSOAPTime As String              '実行開始時間
        Public DRunTime As String               '実行終了時間
        Public DDispTime As String              '表示終了時間
        Public DMakeDate As String              '集計日付
        Public SListtWait As Integer            '定式リスト待ち時間
        ''' <summary>
        ''' Per-axis arrays are Nothing in a new structure and need ReDim before use. Copying a
        ''' DispCtlInfo copies only the array references, so an element written through the copy
        ''' also changes the original.
        ''' </summary>
        Public JigenKata As String()            '項目型
        Public JigenCom As String()             '項目名
        Public JigenNull As Integer()           'NULL値表示制御
        Public JigenMulti As Integer()          '複数番号表示制御
        Public JigenRel As String()             '関連ツリー項目
        Public JigenCtl As Integer()            '表示制御
        ''' <summary>
        ''' Sort control arrays come in two sets, MSortId0 to MSortId4 and SortId1 to SortId4. A
        ''' fifth array for each set is declared near the end of the structure.
        ''' </summary>
        Public MSortId0 As Integer()            'ソート制御0
        Public MSortId1 As Integer()            'ソート制御1
        Public MSortId2 As Integer()            'ソート制御2
        Public MSortId3 As Integer()            'ソート制御3
        Public MSortId4 As Integer()            'ソート制御4
        Public SortId1 As Integer()             'ソート制御1
        Public SortId2 As Integer()             'ソート制御2
        Public SortId3 As Integer()             'ソート制御3
        Public SortId4 As Integer()             'ソート制御4
        ''' <summary>
        ''' An array of FormInfo structures stores each element inline. FormSet(i).Fname = value
        ''' changes the stored element directly, while reading an element into a local variable
        ''' gives an independent copy.
        ''' </summary>
        Public FormSet As FormInfo()            '書式設定
        Public KetaSuu As Integer()             '桁数
        Public KetaId As Integer                '桁数設定ID
        Public TotalDspId As Integer            'セクター表示制御
        ''' <summary>
        ''' Each axis is a count plus two arrays, one of names and one of IDs. The count is a
        ''' separate field, so it must be kept in step with how far the arrays are filled.
        ''' </summary>
        Public GJigenSuu As Integer             '列軸数
        Public GJigen As String()               '列軸
        Public GJigenId As Integer()            '列軸ID
        Public RJigenSuu As Integer             '行軸数
        Public RJigen As String()               '行軸
        Public RJigenId As Integer()            '行軸ID
        Public DJigenSuu As Integer             'D軸軸数
        Public DJigen As String()               'D軸軸
        Public DJigenId As Integer()            'D軸軸ID
        ''' <summary>
        ''' Aggregation items follow the same count-and-arrays form, with two pairs of position
        ''' arrays, X/Y and DX/DY.
        ''' </summary>
        Public SyuukeiSuu As Integer            '集計実行数
        Public Syuukei As String()              '集計項目
        Public SyuukeiId As Integer()           '集計ID
        Public SyuukeiX As Integer()            '集計行位置
        Public SyuukeiY As Integer()            '集計列位置
        Public SyuukeiDX As Integer()           '集計行位置
        Public SyuukeiDY As Integer()           '集計列位置
        Public SyuukeiGyoSuu As Integer         '集計行数
        Public SyuukeiRetuSuu As Integer        '集計列数
        Public SyuukeiGyoCnt As Integer         '集計合計行数
        Public SyuukeiRetuCnt As Integer        '集計合計列数
        ''' <summary>
        ''' Six sort controls for the data list, then one each for single-item column and row
        ''' sorting, all plain Integers.
        ''' </summary>
        Public SSortCId1 As Integer             'データ一覧ソート制御1
        Public SSortCId2 As Integer             'データ一覧ソート制御2
        Public SSortCId3 As Integer             'データ一覧ソート制御3
        Public SSortCId4 As Integer             'データ一覧ソート制御4
        Public SSortCId5 As Integer             'データ一覧ソート制御5
        Public SSortCId6 As Integer             'データ一覧ソート制御6
        Public GSortCId1 As Integer             '列軸単項目ソート制御
        Public RSortCId1 As Integer             '行軸単項目ソート制御
        ''' <summary>
        ''' Search conditions are held both as single strings and as ID arrays for each kind:
        ''' display, pivot, D and DAT1DAT2.
        ''' </summary>
        Public SearchCal As String              '検索条件
        Public InportSearch As String           'インポート検索条件
        Public KSearchId As String()            '検索項目ID(表示項目ID)
        Public PSearchId As String()            '検索項目ID(ピボット項目ID)
        Public DSearchId As String()            '検索項目ID(D)
        Public WSearchId As String()            '検索項目ID(DAT1DAT2)
        Public GDrillCtl As Integer             '列ドリル制御
        Public RDrillCtl As Integer             '行ドリル制御
        Public SGetValue As Boolean             '0件データ集計値表示
        Public SyuukeiLayout As Integer         '集計レイアウト
        Public MacroRun As Boolean              'マクロ実行
        Public MacroName As String              'マクロ名
        Public TitleDisp As Boolean             'タイトル表示制御
        Public TitleDispName As String          'タイトル表示制御名
        Public WTitleDispName As String         'Web用タイトル表示制御名
        Public SyosuuKeta As Integer            '少数点位置
        Public TotalDisp As Boolean             '総合計表示制御
        Public TotalDispSet As Boolean          'G_総計表示制御
        Public SyosuuType As Integer            '集計区分
        Public CountDisplay As Integer          '件数表示制御
        Public FreezePanes As Boolean           '枠固定フラグ
        Public ConditionDisp As Boolean         '抽出条件表示制御
        Public ConditionDispItem As String      '抽出条件表示項目ＩＤ
        Public ConditionComment As String       '抽出条件コメント
        Public Kensaku As Boolean               '検索条件キーフラグ
        Public AutoGet As Boolean               '自動取得中
        ''' <summary>
        ''' PostInfo and drillinfo are structures embedded by value, so they are copied along with
        ''' DispCtlInfo. Their inner arrays are still shared references after such a copy.
        ''' </summary>
        Public PostInfo As PostExpressInfo      'POST計算情報
        Public drillinfo As DrillGroupInfo     'ドリルグループ情報
        Public DrillId As String()
        Public DUpDownId As Integer             'D増減集計制御
        Public ServerName As String             'データベースサーバー名
        Public Filter As String                 'フィルタリング
        Public SortDispNo As Integer            '並び順表示№
        Public AllRun As Integer                '全項目再集計
        Public AutoRun As Integer               '自動集計
        Public GroupName As String              'SOAPグループ名
        ''' <summary>
        ''' Two locale IDs, both Integer here, whereas SystemInfo stores its OS locale ID as a
        ''' String.
        ''' </summary>
        Public OfficeLcalId As Integer          'CLライブラリロケールID
        Public OSLcalId As Integer              'OSCLライブラリロケールID
        Public Saved As Boolean                 'セット済み
        Public ViewIndex As String              '表示対象
        Public CondSetting As String            '抽出条件設定
        Public CondSettingEx As String          '抽出条件設定（表示用）
        Public RunExcelMode As Integer          'Excel作成モード ★現時点では未使用
        Public RankSortIndex As String          '並べ順
        Public DataList As String               'D軸データリスト
        Public FieldID As String                'フィールドID
        Public RunPermission As Integer         '起動権限情報
        Public EditPermission As Integer        '編集権限情報
        Public ReferenceName As String          '参照チケット名（別バージョン参照用）
        Public FreezePanesCell As String        '枠固定セル情報
        Public ColSpaceDisp As Integer          '列軸余列スペース制御
        Public ShiboriCtl As Integer            '絞込み整数化制御
        Public RunStatus As Integer             '集計実行状態

        'スペシャルパターン
        Public SpecialPattern As String


        ''' <summary>
        ''' Eight colour pattern sets: title and data for rows, columns and aggregation, then
        ''' subtotal and total. Each carries its own count and list.
        ''' </summary>
        Public RtiPatternInfo As CommonTypeDef.DPatternInfo      '行軸タイトルパータンカラー項目
        Public RdtPatternInfo As CommonTypeDef.DPatternInfo      '行軸データパータンカラー項目
        Public CtiPatternInfo As CommonTypeDef.DPatternInfo      '列軸タイトルパータンカラー項目
        Public CdtPatternInfo As CommonTypeDef.DPatternInfo      '列軸データパータンカラー項目
        Public StiPatternInfo As CommonTypeDef.DPatternInfo     '集計軸タイトルパータンカラー項目
        Public SdtPatternInfo As CommonTypeDef.DPatternInfo     '集計軸データパータンカラー項目
        Public SubPatternInfo As CommonTypeDef.DPatternInfo     '小計パータンカラー項目
        Public TotPatternInfo As CommonTypeDef.DPatternInfo     '総計パータンカラー項目



        Public DataGroup As String                 'データグループコード
        Public ExtItemInfo As String               'EXPOST定数
        Public ExtPostInfo As String               'EXPOST計算情報
        Public ExtMasterSee As String              'MASTER照会情報
        Public Rsxml As String                     '動的集計再実行情報
        Public ItemsComment As String              '項目別コメント
        Public ItemsGroupItem As String            '項目選択グループ項目
        Public ItemsGroupList As String            '項目選択グループ
        Public FilterDetails As String             'フィルタ詳細情報
        Public FilterSortData As String         'フィルタソートデータ
        Public FilterSortId As Integer          'フィルタソートID
        Public MdiActionRowData As String       'アクションデータ行
        Public MdiActionColData As String       'アクションデータ列
        Public MdiActionSumData As String       'アクションデータ集計
        Public MdiActionSumTitle As String       'アクションデータ集計タイトル
        Public MdiMasterRowItem As String       'マスタ行項目
        Public MdiMasterColItem As String       'マスタ列項目
        Public MdiMasterMeiItem As String       'マスタ明細項目
        Public FilterData As String             'フィルタデータ
        Public FilterPattern As String          'フィルタパターン
        Public FilePublic As Integer            'ファイル公開区分
        ''' <summary>
        ''' Extended condition reference data: WHERE, link and narrowing details as strings, and the
        ''' AND/OR choices, join direction and error action as Integers.
        ''' </summary>
        Public ExtSearchInfoWhere As String     '拡張条件参照based検索条件情報
        Public ExtSearchInfoLink As String      '拡張条件参照based評価用情報
        Public ExtCondSetting As String         '拡張条件参照based絞込み情報
        Public ExtCondSettingEx As String       '拡張条件参照based絞込み情報(No付） 
        Public ExtSearchInfoWith As Integer     '拡張条件参照based検索AND/OR情報
        Public ExtSearchInfoAllWith As Integer     '拡張条件参照based検索AND/OR情報
        Public ExtSearchSQL As String           '拡張条件参照SQLデータ
        Public ExtRightJoin As Integer          '拡張条件参照情報ジョイン方向
        Public ExtErrorAction As Integer        '拡張条件参照情報エラーアクション
        Public MultiSaved As Boolean            'MULTI定型登録済み 
        Public SpaceRowDelete As Integer        '余分な項目行削除制御
        Public ExcelLanguageID As Integer       'Excel言語ID
        Public DisplayRankingItem As String     'ランキング表示項目指定
        Public DisplayRankingRow As String      'ランキング表示行指定
        Public DisplayRankingCol As String      'ランキング表示列指定
        ''' <summary>
        ''' Masked display condition text sits beside the unmasked CondSettingEx. The two are
        ''' separate fields, and this type does not keep them in step.
        ''' </summary>
        Public CondSettingMaskEx As String         '抽出条件設定（表示用マスク済）
        Public SumSearchCal As String           '抽出条件参照営業日情報
        ''' <summary>
        ''' Total-row condition fields mirror the main search and condition display fields above,
        ''' with a Sum prefix.
        ''' </summary>
        Public SumConditionDisp As Boolean      '総合計行抽出条件表示制御 
        Public SumCondSettingEx As String       '総合計抽出条件設定（表示用）
        Public SumConditionComment As String    '抽出条件コメント
        Public SumCondSettingMaskEx As String   '抽出条件マスクコード（表示用）
        ''' <summary>
        ''' Integer array of item relation values. Like the other arrays here, it starts as Nothing.
        ''' </summary>
        Public JigenRelsuu As Integer()         '項目関連制御値

        ''' <summary>
        ''' Conditional format entries. The array has no fixed size, while CondFormat_MAX is 16.
        ''' </summary>
        Public ConditionFormat As CommonTypeDef.ConditionFormatInfo() '条件付き書式

        Public CacheInfo As String              'キャッシュコントロール情報 
        ''' <summary>
        ''' Text forms of the search and drill IDs held as arrays above (KSearchId, DSearchId,
        ''' WSearchId, PSearchId, DrillId). The two forms are separate fields, so changing one does
        ''' not update the other.
        ''' </summary>
        Public SqlKSearchId As String           '検索項目ID(表示項目ID)
        Public SqlDSearchId As String           'CL検索項目ID(D)
        Public SqlWSearchId As String           'CL検索項目ID(DAT1DAT2)
        Public SqlPSearchId As String           'CL検索項目ID(ピボット項目ID)
        Public SqlDrillId As String             'CLドリル項目ID 
        Public FileId As String                 'TICKET_ID(Dsi用依頼ID)


        ''' <summary>
        ''' Engine and database versions, cache time, warnings and filter results, kept as a group
        ''' of their own.
        ''' </summary>
        Public EAVersion As String          'EAバージョン
        Public ResDBVersion As String       'DBバージョン
        Public ResCacheDataTime As String   'キャッシュ作成日時
        Public ResWarning As String         'ワーニング情報
        Public ResFilterResult As String    'フィルタリング結果
        Public ResFilterOutput1 As Integer  'フィルタリング処理結果出力1
        Public ResFilterOutput2 As Integer  'フィルタリング処理結果出力2

        Public RowLayoutCsvFileRun As Integer  '行レイアウトCSVファイル実行

        ''' <summary>
        ''' Sheet clearing mode, plus the multi first-aggregation suppression switch and its size,
        ''' all Integers.
        ''' </summary>
        Public SheetClearType As Integer       'シートクリア制御
        Public MdiFirstSumMode As Integer      'マルチファースト集計抑制
        Public MdiFirstSumSize As Integer      'マルチファースト集計抑制サイズ


        Public MdiSortBase As Integer      'MDIソートベース

        Public PostCalPatterInfo As String      'POST計算情報(パータン)
        Public SqlFunctionCustom As String      'SQL関数定型
        Public SqlFunctionPattern As String      'SQL関数パータン

        Public MdiSortPositionData As String           'ソート位置情報 

        Public TotalDispData As String         ' Sector総計設定情報(画面で設定されたもの以外はString.Emptyでなければならない)
        Public GrundTotalDispData As String    ' 2007用　総計設定情報

        ''' <summary>
        ''' The CSV encoding choice is an Integer code, not an encoding name.
        ''' </summary>
        Public FormatFileDescription As String      'フォーマットファイル出力設定
        Public CsvEncodeType As Integer            'csvファイル用エンコード設定
        Public FormatFileWriter As String      ' フォーマットファイル出力ユーザー

        Public NullDispReplace As String     ' Null表示文字列置換

        ''' <summary>
        ''' Calculation direction is an Integer here, while PostCalcInfo.Calc and
        ''' PostExpressList.ListCal hold a direction as a String, so values must be converted
        ''' between them.
        ''' </summary>
        Public CalcDirection As Integer      '計算方向
        Public ItemAttribute As String       'データのアイテム属性 
        ''' <summary>
        ''' Mask item count, followed by parallel name and ID arrays. The count does not size the
        ''' arrays.
        ''' </summary>
        Public MaskItemSuu As Integer
        Public MaskItemNameList() As String
        Public MaskItemIdList() As Integer


        '_________第5集計軸ID_________
        Public SortId5 As Integer()             'ソート制御5

        '_________マルチ第5集計軸ID_________
        Public MSortId5 As Integer()             'ソート制御5

        Public RunConditionDisp As Boolean

        ''' <summary>
        ''' Output settings embedded by value. MultiInfo carries the same type, so copying between
        ''' them copies the nested structures but shares their arrays.
        ''' </summary>
        Public ViewParam As ViewParamInfo       '出力情報
    End Structure

    ''' <summary>
    ''' One cell's format: number format, alignment (H fields), font (F fields), borders (K fields
    ''' for top, bottom, right, left, inner vertical and inner horizontal, each with style, weight
    ''' and colour) and two interior pattern sets (P and IP).
    ''' </summary>
    Public Structure FormInfo
        Public TNumberFormatLocal As String     '日付書式
        Public HHorizontalAlignment As Integer  '水平位置
        Public HVerticalAlignment As Integer    '垂直位置
        Public HWrapText As Boolean             '折り返して全体を表示
        Public HOrientation As Integer          '方向
        Public HAddIndent As Boolean            'セルー＞セル幅に合わせて縮小
        Public HIndentLevel As Integer          'インデント
        Public HShrinkToFit As Boolean          '縮小して全体を表示
        Public HMergeCells As Boolean           'セルを結合する
        Public Fname As String                  '書体
        Public FFontStyle As String             '書体の種類
        Public Fsize As Integer                 'サイズ
        Public FStrikethrough As Boolean        '取り消し線
        Public FSuperscript As Boolean          '上付き
        Public FSubscript As Boolean            '下付き
        Public FOutlineFont As Boolean          'アウトライン
        Public FShadow As Boolean               '影
        Public FUnderline As Integer            '下線
        Public FColorIndex As Integer           '文字色
        ''' <summary>
        ''' Down and up line styles are separate from the top and bottom edge styles that follow.
        ''' </summary>
        Public KDownLineStyle As Integer        '外枠_下線のスタイル
        Public KUpLineStyle As Integer          '外枠_上線のスタイル
        Public KTopLineStyle As Integer         '外枠_上罫線
        Public KTopWeight As Integer
        Public KTopColorIndex As Integer
        Public KBottomLineStyle As Integer      '外枠_下罫線
        Public KBottomWeight As Integer
        Public KBottomColorIndex As Integer
        Public KRightLineStyle As Integer       '外枠_右罫線
        Public KRightWeight As Integer
        Public KRightColorIndex As Integer
        Public KLeftLineStyle As Integer        '外枠_左罫線
        Public KLeftWeight As Integer
        Public KLeftColorIndex As Integer
        Public KVerticalLineStyle As Integer    '内側の罫線_縦線のスタイル
        Public KVerticalWeight As Integer
        Public KVerticalColorIndex As Integer
        Public KHorizontalLineStyle As Integer  '内側の罫線_横線のスタイル
        Public KHorizontalWeight As Integer
        Public KHorizontalColorIndex As Integer
        ''' <summary>
        ''' Interior pattern values come in two identical sets, P and IP, each made of colour,
        ''' pattern and pattern colour.
        ''' </summary>
        Public PColorIndex As Integer           'パタンの色
        Public PPattern As Integer              'パタン
        Public PPatternColorIndex As Integer    'パタンの陰影
        Public IPColorIndex As Integer           'パタンの色
        Public IPPattern As Integer              'パタン
        Public IPPatternColorIndex As Integer    'パタンの陰影

    End Structure

    ''' <summary>
    ''' The pattern count and list are separate fields, so ListCount must be updated whenever
    ''' PatternList is resized or filled.
    ''' </summary>
    Public Structure DPatternInfo
        Public ListCount As Integer
        Public PatternList As DPatternList()      '
    End Structure
    ''' <summary>
    ''' One colour, pattern and pattern colour triple per entry.
    ''' </summary>
    Public Structure DPatternList
        Public DColorIndex As Integer           'パタンの色
        Public DPattern As Integer              'パタン
        Public DPatternColorIndex As Integer    'パタンの陰影
    End Structure


    ''' <summary>
    ''' Every field is a String, including both timestamps and the execute marker, so comparing
    ''' times or testing that marker depends on the text format.
    ''' </summary>
    Public Structure MultiFileListInfo
        Public FileId As String              'ファイルID
        Public FilePath As String            'ファイル格納パス
        Public FileName As String            'ファイルタイトル
        Public FileFullPath As String        'ファイルフルパス
        Public SheetName As String           'シート名
        Public DispCells As String           '開始位置
        Public SearchData As String          '上部検索JSON定義
        Public TimeStamp As String           'タイムスタンプ
        Public ModefiedTimeStamp As String   'タイムスタンプ
        Public Execute As String             '実行対象管理
    End Structure

    'DragDrop作業保管用構造体
    Public Structure DragWorkInfo
        ''' <summary>
        ''' Holds one item while it is dragged: its axis, position, control, five sort IDs, format
        ''' and digit count.
        ''' </summary>
        Public DgJigen As String                '軸コメント
        Public DgJigenId As Integer             '項目ID
        Public DgJigenIndex As Integer          '軸位置Index
        ''' <summary>
        ''' Axis kind codes the row, column or D axis as an Integer.
        ''' </summary>
        Public DgJigenKind As Integer           '軸区分(行軸X1/列軸Y1/D軸Y2)
        Public DgJigenCtl As Integer            '項目制御
        Public DgSortId1 As Integer             'ソート制御1
        Public DgSortId2 As Integer             'ソート制御2
        Public DgSortId3 As Integer             'ソート制御3
        Public DgSortId4 As Integer             'ソート制御4
        Public DgSortId5 As Integer             'ソート制御5
        Public DgFormSet As FormInfo            '書式設定
        Public DgKetaSuu As Integer             '桁数
        Public DgItemFormat As CommonTypeDef.ItemFormatParam    ' アイテム書式情報
    End Structure

    '外部DBデータ取得情報
    Public Structure ExDBdataInfo
        ''' <summary>
        ''' Ex fields are request inputs. The Re fields further down hold the results.
        ''' </summary>
        Public ExMode As String
        Public ExServer As String
        Public ExDataBaseName As String
        Public ExTableName As String
        Public ExColumnName As String
        Public ExSortType As String
        Public ExSortField As String
        ''' <summary>
        ''' Start number and row count pick a slice of rows. For example, start 101 with count 50
        ''' gives rows 101 to 150 if numbering starts at 1.
        ''' </summary>
        Public ExStartNo As Integer
        Public ExRowCount As Integer
        Public ExLIKE As String
        Public ExWHERE As String
        Public ReErrCode As String
        Public ReReadCount As Integer
        Public ReRecordCount As Integer
        Public ReComment As String
        Public ReTitle As String
        Public ReData As String
        Public GetItem As String
        Public FilterItem As String
        Public SelectType As Integer
    End Structure

    '拡張マスタパータン情報
    Public Structure ExtMasterPatternInfo
        Public Id As String
        Public Title As String
        Public ServerName As String
        Public ServerType As String
        Public DataBaseName As String
        Public TableName As String
        Public SearchData As String
        Public TargetItem As String
        ''' <summary>
        ''' SelectItems is an ArrayList, a reference type, so copies of this structure share one
        ''' list.
        ''' </summary>
        Public SelectItems As ArrayList
        Public WhereItems As String
    End Structure

    ''' <summary>
    ''' Field description for a JOIN_SUM layout. The Src fields repeat the ID, type, external flag,
    ''' title and sum type for the source field, all as strings.
    ''' </summary>
    Public Structure JoinFieldInfo
        Public BgColor As String
        Public Id As String
        Public FieldType As String
        Public Enabled As String
        Public Sumtype As String
        Public Title As String
        Public Comment As String
        Public Format As String
        Public DefaultFormat As String
        Public SrcField As String
        Public SrcFieldType As String
        Public SrcExternal As String
        Public SrcTitle As String
        Public SrcSumtype As String
    End Structure

    '_____MultiInfo_____(L_Multi)
    Public Structure MultiInfo
        Public MDocName As String                  '対象複数名(MULTI定型ファイル)
        Public ClVersion As String
        Public FilePath As String
        Public FileName As String
        Public FileId As String
        Public Title As String
        Public Group As String
        Public Action As String
        Public ActionType As String
        Public ModifiedUser As String
        Public ModefiedTimeStamp As String
        Public FileListPublic As String
        Public Version As String
        Public ExceptionType As String
        ''' <summary>
        ''' FileList, SearchLink, JoinField and PostCalc are untyped ArrayLists. A structure added
        ''' to one is boxed, and reading it back with a cast gives a copy, so edits must be written
        ''' back to the list to stick.
        ''' </summary>
        Public FileList As ArrayList
        Public SearchLink As ArrayList
        Public layoutPageFile As String
        Public FreezePanes As String
        Public AutoRun As String
        Public JoinField As ArrayList   'JOIN_SUM型の構成項目
        Public PostCalc As ArrayList    'パータン名定義型のPost計算
        Public Saved As Boolean                     'セット済み
        Public ViewParam As ViewParamInfo           '出力情報
    End Structure

    ''' <summary>
    ''' All search link fields are strings, including Hidden and the ID fields.
    ''' </summary>
    Public Structure MultiSearchLinkInfo
        Public DataPattern As String
        Public FileId As String
        Public Hidden As String
        Public Id As String
        Public LinkId As String
        Public SearchId As String
        Public Title As String

        Public ItemId As String
        Public SearchNumber As String
        Public Comment As String
    End Structure

    'ダイアログ情報

    '_____PARAMinfo_____（L_Datalizer)
    Public Structure ParamInfo
        Public ParamId As String        '識別ID    'param1_1

        Public Id As String             'アイテム名 "Param1"
        Public ScriptName As String     'スクリプト名 "0"
    End Structure


    '_____PostCalcInfo_____(L_Datalizer)
    Public Structure PostCalcInfo
        Public Id As String          ' 識別ID "POST計算1"
        Public Ptn As String         ' ポイントパータン項目ID
        Public Calc As String        ' 計算方向        
        ''' <summary>
        ''' Param is an ArrayList, so copies of a PostCalcInfo share it.
        ''' </summary>
        Public Param As ArrayList    ' パラメータ
    End Structure

    ''' <summary>
    ''' Same count-and-array form as DPatternInfo: ListCount must be kept in step with PostList.
    ''' </summary>
    Public Structure PostExpressInfo       'POST計算情報
        Public ListCount As Integer                      'データ内容(リストメッセージの表)
        Public PostList As PostExpressList()            '
    End Structure

    ''' <summary>
    ''' One post calculation entry: an Integer ID, with names, formula, direction and script as
    ''' text.
    ''' </summary>
    Public Structure PostExpressList        'POST計算情報
        Public ListId As Integer             '項目ID
        Public ListName As String            '軸コメント
        Public ListUseJId As String          '利用軸項目
        Public ListShiki As String           '項目名
        Public ListCal As String             '計算方向
        Public ListScript As String          'スクリプト内容
    End Structure

    ''' <summary>
    ''' GroupCount and DrillList are separate fields, so the code that fills the list must also keep
    ''' the count.
    ''' </summary>
    Public Structure DrillGroupInfo
        Public GroupCount As Integer    '登録グループ数
        Public DrillList As DrillGroupList()    'グループリスト
    End Structure

    Public Structure DrillGroupList
        Public GroupName As String              'グループ名
        ''' <summary>
        ''' Group members and their IDs are single strings, not arrays.
        ''' </summary>
        Public GroupList As String              'グループリスト
        Public GroupListId As String            'グループリストID
    End Structure

    ' Sector用拡張条件参照情報
    Public Structure DrillThroughInfo
        ''' <summary>
        ''' Search mode is an Integer. Search, column, file, sheet and sort details are text, with
        ''' two Integer counts for join and list columns.
        ''' </summary>
        Public DthType As Integer               'Sector用拡張条件参照_検索処理モード
        Public DthSearch As String              'Sector用拡張条件参照_検索情報
        Public DthColumnList As String          'Sector用拡張条件参照_連結項目情報
        Public DthColumnJCnt As Integer         'Sector用拡張条件参照_JOIN項目Cnt
        Public DthColumnTCnt As Integer         'Sector用拡張条件参照_一覧表示項目情報用Cnt
        Public DthColumnName As String          'Sector用拡張条件参照_一覧表示項目情報
        Public DthFilePath As String          'Sector用拡張条件参照_キー取得元ファイルパス
        Public DthSheetName As String          'Sector用拡張条件参照_キー取得元シート名
        Public DthSortInfo As String           'Sector用拡張条件参照_ソート情報
    End Structure

    Public Structure SystemInfo
        Public Version As String            'SystemInfoバージョン
        Public InfoFile As String           'INFOファイル名称
        Public GetDataLow As Integer        '同時処理下限数値(未使用）
        Public GetDataLowDefault As Integer '処理数初期値（未使用）
        Public MDIListLow As Integer        'MDIデータリスト抽出上限数
        Public DBIListLow As Integer        'DBIデータリスト抽出上限数
        Public RetCount As Integer          '最大表示回数
        Public FormatLocal As String        '区切り文字(年月日の区切り)
        Public FontStyle As String          'フォント名
        ''' <summary>
        ''' The Office locale ID is an Integer but the OS locale ID is a String, unlike DispCtlInfo,
        ''' where both are Integers.
        ''' </summary>
        Public OfficeLcid As Integer        'MScalc　LcalID
        Public OSLcid As String             'EAScalc　LcalID
        Public DispLocal As String          '表示用区切り文字(文字コンソート等で利用)
        Public CondMaskSt As String         '抽出条件区切り文字(文字コード)[2007変換に伴い追加]
        Public CondDelmit As String         'マルチ表示時項目区切り文字[2007変換に伴い追加]
        Public RsTimeOut As Integer         'Timeout情報(診断用）
        Public RsTimeOutDefault As Integer  'Timeout標準(診断用)
        Public RsTimeOutRate As Integer     'Timeout標準(診断用)
        '
        Public DComp As Boolean             'ツール起動状態制御定数

        Public BookFormInfo As Integer      'Excel利用情報格納定数


    End Structure

    Public Structure ConditionFormatInfo
        Public FormatId As Integer          '書式ID
        Public FormatCell As String         '対象セル名
        Public FormatDataMain As String     '書式定義本体
        Public FormatDataSub As String      '書式定義補助
    End Structure

    Public Structure FormatUpDateData
        Public ItemName As String
        Public MasterName As String
        Public ItemKata As String
        Public itemid As Integer
    End Structure

    ''' <summary>
    ''' A count beside an unsized array of FormatUpDateData, in the same count-and-array form as the
    ''' other lists here.
    ''' </summary>
    Public Structure FormatUpDateInfo
        Public FormatUpCount As Integer
        Public FormatUpdate As FormatUpDateData()
    End Structure

    ''' <summary>
    ''' Key axis data: database and table names, item IDs and sort settings, then totals and a
    ''' string array of values.
    ''' </summary>
    Public Structure JigenKeyDataList       'キー軸項目項目情報
        Public DBname As String                     'DB名称
        Public TableName As String                  'テーブル名称
        Public JigenId As Integer                   '軸等項目ID
        '
        Public SearchId As String                   '検索項目ID
        Public RSLike As String                     'リスト指定
        Public SortId As Integer                    'ソートID
        Public Sort As Integer                      '並び順
        Public BigenLow As Integer                  '第４軸制御
        Public SizeLow As Integer                   '第４軸制御
        ''' <summary>
        ''' TotalSuu and DataSuu are separate counts, one for all data and one for the data handled.
        ''' </summary>
        Public TotalSuu As Integer                  '総データ数
        Public DataSuu As Integer                   '処理データ数
        Public DataList As String()                  'データリスト
    End Structure

    'ドラッグ&ドロップ用構造体
    Public Structure ItemFormatParam
        ''' <summary>
        ''' Item ID with background colour and format held as text. It is used by the drag record
        ''' and by the web format arrays.
        ''' </summary>
        Public Id As Integer                        ' 項目ID
        Public BgColor As String                    ' 背景色
        Public Format As String                     ' 文字書式
    End Structure

#Region "CL新仕様追加分"
    ''' <summary>
    ''' Enable and output type are Integer codes. HelpItems is an ArrayList shared by any copy of
    ''' this structure.
    ''' </summary>
    Public Structure HelpInfo
        Public Enable As Integer                'ヘルプ使用可否
        Public OutType As Integer               'ヘルプ連結タイプ
        Public HelpItems As ArrayList           'ヘルプ文字内容リスト
    End Structure
    Public Structure HelpItemInfo
        Public Id As String                'ヘルプID
        Public Url As String                'ヘルプURL
    End Structure

    ''' <summary>
    ''' The property, web and chart parts are embedded structures, so they are copied along with
    ''' this one.
    ''' </summary>
    Public Structure ViewParamInfo
        Public RunOutputMode As Integer                     ' 実行モード(1:Excel,2:PDF,3:Online)
        Public RunOutputType As Integer                     ' Webポータル実行形式(WebPortal)
        Public PropertyParam As PropertyParamInfo           ' プロパティ情報
        Public WebParam As WebParamInfo                     ' Web情報
        Public ChartParam As ChartParamInfo                 ' チャート情報
    End Structure

    'Web用書式情報
    Public Structure WebParamInfo
        ''' <summary>
        ''' Three format arrays, one each for the row, column and aggregation axes, each Nothing
        ''' until assigned.
        ''' </summary>
        Public RowFormat As ItemFormatParam()               ' 行軸書式
        Public ColFormat As ItemFormatParam()               ' 列軸書式
        Public SumFormat As ItemFormatParam()               ' 集計軸書式
    End Structure

    'プロパティされた
    Public Structure PropertyParamInfo
        ''' <summary>
        ''' Excel and PDF settings come in matching groups: run pattern ID, MDI template and DBI
        ''' template. PDF-only passwords, font and size fields follow.
        ''' </summary>
        Public ExcelFileType As String       'Excelファイル形式
        Public Comment As String             'コメント
        Public RemapPtn As String            '出力テンプレート再配置制御パータンID
        Public FormatFlag As Integer         '書式保持フラグ
        Public BgColorMode As Integer        'MDI背景色設定指定制御
        Public BgColorModeDBI As Integer     'DBI背景色設定指定制御
        Public DBISuppress As Integer        'DBIトータル行列抑制 ※Web用プロパティ
        Public ExcelRunPtnId As String       'Excel出力テンプレート
        Public ExcelMDITemplate As String    'Excel MDIテンプレート 「デフォルト」「なし」 or 入力されたパータンID(アイテム、並び順、条件）
        Public ExcelDBITemplate As String    'Excel データ一覧表テンプレート 「デフォルト」 or 入力されたパータンID(アイテム、並び順、条件）
        Public ExcelStyleRefMode As Integer  'Excel行列スタイル参照モード 0:既存とする 1:参照し展開条件とする
        Public PdfRunPtnId As String         'PDF出力テンプレート
        Public PdfMDITemplate As String      'PDF MDIテンプレート 「デフォルト」「なし」 or 入力されたパータンID(アイテム、並び順、条件）
        Public PdfDBITemplate As String      'PDF データ一覧表テンプレート 「デフォルト」 or 入力されたパータンID(アイテム、並び順、条件）
        Public PdfUpwd As String             'PDF文書を読み取りINFOパスワード
        Public PdfSpwd As String             'PDFアクセス許可情報パスワード
        ''' <summary>
        ''' Sizes and font settings are strings, so numeric comparisons need a parse.
        ''' </summary>
        Public PdfFontSize As String         'PDF基本フォントサイズ(DBI,MDI)
        Public PdfFontType As String         'PDFフォント種別(DBI,MDI)
        Public PdfMDIRowSize As String       '行軸幅[PDFサイズ情報] なるべく他と比較できる値で
        Public PdfMDIColSumSize As String    '列軸集計合計軸幅[PDFサイズ情報] なるべく他と比較できる値で
        Public PdfDBIStrSize As String       '文字列列幅[PDFサイズ情報] なるべく他と比較できる値で
        Public PdfDBINumSize As String       '数値列幅[PDFサイズ情報] なるべく他と比較できる値で
        Public PdfLeftTrim As Integer        'PDF空白行トリム制御
        Public DBILineNumber As Integer      'データ一覧NO表示制御
        Public BgColorTemplate As String     '背景色決定パータンID
        ''' <summary>
        ''' Alignment settings are Integer codes for row, column, aggregation, title, subtotal and
        ''' grand total cells.
        ''' </summary>
        Public MDIRowValign As Integer       'MDI行項目　縦軸軸内位置指定
        Public MDIRowAlign As Integer        'MDI行`項目　軸内位置指定
        Public MDIColAlign As Integer        'MDI列軸集計合計軸　軸内位置指定
        Public MDISumAlign As Integer        'MDI集計軸　軸内位置指定
        Public MDIRowTTLAlign As Integer     'MDI行　軸内位置指定
        Public MDIColTTLAlign As Integer     'MDI列軸集計合計軸　軸内位置指定
        Public MDISumTTLAlign As Integer     'MDI集計軸　軸内位置指定
        Public MDIRowTotalAlign As Integer   'MDI行軸集計合計軸　軸内位置指定
        Public MDIColTotalAlign As Integer   'MDI列軸集計合計軸　軸内位置指定
        Public MDIRowAllTotalAlign As Integer    'MDI行軸総合計軸　軸内位置指定
        Public MDIColAllTotalAlign As Integer    'MDI列軸総合計軸　軸内位置指定
        ''' <summary>
        ''' NullCode is text for empty data, separate from DispCtlInfo.NullDispReplace.
        ''' </summary>
        Public NullCode As String            'SchCalにてデータの無を表現するための文字列
        Public WindowFrame As Integer        'シートウィンドウ内の罫線を表示する
        Public DisplayTitle As Integer        'Excelシートに帳票名・情報を表示する
        Public DisplaySearch As Integer      '抽出条件を表示する
        Public DBILimitRow As Integer       'DBI枠内データ件数　（要素①を統合）
        Public MDIGrpSuppMode As Integer     'ドリル時グループ編集制御 0:制御なし 1:抑止
    End Structure

    'Chart設定
    Public Structure ChartParamInfo
        ''' <summary>
        ''' Display count and creation count are separate Integers beside the unsized ChartProperty
        ''' array. CHART_MAX is 100.
        ''' </summary>
        Public ChartBlock As Integer                  'チャート表示数
        Public ChartBlockSize As Integer                  'チャート作成数
        Public ChartProperty As ChartPropertyParam()  'チャート情報
    End Structure

    'Chart設定
    Public Structure ChartPropertyParam
        ''' <summary>
        ''' Width, height, axes and fixed fields are strings. Sort, total, formats and fixed count
        ''' are Integers.
        ''' </summary>
        Public ChartPath As String          'チャートパス　一般化後に検討
        Public Title As String          'チャートタイトル
        Public Width As String          'チャート幅
        Public Height As String          'チャート高さ
        Public Categories As String          'カテゴリー軸
        Public Series As String          '系列
        Public Fixed As String          '固定列・行
        Public Sort As Integer           'ソート
        Public EnableTotal As Integer       '合計値を含む
        Public CategoriesFormat As Integer           '表示形式
        Public SeriesFormat As Integer           '表示形式
        Public DataFormat As Integer           '表示形式
        Public FixedCount As Integer           '固定値数量
        ''' <summary>
        ''' ChartCondition array for each chart. CHART_CONDITION_MAX is 5.
        ''' </summary>
        Public ChartCondition As ChartConditionParam()  '表示データ
    End Structure

    'Chart Condition設定
    Public Structure ChartConditionParam
        Public Id As String                   '内容項目　単位算出等様化内容
        Public Evaluation As String           '判定項目　算出等内容判断後表示・非表示項目
        Public Data As String           '判定項目用データ　
    End Structure

    'MDI空白行削除利用情報
    Public Structure PDF
        ''' <summary>
        ''' Blank row removal entry for MDI output, with the same ID, evaluation and data fields as
        ''' ChartConditionParam.
        ''' </summary>
        Public Id As String          ' 識別ID
        Public Evaluation As String     ' 採用条件項目
        Public Data As String           '採用データ
    End Structure

#End Region

End Class
