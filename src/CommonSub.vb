' Holds the state that the add-in shares across its features in one object: login and user
' results, server and timeout settings, per-feature restriction strings with their auth types,
' drill and run-sheet state, numbered input and output parameter slots, and guide lists. The
' constructor first keeps the AddinDatalizerClass reference and then calls CommonSubInit, so
' anything CommonSubInit assigns replaces the defaults declared on the fields. Nearly all members
' are private fields exposed through Public properties that read and write the field directly,
' with no checks or conversion. Callers therefore pass data along by setting a property in one
' step and reading it back in a later one. ArrayList and array properties hand out the stored
' object itself, so a change made through what a getter returned is seen by every other reader.
#Region "Imports 参照"
Imports System
Imports System.Runtime.InteropServices
Imports System.Collections

#End Region
Partial Public Class CommonSub
    Implements IDisposable

#Region "内部モジュール変数定義"
    ''' <summary>
    ''' Integer state fields here start at 0 and string fields at "", so code that reads them before
    ''' login or initialization gets those defaults rather than Nothing or an exception.
    ''' </summary>
    Private cmLoginStatus As Integer = 0 ' ログインの成否
    ''' <summary>
    ''' This Integer flag is kept apart from the Boolean cmIsAdministrators declared further down;
    ''' neither property writes the other, so setting IsAdmin leaves IsAdministrators unchanged and
    ''' the reverse.
    ''' </summary>
    Private cmIsAdmin As Integer = 0 ' 管理者か？
    ''' <summary>
    ''' Stored as a single String, not a collection, so any splitting into separate entries is left
    ''' to the code that reads LocaleList.
    ''' </summary>
    Private cmLocaleList As String = "" ' 使用言語一覧
    ''' <summary>
    ''' Like the other list fields, this starts as "" and stays a plain string until a caller
    ''' assigns it through LoginGroupList.
    ''' </summary>
    Private cmLoginGroupList As String = "" ' ログインユーザーの所属グループ一覧
    Private cmLoginGroupCommentList As String = "" ' 所属グループコメント一覧
    Private cmUserComment As String = "" ' ユーザーコメント
    ''' <summary>
    ''' Separate from cmLoginGroupList; the two are set through different properties and nothing
    ''' here keeps them in step.
    ''' </summary>
    Private cmGroupNameList As String = "" ' 所属ユーザーグループ名称一覧
    ''' <summary>
    ''' Holds whatever text a caller stores through LoginMessage; the class does not build or format
    ''' it.
    ''' </summary>
    Private cmLoginMessage As String = "" ' ログインメッセージ
    ''' <summary>
    ''' Kept together with cmPassWord and returned exactly as assigned; the class does no encoding
    ''' or transformation.
    ''' </summary>
    Private cmPassUserID As String = "" ' パス用USERID 
    ''' <summary>
    ''' Read and written only through the PassWord property; the value read back is the exact string
    ''' last stored.
    ''' </summary>
    Private cmPassWord As String = "" ' パス用パスワード
    ''' <summary>
    ''' Integer kind code that is stored and returned as given; no values are checked against a
    ''' range here.
    ''' </summary>
    Private cmPasswordCtl As Integer = 0 ' パスワード種別
    ''' <summary>
    ''' This is the one setting in the group that starts at 1 rather than 0, so a reader that runs
    ''' before anything assigns IeProxy sees 1.
    ''' </summary>
    Private cmIeProxy As Integer = 1 ' IEプロキシ設定

    ''' <summary>
    ''' Starts as "" and holds only what a caller assigns through MeIPAddress; nothing here reads
    ''' the address from the machine.
    ''' </summary>
    Private cmMeIPAddress As String = "" ' IPアドレス
    Private cmApiUseVersion As String = "" ' API使用バージョン
    ''' <summary>
    ''' Kept as a String while cmRSstatus next to it is an Integer, so the two statuses are compared
    ''' and set in different ways.
    ''' </summary>
    Private cmEAstatus As String = "" ' 連携ファイルステータス
    Private cmRSstatus As Integer = 0 ' リアルタイムサーバー状況
    ''' <summary>
    ''' Both timeout values start at 0 and are stored as given; no unit is applied and no lower
    ''' bound is enforced here.
    ''' </summary>
    Private cmConnectTimeoutP As Integer = 0 ' サーバーへの接続タイムアウト時間
    Private cmServerTimeout As Integer = 0 ' サーバータイムアウト制限時間

#Region "ネットワークエラーにより追加"
    ''' <summary>
    ''' Separate from cmLoginMessage, so a network error text set here does not overwrite the login
    ''' message.
    ''' </summary>
    Private cmNetworkMessage As String = ""
#End Region


#Region "使用メニュー機能制限情報一覧"
    ''' <summary>
    ''' Each restricted feature below uses a pair of fields: a String and an Integer with the
    ''' _authType suffix. The pair is written through two separate properties, so a caller that
    ''' changes one must also set the other to keep them consistent.
    ''' </summary>
    Private cmImpossibleLayout As String = ""
    Private cmImpossibleLayout_authType As Integer = 0
    Private cmImpossibleDrillDown As String = ""
    Private cmImpossibleDrillDown_authType As Integer = 0
    Private cmImpossibleDrillThrogh As String = ""
    Private cmImpossibleDrillThrogh_authType As Integer = 0
    Private cmImpossiblePostCalc As String = ""
    Private cmImpossiblePostCalc_authType As Integer = 0
    Private cmImpossibleFormat As String = ""
    Private cmImpossibleFormat_authType As Integer = 0
    Private cmImpossibleSearch As String = ""
    Private cmImpossibleSearch_authType As Integer = 0
    Private cmImpossibleFillter As String = ""
    Private cmImpossibleFillter_authType As Integer = 0
    Private cmImpossibleDrillPattern As String = ""
    Private cmImpossibleDrillPattern_authType As Integer = 0
    Private cmImpossibleSearchInput As String = ""
    Private cmImpossibleSearchInput_authType As Integer = 0
    Private cmImpossibleSearchSelect As String = ""
    Private cmImpossibleSearchSelect_authType As Integer = 0
    Private cmImpossibleNewFile As String = ""
    Private cmImpossibleNewFile_authType As Integer = 0
    Private cmImpossibleDirMainteGroup As String = ""
    Private cmImpossibleDirMainteGroup_authType As Integer = 0
    Private cmImpossibleColumnChange As String = ""
    Private cmImpossibleColumnChange_authType As Integer = 0
    ''' <summary>
    ''' The PDF and web output restrictions follow the same String plus _authType pattern as the
    ''' other features and start out as "" and 0.
    ''' </summary>
    Private cmImpossiblePdfOutput As String = ""
    Private cmImpossiblePdfOutput_authType As Integer = 0
    Private cmImpossibleWebOutput As String = ""
    Private cmImpossibleWebOutput_authType As Integer = 0
