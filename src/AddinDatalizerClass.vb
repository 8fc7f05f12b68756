' Holds the add-in's shared state for one Excel application and hands it to the helper classes it
' creates, each of which receives Me. Construction runs AddinDatalizerAppInit, which loads client
' settings, builds the helpers in a fixed order and seeds the document list with one Document. On
' a workbook that cSub.IsDatalizerBook recognizes, it then either auto-runs or opens the login
' dialog. The document list lives in the parallel arrays cDoc and cDocName, read over indexes 0 to
' cDocCount-1, with cNowDoc pointing at the current entry; every add, delete or clear path leaves
' at least one entry behind. AllDocumentBookWrite and AllDocumentBookClear store and remove
' workbook custom document properties through cSub, and the ThisWorkbook_ handlers pass Excel
' events to a short-lived WorkBookEvent.
Option Explicit On

Imports System.Runtime.InteropServices
Imports WinFormControlLibrary
Imports System.IO
Imports excel = Microsoft.Office.Interop.Excel
Imports System.Drawing.Imaging
Imports System.Web.Services.Protocols


Imports Datalizer.DialogFactoryBase
Imports Datalizer.DialogManage
Imports Datalizer.ExcelToolBar
Imports Datalizer.ExcelCommandbar


Imports System.Runtime.CompilerServices
Public Class AddinDatalizerClass

    Private cmExcel As Excel.Application
    ''' <summary>
    ''' Set first thing in AddinDatalizerAppInit from App.Application; every workbook-facing member
    ''' below reads ActiveWorkbook through it, so none of them work before that assignment.
    ''' </summary>
    Private cmThisApplication As Excel.Application
    Private cmWorkBookPath As String

    Private cmExcelCommandBar As ExcelCommandBar    'DS3.0 Add

    Private cmfrmUtility As FormUtility
    Private cmmLayoutUtility As MultiLayoutUtility

    Private cmfrmColorSetting As FormColorSetting

    Private cmfilterUtility As FilterUtility

    Private cmfilterXmlpath As String

    Public cmdbarCtl As CommandBarCtl
    Public cmdutil As CmdUtility
    Public comboutil As ComboBoxUtility
    Public calcCtl As AfterCalcCtl

    'Dockingはせず、簡易表示のみ
    Private cmfrmBaseDialog As BaseDialog
    Private cmfrmLogin As LoginDialog
    Private cmfrmItemListDialog As ItemListDialog
    Private cmfrmPropertyDialog As PropertyDialog
    Private cmfrmLayoutDialog As LayoutDialog

    ''' <summary>
    ''' Array of layout forms exposed as-is through frmLayoutBase; frmActiveLayoutBase holds a
    ''' single LayoutBase separately, and nothing in this class ties the two together.
    ''' </summary>
    Private cmfrmLayoutBase() As LayoutBase

    Private cmfrmActiveLayoutBase As LayoutBase

    Private cmfrmMultiLayout As MultiLayoutDailog
    Private cmfrmDrillThrough As DrillThroughDialog

    Private cmfrmDrillPattern As DrillPatternDialog
    Private cmfrmSearchCondition As SearchConditionDialog
    Private cmfrmSortTotal As SortTotalDialog
    Private cmfrmServerSetting As ServerListDialog

    Private cmfrmExecutionResult As ExecutionResultDialog

    Private cmHelpViewer As HelpViewerDialog


    Private cmpropClass0 As Object
    Private cmpropClass1 As Object
    Private cmpropClass2 As Object
    Private cmpropClass3 As Object

    Private cmcSub As CommonSub

    Private cmcNowDoc As Document
    Private cmcMDoc As MsfDocument
    ''' <summary>
    ''' Set to 1 when cMDoc is created during initialization and otherwise only changed through the
    ''' cMDocBango property.
    ''' </summary>
    Private cmcMDocBango As Integer


    ''' <summary>
    ''' Replaced on every handled sheet event and disposed right after its one call, so between
    ''' events it refers to an already disposed WorkBookEvent.
    ''' </summary>
    Private cEvent As WorkBookEvent

    'マルチドキュメント対応
    Private cDoc() As Document
    ''' <summary>
    ''' Parallel to cDoc: the same index holds a document and its name. After each ReDim Preserve
    ''' both arrays have cDocCount + 1 slots, and the top slot stays Nothing.
    ''' </summary>
    Private cDocName() As String
    ''' <summary>
    ''' Number of live entries in cDoc and cDocName; loops here read indexes 0 to cDocCount - 1.
    ''' </summary>
    Private cDocCount As Integer
    ''' <summary>
    ''' Suffix for the next generated document name. Only initialization and AllDeleteDocument reset
    ''' it to 1, so names are not reused after a delete: after Doc1, Doc2 and Doc3 are created and
    ''' Doc2 is deleted, the next document is Doc4.
    ''' </summary>
    Private cDocBango As Integer

    'アドイン挿入時の処理
    Private cmAddin As Integer

    '右クリックでは現在の列移動を行わないようフラグ用
    Private cmClickStatus As Integer

    'ドリルスルー用
    Private cmDrThroughCell As excel.Range

    ''' <summary>
    ''' Win32 SetParent, used to make the base dialog's window a child of Excel's main window, whose
    ''' Hwnd is passed as an Integer.
    ''' </summary>
    Private Declare Function SetParent Lib "USER32.DLL" (ByVal hwndChild As IntPtr, ByVal hwndNewParent As Integer) As IntPtr

    ''' <summary>
    ''' All setup happens in AddinDatalizerAppInit, which catches its own exceptions, so a failure
    ''' there leaves a partly built object instead of failing construction.
    ''' </summary>
    Sub New(ByVal App As ThisAddIn)

        AddinDatalizerAppInit(App)
    End Sub

    Public Sub Activate()
        ' Acts on whichever workbook Excel has active when this is called.
        cmThisApplication.ActiveWorkbook.Activate()

    End Sub

