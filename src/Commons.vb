''' <summary>
''' Named values that the add-in's files use unqualified. Each value is the literal that the
''' sibling code passes in the same place.
''' </summary>
Public Module Commons

    'プロパティ画面(Property_Column, Property_Definition_Express_CHS)
    Public Enum PRINT_DIALOG_ID
        KEY_DETAIL = 2              '列軸(GetJigenのid 2)
    End Enum

    Public Enum DIALOG_ORIGIN_CONTEXT
        KET_CROSS = 2               'ItemArrangementCheckの対象軸
    End Enum

    Public Enum STATS_ITEM_OWNER_CONTEXT
        KET_USERCOLUMN = 1          'CheckInputDisplayName: メッセージを出す
    End Enum

    Public Enum NameCheckerr
        Critical = 1                'CheckInputDisplayName: メッセージを出す
    End Enum

    Public Enum SheetCheckErrType
        Critical = 1                'SheetNameCheck/CellNoInputCheck: メッセージを出す
    End Enum

    Public Enum MdiFileSearchType
        Normal = 0                  'DefinfileToMultiFileCheck
    End Enum

    Public Enum DETAIL_DIALOG_ID
        KEY_GENERAL = 0             'GuideDataPatternの種別
    End Enum

    Public Enum DrsumLoginStatus
        Login = 2                   'cSub.LoginStatus: ログイン済
    End Enum

    ''' <summary>
    ''' ComboBoxUtility.CreateRelationalOperator picks operator list 0 to 7; DatalizerApi.RsDataPattern
    ''' reads mode 0 (list) and 3 (check).
    ''' </summary>
    Public Enum DBdataMode
        NOTUSE_ALL = 0
        CHECK_ALL = 1
        DISPLAY_RANKING = 2
        ADD_MARK = 3
        DEL_MARK = 4
        NOTUSE_ONOFF = 5
        CHECK_AND_OR = 6
        ADDMARK_DELMARK = 7
        CondiEdit = 0               'RS_MODE:=LIST
        Repeat = 3                  'RS_MODE:=CHK
    End Enum

    ''' <summary>
    ''' Id of the data pattern and data group updates and checks: 2 deletes, other ids only read.
    ''' DataPatternInputCheck shows its messages for id 1.
    ''' </summary>
    Public Enum DBdataStatus
        GET_STATUS = 1
        DEL_STATUS = 2
        GET_MODE = 1
    End Enum

    Public Enum calType
        common = 0                  'データパターン
        check = 1                   'データグループ
    End Enum

    'SOAP要求の改行と区切り
    Public Const WIN_END_NECODE As String = vbCrLf
    Public Const WIN_SEP_TEXT As String = vbTab

    'FileSelectDialog
    Public Const OBJ_TYPE_PUBLIC As Integer = 0         '公開ツリー
    Public Const OBJ_TYPE_PRIVATE As Integer = 1        '個人ツリー
    Public Const my_Separate As String = "*@/-*"        'ListViewItem.Tagの区切り
    Public Const my_True As Boolean = True
    Public Const my_False As Boolean = False
    Public Const CTRL_MASK As Integer = 8               'DragEventArgs.KeyStateのCtrl
    Public Const APPLIC_INI_PARAFLAG_1 As Integer = 1   'GetDatalizerSystemPara: 個人ライブラリ
    Public Const APPLIC_INI_PARAFLAG_2 As Integer = 2   'GetDatalizerSystemPara: キャッシュ
    Public Const GROUP_APPROPRIATE_FILE As Integer = 0  'comType: 開く
    Public Const ADD_NEW_FILE As Integer = 1            'comType: 保存
    Public Const GROUP_DEPOSIT_FILE As Integer = 2      'comType: 実行
    Public Const GROUP_PUBLIC_FILE As Integer = 12      'OperationControlGroup: フォルダ管理(Trueで許可)
    Public Const GROUP_DELETE_FILE As Integer = 11      'OperationControlGroup: 新規作成不可(Trueで禁止)

    'Document.CellNoToJigenCheck2 (CellNoToJigenCheckの数値と同じ)
    Public Const GRAF_ID As Integer = 1                 '列軸見出し
    Public Const RRET_ID As Integer = 2                 '行軸見出し
    Public Const SYUUKEI_JIKOU As Integer = 3           '集計見出し
    Public Const CELLDISP As Integer = 5
    Public Const CELLPAGE As Integer = 4
    Public Const XCOL As Integer = 1
    Public Const CMD_ENABLED As Integer = 1
    Public Const CMD_DISABLED As Integer = 0

    'Document.DrillThroughSyuukeiMake
    Public Const Gjiku As Integer = 1
    Public Const Tjiku As Integer = 2

    'Excel定数(Document.ListDispCtlReadDataEdit)
    Public Const xlLeft As Integer = -4131
    Public Const xlTop As Integer = -4160
    Public Const xlUnderlineStyleNone As Integer = -4142
    Public Const xlColorIndexAutomatic As Integer = -4105
    Public Const xlColorIndexNone As Integer = -4142
    Public Const xlLineStyleNone As Integer = -4142
    Public Const xlContinuous As Integer = 1
    Public Const xlThin As Integer = 2
    Public Const xlSolid As Integer = 1

End Module