#End Region

    Private cmComDataList As String = "" ' データビューリスト
    Private cmComGroupList As String = "" ' グループビューリスト
    ''' <summary>
    ''' Integer switch stored beside the column and row delete lists; its setter does not touch
    ''' either list.
    ''' </summary>
    Private cmSpcDelId As Integer = 0 ' スペース切替
    ''' <summary>
    ''' The row counterpart cmRowSpcDelList is exposed through RowSpcDelList, which is declared
    ''' further down, away from ColSpcDelList.
    ''' </summary>
    Private cmColSpcDelList As String = "" ' 列削除リスト
    Private cmRowSpcDelList As String = "" ' 行削除リスト
    ''' <summary>
    ''' These four arrays are declared without a size or New, so they are Nothing until a caller
    ''' assigns one; reading Length or an element first throws a NullReferenceException.
    ''' </summary>
    Private cmSortMarkCode() As String ' ソート項目の一時退避
    Private cmDispMarkCode() As String ' 表示／非表示項目の一時退避
    Private cmSuppMarkCode() As String ' 中略項目の一時退避
    Private cmTotalMarkCode() As String ' 合計項目の一時退避
    ''' <summary>
    ''' The list and the data string are separate fields, and setting CalcList leaves CalcStrData as
    ''' it was.
    ''' </summary>
    Private cmCalcList As String = "" ' 演算項目リスト
    Private cmCalcStrData As String = "" ' 演算項目データ
    Private cmVersionList As String = "" ' 履歴データリスト
    ''' <summary>
    ''' Six input slots: the first four are Integer and the last two String. The output slots below
    ''' mirror this layout, so InpPara5 and OutPara5 are both strings.
    ''' </summary>
    Private cmInpPara1 As Integer = 0 ' パラメーター1(入力)
    Private cmInpPara2 As Integer = 0 ' パラメーター2(入力)
    Private cmInpPara3 As Integer = 0 ' パラメーター3(入力)
    Private cmInpPara4 As Integer = 0 ' パラメーター4(入力)
    Private cmInpPara5 As String = "" ' パラメーター5(入力)
    Private cmInpPara6 As String = "" ' パラメーター6(入力)

    ''' <summary>
    ''' Output slots are distinct fields from the input slots; writing OutPara1 never changes
    ''' InpPara1.
    ''' </summary>
    Private cmOutPara1 As Integer = 0 ' パラメーター1(出力)
    Private cmOutPara2 As Integer = 0 ' パラメーター2(出力)
    Private cmOutPara3 As Integer = 0 ' パラメーター3(出力)
    Private cmOutPara4 As Integer = 0 ' パラメーター4(出力)
    Private cmOutPara5 As String = "" ' パラメーター5(出力)
    Private cmOutPara6 As String = "" ' パラメーター6(出力)

    ''' <summary>
    ''' Holds only a name that a caller assigns; the class does not create or check the file.
    ''' </summary>
    Private cmCsvFileName As String = "" ' CSV出力ファイル名
    Private cmDrlistpara As Integer = 0 ' ドリルパラメーター
    ''' <summary>
    ''' Like the mark-code arrays, this is Nothing until Drjigenid is assigned.
    ''' </summary>
    Private cmDrjigenid() As String ' ディメンジョンID
    ''' <summary>
    ''' The index, return ID and item ID below are independent integers that each start at 0.
    ''' </summary>
    Private cmDrDispIndex As Integer = 0 ' 表示項目インデックス値
    Private cmDrRetuenId As Integer = 0 ' 戻り値ID
    Private cmDrItemId As Integer = 0 ' 抽出項目選択フレーム選択項目ID

    ''' <summary>
    ''' The inline comment lists the states 0 to 3, but the MultiRunMode setter accepts any Integer,
    ''' so keeping the value in that range is left to callers.
    ''' </summary>
    Private cmMultiRunMode As Integer = 0 ' 複数結果ファイル出力状態 0:初期 1:リセット 2:選択中 3:結果作成
    ''' <summary>
    ''' Created with New when the object is built, so RunSheetName and RunSheetCtl return a usable
    ''' empty list until a caller replaces it.
    ''' </summary>
    Private cmRunSheetName As New ArrayList ' 選択したシートアドレス
    ''' <summary>
    ''' Separate from cmRunSheetName; nothing here keeps the two lists the same length, so code that
    ''' pairs entries by index must maintain that itself.
    ''' </summary>
    Private cmRunSheetCtl As New ArrayList ' 選択状態
    ''' <summary>
    ''' Integer preview state and its condition string are set through separate properties.
    ''' </summary>
    Private cmPreviewRun As Integer = 0 ' プレビュー状況
    Private cmPreviewRunCond As String = "" ' プレビュー条件状況
    Private cmDefaultSheetName As String = "" ' システム指定対象コマンドボタンシート名
    ''' <summary>
    ''' Per its inline comment, 0 means not yet kept and 1 means kept; the setter does not restrict
    ''' the value to those two.
    ''' </summary>
    Private cmRunSheetUpdate As Integer = 0 ' 結果キープ状態(0:未 1:済)
    ''' <summary>
    ''' Per its inline comment, 0 means no table link data and 1 means present, starting at 0.
    ''' </summary>
    Private cmTableLinkFlag As Integer = 0 ' テーブル連携データ有無(0:なし 1:あり)

    ''' <summary>
    ''' Screen height and width start at 0 and are filled only by whatever assigns the PrimaryScreen
    ''' properties.
    ''' </summary>
    Private cmPrimaryScreenHeight As Integer = 0 ' 解像度(高さ)
    Private cmPrimaryScreenWidth As Integer = 0 ' 解像度(幅)
    ''' <summary>
    ''' The three mask integers are independent, and the last two are exposed under names ending in
    ''' Pro and ProDisp rather than their field names.
    ''' </summary>
    Private cmJoinFieldPostCalcMask As Integer = 0 ' マスク処理
    Private cmSearchCondtionMask As Integer = 0 ' マスク処理
    Private cmSearchCondtionMaskDisp As Integer = 0 ' デフォルトマスク処理
    ''' <summary>
    ''' Boolean, unlike the Integer cmIsAdmin above.
    ''' </summary>
    Private cmIsAdministrators As Boolean = False ' 管理者か？
    Private cmDatalizerServerEdition As Integer = 0 ' データライザーサーバー種別

    ''' <summary>
    ''' Row and column limits start at 0; a caller that compares against them before they are set
    ''' would see a limit of 0.
    ''' </summary>
    Private cmRowCountMax As Integer = 0 ' 処理可能行数
    Private cmColumnCountMax As Integer = 0 ' 処理可能列数
    ''' <summary>
    ''' Holds the text to show for null values, starting as "".
    ''' </summary>
    Private cmNullDispData As String = "" ' ヌル表示データ
    Private cmMdiCancelData As String = "" ' キャンセルデータ
    ''' <summary>
    ''' Set through MdiCancelId, separately from the cancel data in cmMdiCancelData.
    ''' </summary>
    Private cmMdiCancelId As Integer = 0 ' キャンセルデータを使用するID

    ''' <summary>
    ''' Integer flag starting at 0.
    ''' </summary>
    Private cmSummryRequest As Integer = 0 ' サマリーの必要有無
    ''' <summary>
    ''' Single string as stored through DisabledParam; any splitting into parts happens in the
    ''' caller.
    ''' </summary>
    Private cmDisabledParam As String = "" ' 複数の場合の、DBデータ

    ''' <summary>
    ''' The job status is a String and the file type an Integer, each set on its own.
    ''' </summary>
    Private cmLinkFileJobStatus As String = "" ' 連携ファイルジョブ状態
    Private cmLinkFileType As Integer = 0 ' ファイル種別

    Private cmNickName As String = "" ' ユーザニックネーム