#Region "'---プロパティ---"
    Public Property ThisApplication() As excel.Application

        Get
            Return cmThisApplication
        End Get

        Set(ByVal Value As excel.Application)
            cmThisApplication = Value
        End Set

    End Property

    Public Property WorkBookPath() As String

        Get
            Return cmWorkBookPath
        End Get

        Set(ByVal Value As String)
            cmWorkBookPath = Value
        End Set

    End Property
    '■DS3.0 Add
    Public Property ExcelCommandBar() As ExcelCommandBar

        Get
            Return cmExcelCommandBar
        End Get

        Set(ByVal Value As ExcelCommandBar)
            cmExcelCommandBar = Value
        End Set

    End Property
    '■DS3.0 Add End

    Public Property frmUtility() As FormUtility

        Get
            Return cmfrmUtility
        End Get

        Set(ByVal Value As FormUtility)
            cmfrmUtility = Value
        End Set

    End Property

    Public Property mLayoutUtility() As MultiLayoutUtility

        Get
            Return cmmLayoutUtility
        End Get

        Set(ByVal Value As MultiLayoutUtility)
            cmmLayoutUtility = Value
        End Set

    End Property

    Public Property frmColorSetting() As FormColorSetting

        Get
            Return cmfrmColorSetting
        End Get

        Set(ByVal Value As FormColorSetting)
            cmfrmColorSetting = Value
        End Set

    End Property
    Public Property filterUtility() As FilterUtility

        Get
            Return cmfilterUtility
        End Get

        Set(ByVal Value As FilterUtility)
            cmfilterUtility = Value
        End Set

    End Property

    Public Property filterXmlpath() As String

        Get
            Return cmfilterXmlpath
        End Get

        Set(ByVal value As String)
            cmfilterXmlpath = value
        End Set

    End Property

    Public Property frmBaseDialog() As BaseDialog

        Get
            Return cmfrmBaseDialog
        End Get

        Set(ByVal Value As BaseDialog)
            cmfrmBaseDialog = Value
        End Set

    End Property

    Public Property frmLogin() As LoginDialog

        Get
            Return cmfrmLogin
        End Get

        Set(ByVal Value As LoginDialog)
            cmfrmLogin = Value
        End Set

    End Property

    Public Property frmItemListDialog() As ItemListDialog

        Get
            Return cmfrmItemListDialog
        End Get

        Set(ByVal Value As ItemListDialog)
            cmfrmItemListDialog = Value
        End Set

    End Property

    Public Property frmPropertyDialog() As PropertyDialog

        Get
            Return cmfrmPropertyDialog
        End Get

        Set(ByVal Value As PropertyDialog)
            cmfrmPropertyDialog = Value
        End Set

    End Property

    Public Property frmLayoutDialog() As LayoutDialog

        Get
            Return cmfrmLayoutDialog
        End Get

        Set(ByVal Value As LayoutDialog)
            cmfrmLayoutDialog = Value
        End Set

    End Property

    '出力形式
    Public Property frmLayoutBase() As LayoutBase()

        Get
            Return cmfrmLayoutBase
        End Get

        Set(ByVal Value As LayoutBase())
            cmfrmLayoutBase = Value
        End Set

    End Property

    '出力形式
    Public Property frmActiveLayoutBase() As LayoutBase

        Get
            Return cmfrmActiveLayoutBase
        End Get

        Set(ByVal Value As LayoutBase)
            cmfrmActiveLayoutBase = Value
        End Set

    End Property

    '複数ブック出力
    Public Property frmMultiLayout() As MultiLayoutDailog

        Get
            Return cmfrmMultiLayout
        End Get

        Set(ByVal Value As MultiLayoutDailog)
            cmfrmMultiLayout = Value
        End Set

    End Property

    ' ドリルスルー
    Public Property frmDrillThrough() As DrillThroughDialog

        Get
            Return cmfrmDrillThrough
        End Get

        Set(ByVal Value As DrillThroughDialog)
            cmfrmDrillThrough = Value
        End Set

    End Property

    '切込みパターン設定
    Public Property frmDrillPattern() As DrillPatternDialog

        Get
            Return cmfrmDrillPattern
        End Get

        Set(ByVal Value As DrillPatternDialog)
            cmfrmDrillPattern = Value
        End Set

    End Property

    '検索条件設定
    Public Property frmSearchCondition() As SearchConditionDialog

        Get
            Return cmfrmSearchCondition
        End Get

        Set(ByVal Value As SearchConditionDialog)
            cmfrmSearchCondition = Value
        End Set

    End Property

    '集計・ソート設定
    Public Property frmSortTotal() As SortTotalDialog

        Get
            Return cmfrmSortTotal
        End Get

        Set(ByVal Value As SortTotalDialog)
            cmfrmSortTotal = Value
        End Set

    End Property

    'サーバ設定
    Public Property frmServerSetting() As ServerListDialog

        Get
            Return cmfrmServerSetting
        End Get

        Set(ByVal Value As ServerListDialog)
            cmfrmServerSetting = Value
        End Set

    End Property


    '実行結果
    Public Property frmExecutionResult() As ExecutionResultDialog

        Get
            Return cmfrmExecutionResult
        End Get

        Set(ByVal Value As ExecutionResultDialog)
            cmfrmExecutionResult = Value
        End Set

    End Property

    'ヘルプ表示
    Public Property HelpViewer() As HelpViewerDialog
        Get
            Return cmHelpViewer
        End Get

        Set(ByVal Value As HelpViewerDialog)
            cmHelpViewer = Value
        End Set
    End Property

    Public Property propClass0() As Object

        Get
            Return cmpropClass0
        End Get

        Set(ByVal Value As Object)
            cmpropClass0 = Value
        End Set

    End Property

    Public Property propClass1() As Object

        Get
            Return cmpropClass1
        End Get

        Set(ByVal Value As Object)
            cmpropClass1 = Value
        End Set

    End Property

    Public Property propClass2() As Object

        Get
            Return cmpropClass2
        End Get

        Set(ByVal Value As Object)
            cmpropClass2 = Value
        End Set

    End Property

    Public Property propClass3() As Object

        Get
            Return cmpropClass3
        End Get

        Set(ByVal Value As Object)
            cmpropClass3 = Value
        End Set

    End Property

    Public Property cSub() As CommonSub

        Get
            Return cmcSub
        End Get

        Set(ByVal Value As CommonSub)
            cmcSub = Value
        End Set

    End Property
    Public Property cNowDoc() As Document

        Get
            Return cmcNowDoc
        End Get

        Set(ByVal Value As Document)
            cmcNowDoc = Value
        End Set

    End Property

    Public Property cMDoc() As MsfDocument

        Get
            Return cmcMDoc
        End Get

        Set(ByVal Value As MsfDocument)
            cmcMDoc = Value
        End Set

    End Property


    ''' <summary>
    ''' Set to 1 at initialization alongside cMDoc.
    ''' </summary>
    Public Property cMDocBango() As Integer

        Get
            Return cmcMDocBango
        End Get

        Set(ByVal Value As Integer)
            cmcMDocBango = Value
        End Set

    End Property

    Public Property Addin() As Integer

        Get
            Return cmAddin
        End Get

        Set(ByVal Value As Integer)
            cmAddin = Value
        End Set

    End Property

    ''' <summary>
    ''' Read by the right-click and double-click handlers after their first event call; a value of 0
    ''' makes the other handler's routine run as well.
    ''' </summary>
    Public Property ClickStatus() As Integer

        Get
            Return cmClickStatus
        End Get

        Set(ByVal Value As Integer)
            cmClickStatus = Value
        End Set

    End Property

    ''' <summary>
    ''' While the drill-through dialog is open, ThisWorkbook_SheetSelectionChange reactivates this
    ''' cell whenever another cell gets selected, so it must be set before that dialog is shown.
    ''' </summary>
    Public Property DrThroughCell() As excel.Range

        Get
            Return cmDrThroughCell
        End Get

        Set(ByVal Value As excel.Range)
            cmDrThroughCell = Value
        End Set

    End Property
#End Region

#Region "'---Excel互換---"
    ''' <summary>
    ''' Reads and writes the workbook that is active at call time, not a stored one; with no
    ''' workbook open, ActiveWorkbook is Nothing and the access fails.
    ''' </summary>
    Public Property Saved() As Boolean

        Get
            Return cmThisApplication.ActiveWorkbook.Saved
        End Get

        Set(ByVal Value As Boolean)

            cmThisApplication.ActiveWorkbook.Saved = Value

        End Set

    End Property


    Public ReadOnly Property Path() As String

        Get
            Return cmThisApplication.ActiveWorkbook.Path
        End Get

    End Property


    Public ReadOnly Property Name() As String

        Get
            Return cmThisApplication.ActiveWorkbook.Name
        End Get

    End Property
    Public ReadOnly Property Sheets() As excel.Sheets

        Get
            Return cmThisApplication.ActiveWorkbook.Sheets
        End Get

    End Property
#End Region


    Private Sub AddinDatalizerAppInit(ByVal App As ThisAddIn)

        Try

            ' Must come before everything else here, because WorkBookPath and every helper built
            ' below read ThisApplication.
            cmThisApplication = App.Application    'App

            WorkBookPath = ThisApplication.ActiveWorkbook.Path


            Dim datalizerEdit As String
            ' Settings are loaded and bound to Me before any helper is created, so the helpers can
            ' reach both through cClientSettings.Instance.
            cClientSettings.LoadFromXmlFile(False)
            cClientSettings.Instance.setAppClass(Me)


            ' cSub is created before the locale step below, which calls it.
            cSub = New CommonSub(Me)

            frmUtility = New FormUtility(Me)
            mLayoutUtility = New MultiLayoutUtility(Me)

            frmColorSetting() = New FormColorSetting

            ' A stored SysLocale below 1 means none is saved yet: Excel's locale is fetched,
            ' stored through SetSysLocaleCnv and then applied. Otherwise the stored value is
            ' applied directly.
            If cClientSettings.Instance.SysLocale < 1 Then
                cClientSettings.Instance.SetSysLocaleCnv(CInt(cSub.GetExcelLocale()))
                cSub.SetLocale(cClientSettings.Instance.GetSysLocaleCnv())
            Else
                cSub.SetLocale(cClientSettings.Instance.GetSysLocaleCnv())
            End If

            filterUtility = New FilterUtility(Me)

            'ディスプレイ画面サイズを取得
            cSub.PrimaryScreenHeight = My.Computer.Screen.Bounds.Height
            cSub.PrimaryScreenWidth = My.Computer.Screen.Bounds.Width

            '二重起動チェック
            If cSub.ClientDoublestartingCheck() Then

                cSub.Dispose()
                Return

            End If

            'Ｄｏｃをnew
            ReDim cDoc(0)
            ReDim cDocName(0)

            cDocCount = 0
            cDocBango = 1

            AddDocument()
            ' Created after the first Document exists, and before the command-bar helpers that the
            ' Datalizer-book branch below calls.
            cMDoc = New MsfDocument(Me)
            cMDocBango = 1

            cmdutil = New CmdUtility(Me, App)
            comboutil = New ComboBoxUtility(Me)
            calcCtl = New AfterCalcCtl(Me)


            cmdbarCtl = New CommandBarCtl(Me, App)

            '/*----------------------------------------------------------------------*/
            '/*  ＤＳ・エディション情報を hlBook から    　　                      */
            '/*  DOCPROPERTIES 経由で取得する。                 				*/
            '/*----------------------------------------------------------------------*/
            datalizerEdit = cSub.GetCustomDocumentEx("DsmDatalizerEdition")

            If datalizerEdit.Length Then
                cSub.DatalizerServerEdition() = CInt(datalizerEdit)
            End If

            'シート処理
            cSub.SheetDisplayOrHidden(2)

            'メニューツールバー更新
            cSub.ExcelMenuToolBarUpdate(1)

            'データライザブックだったらメニュー表示

            If cSub.IsDatalizerBook() = True Then

                If cSub.IsOldAddinUnInstall(0) = False Then '古いドリルスルーアドインがインストールされていたら処理はさせない
                    If cSub.AutoRunPro() = True Then

                        '基底処理を行うので、ここに移動しました
                        If cNowDoc.GetJigenSuu(0) > 0 Then
                            cmdbarCtl.DesignStateChange()
                            cmdbarCtl.DefinitionList()
                        End If
                        If cMDoc.GetMultiInfoCount() > 0 Then
                            cmdbarCtl.DesignMsfStateChange()
                        End If

                    Else

                        'データライザブックだったら常にログインを行う

                        If cClientSettings.Instance.SysStartLogin = 0 Then

                            ' Login is shown only when auto-run returned False and SysStartLogin
                            ' is 0.
                            frmUtility.ShowLoginDialog()

                        End If

                    End If

                End If

            End If

            ' Show followed at once by Hide leaves the dialog created and parented to Excel
            ' without it staying visible.
            frmBaseDialog = New BaseDialog
            SetParent(frmBaseDialog.Handle, ThisApplication.Hwnd)
            frmBaseDialog.Show()
            frmBaseDialog.Hide()

            'ドリルスルーアドインの操作無効化
            cSub.IsOldAddinUnInstall(1)

            Return

        Catch ex As Exception
            ' Any exception stops initialization at the failing step; the stack trace is shown in
            ' a message box, and fields meant to be set later stay unset.
            MsgBox(ex.StackTrace.ToString())
        End Try

    End Sub


    '/*----------------------------------------------------------------------*/
    '/*  ドキュメントオブジェクト配列内に追加処理                            */
    '/*----------------------------------------------------------------------*/
    Function AddDocument() As String

        cDocCount += 1
        ReDim Preserve cDoc(cDocCount)
        ReDim Preserve cDocName(cDocCount)
        cDocName(cDocCount - 1) = "Doc" & cDocBango
        cDoc(cDocCount - 1) = New Document(Me, cDocName(cDocCount - 1), cDocBango)
        cDocBango += 1
        cNowDoc = cDoc(cDocCount - 1)
        Return cDocName(cDocCount - 1)

    End Function

    '/*----------------------------------------------------------------------*/
    '/*  ドキュメントオブジェクト数を返す                    　　　          */
    '/*----------------------------------------------------------------------*/
    Function GetDocumentCount() As Integer

        Return cDocCount

    End Function


    '/*----------------------------------------------------------------------*/
    '/*  ドキュメントオブジェクトを返す             　　　　　　　　　       */
    '/*----------------------------------------------------------------------*/
    Function GetDocument(ByVal pos As Integer) As Document

        Return cDoc(pos)

    End Function


    '/*----------------------------------------------------------------------*/
    '/*  表示中のドキュメントオブジェクト配列添字を返す                      */
    '/*----------------------------------------------------------------------*/
    Function GetNowDocumentObjectIndex() As Integer

        Dim index As Integer = -1
        Dim i As Integer

        For i = 0 To cDocCount - 1 Step 1
            If cNowDoc.DocName.Equals(cDoc(i).DocName) Then
                index = i
            End If
        Next i
        Return index

    End Function

    '/*----------------------------------------------------------------------*/
    '/*  ドキュメントオブジェクト配列内指定配列を表示中に設定               */
    '/*----------------------------------------------------------------------*/
    Sub SetNowDocumentObjectIndex(ByVal Index As Integer)

        cNowDoc = cDoc(Index)

    End Sub

    '/*----------------------------------------------------------------------*/
    '/*  ドキュメントオブジェクト内で指定のファイルIDを表示中に設定          */
    '/*----------------------------------------------------------------------*/
    Function SetNowDocumentObjectFileId(ByVal FileId As String) As Document

        Dim i As Integer

        For i = 0 To cDocCount - 1 Step 1

            If cDoc(i).GetFileId.Equals(FileId) Then
                cNowDoc = cDoc(i)
                Return cDoc(i)
            End If

        Next i
        Return Nothing

    End Function


    '/*----------------------------------------------------------------------*/
    '/*  ドキュメントオブジェクト内で指定のシート名を表示中に設定            */
    '/*----------------------------------------------------------------------*/
    Function SetNowDocumentObjectDoc(ByVal Dname As String) As Document

        Dim i As Integer

        For i = 0 To cDocCount - 1 Step 1

            If cDocName(i).Equals(Dname) Then
                cNowDoc = cDoc(i)
                Return cDoc(i)

            End If

        Next i
        Return Nothing

    End Function

    '/*----------------------------------------------------------------------*/
    '/*  ドキュメントオブジェクト配列内の配列を指定位置に移動               */
    '/*----------------------------------------------------------------------*/
    Sub MoveDocument(ByVal FromIndex As Integer, ByVal ToIndex As Integer)

        Dim wkDoc As Document
        Dim wkDocName As String


        wkDoc = cDoc(FromIndex)
        wkDocName = cDocName(FromIndex)

        cDoc(FromIndex) = cDoc(ToIndex)
        cDocName(FromIndex) = cDocName(ToIndex)

        cDoc(ToIndex) = wkDoc
        cDocName(ToIndex) = wkDocName

    End Sub


    '/*----------------------------------------------------------------------*/
    '/*  ドキュメントオブジェクト配列内 指定のファイルID 削除               */
    '/*----------------------------------------------------------------------*/
    Function DeleteDocumentFileId(ByVal FileId As String) As Integer

        Dim flg As Boolean = False
        Dim i As Integer
        Dim index As Integer = -1

        For i = 0 To cDocCount - 1 Step 1

            If cDoc(i).GetFileId.Equals(FileId) Then
                If cNowDoc.DocName.Equals(cDoc(i).DocName) Then
                    flg = True

                End If
                cDoc(i).Dispose()
                index = i
                Exit For

            End If

        Next i

        ' With no match, nothing changes and the unchanged count is returned.
        If Not index = -1 Then
            For i = index To cDocCount - 2 Step 1

                cDoc(i) = cDoc(i + 1)
                cDocName(i) = cDocName(i + 1)

            Next i
            cDocCount -= 1
            ReDim Preserve cDoc(cDocCount)
            ReDim Preserve cDocName(cDocCount)

            ' If the deleted document was current and others remain, the first entry becomes
            ' current; if a document that was not current is deleted, cNowDoc stays put. When the
            ' list empties, AddDocument adds a fresh entry named from the still-growing counter
            ' and the function returns 1, never 0.
            If flg = True And Not cDocCount = 0 Then
                cNowDoc = cDoc(0)
            ElseIf cDocCount = 0 Then
                AddDocument()
            End If

        End If


        Return cDocCount

    End Function

    '/*----------------------------------------------------------------------*/
    '/*  ドキュメントオブジェクト配列内 指定のシート名 削除                 */
    '/*----------------------------------------------------------------------*/
    Function DeleteDocumentDoc(ByVal Dname As String) As Integer

        Dim flg As Boolean = False
        Dim i As Integer
        Dim index As Integer = -1

        For i = 0 To cDocCount - 1 Step 1

            If cDocName(i).Equals(Dname) Then
                If cNowDoc.DocName.Equals(cDoc(i).DocName) Then
                    flg = True

                End If
                cDoc(i).Dispose()
                index = i
                Exit For

            End If

        Next i

        If Not index = -1 Then
            For i = index To cDocCount - 2 Step 1
                cDoc(i) = cDoc(i + 1)
                cDocName(i) = cDocName(i + 1)

            Next i
            cDocCount -= 1
            ReDim Preserve cDoc(cDocCount)
            ReDim Preserve cDocName(cDocCount)

            If flg = True And Not cDocCount = 0 Then
                cNowDoc = cDoc(0)
            ElseIf cDocCount = 0 Then
                AddDocument()
            End If

        End If

        Return cDocCount

    End Function


    '/*----------------------------------------------------------------------*/
    '/*  ドキュメントオブジェクト配列内 全クリア                            */
    '/*----------------------------------------------------------------------*/
    Sub AllDeleteDocument()

        Dim i As Integer

        For i = 0 To cDocCount - 1 Step 1
            cDoc(i).Dispose()
        Next i

        ReDim Preserve cDoc(0)
        ReDim Preserve cDocName(0)

        cDocCount = 0
        cDocBango = 1
        AddDocument()

    End Sub

    '/*----------------------------------------------------------------------*/
    '/*  全てのドキュメントオブジェクト内の情報をドキュメントに書き込む      */
    '/*----------------------------------------------------------------------*/
    Sub AllDocumentBookWrite(ByVal BkName As String)

        Dim i As Integer
        Dim msgstr As String
        Dim wkteifiles As String
        Dim runflg As Boolean = False

        'フォーム情報をSetCustomします
        cSub.SetFormInfoDisplay()
        cSub.SetCustomDocument("DsmQueryInfo", cSub.GetFormInfo(0)) 'ダイアログで使われている変数
        cSub.SetCustomDocument("DsmItemListInfo", cSub.GetFormInfo(1)) 'ダイアログで使われている変数
        cSub.SetCustomDocument("DsmPropetyInfo", cSub.GetFormInfo(2)) 'ダイアログで使われている変数
        cSub.SetCustomDocument("DsmConditionInfo", cSub.GetFormInfo(3)) 'ダイアログで使われている変数

        msgstr = ""
        wkteifiles = ""
        For i = 0 To cDocCount - 1 Step 1

            If cDoc(i).GetViewParamOutMode = 0 Then '通常のドキュメント出強の場合

                ' Documents reporting a total of 0 are skipped entirely and do not appear in the
                ' stored name list.
                If Not cDoc(i).GetJigenTotal() = 0 Then

                    ' The display book name is replaced by BkName only when the document already
                    ' has a non-empty one.
                    If cDoc(i).GetDspBookName.Length Then
                        cDoc(i).SetDspBookName(BkName)

                    End If

                    If msgstr.Length Then
                        msgstr += ","
                    End If
                    ' Builds a comma-joined list of names, each followed by "_". Example: Doc1 and
                    ' Doc3 give "Doc1_,Doc3_". AllDocumentBookClear uses this list to find the
                    ' per-document properties.
                    msgstr += cDoc(i).DocName + "_"

                    cDoc(i).YoushikiFileWrite2(1)
                    If cDoc(i).GetAutoRun() Then
                        runflg = True
                    End If

                End If

            Else
                If wkteifiles.Length Then
                    wkteifiles += " , "
                End If
                wkteifiles += "'" + cDoc(i).GetTeiFileName() + "'"
            End If
        Next i
        If msgstr.Length Then

            'マルチの場合、起動後全てをドリルすも処理で対象にするべき
            If msgstr.Length < 254 Then
                cSub.SetCustomDocument("DsmRsDocName", msgstr) 'Doc名(すべて、起動後ドリルスルー処理を行うため)
            Else
                cSub.SetCustomDocument("DsmRsDocName", Left(msgstr, 254)) 'Doc名(すべて、起動後ドリルスルー処理を行うため)
                cSub.SetCustomDocument("DsmRsDocName2", Mid(msgstr, 255)) 'Doc名(すべて、起動後ドリルスルー処理を行うため)
            End If
            ' A single document with auto-run set is enough to mark the whole book for auto-run.
            If runflg Then
                cSub.SetCustomDocument("DsmAutoRun", "1") '自動実行指定があった
            End If
        End If

        ' Multi-document info follows the same output-mode rule: it is written only in mode 0, and
        ' otherwise its file name joins the warning list.
        If cMDoc.GetMultiInfoCount() Then
            If cMDoc.GetMultViewParamOutMode = 0 Then

                cMDoc.MultiInfoBookDataWrite()

            Else
                If wkteifiles.Length Then
                    wkteifiles += " , "
                End If
                wkteifiles += "'" + cMDoc.GetMultiInfoFileName() + "'"
            End If

        End If

        ' Edition and server URL are always written, but the compress flag only when the setting
        ' is 1; AllDocumentBookClear deletes all three.
        cSub.SetCustomDocument("DsmDatalizerEdition", CStr(cSub.DatalizerServerEdition)) 'Webエディション区分

        If cClientSettings.Instance.SysPropertyCompress = 1 Then
            cSub.SetCustomDocument("DsmPropertyCompress", "1") 'プロパティ圧縮
        End If
        cSub.SetCustomDocument("DsmServerUrl", cClientSettings.Instance.Address)

        If wkteifiles.Length Then
            MsgBox(wkteifiles + Environment.NewLine + cSub.GetDrsumString("MSG_292"), MsgBoxStyle.Exclamation, cSub.GetDrsumString("MSG_000"))
        End If

    End Sub

    '/*----------------------------------------------------------------------*/
    '/*  ドキュメントオブジェクト全てのカスタムドキュメント情報クリア                     */
    '/*----------------------------------------------------------------------*/
    Sub AllDocumentBookClear()

        Dim msgstr As String
        Dim msgstrb As String
        Dim i As Integer
        Dim sjcnt As Integer
        Dim sjstrings() As String

        ' Reads back the name list that AllDocumentBookWrite stored.
        msgstr = cSub.GetCustomDocumentEx("DsmRsDocName")
        'Doc名２
        msgstrb = cSub.GetCustomDocumentEx("DsmRsDocName2")

        If msgstrb.Length Then
            ' The two parts are joined with no separator, because the write side cut the list at a
            ' fixed length rather than at a comma.
            msgstr = msgstr & msgstrb
        End If
        If msgstr.Length Then

            sjstrings = Split(msgstr, ",")

            ' For each stored name, numbered properties are deleted starting at 1 while
            ' DeleteCustomDocument returns True. Example: "Doc1_" removes DrsumInfoDoc1_1,
            ' DrsumInfoDoc1_2 and so on, stopping at the first failed delete.
            For i = 0 To UBound(sjstrings) Step 1
                'ドキュメントリスト
                msgstr = "DrsumInfo"
                sjcnt = 1
                While (True)
                    If cSub.DeleteCustomDocument(msgstr & sjstrings(i) & CStr(sjcnt)) Then
                    Else
                        Exit While
                    End If
                    sjcnt += 1
                End While

            Next i
            cSub.DeleteCustomDocument("DsmRsDocName") 'Doc名
            If (msgstrb.Length) Then
                cSub.DeleteCustomDocument("DsmRsDocName2") 'Doc名２
            End If
            cSub.DeleteCustomDocument("DsmAutoRun")
        End If

        ' Multi-document data is removed whether or not a name list was found.
        cMDoc.MultiInfoBookDataDelete()

        'フォーム情報削除
        cSub.DeleteCustomDocument("DsmQueryInfo") 'ダイアログで使われている変数
        cSub.DeleteCustomDocument("DsmItemListInfo") 'ダイアログで使われている変数
        cSub.DeleteCustomDocument("DsmPropetyInfo") 'ダイアログで使われている変数
        cSub.DeleteCustomDocument("DsmConditionInfo") 'ダイアログで使われている変数
        ' Each assembly-name pair is deleted only when its location property has a value.
        If cSub.GetCustomDocumentEx("_AssemblyLocation0").Length Then
            cSub.DeleteCustomDocument("_AssemblyLocation0")
            cSub.DeleteCustomDocument("_AssemblyName0")
        End If
        If cSub.GetCustomDocumentEx("_AssemblyLocation").Length Then
            cSub.DeleteCustomDocument("_AssemblyLocation")
            cSub.DeleteCustomDocument("_AssemblyName")
        End If

        cSub.DeleteCustomDocument("DsmDatalizerEdition") 'Webエディション区分
        cSub.DeleteCustomDocument("DsmPropertyCompress") 'プロパティ圧縮
        cSub.DeleteCustomDocument("DsmServerUrl")


    End Sub

    ''' <summary>
    ''' When logged in, forms are closed and the session is logged out through a DatalizerApi bound
    ''' to the current document before the shared cleanup. Both branches remove the menu and toolbar
    ''' only when GetExcelVersion returns 0, then set LoginStatus to -1 and dispose cSub.
    ''' </summary>
    Public Sub ThisAddin_Shutdown()

        If cSub.LoginStatus = DrsumLoginStatus.Login Then
            frmUtility.AllFormClose(1)

            Dim api As New DatalizerApi(Me, cNowDoc)
            api.RsLogout()
            api.Dispose()


            If ExcelApi.GetExcelVersion(Me) = 0 Then
                'メニュー・ツールバー 削除
                Me.ExcelCommandBar.ExelCommandBarDel()

                cSub.ExcelMenuToolBarUpdate(0)
            End If
            cSub.LoginStatus = -1

            cSub.Dispose()

        Else
            If ExcelApi.GetExcelVersion(Me) = 0 Then
                'メニュー・ツールバー 削除
                Me.ExcelCommandBar.ExelCommandBarDel()

                cSub.ExcelMenuToolBarUpdate(0)
            End If
            cSub.LoginStatus = -1

            cSub.Dispose()

        End If

    End Sub

    Public Sub ThisWorkbook_SheetSelectionChange(ByVal Sh As Object, ByVal Target As excel.Range)
        ' Sheet handlers act only when logged in and RunSheetUpdate is 0, so changes the add-in
        ' makes itself while updating sheets are not handled again.
        If cSub.LoginStatus = DrsumLoginStatus.Login And cSub.RunSheetUpdate = 0 Then
            'drillpatterndialogが開いていれば、選択範囲をtextboxに入れ込む
            If frmDrillThrough IsNot Nothing Then
                ' While the drill-through dialog is open, selecting any other cell on the current
                ' document's display sheet of its display book makes DrThroughCell active again.
                ' Both addresses are compared in the same Address(False) form.
                If (cNowDoc.GetDspBookName.Equals(ThisApplication.ActiveWorkbook.Name)) And (cNowDoc.GetDspSheetName.Equals(ThisApplication.ActiveSheet.name)) Then
                    If Not DrThroughCell.Address(False).Equals(Target.Address(False)) Then
                        DrThroughCell.Activate()
                    End If
                End If

            Else

                ' Each event gets a new handler bound to whichever document is current at that
                ' moment.
                cEvent = New WorkBookEvent(Me, cNowDoc)
                cEvent.App_SheetSelectionChange(Sh, Target)
                cEvent.Dispose()
            End If
        End If
    End Sub

    Public Sub ThisWorkbook_SheetChange(ByVal Sh As Object, ByVal Target As excel.Range)
        If cSub.LoginStatus = DrsumLoginStatus.Login And cSub.RunSheetUpdate = 0 Then
            cEvent = New WorkBookEvent(Me, cNowDoc)
            cEvent.App_SheetChange(Sh, Target)
            cEvent.Dispose()

        End If
    End Sub


    Public Sub ThisWorkbook_SheetBeforeRightClick(ByVal Sh As Object, ByVal Target As excel.Range, ByRef Cancel As Boolean)
        If cSub.LoginStatus = DrsumLoginStatus.Login And cSub.RunSheetUpdate = 0 Then
            ' Right-clicks are ignored while the drill-through dialog is open.
            If frmDrillThrough Is Nothing Then

                cEvent = New WorkBookEvent(Me, cNowDoc)
                Cancel = cEvent.App_RightClick(Sh, Target)
                ' ClickStatus is read after App_RightClick, which can change it. When it is 0,
                ' App_DoubleClick also runs, and its result replaces Cancel.
                If ClickStatus = 0 Then
                    Cancel = cEvent.App_DoubleClick(Sh, Target)
                End If
                cEvent.Dispose()
            End If
        End If
    End Sub

    Public Sub ThisWorkbook_SheetBeforeDoubleClick(ByVal Sh As Object, ByVal Target As excel.Range, ByRef Cancel As Boolean)
        If cSub.LoginStatus = DrsumLoginStatus.Login And cSub.RunSheetUpdate = 0 Then
            If frmDrillThrough Is Nothing Then
                cEvent = New WorkBookEvent(Me, cNowDoc)
                ' Mirror of the right-click handler: App_DoubleClick runs first, and
                ' App_RightClick follows only when ClickStatus is then 0; the last call decides
                ' Cancel.
                Cancel = cEvent.App_DoubleClick(Sh, Target)
                If ClickStatus = 0 Then
                    Cancel = cEvent.App_RightClick(Sh, Target)
                End If
                cEvent.Dispose()

            End If
        End If
    End Sub

    Public Sub ThisWorkbook_SheetActivate(ByVal Sh As Object)
        If cSub.LoginStatus = DrsumLoginStatus.Login And cSub.RunSheetUpdate = 0 Then
            cEvent = New WorkBookEvent(Me, cNowDoc)
            cEvent.App_SheetActivate(Sh)
            cEvent.Dispose()
        End If
    End Sub

    '***********************************************************************************
    '   機能　：　シートを開いた時現在のシートの行列数を設定
    '   引数　：　シート
    '   戻り値：　
    '***********************************************************************************

    Public Sub ThisWorkbook_WorkbookActivate(ByVal wb As Object)
        ' Runs without the login and sheet-update checks the other handlers use.
        cSub.SetRowColumnCountMax()
    End Sub

    Public Sub ThisWorkbook_WorkbookAddinInstall(ByVal Wb As excel.Workbook)

        ' The name comparison ignores case because both sides are upper-cased; a match only shows
        ' a warning and does not stop the install.
        If Wb.Name.ToUpper.Equals("Drsum.xla".ToUpper) Then
            MsgBox(cSub.GetDrsumString("MSG_141") + Environment.NewLine + cSub.GetDrsumString("MSG_142"), MsgBoxStyle.Exclamation, cSub.GetDrsumString("MSG_000"))
        End If

    End Sub

End Class
