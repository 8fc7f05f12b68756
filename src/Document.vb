' Holds the state of one add-in document: its name and number, a DatalizerApi built with the
' owning add-in object and this instance, and many flags and settings that other code reads and
' writes through properties and Get/Set pairs. The constructor stores its arguments, clears the
' link job status, then calls Document_Initialize, which resets the busy, action, filter and sort
' settings before calling DocumentInit to reset sort and cell flags, the key and display lists,
' and the control arrays. The accessors do no checking and store each value exactly as given.
Option Explicit On
Option Strict Off            '20180315

Partial Public Class Document : Implements IDisposable


    ''ドキュメント
    Private AppClass As AddinDatalizerClass
    ''' <summary>
    ''' Created in the constructor with Me as an argument, so each Document has its own API object
    ''' tied to it.
    ''' </summary>
    Private cApi As DatalizerApi
    Private dcDocName As String = ""        'ダルファイル名
    Private dcDocNo As Integer = 0          'ダルファイルドキュメント番号

    ''動作
    Private dcDrugItems As String()         'コントロールのキー
    Private SCEventCtl As Boolean           'イベント起動/抑止フラグ
    Private ShChEvent As Boolean            'ｼｰﾄ変更イベント起動/抑止フラグ
    Private CellName As String              'セル名
    Private ShDfDbEvent As Boolean          'ダブルクリックアクション起動フラグ
    Private MDrugFlag As Boolean            'ドラッグフラグ
    Private DrugItemFlg As Boolean          'ドリップﾌﾗｸﾞ
    Private SheetBusy As Boolean            'ﾜｰｸシートｱｸｾｽ中
    Private SheetAction As String           'シート有事
    ''' <summary>
    ''' Document_Initialize sets this to True; nothing in this file sets it back to False.
    ''' </summary>
    Private docint As Boolean
    '2015.12 sin start
    Private jdatalist As CommonTypeDef.JigenKeyDataList
    Private dispinfo As CommonTypeDef.DispCtlInfo
    '2015.12 sin end
    Private dworkinfo As CommonTypeDef.DragWorkInfo
    ''' <summary>
    ''' DocumentInit resets this and RCtlInfo to one-element arrays whose only element is Nothing,
    ''' not to Nothing or an empty array.
    ''' </summary>
    Private GCtlInfo As String()            'ｸﾞOUPｺﾝﾄﾛｰﾙ情報
    Private RCtlInfo As String()            'リストコントロール情報
    Private ssortid As Boolean              '同時ソートフラグ
    Private yver As String
    Private freescell As Boolean            'AutoPictそれ以外
    Private template As Boolean             'テンプレートダルからの作成    2016.01追加
    '2016.02 sin start
    Private runcondition As Boolean          ' RunBtn押下フラグ
    Private throughinfo As CommonTypeDef.DrillThroughInfo         ' ドリルスルー起動遷移前情報
    Private Dthroughinfo As CommonTypeDef.DrillThroughInfo        ' ドリルスルー起動遷移後情報
    Private wShiboriCtl As Integer          '絞込み制御
    Private wdispinfo As CommonTypeDef.DispCtlInfo
    Private wthroughinfo As CommonTypeDef.DrillThroughInfo
    Private fitems As CommonTypeDef.FormatUpDateInfo
    Private uitems As CommonTypeDef.FormatUpDateInfo
    Private mitems As CommonTypeDef.FormatUpDateInfo
    '2016.02 sin end
    Private UpInpPara As Integer            '入力間隔時間
    Private MeiType As Integer
    Private MeiSearch As String
    Private MeiColumnList As String
    Private MeiColumnJCnt As Integer
    Private MeiColumnTCnt As Integer
    Private MeiColumnName As String
    Private MeiFilePath As String
    Private MeiSheetName As String
    Private MeiSortInfo As String
    Private StartTime As DateTime
    Private EndTime As DateTime
    '
    '   B版のﾏｽﾀ列の制約を排除
    Private RunBMask As Boolean
    'ADD BEGIN 2018.03
    Private InportCond As String
    Private FilterSearch As String
    '
    '  追加関連項目
    '
    Private SortDefult As String
    Private FilterDetailsAfter As Boolean
    '
    '   サマリー条件設定
    Private SumCondtionDispData As String = ""

    'ADD BEGN 2018.03
    Private cdispinfo As CommonTypeDef.DispCtlInfo

    'VCW-L用サマリーシートダルリンクファイルジョブステータス格納箇所
    Private cmLinkFileJobStatus As String

    '#1.0.6 軸設定対応 2013/06/09 INSERT START
    Sub New(ByVal app As AddinDatalizerClass, ByVal name As String, ByVal No As Integer)
        AppClass = app
        ' The API object is built before the name and number are assigned, so at this point
        ' DocName is still "" and DocNo is still 0.
        cApi = New DatalizerApi(AppClass, Me)
        dcDocName = name
        dcDocNo = No
        cmLinkFileJobStatus = "" ' モジュール変数の初期化を移動

        ' Runs last, so that AppClass and cApi already exist. Document_Initialize does not touch
        ' the name, the number or the link job status set above.
        Call Document_Initialize()
    End Sub
    '#1.0.6 軸設定対応 2013/06/09 INSERT END

    '
    '　共通領域
    '
    Public Sub Document_Initialize()

        ' Besides the fields that DocumentInit resets, this clears FilterSearch, SortDefult,
        ' FilterDetailsAfter, runcondition, docint and template. Calling DocumentInit on its own
        ' therefore keeps those values.
        SheetBusy = False
        SheetAction = ""                '20140801inoue
        docint = True                   '一番最初はtrue  	2016.01追加
        template = False                '2016.01追加
        '
        FilterSearch = ""
        SortDefult = ""
        FilterDetailsAfter = False
        runcondition = False
        '
        DocumentInit()

    End Sub

    ''' <summary>
    ''' Can be called by itself to reset sorting, cell mode, the key list, the display info and the
    ''' control arrays while leaving the filter and sort settings alone.
    ''' </summary>
    Public Sub DocumentInit()

        ssortid = False
        freescell = False
        Call JdataListInit()          '2015.12sin
        Call DispCtlInfoInit(0, 0)      '2015.12sin
        'ADD BEGIN 2018.03
        GCtlInfo = New String(0) {}     '2016.03追加
        ' New String(0) {} has upper bound 0 and length 1, so code that checks Length sees 1 after
        ' a reset, not 0.
        RCtlInfo = New String(0) {}     '2016.03追加
        'ADD END 2018.03
    End Sub

    Public Property DocName() As String
        Get
            Return dcDocName
        End Get
        Set(ByVal nme As String)
            dcDocName = nme
        End Set
    End Property

    Public Property DocNo() As Integer
        Get
            Return dcDocNo
        End Get
        Set(ByVal nme As Integer)
            dcDocNo = nme
        End Set
    End Property
    ''' <summary>
    ''' Arrays are reference types, so the getter hands out the document's own array and the setter
    ''' keeps the caller's array. A change made through either reference shows up in both.
    ''' </summary>
    Public Property DrugItems() As String()
        Get
            Return dcDrugItems
        End Get
        Set(ByVal nme As String())
            dcDrugItems = nme
        End Set
    End Property

    ''' <summary>
    ''' Starts as "" because the constructor sets it; no other member here resets it.
    ''' </summary>
    Public Property LinkFileJobStatus() As String
        Get
            Return cmLinkFileJobStatus
        End Get
        Set(ByVal nme As String)
            cmLinkFileJobStatus = nme
        End Set
    End Property

    ''' <summary>
    ''' None of the initializers touch this flag, so it keeps the Boolean default False until it is
    ''' set.
    ''' </summary>
    Public Sub SetSCEventCtl(ByVal data As Boolean)
        SCEventCtl = data
    End Sub
    Public Function GetSCEventCtl() As Boolean
        GetSCEventCtl = SCEventCtl
    End Function

    Public Sub SetShChEvent(ByVal data As Boolean)
        ShChEvent = data
    End Sub
    Public Function GetShChEvent() As Boolean
        GetShChEvent = ShChEvent
    End Function

    ''' <summary>
    ''' Never initialized, so this returns Nothing, not "", until SetCellName is called.
    ''' </summary>
    Public Sub SetCellName(ByVal data As String)
        CellName = data
    End Sub
    Public Function GetCellName() As String
        GetCellName = CellName
    End Function

    Public Sub SetShDfDbEvent(ByVal data As Boolean)
        ShDfDbEvent = data
    End Sub
    Public Function GetShDfDbEvent() As Boolean
        GetShDfDbEvent = ShDfDbEvent
    End Function

    Public Sub SetMDrugFlag(ByVal data As Boolean)
        MDrugFlag = data
    End Sub
    Public Function GetMDrugFlag() As Boolean
        GetMDrugFlag = MDrugFlag
    End Function

    Public Sub SetDrugItemFlg(ByVal data As Boolean)
        DrugItemFlg = data
    End Sub
    Public Function GetDrugItemFlg() As Boolean
        GetDrugItemFlg = DrugItemFlg
    End Function

    ''' <summary>
    ''' Document_Initialize resets this to False.
    ''' </summary>
    Public Sub SetSheetBusy(ByVal data As Boolean)
        SheetBusy = data
    End Sub
    Public Function GetSheetBusy() As Boolean
        GetSheetBusy = SheetBusy
    End Function

    ''' <summary>
    ''' Never initialized here, so it returns 0 until SetUpInpPara is called.
    ''' </summary>
    Public Function GetUpInpPara() As Integer
        GetUpInpPara = UpInpPara
    End Function

    Public Sub SetUpInpPara(ByVal Data As Integer)
        UpInpPara = Data
    End Sub

    ''' <summary>
    ''' Document_Initialize resets this to "", but DocumentInit leaves it unchanged.
    ''' </summary>
    Public Function GetFilterSearch() As String
        GetFilterSearch = FilterSearch
    End Function

    Public Sub SetFilterSearch(ByVal Data As String)
        FilterSearch = Data
    End Sub

    Public Function GetSortDefult() As String
        GetSortDefult = SortDefult
    End Function

    Public Sub SetSortDefult(ByVal Data As String)
        SortDefult = Data
    End Sub

    ''' <summary>
    ''' Reset to False only by Document_Initialize.
    ''' </summary>
    Public Function GetFilterDetailsAfter() As Boolean
        GetFilterDetailsAfter = FilterDetailsAfter
    End Function

    Public Sub SetFilterDetailsAfter(ByVal f As Boolean)
        FilterDetailsAfter = f
    End Sub
End Class