#Region "グループガイド表示"
    'ガイド表示用関連データ    2013/01/06
    Private cmSqlFunctionCategoryIdList As New ArrayList '   関数IDリスト            2013/01/06
    ''' <summary>
    ''' Each guide list is created with New at construction, so it is empty, not Nothing, until a
    ''' caller adds entries or replaces the list.
    ''' </summary>
    Private cmSqlFunctionList As New ArrayList '            関数リスト              2013/01/06
    Private cmGuideDataCategoryIdList As New ArrayList '    データ分類IDリスト      2013/01/06
    Private cmGuideFormatList As New ArrayList '            書式リスト              2013/01/06
    ''' <summary>
    ''' The PDF MDI list and PDF DBI list below are separate ArrayLists with separate properties.
    ''' </summary>
    Private cmGuidePtnPdfMdiList As New ArrayList '         PDF設定パターンリスト   2013/01/06
    Private cmGuidePtnPdfDbiList As New ArrayList '         PDF設定デフォルトリスト 2013/01/06
    Private cmGuidePtnExcelList As New ArrayList '          Excel設定パターンリスト 2013/01/06
    Private cmGuidePtnPdfFontList As New ArrayList '        PDFフォントリスト       2013/01/06
    Private cmGuidePtnRemapList As New ArrayList '          再配置パターンリスト    2013/01/06
    Private cmGuidePtnBgColorList As New ArrayList '        背景パターンリスト      2013/01/06
    ''' <summary>
    ''' The two default-format lists below start empty at construction like the other guide lists.
    ''' </summary>
    Private cmGuideTypeDefaultFormatList As New ArrayList ' データ型デフォルトの書式リスト  2013/01/15
    Private cmGuideCalcDefaultFormatList As New ArrayList ' 演算項目デフォルトの書式リスト  2013/01/15
#End Region


