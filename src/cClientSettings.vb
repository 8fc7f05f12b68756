Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports System.Linq


''' <summary>
''' Holds every user, window and document setting of the add-in as one serializable object, and
''' persists it to a config file in the user's roaming application-data folder, either as XML or as
''' a binary stream depending on the flag passed in. The rest of the program reads and writes one
''' shared object through Instance, which is created lazily. LoadFromXmlFile fills that object with
''' defaults through SetDefault when no file exists, or replaces it with the deserialized copy when
''' one does; it then records the install folder and runs SetDefault2 to patch string settings a
''' loaded file may have left unset. SaveToXmlFile writes the same shared object back and creates
''' the folder if needed. Load and save must be given the same flag, because each format can only
''' read what that same format wrote. Most members are plain field and property pairs, and the
''' ArrayList fields start as empty lists on a newly constructed object.
''' </summary>
<Serializable()> _
Public Class cClientSettings
    ' ユーザー名
    Private Sys_User As String
    ''' <summary>
    ''' SetDefault resets User, Password, AccessCode, ServerName, Address and ManageAddress to
    ''' String.Empty. They are saved to the settings file along with everything else, and none of
    ''' these accessors validates or transforms the value.
    ''' </summary>
    Public Property User() As String
        Get
            Return Sys_User
        End Get
        Set(ByVal value As String)
            Sys_User = value
        End Set
    End Property

    ' パスワード
    Private Sys_Password As String
    Public Property Password() As String
        Get
            Return Sys_Password
        End Get
        Set(ByVal value As String)
            Sys_Password = value
        End Set
    End Property

    Private Sys_AccessCode As String
    ''' <summary>
    ''' The backing field has no initializer, so on an object that never went through SetDefault it
    ''' stays Nothing until someone assigns it.
    ''' </summary>
    Public Property AccessCode() As String
        Get
            Return Sys_AccessCode
        End Get
        Set(ByVal value As String)
            Sys_AccessCode = value
        End Set
    End Property

    Private Sys_ServerName As String
    Public Property ServerName() As String
        Get
            Return Sys_ServerName
        End Get
        Set(ByVal value As String)
            Sys_ServerName = value
        End Set
    End Property

    Private Sys_Address As String
    Public Property Address() As String
        Get
            Return Sys_Address
        End Get
        Set(ByVal value As String)
            Sys_Address = value
        End Set
    End Property

    Private Sys_ManageAddress As String
    Public Property ManageAddress() As String
        Get
            Return Sys_ManageAddress
        End Get
        Set(ByVal value As String)
            Sys_ManageAddress = value
        End Set
    End Property

    Private Sys_PasswordSave As Integer
    ''' <summary>
    ''' This is an integer flag rather than a Boolean, and SetDefault starts it at 0.
    ''' </summary>
    Public Property PasswordSave() As Integer
        Get
            Return Sys_PasswordSave
        End Get
        Set(ByVal value As Integer)
            Sys_PasswordSave = value
        End Set
    End Property

    ' アプリケーション情報
    Private Sys_AppInfo As New ArrayList
    ''' <summary>
    ''' SetDefault fills this list with two strings: a product name at index 0 and a version string
    ''' at index 1. SetExitConfig overwrites index 1, so the list must keep at least two entries.
    ''' </summary>
    Public Property Appinfo() As ArrayList
        Get
            Return Sys_AppInfo
        End Get
        Set(ByVal value As ArrayList)
            Sys_AppInfo = value
        End Set
    End Property

    Private Sys_FormInfo As New ArrayList
    ''' <summary>
    ''' Holds one comma-separated layout string per window. SetDefault fills it in order from
    ''' GetFormInfoData(0) to GetFormInfoData(3), so list index n matches argument n of that
    ''' function.
    ''' </summary>
    Public Property Forminfo() As ArrayList
        Get
            Return Sys_FormInfo
        End Get
        Set(ByVal value As ArrayList)
            Sys_FormInfo = value
        End Set
    End Property

    ' サーバー情報
    Private Sys_ServerSetting As New ArrayList
    ''' <summary>
    ''' SetDefault leaves ServerSetting and ServerProxy alone, so on a first run both remain the
    ''' empty lists created by their initializers.
    ''' </summary>
    Public Property ServerSetting() As ArrayList
        Get
            Return Sys_ServerSetting
        End Get
        Set(ByVal value As ArrayList)
            Sys_ServerSetting = value
        End Set
    End Property

    ' プロキシ設定
    Private Sys_Proxy As New ArrayList
    Public Property ServerProxy() As ArrayList
        Get
            Return Sys_Proxy
        End Get
        Set(ByVal value As ArrayList)
            Sys_Proxy = value
        End Set
    End Property

    ' 最大タブ数
    Private Sys_MaxDocCount As Integer
    ''' <summary>
    ''' SetDefault starts this at 16.
    ''' </summary>
    Public Property MaxDocCount() As Integer
        Get
            Return Sys_MaxDocCount
        End Get
        Set(ByVal value As Integer)
            Sys_MaxDocCount = value
        End Set
    End Property

    ' レイアウト色
    Private Sys_LayoutColorMode As Integer
    ''' <summary>
    ''' SetDefault starts this integer mode at 2.
    ''' </summary>
    Public Property LayoutColorMode() As Integer
        Get
            Return Sys_LayoutColorMode
        End Get
        Set(ByVal value As Integer)
            Sys_LayoutColorMode = value
        End Set
    End Property

    ' レイアウト詳細
    Private Sys_LayoutDetailsMode As Boolean
    Public Property LayoutDetailsMode() As Boolean
        Get
            Return Sys_LayoutDetailsMode
        End Get
        Set(ByVal value As Boolean)
            Sys_LayoutDetailsMode = value
        End Set
    End Property

    ' ユーザーディレクトリ登録
    Private Sys_UserDirectorySave As Integer
    ''' <summary>
    ''' This is an integer flag, and SetDefault starts it at 1.
    ''' </summary>
    Public Property UserDirectorySave() As Integer
        Get
            Return Sys_UserDirectorySave
        End Get
        Set(ByVal value As Integer)
            Sys_UserDirectorySave = value
        End Set
    End Property

    ' ユーザーディレクトリ
    Private Sys_UserDirectoryRoot As String
    Public Property UserDirectoryRoot() As String
        Get
            Return Sys_UserDirectoryRoot
        End Get
        Set(ByVal value As String)
            Sys_UserDirectoryRoot = value
        End Set
    End Property

    ' ユーザーの前回選択サーバー
    Private Sys_UserLastSelectServer As String
    Public Property UserLastSelectServer() As String
        Get
            Return Sys_UserLastSelectServer
        End Get
        Set(ByVal value As String)
            Sys_UserLastSelectServer = value
        End Set
    End Property

    Private sys_RsTimeOut As Integer
    ''' <summary>
    ''' SetDefault starts this at 180000. The unit depends on the code that reads it.
    ''' </summary>
    Public Property SysRsTimeOut() As Integer
        Get
            Return sys_RsTimeOut
        End Get
        Set(ByVal value As Integer)
            sys_RsTimeOut = value
        End Set
    End Property

    Private sys_Compression As Boolean
    ''' <summary>
    ''' SetDefault enables this (True).
    ''' </summary>
    Public Property SysCompression() As Boolean
        Get
            Return sys_Compression
        End Get
        Set(ByVal value As Boolean)
            sys_Compression = value
        End Set
    End Property

    ''' <summary>
    ''' リストの最大表示件数
    ''' </summary>

    Private sys_MaxListCount As Integer
    ''' <summary>
    ''' SetDefault starts this at 1000.
    ''' </summary>
    Public Property SysMaxListCount() As Integer
        Get
            Return sys_MaxListCount
        End Get
        Set(ByVal value As Integer)
            sys_MaxListCount = value
        End Set
    End Property

    Private sys_OpenHistoryCount As Integer
    ''' <summary>
    ''' SetDefault sets this count to 5 but seeds SysOpenHistory with 11 empty strings (indexes 0
    ''' through 10). The count and the list length are therefore independent values.
    ''' </summary>
    Public Property SysOpenHistoryCount() As Integer
        Get
            Return sys_OpenHistoryCount
        End Get
        Set(ByVal value As Integer)
            sys_OpenHistoryCount = value
        End Set
    End Property

    Private sys_OpenHistory As New ArrayList
    ''' <summary>
    ''' This is the same list SetDefault clears and seeds with empty strings. Entries are kept as
    ''' positional slots rather than being appended as files are opened.
    ''' </summary>
    Public Property SysOpenHistory() As ArrayList
        Get
            Return sys_OpenHistory
        End Get
        Set(ByVal value As ArrayList)
            sys_OpenHistory = value
        End Set
    End Property

    Private sys_Extension As String
    ''' <summary>
    ''' SetDefault stores "dsi" here with no leading dot.
    ''' </summary>
    Public Property SysExtension() As String
        Get
            Return sys_Extension
        End Get
        Set(ByVal value As String)
            sys_Extension = value
        End Set
    End Property

    Private sys_DataListCount As Integer
    Public Property SysDataListCount() As Integer
        Get
            Return sys_DataListCount
        End Get
        Set(ByVal value As Integer)
            sys_DataListCount = value
        End Set
    End Property

    Private sys_FormPosition As Integer
    Public Property SysFormPosition() As Integer
        Get
            Return sys_FormPosition
        End Get
        Set(ByVal value As Integer)
            sys_FormPosition = value
        End Set
    End Property

    Private sys_BookFormInfo As Integer
    Public Property SysBookFormInfo() As Integer
        Get
            Return sys_BookFormInfo
        End Get
        Set(ByVal value As Integer)
            sys_BookFormInfo = value
        End Set
    End Property

    Private sys_ExeShowform As String
    ''' <summary>
    ''' The value is two entries joined by a tab, each a digit and a colon followed by four
    ''' comma-separated numbers. SetDefault2 rebuilds that two-entry shape whenever a loaded value
    ''' has only one entry.
    ''' </summary>
    Public Property SysExeShowform() As String
        Get
            Return sys_ExeShowform
        End Get
        Set(ByVal value As String)
            sys_ExeShowform = value
        End Set
    End Property

    Private sys_LayoutShow As Integer
    Public Property SysLayoutShow() As Integer
        Get
            Return sys_LayoutShow
        End Get
        Set(ByVal value As Integer)
            sys_LayoutShow = value
        End Set
    End Property

    Private sys_SearchShow As Integer
    Public Property SysSearchShow() As Integer
        Get
            Return sys_SearchShow
        End Get
        Set(ByVal value As Integer)
            sys_SearchShow = value
        End Set
    End Property

    Private sys_DsiExcport As Integer
    Public Property SysDsiExcport() As Integer
        Get
            Return sys_DsiExcport
        End Get
        Set(ByVal value As Integer)
            sys_DsiExcport = value
        End Set
    End Property

    Private sys_ToolBarArrangement As String
    ''' <summary>
    ''' SetDefault stores "0,0" here.
    ''' </summary>
    Public Property SysToolBarArrangement() As String
        Get
            Return sys_ToolBarArrangement
        End Get
        Set(ByVal value As String)
            sys_ToolBarArrangement = value
        End Set
    End Property

    Private sys_ToolBarDText As New ArrayList
    ''' <summary>
    ''' SetDefault fills this with three numeric strings, "150", "250" and "10". They are kept as
    ''' text, so readers must parse them.
    ''' </summary>
    Public Property SysToolBarDText() As ArrayList
        Get
            Return sys_ToolBarDText
        End Get
        Set(ByVal value As ArrayList)
            sys_ToolBarDText = value
        End Set
    End Property

    Private sys_ToolBarCustom As String
    ''' <summary>
    ''' Holds the comma-joined flag string built by SetToolBarInit.
    ''' </summary>
    Public Property SysToolBarCustom() As String
        Get
            Return sys_ToolBarCustom
        End Get
        Set(ByVal value As String)
            sys_ToolBarCustom = value
        End Set
    End Property

    Private sys_Debug As Boolean
    ''' <summary>
    ''' SetDefault turns this off (False).
    ''' </summary>
    Public Property SysDebug() As Boolean
        Get
            Return sys_Debug
        End Get
        Set(ByVal value As Boolean)
            sys_Debug = value
        End Set
    End Property

    ''' <summary>
    ''' 入れ子上限
    ''' </summary>

    Private sys_ConditionLevelLimit As Integer
    ''' <summary>
    ''' SetDefault sets the nesting limit to 10.
    ''' </summary>
    Public Property SysConditionLevelLimit() As Integer
        Get
            Return Me.sys_ConditionLevelLimit
        End Get
        Set(ByVal value As Integer)
            Me.sys_ConditionLevelLimit = value
        End Set
    End Property

    Private sys_WindowZoomEnable As Boolean
    ''' <summary>
    ''' SetDefault enables zoom here, while SysWindowZoom starts at 0.
    ''' </summary>
    Public Property SysWindowZoomEnable() As Boolean
        Get
            Return sys_WindowZoomEnable
        End Get
        Set(ByVal value As Boolean)
            sys_WindowZoomEnable = value
        End Set
    End Property

    Private sys_WindowZoom As Integer
    Public Property SysWindowZoom() As Integer
        Get
            Return sys_WindowZoom
        End Get
        Set(ByVal value As Integer)
            sys_WindowZoom = value
        End Set
    End Property

    Private sys_Opacity As Double
    ''' <summary>
    ''' This is the only Double setting in the class, and SetDefault sets it to 1.0.
    ''' </summary>
    Public Property SysOpacity() As Double
        Get
            Return sys_Opacity
        End Get
        Set(ByVal value As Double)
            sys_Opacity = value
        End Set
    End Property

    Private sys_DialogColor As Integer
    Public Property SysDialogColor() As Integer
        Get
            Return sys_DialogColor
        End Get
        Set(ByVal value As Integer)
            sys_DialogColor = value
        End Set
    End Property

    Private sys_RunCancelWindow As Integer
    Public Property SysRunCancelWindow() As Integer
        Get
            Return sys_RunCancelWindow
        End Get
        Set(ByVal value As Integer)
            sys_RunCancelWindow = value
        End Set
    End Property

    Private sys_StartLogin As Integer
    Public Property SysStartLogin() As Integer
        Get
            Return sys_StartLogin
        End Get
        Set(ByVal value As Integer)
            sys_StartLogin = value
        End Set
    End Property

    ''' <summary>
    ''' アップデート確認
    ''' </summary>

    Private sys_UpdateCheck As Integer
    Public Property SysUpdateCheck() As Integer
        Get
            Return Me.sys_UpdateCheck
        End Get
        Set(ByVal value As Integer)
            Me.sys_UpdateCheck = value
        End Set
    End Property

    ''' <summary>
    ''' クリップボードサイズ
    ''' </summary>
    Private sys_ClipboardPasteSize As Integer
    ''' <summary>
    ''' SetDefault sets the paste size to 10000 and the retry count below to 10.
    ''' </summary>
    Public Property SysClipboardPasteSize() As Integer
        Get
            Return Me.sys_ClipboardPasteSize
        End Get
        Set(ByVal value As Integer)
            Me.sys_ClipboardPasteSize = value
        End Set
    End Property

    ''' <summary>
    ''' クリップボードリトライ
    ''' </summary>
    Private sys_ClipboardRetryCnt As Integer
    Public Property SysClipboardRetryCnt() As Integer
        Get
            Return Me.sys_ClipboardRetryCnt
        End Get
        Set(ByVal value As Integer)
            Me.sys_ClipboardRetryCnt = value
        End Set
    End Property

    ''' <summary>
    ''' ユーザー一時保存 模様・フォント色
    ''' </summary>
    Private sys_LocalDefaultPatternColor As New ArrayList
    ''' <summary>
    ''' SetDefault clears this list and adds nothing to it.
    ''' </summary>
    Public Property SysLocalDefaultPatternColor() As ArrayList
        Get
            Return Me.sys_LocalDefaultPatternColor
        End Get
        Set(ByVal value As ArrayList)
            Me.sys_LocalDefaultPatternColor = value
        End Set
    End Property

    Private sys_WindowFrame As Integer
    Public Property SysWindowFrame() As Integer
        Get
            Return sys_WindowFrame
        End Get
        Set(ByVal value As Integer)
            sys_WindowFrame = value
        End Set
    End Property

    Private sys_InstallPath As String
    ''' <summary>
    ''' LoadFromXmlFile overwrites this from the assembly location on every load. Any value stored
    ''' in the file is therefore replaced each time settings are read.
    ''' </summary>
    Public Property SysInstallPath() As String
        Get
            Return sys_InstallPath
        End Get
        Set(ByVal value As String)
            sys_InstallPath = value
        End Set
    End Property

    Private sys_BookShortcut As Integer
    Public Property SysBookShortcut() As Integer
        Get
            Return sys_BookShortcut
        End Get
        Set(ByVal value As Integer)
            sys_BookShortcut = value
        End Set
    End Property

    Private sys_SheetMask As Integer
    Public Property SysSheetMask() As Integer
        Get
            Return sys_SheetMask
        End Get
        Set(ByVal value As Integer)
            sys_SheetMask = value
        End Set
    End Property

    Private sys_LoginSave As Integer
    Public Property SysLoginSave() As Integer
        Get
            Return sys_LoginSave
        End Get
        Set(ByVal value As Integer)
            sys_LoginSave = value
        End Set
    End Property

    Private sys_DataLinkCount As Integer
    Public Property SysDataLinkCount() As Integer
        Get
            Return sys_DataLinkCount
        End Get
        Set(ByVal value As Integer)
            sys_DataLinkCount = value
        End Set
    End Property

    Private sys_DrillThroughDispPosition As Integer
    Public Property SysDrillThroughDispPosition() As Integer
        Get
            Return sys_DrillThroughDispPosition
        End Get
        Set(ByVal value As Integer)
            sys_DrillThroughDispPosition = value
        End Set
    End Property

    Private sys_ExcelMenuSave As Integer
    Public Property SysExcelMenuSave() As Integer
        Get
            Return sys_ExcelMenuSave
        End Get
        Set(ByVal value As Integer)
            sys_ExcelMenuSave = value
        End Set
    End Property

    Private sys_ExcelMenuPrint As Integer
    Public Property SysExcelMenuPrint() As Integer
        Get
            Return Me.sys_ExcelMenuPrint
        End Get
        Set(ByVal value As Integer)
            Me.sys_ExcelMenuPrint = value
        End Set
    End Property

    Private sys_FormatUpdate As Integer
    Public Property SysFormatUpdate() As Integer
        Get
            Return sys_FormatUpdate
        End Get
        Set(ByVal value As Integer)
            sys_FormatUpdate = value
        End Set
    End Property

    Private sys_Locale As Integer
    ''' <summary>
    ''' The plain accessor does no conversion. GetSysLocaleCnv and SetSysLocaleCnv wrap it with the
    ''' host-version mapping.
    ''' </summary>
    Public Property SysLocale() As Integer
        Get
            Return sys_Locale
        End Get
        Set(ByVal value As Integer)
            sys_Locale = value
        End Set
    End Property

    Private sys_SearchCondtionMaskDisp As Integer
    Public Property SysSearchCondtionMaskDisp() As Integer
        Get
            Return sys_SearchCondtionMaskDisp
        End Get
        Set(ByVal value As Integer)
            sys_SearchCondtionMaskDisp = value
        End Set
    End Property

    Private sys_NickNameDisp As Integer
    Public Property SysNickNameDisp() As Integer
        Get
            Return sys_NickNameDisp
        End Get
        Set(ByVal value As Integer)
            sys_NickNameDisp = value
        End Set
    End Property

    Private sys_LoginPasswordSave As Integer
    Public Property SysLoginPasswordSave() As Integer
        Get
            Return sys_LoginPasswordSave
        End Get
        Set(ByVal value As Integer)
            sys_LoginPasswordSave = value
        End Set
    End Property

    Private sys_PropertyCompress As Integer
    Public Property SysPropertyCompress() As Integer
        Get
            Return sys_PropertyCompress
        End Get
        Set(ByVal value As Integer)
            sys_PropertyCompress = value
        End Set
    End Property

    Private sys_DrillDownSheet As Integer
    Public Property SysDrillDownSheet() As Integer
        Get
            Return sys_DrillDownSheet
        End Get
        Set(ByVal value As Integer)
            sys_DrillDownSheet = value
        End Set
    End Property

    Private sys_DrillDownItemSelect As Integer
    Public Property SysDrillDownItemSelect() As Integer
        Get
            Return sys_DrillDownItemSelect
        End Get
        Set(ByVal value As Integer)
            sys_DrillDownItemSelect = value
        End Set
    End Property

    Private sys_SheetClearType As Integer
    Public Property SysSheetClearType() As Integer
        Get
            Return sys_SheetClearType
        End Get
        Set(ByVal value As Integer)
            sys_SheetClearType = value
        End Set
    End Property

    Private sys_WebModeMenu As Integer
    Public Property SysWebModeMenu() As Integer
        Get
            Return sys_WebModeMenu
        End Get
        Set(ByVal value As Integer)
            sys_WebModeMenu = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike most fields, this one and the two below have initializers. They hold those values
    ''' even when SetDefault never ran, for example on a freshly created Instance, or on one read
    ''' from XML that has no element for them.
    ''' </summary>
    Private sys_ClipBoard As Boolean = False
    ''' <summary>
    ''' クリップボード貼付機能の使用 true=貼付機能使用可
    ''' </summary>
    Public Property SysClipBoard() As Boolean
        Get
            Return sys_ClipBoard
        End Get
        Set(ByVal value As Boolean)
            sys_ClipBoard = value
        End Set
    End Property

    ''' <summary>
    ''' The initializer and SetDefault both use 1000 here, so a new object and a reset object agree.
    ''' </summary>
    Private sys_PasteRowSize As Int32 = 1000
    ''' <summary>
    ''' クリップボード貼付時の行数
    ''' </summary>
    Public Property SysPasteRowSize() As Int32
        Get
            Return sys_PasteRowSize
        End Get
        Set(ByVal value As Int32)
            sys_PasteRowSize = value
        End Set
    End Property

    Private sys_OutLogPasteTime As Boolean = False
    ''' <summary>
    ''' ログ出力モード（所要時間）
    ''' </summary>
    Public Property SysOutLogPasteTime() As Boolean
        Get
            Return Me.sys_OutLogPasteTime
        End Get
        Set(ByVal value As Boolean)
            Me.sys_OutLogPasteTime = value
        End Set
    End Property

    ' 機関コード
    Private Doc_SKiten As String
    ''' <summary>
    ''' SetDefault resets this string to empty.
    ''' </summary>
    Public Property DocSKiten() As String
        Get
            Return Doc_SKiten
        End Get
        Set(ByVal value As String)
            Doc_SKiten = value
        End Set
    End Property

    ' シート名
    Private Doc_SheetName As String
    Public Property DocSheetName() As String
        Get
            Return Doc_SheetName
        End Get
        Set(ByVal value As String)
            Doc_SheetName = value
        End Set
    End Property

    ' 金額単位を千円単位で表示する
    Private Doc_SyosuuDisp As Boolean
    ''' <summary>
    ''' SetDefault leaves this off (False).
    ''' </summary>
    Public Property DocSyosuuDisp() As Boolean
        Get
            Return Doc_SyosuuDisp
        End Get
        Set(ByVal value As Boolean)
            Doc_SyosuuDisp = value
        End Set
    End Property

    ' 常に式を解いて表示する
    Private Doc_JSyoshikiAll As Boolean
    Public Property DocJSyoshikiAll() As Boolean
        Get
            Return Doc_JSyoshikiAll
        End Get
        Set(ByVal value As Boolean)
            Doc_JSyoshikiAll = value
        End Set
    End Property

    ' [ｽﾗｲｽ名]に式・関数を適用
    Private Doc_CSyoshikiAll As Boolean
    Public Property DocCSyoshikiAll() As Boolean
        Get
            Return Doc_CSyoshikiAll
        End Get
        Set(ByVal value As Boolean)
            Doc_CSyoshikiAll = value
        End Set
    End Property

    ' [科目補助名]に式・関数を適用
    Private Doc_SSyoshikiAll As Boolean
    Public Property DocSSyoshikiAll() As Boolean
        Get
            Return Doc_SSyoshikiAll
        End Get
        Set(ByVal value As Boolean)
            Doc_SSyoshikiAll = value
        End Set
    End Property

    ' [ﾃﾞｰﾀｿｰｽ名]に式・関数を適用
    Private Doc_GSyoshiki As Boolean
    Public Property DocGSyoshiki() As Boolean
        Get
            Return Doc_GSyoshiki
        End Get
        Set(ByVal value As Boolean)
            Doc_GSyoshiki = value
        End Set
    End Property

    ' 数値項目の追加機能を利用する
    Private Doc_BaseEdit As Boolean
    Public Property DocBaseEdit() As Boolean
        Get
            Return Doc_BaseEdit
        End Get
        Set(ByVal value As Boolean)
            Doc_BaseEdit = value
        End Set
    End Property

    ' グループごとに異なる数値を一度に収集する
    Private Doc_GroupSup As Boolean
    Public Property DocGroupSup() As Boolean
        Get
            Return Doc_GroupSup
        End Get
        Set(ByVal value As Boolean)
            Doc_GroupSup = value
        End Set
    End Property

    ' 収集時の設定 (行数分割)
    Private Doc_SizeLow As Integer
    ''' <summary>
    ''' SetDefault gives both DocSizeLow and DocSizeLow2 the value 65532.
    ''' </summary>
    Public Property DocSizeLow() As Integer
        Get
            Return Doc_SizeLow
        End Get
        Set(ByVal value As Integer)
            Doc_SizeLow = value
        End Set
    End Property

    ' 収集時の設定 (項目数分割)
    Private Doc_SizeColumn As Integer
    ''' <summary>
    ''' SetDefault uses 255 here but 1024 for DocSizeColumn2, so the two column limits differ by
    ''' default.
    ''' </summary>
    Public Property DocSizeColumn() As Integer
        Get
            Return Doc_SizeColumn
        End Get
        Set(ByVal value As Integer)
            Doc_SizeColumn = value
        End Set
    End Property

    ' 収集時の設定 (試行時間)
    Private Doc_SListtWait As Integer
    ''' <summary>
    ''' SetDefault starts this wait at 5000.
    ''' </summary>
    Public Property DocSListtWait() As Integer
        Get
            Return Doc_SListtWait
        End Get
        Set(ByVal value As Integer)
            Doc_SListtWait = value
        End Set
    End Property

    ' 収集時,桁  0=百 1=千 2=万 3=十万 4=百万 5=千万 6=一億
    Private Doc_KetaId As Integer
    ''' <summary>
    ''' SetDefault picks index 4 on the scale described above.
    ''' </summary>
    Public Property DocKetaId() As Integer
        Get
            Return Doc_KetaId
        End Get
        Set(ByVal value As Integer)
            Doc_KetaId = value
        End Set
    End Property

    ' 収集時,表示桁  0=百 1=千 2=万 3=十万
    Private Doc_TotalDspId As Integer
    ''' <summary>
    ''' SetDefault picks index 3 on the scale described above.
    ''' </summary>
    Public Property DocTotalDspId() As Integer
        Get
            Return Doc_TotalDspId
        End Get
        Set(ByVal value As Integer)
            Doc_TotalDspId = value
        End Set
    End Property

    ' 収集時,金額以外のデータを収集する
    Private Doc_SGetValue As Boolean
    Public Property DocSGetValue() As Boolean
        Get
            Return Doc_SGetValue
        End Get
        Set(ByVal value As Boolean)
            Doc_SGetValue = value
        End Set
    End Property

    ' 収集時,レイアウトシートを上部へ配置する
    Private Doc_SyuukeiLayout As Integer
    ''' <summary>
    ''' The comment describes an on/off choice, but the value is an integer, and SetDefault stores
    ''' 1.
    ''' </summary>
    Public Property DocSyuukeiLayout() As Integer
        Get
            Return Doc_SyuukeiLayout
        End Get
        Set(ByVal value As Integer)
            Doc_SyuukeiLayout = value
        End Set
    End Property

    ' 収集時,マクロを実行するか
    Private Doc_MacroRun As Boolean
    Public Property DocMacroRun() As Boolean
        Get
            Return Doc_MacroRun
        End Get
        Set(ByVal value As Boolean)
            Doc_MacroRun = value
        End Set
    End Property

    ' 収集時,実行するマクロ名
    Private Doc_MacroName As String
    ''' <summary>
    ''' SetDefault leaves the name empty. It is paired with DocMacroRun, which SetDefault sets to
    ''' False.
    ''' </summary>
    Public Property DocMacroName() As String
        Get
            Return Doc_MacroName
        End Get
        Set(ByVal value As String)
            Doc_MacroName = value
        End Set
    End Property

    ' 収集時,タイトル行の表示
    Private Doc_TitleDisp As Boolean
    Public Property DocTitleDisp() As Boolean
        Get
            Return Doc_TitleDisp
        End Get
        Set(ByVal value As Boolean)
            Doc_TitleDisp = value
        End Set
    End Property

    ' 収集時,集計レイアウト,少数桁
    Private Doc_SyosuuKeta As Integer
    Public Property DocSyosuuKeta() As Integer
        Get
            Return Doc_SyosuuKeta
        End Get
        Set(ByVal value As Integer)
            Doc_SyosuuKeta = value
        End Set
    End Property

    ' 収集時,合計表示
    Private Doc_TotalDisp As Boolean
    Public Property DocTotalDisp() As Boolean
        Get
            Return Doc_TotalDisp
        End Get
        Set(ByVal value As Boolean)
            Doc_TotalDisp = value
        End Set
    End Property

    ' 収集時,合計表示(初期値)
    Private Doc_TotalDispSet As Boolean
    Public Property DocTotalDispSet() As Boolean
        Get
            Return Doc_TotalDispSet
        End Get
        Set(ByVal value As Boolean)
            Doc_TotalDispSet = value
        End Set
    End Property

    ' 収集時,収集方法  0=検索 1=配列
    Private Doc_SyosuuType As Integer
    ''' <summary>
    ''' SetDefault picks 0 from the two choices described above.
    ''' </summary>
    Public Property DocSyosuuType() As Integer
        Get
            Return Doc_SyosuuType
        End Get
        Set(ByVal value As Integer)
            Doc_SyosuuType = value
        End Set
    End Property

    ' 収集時,件数列の表示
    Private Doc_CountDisplay As Integer
    Public Property DocCountDisplay() As Integer
        Get
            Return Doc_CountDisplay
        End Get
        Set(ByVal value As Integer)
            Doc_CountDisplay = value
        End Set
    End Property

    ' 収集時,タイトル行の固定
    Private Doc_FreezePanes As Boolean
    Public Property DocFreezePanes() As Boolean
        Get
            Return Doc_FreezePanes
        End Get
        Set(ByVal value As Boolean)
            Doc_FreezePanes = value
        End Set
    End Property

    ' 収集時,タイトル行の固定(値)
    Private Doc_FreezePanesCell As String
    ''' <summary>
    ''' SetDefault leaves this empty, while DocFreezePanes starts at True.
    ''' </summary>
    Public Property DocFreezePanesCell() As String
        Get
            Return Doc_FreezePanesCell
        End Get
        Set(ByVal value As String)
            Doc_FreezePanesCell = value
        End Set
    End Property

    ' 順序入替,グループ1キー列
    Private Doc_GSortCId1 As Integer
    Public Property DocGSortCId1() As Integer
        Get
            Return Doc_GSortCId1
        End Get
        Set(ByVal value As Integer)
            Doc_GSortCId1 = value
        End Set
    End Property

    ' 順序入替,項目1キー列
    Private Doc_RSortCId1 As Integer
    Public Property DocRSortCId1() As Integer
        Get
            Return Doc_RSortCId1
        End Get
        Set(ByVal value As Integer)
            Doc_RSortCId1 = value
        End Set
    End Property

    ' データ一覧ソート制御6
    Private Doc_SSortCId6 As Integer
    ''' <summary>
    ''' SetDefault sets this to 2, whereas the two sort keys above start at 0.
    ''' </summary>
    Public Property DocSSortCId6() As Integer
        Get
            Return Doc_SSortCId6
        End Get
        Set(ByVal value As Integer)
            Doc_SSortCId6 = value
        End Set
    End Property

    ' 収集レイアウト,集計軸(行)の数
    Private Doc_SyuukeiGyoSuu As Integer
    ''' <summary>
    ''' SetDefault sets the row-axis count to 1 and the column-axis count to 0.
    ''' </summary>
    Public Property DocSyuukeiGyoSuu() As Integer
        Get
            Return Doc_SyuukeiGyoSuu
        End Get
        Set(ByVal value As Integer)
            Doc_SyuukeiGyoSuu = value
        End Set
    End Property

    ' 収集レイアウト,集計軸(列)の数
    Private Doc_SyuukeiRetuSuu As Integer
    Public Property DocSyuukeiRetuSuu() As Integer
        Get
            Return Doc_SyuukeiRetuSuu
        End Get
        Set(ByVal value As Integer)
            Doc_SyuukeiRetuSuu = value
        End Set
    End Property

    ' データ集計時,一括再表示の設定
    Private Doc_AllRun As Integer
    Public Property DocAllRun() As Integer
        Get
            Return Doc_AllRun
        End Get
        Set(ByVal value As Integer)
            Doc_AllRun = value
        End Set
    End Property

    ' データ集計時,自動再表示(IPCのみ)
    Private Doc_AutoRun As Integer
    Public Property DocAutoRun() As Integer
        Get
            Return Doc_AutoRun
        End Get
        Set(ByVal value As Integer)
            Doc_AutoRun = value
        End Set
    End Property

    ' データ集計時,一覧情報にない項目をセットする
    Private Doc_RunExcelMode As Integer
    Public Property DocRunExcelMode() As Integer
        Get
            Return Doc_RunExcelMode
        End Get
        Set(ByVal value As Integer)
            Doc_RunExcelMode = value
        End Set
    End Property

    ' 検索 条件
    Private Doc_Kensaku As Boolean
    Public Property DocKensaku() As Boolean
        Get
            Return Doc_Kensaku
        End Get
        Set(ByVal value As Boolean)
            Doc_Kensaku = value
        End Set
    End Property

    Private Doc_ColSpaceDisp As Integer
    Public Property DocColSpaceDisp() As Integer
        Get
            Return Doc_ColSpaceDisp
        End Get
        Set(ByVal value As Integer)
            Doc_ColSpaceDisp = value
        End Set
    End Property

    ' 表示するディレクトリを制限する
    Private Doc_RunPermission As Integer
    Public Property DocRunPermission() As Integer
        Get
            Return Doc_RunPermission
        End Get
        Set(ByVal value As Integer)
            Doc_RunPermission = value
        End Set
    End Property

    ' データ変換をしない
    Private Doc_EditPermission As Integer
    Public Property DocEditPermission() As Integer
        Get
            Return Doc_EditPermission
        End Get
        Set(ByVal value As Integer)
            Doc_EditPermission = value
        End Set
    End Property

    ' ファイル名に[全社]を含む場合を全社ファイルとする
    Private Doc_FilePublic As Integer
    Public Property DocFilePublic() As Integer
        Get
            Return Doc_FilePublic
        End Get
        Set(ByVal value As Integer)
            Doc_FilePublic = value
        End Set
    End Property

    ' データ抽出時,リレーション設定をする際に結合タイプに[右外部結合]を設定する
    Private Doc_ExtRightJoin As Integer
    Public Property DocExtRightJoin() As Integer
        Get
            Return Doc_ExtRightJoin
        End Get
        Set(ByVal value As Integer)
            Doc_ExtRightJoin = value
        End Set
    End Property

    ' データ抽出時,項目登録時に集計方式の取得ができない場合の動作
    Private Doc_ExtErrorAction As Integer
    Public Property DocExtErrorAction() As Integer
        Get
            Return Doc_ExtErrorAction
        End Get
        Set(ByVal value As Integer)
            Doc_ExtErrorAction = value
        End Set
    End Property

    ' 新規ファイル作成時,初期集計方式
    Private Doc_MdiFirstSumMode As Integer
    Public Property DocMdiFirstSumMode() As Integer
        Get
            Return Doc_MdiFirstSumMode
        End Get
        Set(ByVal value As Integer)
            Doc_MdiFirstSumMode = value
        End Set
    End Property

    ' 新規ファイル作成時,最大集計キー
    Private Doc_MdiFirstSumSize As Integer
    ''' <summary>
    ''' SetDefault stores -1 here, the only negative value it assigns.
    ''' </summary>
    Public Property DocMdiFirstSumSize() As Integer
        Get
            Return Doc_MdiFirstSumSize
        End Get
        Set(ByVal value As Integer)
            Doc_MdiFirstSumSize = value
        End Set
    End Property

    ' 新規ファイル作成時,ソート基準
    Private Doc_MdiSortBase As Integer
    Public Property DocMdiSortBase() As Integer
        Get
            Return Doc_MdiSortBase
        End Get
        Set(ByVal value As Integer)
            Doc_MdiSortBase = value
        End Set
    End Property

    ' 集計時,合計表示項目
    Private Doc_TotalDispData As String
    ''' <summary>
    ''' SetDefault sets this to empty. SetDefault2 also turns Nothing into an empty string here
    ''' after every load.
    ''' </summary>
    Public Property DocTotalDispData() As String
        Get
            Return Doc_TotalDispData
        End Get
        Set(ByVal value As String)
            Doc_TotalDispData = value
        End Set
    End Property

    ' 集計時,累計項目
    Private Doc_GrundTotalDispData As String
    Public Property DocGrundTotalDispData() As String
        Get
            Return Doc_GrundTotalDispData
        End Get
        Set(ByVal value As String)
            Doc_GrundTotalDispData = value
        End Set
    End Property

    ' 収集時の設定 (行数分割)
    Private Doc_SizeLow2 As Integer
    Public Property DocSizeLow2() As Integer
        Get
            Return Doc_SizeLow2
        End Get
        Set(ByVal value As Integer)
            Doc_SizeLow2 = value
        End Set
    End Property

    ' 収集時の設定 (項目数分割)
    Private Doc_SizeColumn2 As Integer
    Public Property DocSizeColumn2() As Integer
        Get
            Return Doc_SizeColumn2
        End Get
        Set(ByVal value As Integer)
            Doc_SizeColumn2 = value
        End Set
    End Property

    Private Doc_CsvEncodeType As Integer
    Public Property DocCsvEncodeType() As Integer
        Get
            Return Doc_CsvEncodeType
        End Get
        Set(ByVal value As Integer)
            Doc_CsvEncodeType = value
        End Set
    End Property

    ''' <summary>
    ''' NULL値の置き換え
    ''' </summary>
    Private Doc_NullDispReplace As String
    Public Property DocNullDispReplace() As String
        Get
            Return Me.Doc_NullDispReplace
        End Get
        Set(ByVal value As String)
            Me.Doc_NullDispReplace = value
        End Set
    End Property

    ''' <summary>
    ''' 集計時のキャッシュ設定
    ''' 1=無効，0=有効
    ''' </summary>
    Private Doc_CacheMode As Integer
    ''' <summary>
    ''' SetDefault chooses 0.
    ''' </summary>
    Public Property DocCacheMode() As Integer
        Get
            Return Me.Doc_CacheMode
        End Get
        Set(ByVal value As Integer)
            Doc_CacheMode = value
        End Set
    End Property

    ''' <summary>
    ''' 集計時のキャッシュ最大件数
    ''' </summary>
    Private Doc_CacheLimit As String
    ''' <summary>
    ''' Although it holds a count, the value is a String. It defaults to empty, and SetDefault2
    ''' replaces Nothing with "" after loading.
    ''' </summary>
    Public Property DocCacheLimit() As String
        Get
            Return Me.Doc_CacheLimit
        End Get
        Set(ByVal value As String)
            Me.Doc_CacheLimit = value
        End Set
    End Property

    ''' <summary>
    ''' 集計計算方向
    ''' </summary>
    Private Doc_CalcDirection As Integer
    Public Property DocCalcDirection() As Integer
        Get
            Return Me.Doc_CalcDirection
        End Get
        Set(ByVal value As Integer)
            Doc_CalcDirection = value
        End Set
    End Property

    ''' <summary>
    ''' CSV抽出行レイアウト作成機能　設定値
    ''' 0=集計スキ－マ無＆スライス無 1=集計スキ－マ無＆スライス有 2=集計スキ－マ有＆スライス無 3=集計スキーマ有＆スライス有
    ''' </summary>
    Private Doc_RowLayoutCsvFileRun As Integer
    ''' <summary>
    ''' SetDefault picks 0 from the four combinations listed above.
    ''' </summary>
    Public Property DocRowLayoutCsvFileRun() As Integer
        Get
            Return Doc_RowLayoutCsvFileRun
        End Get
        Set(ByVal value As Integer)
            Doc_RowLayoutCsvFileRun = value
        End Set
    End Property

    Private Doc_SheetClearType As Integer
    ''' <summary>
    ''' This is separate from SysSheetClearType. SetDefault gives this one 1 and that one 0.
    ''' </summary>
    Public Property DocSheetClearType() As Integer
        Get
            Return Doc_SheetClearType
        End Get
        Set(ByVal value As Integer)
            Doc_SheetClearType = value
        End Set
    End Property


    ''' <summary>
    ''' ＲＴＩ模様データ
    ''' </summary>
    Private Doc_RtiPatternInfo As New ArrayList
    ''' <summary>
    ''' SetDefault clears all eight pattern and colour lists, from this one down to
    ''' DocTotPatternInfo, and refills none of them.
    ''' </summary>
    Public Property DocRtiPatternInfo() As ArrayList
        Get
            Return Doc_RtiPatternInfo
        End Get
        Set(ByVal value As ArrayList)
            Doc_RtiPatternInfo = value
        End Set
    End Property

    ''' <summary>
    ''' ＲＴＩフォント色データ
    ''' </summary>
    Private Doc_RdtPatternInfo As New ArrayList
    Public Property DocRdtPatternInfo() As ArrayList
        Get
            Return Doc_RdtPatternInfo
        End Get
        Set(ByVal value As ArrayList)
            Doc_RdtPatternInfo = value
        End Set
    End Property

    ''' <summary>
    ''' ＣＴＩ模様データ
    ''' </summary>
    Private Doc_CtiPatternInfo As New ArrayList
    Public Property DocCtiPatternInfo() As ArrayList
        Get
            Return Doc_CtiPatternInfo
        End Get
        Set(ByVal value As ArrayList)
            Doc_CtiPatternInfo = value
        End Set
    End Property

    ''' <summary>
    ''' ＣＴＩフォント色データ
    ''' </summary>
    Private Doc_CdtPatternInfo As New ArrayList
    Public Property DocCdtPatternInfo() As ArrayList
        Get
            Return Doc_CdtPatternInfo
        End Get
        Set(ByVal value As ArrayList)
            Doc_CdtPatternInfo = value
        End Set
    End Property

    ''' <summary>
    ''' ＳＴＩ模様データ
    ''' </summary>
    Private Doc_StiPatternInfo As New ArrayList
    Public Property DocStiPatternInfo() As ArrayList
        Get
            Return Doc_StiPatternInfo
        End Get
        Set(ByVal value As ArrayList)
            Doc_StiPatternInfo = value
        End Set
    End Property

    ''' <summary>
    ''' ＳＴＩフォント色データ
    ''' </summary>
    Private Doc_SdtPatternInfo As New ArrayList
    Public Property DocSdtPatternInfo() As ArrayList
        Get
            Return Doc_SdtPatternInfo
        End Get
        Set(ByVal value As ArrayList)
            Doc_SdtPatternInfo = value
        End Set
    End Property

    Private Doc_SubPatternInfo As New ArrayList
    Public Property DocSubPatternInfo() As ArrayList
        Get
            Return Doc_SubPatternInfo
        End Get
        Set(ByVal value As ArrayList)
            Doc_SubPatternInfo = value
        End Set
    End Property

    Private Doc_TotPatternInfo As New ArrayList
    Public Property DocTotPatternInfo() As ArrayList
        Get
            Return Doc_TotPatternInfo
        End Get
        Set(ByVal value As ArrayList)
            Doc_TotPatternInfo = value
        End Set
    End Property

    Private Multi_SettingInfo As New ArrayList
    ''' <summary>
    ''' SetDefault clears this list and ReserveInfo1 through ReserveInfo5. All of them are still
    ''' saved with the other settings.
    ''' </summary>
    Public Property MultiSettingInfo() As ArrayList
        Get
            Return Multi_SettingInfo
        End Get
        Set(value As ArrayList)
            Multi_SettingInfo = value
        End Set
    End Property

    Private Reserve_Info1 As New ArrayList
    Public Property ReserveInfo1() As ArrayList
        Get
            Return Reserve_Info1
        End Get
        Set(value As ArrayList)
            Reserve_Info1 = value
        End Set
    End Property

    Private Reserve_Info2 As New ArrayList
    Public Property ReserveInfo2() As ArrayList
        Get
            Return Reserve_Info2
        End Get
        Set(value As ArrayList)
            Reserve_Info2 = value
        End Set
    End Property

    Private Reserve_Info3 As New ArrayList
    Public Property ReserveInfo3() As ArrayList
        Get
            Return Reserve_Info3
        End Get
        Set(value As ArrayList)
            Reserve_Info3 = value
        End Set
    End Property

    Private Reserve_Info4 As New ArrayList
    Public Property ReserveInfo4() As ArrayList
        Get
            Return Reserve_Info4
        End Get
        Set(value As ArrayList)
            Reserve_Info4 = value
        End Set
    End Property

    Private Reserve_Info5 As New ArrayList
    Public Property ReserveInfo5() As ArrayList
        Get
            Return Reserve_Info5
        End Get
        Set(value As ArrayList)
            Reserve_Info5 = value
        End Set
    End Property


    ''' 設定ファイル名を取得
    Private Shared Function GetSettingFile() As String
        ' Load and save both combine this name with GetSettingPath, so changing either one moves
        ' the file the settings are read from and written to.
        Dim f As String
        f = "DatalizerExcel.config"
        Return f
    End Function

    ''' 設定ファイルの保存先を取得
    Private Shared Function GetSettingPath() As String
        Dim p As String
        ' Resolves to a two-level subfolder of the per-user roaming ApplicationData folder.
        ' Nothing is created here; SaveToXmlFile creates the folder when it writes.
        p = Path.Combine(System.Environment.GetFolderPath( _
                    System.Environment.SpecialFolder.ApplicationData), _
                    "DraveNix\DrSumEADatalizer")
        Return p
    End Function

    '''<summary>
    ''' 画面情報
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Stores the host object that GetSysLocaleCnv and SetSysLocaleCnv hand to
    ''' ExcelApi.GetExcelVersion. Set it before calling those methods, or they pass Nothing.
    ''' </summary>
    Public Sub setAppClass(ByVal app As AddinDatalizerClass)
        appclass = app
    End Sub

    ''' <summary>
    '''保存されている設定を読み込む
    ''' </summary>
    ''' <param name="BinaryFLG"></param>
    Public Shared Sub LoadFromXmlFile(ByVal BinaryFLG As Boolean)
        Dim ConfigFile As String
        ' The path is built by concatenating with "\", exactly as SaveToXmlFile does, so both
        ' methods point at the same file.
        ConfigFile = GetSettingPath() + "\" + GetSettingFile()

        ' With no file, SetDefault runs on the current Instance, creating it lazily if needed.
        ' Neither branch below replaces that object, so these defaults become the live settings.
        ' When the file exists, defaults are skipped and the file alone supplies the values.
        If Not File.Exists(ConfigFile) Then
            'デフォルト値を設定
            Instance.SetDefault()
        End If

        If BinaryFLG Then
            If File.Exists(ConfigFile) Then
                ' The deserialized object replaces Instance wholesale. The Finally block closes
                ' the stream even if Deserialize throws, and the exception then reaches the caller
                ' with Instance unchanged.
                Dim bf As New BinaryFormatter()
                Dim fs As New FileStream(ConfigFile, FileMode.Open)
                Try
                    Instance = CType(bf.Deserialize(fs), cClientSettings)
                Finally
                    fs.Close()
                End Try
            End If
        Else
            If File.Exists(ConfigFile) Then
                ' The XML branch opens the file read-only. XmlSerializer builds a new object
                ' through the parameterless constructor, so field initializers apply, and any
                ' property missing from the file keeps its initial value: Nothing for strings
                ' without an initializer. SetDefault2 patches some of those afterwards.
                Dim fs As New FileStream(ConfigFile, FileMode.Open, FileAccess.Read)
                Dim instancetemp As Object
                Try
                    Dim xs As XmlSerializer = New XmlSerializer(GetType(cClientSettings))
                    instancetemp = xs.Deserialize(fs)
                Finally
                    fs.Close()
                End Try
                ' The cast happens after the stream is closed. A failed Deserialize skips it,
                ' leaving the previous Instance in place.
                Instance = CType(instancetemp, cClientSettings)
            End If
        End If

        Dim apppath As String
        ' CodeBase is a URI string for the assembly file, not a plain path.
        apppath = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        ' A CodeBase of 22 characters or fewer gives an empty install path instead of being
        ' parsed.
        If apppath.Length > 22 Then
            apppath = Microsoft.VisualBasic.Left(apppath, Microsoft.VisualBasic.InStrRev(apppath, "/"))
            apppath = New Uri(apppath).LocalPath

            Instance.SysInstallPath = apppath
        Else
            Instance.SysInstallPath = String.Empty
        End If

        ' This runs on every load, whichever branch supplied Instance, including the first-run
        ' default path.
        Instance.SetDefault2()
    End Sub

    ''' <summary>
    ''' 設定をシリアライズし、ファイルに保存する
    ''' </summary>
    ''' <param name="BinaryFLG"></param>
    Public Shared Sub SaveToXmlFile(ByVal BinaryFLG As Boolean)
        Dim path As String
        Dim ConfigFile As String
        path = GetSettingPath()
        ' This is the same folder and file name LoadFromXmlFile reads.
        ConfigFile = path + "\" + GetSettingFile()

        'ディレクトリが存在しない時は作成する
        If Not Directory.Exists(path) Then
            ' CreateDirectory also creates missing parent folders, so both subfolder levels appear
            ' on the first save.
            Directory.CreateDirectory(path)
        End If

        If BinaryFLG Then
            Dim bf As New BinaryFormatter()
            ' FileMode.Create empties or creates the file as soon as the stream opens, so the
            ' previous contents are gone before serialization starts.
            Dim fs As New FileStream(ConfigFile, FileMode.Create)
            Try
                bf.Serialize(fs, Instance)
            Finally
                fs.Close()
            End Try
        Else
            Dim fs As New FileStream(ConfigFile, FileMode.Create, FileAccess.Write)
            Try
                ' XmlSerializer writes the public read/write properties of the shared object.
                ' Instance is Shared and marked XmlIgnore, and private fields such as appclass are
                ' not public properties, so none of these are written.
                Dim settingsXml As New XmlSerializer(GetType(cClientSettings))
                settingsXml.Serialize(fs, Instance)
            Finally
                fs.Close()
            End Try
        End If
    End Sub

    '描画データ（表示位置のみ）を取得する
    Public Shared Function GetFormInfoData(ByVal index As Integer) As String
        ' Builds a six-field string: two fixed numbers for size, two positions offset from the
        ' centre of the primary screen, then two zeros.
        Dim res As String
        Dim display_Height As Integer
        Dim display_Width As Integer
        res = ""
        '解像度を取得
        display_Height = Screen.PrimaryScreen.Bounds.Height
        display_Width = Screen.PrimaryScreen.Bounds.Width

        '開くウィンドウとサイズ・レイアウト位置を設定
        '1:検索
        If index = 0 Then
            ' On a 1920×1080 screen this gives "440,440,805,340,0,0" (960−155 and 540−200). The
            ' division is floating-point, so an odd width such as 1365 yields 527.5, formatted
            ' with the current culture.
            res = 440 & "," & 440 & "," & (display_Width / 2 - 155) & "," & (display_Height / 2 - 200) & "," & 0 & "," & 0
        End If
        'レイアウトウィンドウ
        If index = 1 Then
            ' Placed right of centre: on 1920×1080 the left becomes 960+275=1235 and the top
            ' 540−140=400.
            res = 230 & "," & 310 & "," & (display_Width / 2 + 275) & "," & (display_Height / 2 - 140) & "," & 0 & "," & 0
        End If
        '詳細ウィンドウ
        If index = 2 Then
            ' The mirror of index 1 on the left side: on 1920×1080 the left is 960−395=565 and the
            ' top is 400.
            res = 230 & "," & 310 & "," & (display_Width / 2 - 395) & "," & (display_Height / 2 - 140) & "," & 0 & "," & 0
        End If
        If index = 3 Then
            ' On 1920×1080 this gives "450,396,800,340,0,0".
            res = 450 & "," & 396 & "," & (display_Width / 2 - 160) & "," & (display_Height / 2 - 200) & "," & 0 & "," & 0
        End If
        ' Any index other than 0 to 3 matches none of the Ifs and returns an empty string.
        Return res
    End Function


    ''' <summary>
    ''' デフォルトに設定
    ''' </summary>
    Private Sub SetDefault()
        ' LoadFromXmlFile calls this only when the settings file is missing. Lists are cleared and
        ' refilled in place rather than replaced, so references already held to them stay valid.
        Me.User = String.Empty
        Me.Password = String.Empty
        Me.AccessCode = String.Empty
        Me.ServerName = String.Empty
        Me.Address = String.Empty
        Me.ManageAddress = String.Empty
        Me.PasswordSave = 0
        Me.Appinfo.Clear()
        ' Index 0 is a product name and index 1 a version string. SetExitConfig later rewrites
        ' index 1.
        Me.Appinfo.Add("Dr.Sum EA Datalizer for Excel")
        Me.Appinfo.Add("3.01.0004")

        Me.Forminfo.Clear()
        ' Window layouts are computed once, from the screen size at first run, and afterwards come
        ' from the saved file rather than the current screen.
        Me.Forminfo.Add(GetFormInfoData(0))
        Me.Forminfo.Add(GetFormInfoData(1))
        Me.Forminfo.Add(GetFormInfoData(2))
        Me.Forminfo.Add(GetFormInfoData(3))

        Me.MaxDocCount = 16
        Me.LayoutColorMode = 2
        Me.LayoutDetailsMode = False
        Me.UserDirectorySave = 1
        Me.UserDirectoryRoot = String.Empty
        Me.UserLastSelectServer = String.Empty

        Me.SysRsTimeOut = 180000
        Me.SysCompression = True
        Me.SysOpenHistoryCount = 5
        Me.SysOpenHistory.Clear()
        ' The loop runs from 0 to 10 inclusive, adding 11 empty slots.
        For i = 0 To 10
            Me.SysOpenHistory.Add(String.Empty)
        Next
        Me.SysExtension = "dsi"
        Me.SysDataListCount = 5
        Me.SysMaxListCount = 1000
        Me.SysFormPosition = 1
        Me.SysBookFormInfo = 1
        Me.SysDsiExcport = 0
        ' This is the same two-entry, tab-separated default that SetDefault2 restores.
        Me.SysExeShowform = "1:0,0,0,0" & vbTab & "1:0,0,0,0"
        Me.SysLayoutShow = 0
        Me.SysSearchShow = 0
        Me.SysToolBarArrangement = "0,0"

        Me.SysToolBarDText.Clear()
        Me.SysToolBarDText.Add("150")
        Me.SysToolBarDText.Add("250")
        Me.SysToolBarDText.Add("10")

        ' Calls the instance method SetToolBarInit, so the string is built fresh each time
        ' defaults are applied.
        Me.SysToolBarCustom = SetToolBarInit()

        Me.SysDebug = False
        Me.SysConditionLevelLimit = 10
        Me.SysWindowZoomEnable = True
        Me.SysWindowZoom = 0
        Me.SysOpacity = 1.0
        Me.SysDialogColor = 0
        Me.SysRunCancelWindow = 0
        Me.SysStartLogin = 0
        Me.SysUpdateCheck = 0
        Me.SysClipboardPasteSize = 10000
        Me.SysClipboardRetryCnt = 10
        Me.SysLocalDefaultPatternColor.Clear()
        Me.SysWindowFrame = 0
        Me.SysInstallPath = String.Empty
        Me.SysBookShortcut = 0
        Me.SysSheetMask = 0
        Me.SysLoginSave = 1
        Me.SysDataLinkCount = 10
        Me.SysDrillThroughDispPosition = 0
        Me.SysExcelMenuSave = 0
        Me.SysExcelMenuPrint = 0
        Me.SysFormatUpdate = 1
        Me.SysLocale = 0
        Me.SysSearchCondtionMaskDisp = 0
        Me.SysNickNameDisp = 0
        Me.SysLoginPasswordSave = 0
        Me.SysPropertyCompress = 0
        Me.SysDrillDownSheet = 0
        Me.SysDrillDownItemSelect = 0
        Me.SysSheetClearType = 0
        Me.SysWebModeMenu = 0
        Me.SysClipBoard = False
        Me.SysPasteRowSize = 1000
        Me.SysOutLogPasteTime = False

        Me.DocSKiten = String.Empty
        Me.DocSheetName = String.Empty
        Me.DocBaseEdit = True
        Me.DocJSyoshikiAll = False
        Me.DocCSyoshikiAll = False
        Me.DocSSyoshikiAll = False
        Me.DocGSyoshiki = True
        Me.DocGroupSup = True
        Me.DocSyosuuDisp = False
        Me.DocSizeLow = 65532
        Me.DocSizeColumn = 255
        Me.DocSListtWait = 5000
        Me.DocKetaId = 4
        Me.DocTotalDspId = 3
        Me.DocSGetValue = True
        Me.DocSyuukeiLayout = 1
        Me.DocMacroRun = False
        Me.DocMacroName = String.Empty
        Me.DocTitleDisp = False
        Me.DocSyosuuKeta = 0
        Me.DocTotalDisp = False
        Me.DocTotalDispSet = True
        Me.DocSyosuuType = 0
        Me.DocCountDisplay = 0
        Me.DocFreezePanes = True
        Me.DocFreezePanesCell = String.Empty
        Me.DocGSortCId1 = 0
        Me.DocRSortCId1 = 0
        Me.DocSSortCId6 = 2
        Me.DocSyuukeiGyoSuu = 1
        Me.DocSyuukeiRetuSuu = 0
        Me.DocAllRun = 1
        Me.DocAutoRun = 0
        Me.DocRunExcelMode = 1
        Me.DocKensaku = False
        Me.DocColSpaceDisp = 1
        Me.DocRunPermission = 1
        Me.DocEditPermission = 1
        Me.DocFilePublic = 1
        Me.DocExtRightJoin = 0
        Me.DocExtErrorAction = 0
        Me.DocMdiFirstSumMode = 1
        Me.DocMdiFirstSumSize = -1
        Me.DocMdiSortBase = 0
        Me.DocTotalDispData = String.Empty
        Me.DocGrundTotalDispData = String.Empty
        Me.DocSizeLow2 = 65532
        Me.DocSizeColumn2 = 1024
        Me.DocCsvEncodeType = 0
        Me.DocNullDispReplace = String.Empty
        Me.DocCacheMode = 0
        Me.DocCacheLimit = String.Empty
        Me.DocCalcDirection = 0
        Me.DocRowLayoutCsvFileRun = 0
        Me.DocSheetClearType = 1
        Me.DocRtiPatternInfo.Clear()
        Me.DocRdtPatternInfo.Clear()
        Me.DocCtiPatternInfo.Clear()
        Me.DocCdtPatternInfo.Clear()
        Me.DocStiPatternInfo.Clear()
        Me.DocSdtPatternInfo.Clear()
        Me.DocSubPatternInfo.Clear()
        Me.DocTotPatternInfo.Clear()
        Me.MultiSettingInfo.Clear()
        Me.ReserveInfo1.Clear()
        Me.ReserveInfo2.Clear()
        Me.ReserveInfo3.Clear()
        Me.ReserveInfo4.Clear()
        Me.ReserveInfo5.Clear()
    End Sub

    ''' <summary>
    ''' 初期値設定前の一時不具合対応
    ''' </summary>
    Public Sub SetDefault2()
        ' Every check here works on the shared Instance rather than Me, so calling it on any
        ' object patches the shared one.
        Try
            If Instance.DocTotalDispData Is Nothing Then
                Instance.DocTotalDispData = ""
            End If
            If Instance.DocGrundTotalDispData Is Nothing Then
                Instance.DocGrundTotalDispData = ""
            End If
            If Instance.DocNullDispReplace Is Nothing Then
                Instance.DocNullDispReplace = ""
            End If
            If Instance.DocCacheLimit Is Nothing Then
                Instance.DocCacheLimit = ""
            End If
            If Instance.SysExeShowform Is Nothing Then
                Instance.SysExeShowform = "1:0,0,0,0" & vbTab & "1:0,0,0,0"
            Else
                ' Strings.Split on an empty string returns a single empty element, so "" also
                ' counts as a one-entry value.
                Dim str_w() As String = Strings.Split(Instance.SysExeShowform, vbTab)
                If str_w.Length < 2 Then
                    ' Keeps the old single entry as the second one behind a "0:" prefix. For
                    ' example, "1:5,5,5,5" becomes "1:0,0,0,0", a tab, then "0:1:5,5,5,5", and ""
                    ' becomes "1:0,0,0,0", a tab, then "0:".
                    Instance.SysExeShowform = "1:0,0,0,0" & vbTab & "0:" & Instance.SysExeShowform
                End If
            End If
        Catch ex As Exception
            ' On any exception, all five values are reset to their defaults, including ones that
            ' were already valid.
            Instance.DocTotalDispData = ""
            Instance.DocGrundTotalDispData = ""
            Instance.DocNullDispReplace = ""
            Instance.DocCacheLimit = ""
            Instance.SysExeShowform = "1:0,0,0,0" & vbTab & "1:0,0,0,0"
        End Try
    End Sub

    Public Function SetToolBarInit() As String
        ' Declares 31 slots (0 to 30) but assigns only 0 to 29. Join renders the Nothing in slot
        ' 30 as empty, so the result has 31 comma-separated fields and ends with a trailing comma.
        Dim arr_w(30) As String
        arr_w(0) = "1" : arr_w(1) = "1" : arr_w(2) = "1" : arr_w(3) = "1"
        arr_w(4) = "1" : arr_w(5) = "1" : arr_w(6) = "1" : arr_w(7) = "1"
        arr_w(8) = "1" : arr_w(9) = "0" : arr_w(10) = "1" : arr_w(11) = "1"
        arr_w(12) = "1" : arr_w(13) = "1" : arr_w(14) = "1" : arr_w(15) = "1"
        arr_w(16) = "1" : arr_w(17) = "1" : arr_w(18) = "0" : arr_w(19) = "0"
        arr_w(20) = "0" : arr_w(21) = "0" : arr_w(22) = "1" : arr_w(23) = "1"
        arr_w(24) = "1" : arr_w(25) = "0" : arr_w(26) = "0" : arr_w(27) = "0"
        arr_w(28) = "0" : arr_w(29) = "0"
        SetToolBarInit = String.Join(",", arr_w)
    End Function

    ''' <summary>
    ''' アプリケーション終了時に設定
    ''' </summary>
    Public Sub SetExitConfig()
        ' Works on the shared Instance and assumes Appinfo has at least two entries, since the
        ' indexer throws otherwise. The change stays in memory until SaveToXmlFile runs.
        Instance.Appinfo(1) = "3.01.0004"
    End Sub

    ''' <summary>
    ''' ロケールＩＤの取得（変換）
    ''' </summary>
    Public Function GetSysLocaleCnv() As Integer
        'Excel 2003 zh-CN 対応で追加
        If ExcelApi.GetExcelVersion(appclass) = ExcelApi.ExcelVERSION.EX2003 Then
            ' Under the EX2003 host, a stored &H804 is rewritten to &H409 before being returned,
            ' so this getter changes SysLocale, and a later save keeps the new value. Other hosts
            ' and values pass through unchanged.
            If SysLocale = &H804 Then
                SysLocale = &H409
            End If
        End If
        Return SysLocale
    End Function

    ''' <summary>
    ''' ロケールＩＤの設定（変換）
    ''' </summary>
    ''' <param name="Value"></param>
    Public Sub SetSysLocaleCnv(ByVal Value As Integer)
        'Excel 2003 zh-CN 対応で追加
        If ExcelApi.GetExcelVersion(appclass) = ExcelApi.ExcelVERSION.EX2003 Then
            ' Applies the same mapping before storing, so under that host neither conversion
            ' method ever leaves &H804 in SysLocale.
            If Value = &H804 Then
                Value = &H409
            End If
        End If
        SysLocale = Value
    End Sub

    ''' <summary>
    ''' The singleton lives in a Shared field, so it is not part of either serialized form. Only the
    ''' object it points to is written.
    ''' </summary>
    <NonSerialized()> _
    Private Shared _instance As cClientSettings
    ''' <summary>
    ''' シングルトンパターン
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Shared Property Instance() As cClientSettings
        Get
            ' The first access builds a blank object without SetDefault, so its fields hold only
            ' their initializers until LoadFromXmlFile fills them.
            If _instance Is Nothing Then
                _instance = New cClientSettings()
            End If
            Return _instance
        End Get
        Set(ByVal value As cClientSettings)
            ' LoadFromXmlFile uses this setter to swap in the deserialized object. References
            ' taken earlier still point to the replaced object.
            _instance = value
        End Set
    End Property

End Class