#Region "WEBRunボタン追加 20130427."
    ''' <summary>
    ''' The three Web run fields are strings starting as "", including the output type value.
    ''' </summary>
    Private cmWebRunParamXml As String = "" 'Webランボタンのパラメーター
    Private cmWebRunFileName As String = "" 'Webランボタンの抽出結果をローカルPCに出力する際の元ファイル名
    Private cmWebRunOutType As String = ""  'WebランボタンのEXCEL出力指示
#End Region

    ''' <summary>
    ''' Assigned only in the constructor in this code, before CommonSubInit runs.
    ''' </summary>
    Private AppClass As AddinDatalizerClass ' addin base app

    Private sysinfo As CommonTypeDef.SystemInfo ' システム情報保存用

    ''' <summary>
    ''' Starts as "" and is changed only by code that assigns it directly.
    ''' </summary>
    Private EaServerInfo As String = ""
    ''' <summary>
    ''' Created with the object and bound to the Datalizer.Strings resources in the executing
    ''' assembly; string lookups through it resolve against that base name and the current UI
    ''' culture.
    ''' </summary>
    Private Rcmgr As System.Resources.ResourceManager = New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly)


    ''' <summary>
    ''' Two-column table with 57 rows: column 0 is a "#RRGGBB" string and column 1 a two-digit code,
    ''' so TPATTERN(0, 0) is "#000000" and TPATTERN(0, 1) is "01", and GetUpperBound(0) is 56. The
    ''' last row pairs "" with "0". Some colours occur twice with different codes, for example
    ''' "#000080" with "11" and again with "25", so a search that starts at row 0 and stops at the
    ''' first match returns "11".
    ''' </summary>
    Private TPATTERN(,) As String = { _
                {"#000000", "01"}, {"#993300", "53"}, _
                {"#333300", "52"}, {"#003300", "51"}, _
                {"#003366", "49"}, {"#000080", "11"}, _
                {"#333399", "55"}, {"#333333", "56"}, _
                {"#800000", "09"}, {"#FF6600", "46"}, _
                {"#808000", "12"}, {"#008000", "10"}, _
                {"#008080", "14"}, {"#0000FF", "05"}, _
                {"#666699", "47"}, {"#808080", "16"}, _
                {"#FF0000", "03"}, {"#FF9900", "45"}, _
                {"#99CC00", "43"}, {"#339966", "50"}, _
                {"#33CCCC", "42"}, {"#3366FF", "41"}, _
                {"#800080", "13"}, {"#969696", "48"}, _
                {"#FF00FF", "07"}, {"#FFCC00", "44"}, _
                {"#FFFF00", "06"}, {"#00FF00", "04"}, _
                {"#00FFFF", "08"}, {"#00CCFF", "33"}, _
                {"#993366", "54"}, {"#C0C0C0", "15"}, _
                {"#FF99CC", "38"}, {"#FFCC99", "40"}, _
                {"#FFFF99", "36"}, {"#CCFFCC", "35"}, _
                {"#CCFFFF", "34"}, {"#99CCFF", "37"}, _
                {"#CC99FF", "39"}, {"#FFFFFF", "02"}, _
                {"#9999FF", "17"}, {"#993378", "18"}, _
                {"#FFFFCC", "19"}, {"#CCFFFF", "20"}, _
                {"#660066", "21"}, {"#FF8080", "22"}, _
                {"#0066CC", "23"}, {"#CCCCFF", "24"}, _
                {"#000080", "25"}, {"#FF00FF", "26"}, _
                {"#FFFF00", "27"}, {"#00FFFF", "28"}, _
                {"#800080", "29"}, {"#800000", "30"}, _
                {"#008080", "31"}, {"#0000FF", "32"}, _
                                            {"", "0"}}

    ''' <summary>
    ''' Holds a Form reference, Nothing until something assigns it.
    ''' </summary>
    Private UpDatefrm As System.Windows.Forms.Form ' 更新フォーム

    'メニュー選択時のcsv出力のため2011/09/30
    Private WithEvents AxWebBrowser1 As AxSHDocVw.AxWebBrowser

    '高速化
    'FormUpdateEx系の処理用
    Private formInfoDef     As System.Collections.ArrayList
    ''' <summary>
    ''' formInfoDef and formInfo are declared without New, so they stay Nothing until assigned.
    ''' </summary>
    Private formInfo        As System.Collections.ArrayList
    ''' <summary>
    ''' Boolean that starts as False.
    ''' </summary>
    Private oldstsbar       As Boolean
    ''' <summary>
    ''' These constants match the names of Excel's worksheet menu bar and standard toolbar in its
    ''' CommandBars collection.
    ''' </summary>
    Private Const ExcelMenu As String = "Worksheet Menu Bar"     ' ワークシートメニューバー
    Private Const ExcelTool As String = "Standard"      ' 標準ツールバー
    'エクセル操作
    Private ExcelMenuSaveList As New System.Collections.ArrayList
    ''' <summary>
    ''' The save lists for the menu bar and toolbar are created empty at construction and are kept
    ''' separate from the print lists below.
    ''' </summary>
    Private ExcelToolSaveList As New System.Collections.ArrayList
    'エクセル印刷
    Private ExcelMenuPrintList As New System.Collections.ArrayList
    ''' <summary>
    ''' Kept separate from ExcelToolSaveList, so entries added here do not appear in the save lists.
    ''' </summary>
    Private ExcelToolPrintList As New System.Collections.ArrayList
    ''' <summary>
    ''' Created empty at construction, like the Excel menu and toolbar lists.
    ''' </summary>
    Private CusTomList As New System.Collections.ArrayList

    '検索条件からの文字列を選択した
    Private CondMaskList As New System.Collections.ArrayList

    'ローカル
    Dim filename As String = ""
    ''' <summary>
    ''' Declared with Dim at class level, so filename and filefullpath are private instance fields
    ''' that start as "".
    ''' </summary>
    Dim filefullpath As String = ""
    ''' <summary>
    ''' Boolean starting as False.
    ''' </summary>
    Private PdfDispBusySave As Boolean

#End Region

#Region "内部モジュール処理"

    ''' <summary>
    ''' Needs the AddinDatalizerClass instance.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        ' Stored before CommonSubInit is called, so the initializer can already use AppClass.
        AppClass = app
        ' Runs after all field initializers, so anything it assigns replaces the defaults declared
        ' above.
        CommonSubInit() ' 初期化
    End Sub

#Region "内部モジュールプロパティ等"

    ''' <summary>
    ''' Plain pass-through: any Integer is stored and read back unchanged, with no check on what
    ''' counts as success.
    ''' </summary>
    Public Property LoginStatus() As Integer
        Get
            Return cmLoginStatus
        End Get
        Set(ByVal Value As Integer)
            cmLoginStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes only cmIsAdmin; IsAdministrators is not updated.
    ''' </summary>
    Public Property IsAdmin() As Integer
        Get
            Return cmIsAdmin
        End Get
        Set(ByVal Value As Integer)
            cmIsAdmin = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the string exactly as stored; an unset value is "".
    ''' </summary>
    Public Property LocaleList() As String
        Get
            Return cmLocaleList
        End Get
        Set(ByVal Value As String)
            cmLocaleList = Value
        End Set
    End Property

    ''' <summary>
    ''' Getter and setter work only on cmLoginGroupList; the comment and name lists are set on their
    ''' own.
    ''' </summary>
    Public Property LoginGroupList() As String
        Get
            Return cmLoginGroupList
        End Get
        Set(ByVal Value As String)
            cmLoginGroupList = Value
        End Set
    End Property

    Public Property LoginGroupCommentList() As String
        Get
            Return cmLoginGroupCommentList
        End Get
        Set(ByVal Value As String)
            cmLoginGroupCommentList = Value
        End Set
    End Property

    Public Property UserComment() As String
        Get
            Return cmUserComment
        End Get
        Set(ByVal Value As String)
            cmUserComment = Value
        End Set
    End Property

    Public Property GroupNameList() As String
        Get
            Return cmGroupNameList
        End Get
        Set(ByVal Value As String)
            cmGroupNameList = Value
        End Set
    End Property

    ''' <summary>
    ''' LoginMessage and NetworkMessage are independent, so a caller showing both must read each
    ''' one.
    ''' </summary>
    Public Property LoginMessage() As String
        Get
            Return cmLoginMessage
        End Get
        Set(ByVal Value As String)
            cmLoginMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' No validation or trimming; a Nothing assigned here is returned as Nothing.
    ''' </summary>
    Public Property PassUserID() As String
        Get
            Return cmPassUserID
        End Get
        Set(ByVal Value As String)
            cmPassUserID = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the exact string last stored, with no encoding or transformation.
    ''' </summary>
    Public Property PassWord() As String
        Get
            Return cmPassWord
        End Get
        Set(ByVal Value As String)
            cmPassWord = Value
        End Set
    End Property

    Public Property PasswordCtl() As Integer
        Get
            Return cmPasswordCtl
        End Get
        Set(ByVal Value As Integer)
            cmPasswordCtl = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns 1 until a caller assigns another value, because its field starts at 1.
    ''' </summary>
    Public Property IeProxy() As Integer
        Get
            Return cmIeProxy
        End Get
        Set(ByVal Value As Integer)
            cmIeProxy = Value
        End Set
    End Property


    Public Property MeIPAddress() As String
        Get
            Return cmMeIPAddress
        End Get
        Set(ByVal Value As String)
            cmMeIPAddress = Value
        End Set
    End Property

    Public Property ApiUseVersion() As String
        Get
            Return cmApiUseVersion
        End Get
        Set(ByVal Value As String)
            cmApiUseVersion = Value
        End Set
    End Property

    Public Property EAstatus() As String
        Get
            Return cmEAstatus
        End Get
        Set(ByVal Value As String)
            cmEAstatus = Value
        End Set
    End Property

    Public Property RSstatus() As Integer
        Get
            Return cmRSstatus
        End Get
        Set(ByVal Value As Integer)
            cmRSstatus = Value
        End Set
    End Property

    Public Property ConnectTimeoutP() As Integer
        Get
            Return cmConnectTimeoutP
        End Get
        Set(ByVal Value As Integer)
            cmConnectTimeoutP = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; zero or negative values are accepted and nothing here applies them to a
    ''' connection.
    ''' </summary>
    Public Property ServerTimeout() As Integer
        Get
            Return cmServerTimeout
        End Get
        Set(ByVal Value As Integer)
            cmServerTimeout = Value
        End Set
    End Property

#Region "ネットワークエラーによる追加"
    Public Property NetworkMessage() As String
        Get
            Return cmNetworkMessage
        End Get
        Set(ByVal Value As String)
            cmNetworkMessage = Value
        End Set
    End Property
#End Region


#Region "使用メニュー機能制限プロパティ等"
    ''' <summary>
    ''' Paired with ImpossibleLayout_authType; setting one leaves the other as it was.
    ''' </summary>
    Public Property ImpossibleLayout() As String
        Get
            Return cmImpossibleLayout
        End Get
        Set(ByVal Value As String)
            cmImpossibleLayout = Value
        End Set
    End Property

    ''' <summary>
    ''' Any Integer is accepted; the class does not interpret the auth type.
    ''' </summary>
    Public Property ImpossibleLayout_authType() As Integer
        Get
            Return cmImpossibleLayout_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleLayout_authType = Value
        End Set
    End Property

    Public Property ImpossibleDrillDown() As String
        Get
            Return cmImpossibleDrillDown
        End Get
        Set(ByVal Value As String)
            cmImpossibleDrillDown = Value
        End Set
    End Property
    Public Property ImpossibleDrillDown_authType() As Integer
        Get
            Return cmImpossibleDrillDown_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleDrillDown_authType = Value
        End Set
    End Property
    Public Property ImpossibleDrillThrogh() As String
        Get
            Return cmImpossibleDrillThrogh
        End Get
        Set(ByVal Value As String)
            cmImpossibleDrillThrogh = Value
        End Set
    End Property
    Public Property ImpossibleDrillThrogh_authType() As Integer
        Get
            Return cmImpossibleDrillThrogh_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleDrillThrogh_authType = Value
        End Set
    End Property
    Public Property ImpossiblePostCalc() As String
        Get
            Return cmImpossiblePostCalc
        End Get
        Set(ByVal Value As String)
            cmImpossiblePostCalc = Value
        End Set
    End Property
    Public Property ImpossiblePostCalc_authType() As Integer
        Get
            Return cmImpossiblePostCalc_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossiblePostCalc_authType = Value
        End Set
    End Property
    Public Property ImpossibleFormat() As String
        Get
            Return cmImpossibleFormat
        End Get
        Set(ByVal Value As String)
            cmImpossibleFormat = Value
        End Set
    End Property
    Public Property ImpossibleFormat_authType() As Integer
        Get
            Return cmImpossibleFormat_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleFormat_authType = Value
        End Set
    End Property

    ''' <summary>
    ''' Search restrictions are split across three pairs, ImpossibleSearch, ImpossibleSearchInput
    ''' and ImpossibleSearchSelect, each read and written on its own.
    ''' </summary>
    Public Property ImpossibleSearch() As String
        Get
            Return cmImpossibleSearch
        End Get
        Set(ByVal Value As String)
            cmImpossibleSearch = Value
        End Set
    End Property

    Public Property ImpossibleSearch_authType() As Integer
        Get
            Return cmImpossibleSearch_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleSearch_authType = Value
        End Set
    End Property


    Public Property ImpossibleFillter() As String
        Get
            Return cmImpossibleFillter
        End Get
        Set(ByVal Value As String)
            cmImpossibleFillter = Value
        End Set
    End Property

    Public Property ImpossibleFillter_authType() As Integer
        Get
            Return cmImpossibleFillter_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleFillter_authType = Value
        End Set
    End Property


    Public Property ImpossibleDrillPattern() As String
        Get
            Return cmImpossibleDrillPattern
        End Get
        Set(ByVal Value As String)
            cmImpossibleDrillPattern = Value
        End Set
    End Property

    Public Property ImpossibleDrillPattern_authType() As Integer
        Get
            Return cmImpossibleDrillPattern_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleDrillPattern_authType = Value
        End Set
    End Property


    Public Property ImpossibleSearchInput() As String
        Get
            Return cmImpossibleSearchInput
        End Get
        Set(ByVal Value As String)
            cmImpossibleSearchInput = Value
        End Set
    End Property

    Public Property ImpossibleSearchInput_authType() As Integer
        Get
            Return cmImpossibleSearchInput_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleSearchInput_authType = Value
        End Set
    End Property

    Public Property ImpossibleSearchSelect() As String
        Get
            Return cmImpossibleSearchSelect
        End Get
        Set(ByVal Value As String)
            cmImpossibleSearchSelect = Value
        End Set
    End Property


    Public Property ImpossibleSearchSelect_authType() As Integer
        Get
            Return cmImpossibleSearchSelect_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleSearchSelect_authType = Value
        End Set
    End Property


    Public Property ImpossibleNewFile() As String
        Get
            Return cmImpossibleNewFile
        End Get
        Set(ByVal Value As String)
            cmImpossibleNewFile = Value
        End Set
    End Property


    Public Property ImpossibleNewFile_authType() As Integer
        Get
            Return cmImpossibleNewFile_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleNewFile_authType = Value
        End Set
    End Property


    Public Property ImpossibleDirMainteGroup() As String
        Get
            Return cmImpossibleDirMainteGroup
        End Get
        Set(ByVal Value As String)
            cmImpossibleDirMainteGroup = Value
        End Set
    End Property


    Public Property ImpossibleDirMainteGroup_authType() As Integer
        Get
            Return cmImpossibleDirMainteGroup_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleDirMainteGroup_authType = Value
        End Set
    End Property

    Public Property ImpossibleColumnChange() As String
        Get
            Return cmImpossibleColumnChange
        End Get
        Set(ByVal Value As String)
            cmImpossibleColumnChange = Value
        End Set
    End Property
    Public Property ImpossibleColumnChange_authType() As Integer
        Get
            Return cmImpossibleColumnChange_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleColumnChange_authType = Value
        End Set
    End Property

    ''' <summary>
    ''' Paired with ImpossiblePdfOutput_authType in the same way as the other restriction
    ''' properties.
    ''' </summary>
    Public Property ImpossiblePdfOutput() As String
        Get
            Return cmImpossiblePdfOutput
        End Get
        Set(ByVal Value As String)
            cmImpossiblePdfOutput = Value
        End Set
    End Property

    Public Property ImpossiblePdfOutput_authType() As Integer
        Get
            Return cmImpossiblePdfOutput_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossiblePdfOutput_authType = Value
        End Set
    End Property

    Public Property ImpossibleWebOutput() As String
        Get
            Return cmImpossibleWebOutput
        End Get
        Set(ByVal Value As String)
            cmImpossibleWebOutput = Value
        End Set
    End Property

    Public Property ImpossibleWebOutput_authType() As Integer
        Get
            Return cmImpossibleWebOutput_authType
        End Get
        Set(ByVal Value As Integer)
            cmImpossibleWebOutput_authType = Value
        End Set
    End Property
#End Region

    Public Property ComDataList() As String
        Get
            Return cmComDataList
        End Get
        Set(ByVal Value As String)
            cmComDataList = Value
        End Set
    End Property

    Public Property ComGroupList() As String
        Get
            Return cmComGroupList
        End Get
        Set(ByVal Value As String)
            cmComGroupList = Value
        End Set
    End Property

    ''' <summary>
    ''' Integer switch that does not change ColSpcDelList or RowSpcDelList when set.
    ''' </summary>
    Public Property SpcDelId() As Integer
        Get
            Return cmSpcDelId
        End Get
        Set(ByVal Value As Integer)
            cmSpcDelId = Value
        End Set
    End Property

    Public Property ColSpcDelList() As String
        Get
            Return cmColSpcDelList
        End Get
        Set(ByVal Value As String)
            cmColSpcDelList = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns the array itself, not a copy, so writing an element through the returned array
    ''' changes the stored array; returns Nothing until assigned.
    ''' </summary>
    Public Property SortMarkCode() As String()
        Get
            Return cmSortMarkCode
        End Get
        Set(ByVal Value As String())
            cmSortMarkCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Same reference behaviour as SortMarkCode: the getter returns the stored array, and the
    ''' setter replaces it with the caller's array.
    ''' </summary>
    Public Property DispMarkCode() As String()
        Get
            Return cmDispMarkCode
        End Get
        Set(ByVal Value As String())
            cmDispMarkCode = Value
        End Set
    End Property

    Public Property SuppMarkCode() As String()
        Get
            Return cmSuppMarkCode
        End Get
        Set(ByVal Value As String())
            cmSuppMarkCode = Value
        End Set
    End Property

    Public Property TotalMarkCode() As String()
        Get
            Return cmTotalMarkCode
        End Get
        Set(ByVal Value As String())
            cmTotalMarkCode = Value
        End Set
    End Property

    Public Property CalcList() As String
        Get
            Return cmCalcList
        End Get
        Set(ByVal Value As String)
            cmCalcList = Value
        End Set
    End Property

    Public Property CalcStrData() As String
        Get
            Return cmCalcStrData
        End Get
        Set(ByVal Value As String)
            cmCalcStrData = Value
        End Set
    End Property


    Public Property VersionList() As String
        Get
            Return cmVersionList
        End Get
        Set(ByVal Value As String)
            cmVersionList = Value
        End Set
    End Property


    ''' <summary>
    ''' InpPara1 to InpPara4 are Integer and InpPara5 and InpPara6 are String, so callers must use
    ''' the right type for each slot.
    ''' </summary>
    Public Property InpPara1() As Integer
        Get
            Return cmInpPara1
        End Get
        Set(ByVal Value As Integer)
            cmInpPara1 = Value
        End Set
    End Property

    Public Property InpPara2() As Integer
        Get
            Return cmInpPara2
        End Get
        Set(ByVal Value As Integer)
            cmInpPara2 = Value
        End Set
    End Property

    Public Property InpPara3() As Integer
        Get
            Return cmInpPara3
        End Get
        Set(ByVal Value As Integer)
            cmInpPara3 = Value
        End Set
    End Property

    Public Property InpPara4() As Integer
        Get
            Return cmInpPara4
        End Get
        Set(ByVal Value As Integer)
            cmInpPara4 = Value
        End Set
    End Property

    Public Property InpPara5() As String
        Get
            Return cmInpPara5
        End Get
        Set(ByVal Value As String)
            cmInpPara5 = Value
        End Set
    End Property

    Public Property InpPara6() As String
        Get
            Return cmInpPara6
        End Get
        Set(ByVal Value As String)
            cmInpPara6 = Value
        End Set
    End Property


    ''' <summary>
    ''' OutPara slots mirror the InpPara types and start at 0 or "".
    ''' </summary>
    Public Property OutPara1() As Integer
        Get
            Return cmOutPara1
        End Get
        Set(ByVal Value As Integer)
            cmOutPara1 = Value
        End Set
    End Property

    Public Property OutPara2() As Integer
        Get
            Return cmOutPara2
        End Get
        Set(ByVal Value As Integer)
            cmOutPara2 = Value
        End Set
    End Property

    Public Property OutPara3() As Integer
        Get
            Return cmOutPara3
        End Get
        Set(ByVal Value As Integer)
            cmOutPara3 = Value
        End Set
    End Property

    Public Property OutPara4() As Integer
        Get
            Return cmOutPara4
        End Get
        Set(ByVal Value As Integer)
            cmOutPara4 = Value
        End Set
    End Property

    Public Property OutPara5() As String
        Get
            Return cmOutPara5
        End Get
        Set(ByVal Value As String)
            cmOutPara5 = Value
        End Set
    End Property

    Public Property OutPara6() As String
        Get
            Return cmOutPara6
        End Get
        Set(ByVal Value As String)
            cmOutPara6 = Value
        End Set
    End Property

    Public Property CsvFileName() As String
        Get
            Return cmCsvFileName
        End Get
        Set(ByVal Value As String)
            cmCsvFileName = Value
        End Set
    End Property

    Public Property Drlistpara() As Integer
        Get
            Return cmDrlistpara
        End Get
        Set(ByVal Value As Integer)
            cmDrlistpara = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored array reference, which is Nothing until a caller assigns one.
    ''' </summary>
    Public Property Drjigenid() As String()
        Get
            Return cmDrjigenid
        End Get
        Set(ByVal Value As String())
            cmDrjigenid = Value
        End Set
    End Property

    Public Property DrDispIndex() As Integer
        Get
            Return cmDrDispIndex
        End Get
        Set(ByVal Value As Integer)
            cmDrDispIndex = Value
        End Set
    End Property

    Public Property DrRetuenId() As Integer
        Get
            Return cmDrRetuenId
        End Get
        Set(ByVal Value As Integer)
            cmDrRetuenId = Value
        End Set
    End Property

    Public Property DrItemId() As Integer
        Get
            Return cmDrItemId
        End Get
        Set(ByVal Value As Integer)
            cmDrItemId = Value
        End Set
    End Property

    ''' <summary>
    ''' Any Integer is accepted, although the field's comment describes only 0 to 3.
    ''' </summary>
    Public Property MultiRunMode() As Integer
        Get
            Return cmMultiRunMode
        End Get
        Set(ByVal Value As Integer)
            cmMultiRunMode = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter replaces the list object; a caller that got the old list earlier keeps a
    ''' reference to that old list, which no longer reflects this property.
    ''' </summary>
    Public Property RunSheetName() As System.Collections.ArrayList
        Get
            Return cmRunSheetName
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            cmRunSheetName = Value
        End Set
    End Property

    ''' <summary>
    ''' Replacing this list does not replace RunSheetName, so callers that pair the two must set
    ''' both.
    ''' </summary>
    Public Property RunSheetCtl() As System.Collections.ArrayList
        Get
            Return cmRunSheetCtl
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            cmRunSheetCtl = Value
        End Set
    End Property

    Public Property PreviewRun() As Integer
        Get
            Return cmPreviewRun
        End Get
        Set(ByVal Value As Integer)
            cmPreviewRun = Value
        End Set
    End Property

    Public Property PreviewRunCond() As String
        Get
            Return cmPreviewRunCond
        End Get
        Set(ByVal Value As String)
            cmPreviewRunCond = Value
        End Set
    End Property

    Public Property DefaultSheetName() As String
        Get
            Return cmDefaultSheetName
        End Get
        Set(ByVal Value As String)
            cmDefaultSheetName = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any Integer, not only the 0 and 1 named in the field comment.
    ''' </summary>
    Public Property RunSheetUpdate() As Integer
        Get
            Return cmRunSheetUpdate
        End Get
        Set(ByVal Value As Integer)
            cmRunSheetUpdate = Value
        End Set
    End Property
    Public Property TableLinkFlag() As Integer
        Get
            Return cmTableLinkFlag
        End Get
        Set(ByVal Value As Integer)
            cmTableLinkFlag = Value
        End Set
    End Property


    Public Property PrimaryScreenHeight() As Integer
        Get
            Return cmPrimaryScreenHeight
        End Get
        Set(ByVal Value As Integer)
            cmPrimaryScreenHeight = Value
        End Set
    End Property
    Public Property PrimaryScreenWidth() As Integer
        Get
            Return cmPrimaryScreenWidth
        End Get
        Set(ByVal Value As Integer)
            cmPrimaryScreenWidth = Value
        End Set
    End Property

    Public Property JoinFieldPostCalcMask() As Integer
        Get
            Return cmJoinFieldPostCalcMask
        End Get
        Set(ByVal Value As Integer)
            cmJoinFieldPostCalcMask = Value
        End Set
    End Property

    ''' <summary>
    ''' Property name differs from its field cmSearchCondtionMask; searches for the field name will
    ''' not find callers of this property.
    ''' </summary>
    Public Property SearchCondtionMaskPro() As Integer
        Get
            Return cmSearchCondtionMask
        End Get
        Set(ByVal Value As Integer)
            cmSearchCondtionMask = Value
        End Set
    End Property


    ''' <summary>
    ''' Backs the separate cmSearchCondtionMaskDisp field, so changing SearchCondtionMaskPro does
    ''' not change this value.
    ''' </summary>
    Public Property SearchCondtionMaskProDisp() As Integer
        Get
            Return cmSearchCondtionMaskDisp
        End Get
        Set(ByVal Value As Integer)
            cmSearchCondtionMaskDisp = Value
        End Set
    End Property

    ''' <summary>
    ''' Boolean counterpart of the Integer IsAdmin; each property writes only its own field.
    ''' </summary>
    Public Property IsAdministrators() As Boolean
        Get
            Return cmIsAdministrators
        End Get
        Set(ByVal Value As Boolean)
            cmIsAdministrators = Value
        End Set
    End Property

    Public Property DatalizerServerEdition() As Integer
        Get
            Return cmDatalizerServerEdition
        End Get
        Set(ByVal Value As Integer)
            cmDatalizerServerEdition = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 until set, so a limit check made before initialization compares against 0.
    ''' </summary>
    Public Property RowCountMax() As Integer
        Get
            Return cmRowCountMax
        End Get
        Set(ByVal Value As Integer)
            cmRowCountMax = Value
        End Set
    End Property

    Public Property ColumnCountMax() As Integer
        Get
            Return cmColumnCountMax
        End Get
        Set(ByVal Value As Integer)
            cmColumnCountMax = Value
        End Set
    End Property

    Public Property NullDispData() As String
        Get
            Return cmNullDispData
        End Get
        Set(ByVal Value As String)
            cmNullDispData = Value
        End Set
    End Property

    ''' <summary>
    ''' Row list paired with ColSpcDelList above, but each is stored and set separately.
    ''' </summary>
    Public Property RowSpcDelList() As String
        Get
            Return cmRowSpcDelList
        End Get
        Set(ByVal Value As String)
            cmRowSpcDelList = Value
        End Set
    End Property

    Public Property MdiCancelData() As String
        Get
            Return cmMdiCancelData
        End Get
        Set(ByVal Value As String)
            cmMdiCancelData = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept separately from MdiCancelData; setting the ID does not clear or change the data.
    ''' </summary>
    Public Property MdiCancelId() As Integer
        Get
            Return cmMdiCancelId
        End Get
        Set(ByVal Value As Integer)
            cmMdiCancelId = Value
        End Set
    End Property

    Public Property SummryRequest() As Integer
        Get
            Return cmSummryRequest
        End Get
        Set(ByVal Value As Integer)
            cmSummryRequest = Value
        End Set
    End Property

    Public Property DisabledParam() As String
        Get
            Return cmDisabledParam
        End Get
        Set(ByVal Value As String)
            cmDisabledParam = Value
        End Set
    End Property

    Public Property LinkFileJobStatus() As String
        Get
            Return cmLinkFileJobStatus
        End Get
        Set(ByVal Value As String)
            cmLinkFileJobStatus = Value
        End Set
    End Property


    Public Property LinkFileType() As Integer
        Get
            Return cmLinkFileType
        End Get
        Set(ByVal Value As Integer)
            cmLinkFileType = Value
        End Set
    End Property

    Public Property NickName() As String
        Get
            Return cmNickName
        End Get
        Set(ByVal Value As String)
            cmNickName = Value
        End Set
    End Property

#Region "グループガイド表示"
    'ガイド表示用関連データ    2013/01/06
    '関数IDリスト
    Public Property SqlFunctionCategoryIdList() As System.Collections.ArrayList
        Get
            ' Returns the live ArrayList, so Add or Clear on the returned list changes the list
            ' every other reader sees.
            Return cmSqlFunctionCategoryIdList
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            cmSqlFunctionCategoryIdList = Value
        End Set
    End Property
    '関数リスト
    Public Property SqlFunctionList() As System.Collections.ArrayList
        Get
            ' The setter replaces the list object; earlier references still point to the list that
            ' was replaced.
            Return cmSqlFunctionList
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            cmSqlFunctionList = Value
        End Set
    End Property
    'データ分類IDリスト
    Public Property GuideDataCategoryIdList() As System.Collections.ArrayList
        Get
            ' Starts as the empty list created at construction.
            Return cmGuideDataCategoryIdList
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            cmGuideDataCategoryIdList = Value
        End Set
    End Property
    'アウトプットフォーマットIDリスト
    Public Property GuideFormatList() As System.Collections.ArrayList
        Get
            ' Backs cmGuideFormatList and follows the same live-list rule as the other guide
            ' properties.
            Return cmGuideFormatList
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            cmGuideFormatList = Value
        End Set
    End Property
    'PDF情報パラメータMDI-IDリスト
    Public Property GuidePtnPdfMdiList() As System.Collections.ArrayList
        Get
            ' Separate from GuidePtnPdfDbiList; nothing here keeps the two lists aligned by index.
            Return cmGuidePtnPdfMdiList
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            cmGuidePtnPdfMdiList = Value
        End Set
    End Property
    'PDF情報パラメータDBI-IDリスト
    Public Property GuidePtnPdfDbiList() As System.Collections.ArrayList
        Get
            ' Returns or replaces the DBI list in the same way as GuidePtnPdfMdiList.
            Return cmGuidePtnPdfDbiList
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            cmGuidePtnPdfDbiList = Value
        End Set
    End Property
#End Region
#End Region

#End Region

End Class
