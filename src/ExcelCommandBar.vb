' Builds a popup on Excel's "Worksheet Menu Bar" and a separate command bar, routes their clicks
' to appclass.cmdutil, and keeps their visibility and enabled state in step with login, the
' current document and option flags. The expected order is the constructor, then CreateCommandBar
' and CreateToolBar, each of which first deletes any earlier copy. After that,
' CommandBarVisibleControl runs on login or logout, and CommandBarStateChange,
' CommandBarMultiStateChange and ExcelModeChange run when documents change. Each button and the
' combo box is held twice: in a MenuBar_ or ToolBar_ field that the state methods change, and in a
' WithEvents field whose Handles clauses receive its events. Captions come from
' appclass.cSub.GetDrsumString by key and are re-read by ChangeLocale; icons come from embedded
' resources through ToolBarPicMask.
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports DatalizerExcel_3
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Reflection

Public Class ExcelCommandBar

    ''' <summary>
    ''' The object passed to the constructor. Every member reaches Excel (ThisApplication), the
    ''' caption lookup and status flags (cSub), the command routines (cmdutil) and the documents
    ''' through it, so it must be set before any other member runs.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' The top popup built by CreateCommandBar. It is assigned only at the very end of that method,
    ''' so it keeps its previous value if any earlier step throws.
    ''' </summary>
    Public MenuBar As CommandBarPopup
    ''' <summary>
    ''' The command bar built by CreateToolBar, assigned after all its controls exist.
    ''' CommandBarVisibleControl toggles its Enabled on logout to force a redraw, so it must not be
    ''' Nothing by then.
    ''' </summary>
    Public ToolBar As CommandBar
    ''' <summary>
    ''' Holds Type.Missing, which is passed in each omitted optional argument of the COM Add calls
    ''' so Office applies its own defaults for Id, Parameter and Before, and on the toolbar also for
    ''' Temporary.
    ''' </summary>
    Private defaultParameter As Object

    '@@@(1)メニュー新規作成部品（アイテム部）　　2011.10.13　START
    Private MenuBar_Login As CommandBarButton                   'ログイン
    ''' <summary>
    ''' Shown on login by StateChange_Authority and hidden again when operation flag 1 or 11 is
    ''' True; no enable/disable method touches it.
    ''' </summary>
    Private MenuBar_New As CommandBarButton                       '新 規     2011/9/9
    ''' <summary>
    ''' Same rules as MenuBar_New, and ExpressMask also hides it after login.
    ''' </summary>
    Private MenuBar_NewMulti As CommandBarButton           'マルチ新規 2011/9/18
    ''' <summary>
    ''' A submenu popup rather than a button. CreateCommandBar adds FileOpen, FileOpenRun, WebOpen,
    ''' WebRun and ShortcutOpen inside it, so hiding it also hides those entries; no method here
    ''' ever disables it.
    ''' </summary>
    Private MenuBar_Open As CommandBarPopup                    '開く
    ''' <summary>
    ''' Lives inside MenuBar_Open and has no visibility or enabled rule of its own, so it appears
    ''' whenever that popup does.
    ''' </summary>
    Private MenuBar_FileOpen As CommandBarButton             'フォルダから開く
    ''' <summary>
    ''' Like MenuBar_FileOpen, this entry follows its popup only.
    ''' </summary>
    Private MenuBar_FileOpenRun As CommandBarButton          '開く（実行）
    ''' <summary>
    ''' Ignored by StateChange_Authority, and hidden only by ExpressMask.
    ''' </summary>
    Private MenuBar_ShortcutOpen As CommandBarButton            'ショートカットフォルダから開く　2013.2.4
    ''' <summary>
    ''' Hidden on login when operation flag 15 is False, and also by ExpressMask.
    ''' </summary>
    Private MenuBar_WebOpen As CommandBarButton             'Web上のフォルダから開く
    ''' <summary>
    ''' Same rules as MenuBar_WebOpen: flag 15 False or ExpressMask hides it.
    ''' </summary>
    Private MenuBar_WebRun As CommandBarButton                'Web上のフォルダを開く（実行）
    ''' <summary>
    ''' Popup holding FileSave, FileSaveAs, BookSave, BookSaveAs and BookCopyAs. Flag 1 hides it,
    ''' and MenuBarStateChange2 disables this popup alone, which makes all five entries unreachable
    ''' without touching them one by one.
    ''' </summary>
    Private MenuBar_Save As CommandBarPopup
    ''' <summary>
    ''' No rule of its own; it is reachable whenever the Save popup is shown and enabled.
    ''' </summary>
    Private MenuBar_FileSave As CommandBarButton                'フォルダに保存   2011/10/14
    ''' <summary>
    ''' Like MenuBar_FileSave, it follows the Save popup only.
    ''' </summary>
    Private MenuBar_FileSaveAs As CommandBarButton           '名前を付けて保存 2011/10/14
    ''' <summary>
    ''' Its Enabled is set from the view mode in MenuBarStateChange1: True only when
    ''' GetViewParamOutMode is 0.
    ''' </summary>
    Private MenuBar_BookSave As CommandBarButton                'ブックに保存 2011/11/8
    ''' <summary>
    ''' Enabled from the view mode in MenuBarStateChange1, like MenuBar_BookSave.
    ''' </summary>
    Private MenuBar_BookSaveAs As CommandBarButton              'ブックを名前を付けて保存　2012.1.19
    ''' <summary>
    ''' Enabled from the view mode in MenuBarStateChange1, like the other book entries.
    ''' </summary>
    Private MenuBar_BookCopyAs As CommandBarButton              'ブックを名前を付けてコピー 2011/11/9
    ''' <summary>
    ''' Added to the top popup rather than into Save, so flag 1 hiding the Save popup leaves it
    ''' visible. The document state methods enable and disable it directly.
    ''' </summary>
    Private MenuBar_FileClose As CommandBarButton               '定義を閉じる 2011/10/7
    ''' <summary>
    ''' Popup holding Total, SumTotal, PdfOutput and MultiRun. StateChange_Authority switches its
    ''' own visibility, while its children are switched individually by flag 14, ExpressMask and the
    ''' document state methods.
    ''' </summary>
    Private MenuBar_Execution As CommandBarPopup    '実  行
    ''' <summary>
    ''' Enabled by MenuBarStateChange1 and disabled by MenuBarStateChange2, that is, only while the
    ''' current document reports at least one from GetJigenSuu(0).
    ''' </summary>
    Private MenuBar_Total As CommandBarButton                       '全行集計処理
    ''' <summary>
    ''' Follows the document state like MenuBar_Total, and ExpressMask hides it.
    ''' </summary>
    Private MenuBar_SumTotal As CommandBarButton              '連続集計処理
    ''' <summary>
    ''' Follows the document state. It is hidden when flag 14 is False and by ExpressMask.
    ''' </summary>
    Private MenuBar_PdfOutput As CommandBarButton           'Pdf出力
    ''' <summary>
    ''' Created disabled. Only CommandBarMultiStateChange enables it, and ExpressMask hides it.
    ''' </summary>
    Private MenuBar_MultiRun As CommandBarButton            'マルチ集計処理
    ''' <summary>
    ''' Follows the document state. It is shown on login with no flag rule.
    ''' </summary>
    Private MenuBar_ExeInfo As CommandBarButton             '集計情報
    ''' <summary>
    ''' Shown on login, but no enable or disable method touches it, so it stays usable without an
    ''' open document.
    ''' </summary>
    Private MenuBar_SheetClear As CommandBarButton          'ｼｰﾄクリア
    ''' <summary>
    ''' Created disabled; only ExcelModeChange switches it, always together with ToolBar_ExcelMode.
    ''' </summary>
    Private MenuBar_ExcelMode As CommandBarButton           'Excele編集モード
    ''' <summary>
    ''' Hidden by flag 1; enabled and disabled with the document state.
    ''' </summary>
    Private MenuBar_Layout As CommandBarButton              'レイアウト
    ''' <summary>
    ''' Created disabled. Enabled only by CommandBarMultiStateChange, and hidden by ExpressMask.
    ''' </summary>
    Private MenuBar_MultiLayout As CommandBarButton         'マルチレイアウト
    ''' <summary>
    ''' Hidden by flag 1; enabled and disabled with the document state.
    ''' </summary>
    Private MenuBar_Property As CommandBarButton            'プロパティ
    ''' <summary>
    ''' Hidden by flag 1; enabled and disabled with the document state.
    ''' </summary>
    Private MenuBar_ItemList As CommandBarButton            'アイテム一覧
    ''' <summary>
    ''' Popup holding ConditionFormula, Filter, TotalSort, DrillPattern, DataPattern, DataGroup and
    ''' PdfOutputSetting. Flag 1 hides it, and disabling it in MenuBarStateChange2 covers all of
    ''' them at once.
    ''' </summary>
    Private MenuBar_Window As CommandBarPopup     'ウィンドウ
    ''' <summary>
    ''' Hidden when flag 6 is True. It is enabled only when GetViewParamOutMode is 0.
    ''' </summary>
    Private MenuBar_ConditionFormula As CommandBarButton     '検索
    ''' <summary>
    ''' Hidden when flag 7 is True and by ExpressMask; no enable rule touches it.
    ''' </summary>
    Private MenuBar_Filter As CommandBarButton              'フィルター
    ''' <summary>
    ''' No visibility rule of its own. It is enabled only when GetViewParamOutMode is 0.
    ''' </summary>
    Private MenuBar_TotalSort As CommandBarButton           '集計ソート
    ''' <summary>
    ''' Hidden when flag 8 is True. It is enabled only when GetViewParamOutMode is 0.
    ''' </summary>
    Private MenuBar_DrillPattern As CommandBarButton        'ドリルパターン
    ''' <summary>
    ''' Hidden only by ExpressMask; otherwise it follows the Window popup.
    ''' </summary>
    Private MenuBar_DataPattern As CommandBarButton         '集計パターン設定
    ''' <summary>
    ''' Hidden only by ExpressMask, like MenuBar_DataPattern.
    ''' </summary>
    Private MenuBar_DataGroup As CommandBarButton           'データグループ
    ''' <summary>
    ''' Hidden when flag 14 is False and by ExpressMask.
    ''' </summary>
    Private MenuBar_PdfOutputSetting As CommandBarButton    'Pdf出力設定
    ''' <summary>
    ''' Hidden by flag 1; it has no icon.
    ''' </summary>
    Private MenuBar_Import As CommandBarButton              'インポート
    ''' <summary>
    ''' Shown only when cSub.PasswordCtl is 1 at login, and hidden again on logout.
    ''' </summary>
    Private MenuBar_PasswordChange As CommandBarButton      'パスワード変更
    ''' <summary>
    ''' Shown on login; no flag or state method touches it otherwise.
    ''' </summary>
    Private MenuBar_System As CommandBarButton                  'システム設定
    ''' <summary>
    ''' CommandBarVisibleControl swaps this entry with MenuBar_Login, so after it runs exactly one
    ''' of the two is visible.
    ''' </summary>
    Private MenuBar_Logout As CommandBarButton                  'ログアウト     2011/9/9
    ''' <summary>
    ''' Shown on login, and hidden by ExpressMask; it has no icon.
    ''' </summary>
    Private MenuBar_Help As CommandBarButton                   'ヘルプ
    ''' <summary>
    ''' Shown on login and hidden on logout, with no other rule.
    ''' </summary>
    Private MenuBar_Update As CommandBarButton                    '更新           2011/9/9
    ''' <summary>
    ''' One of the two top-level items created visible (with MenuBar_Login), so it is reachable
    ''' before login; no method hides it.
    ''' </summary>
    Private MenuBar_Version As CommandBarButton                 'バージョン     2011/8/30

    'Datalizerツールバー
    Private ToolBar_Login As CommandBarButton

    ''' <summary>
    ''' Shown on login and hidden by flag 1 or 11, mirroring MenuBar_New.
    ''' </summary>
    Private ToolBar_New As CommandBarButton                 '新 規    2011/9/9
    ''' <summary>
    ''' Mirrors MenuBar_NewMulti: flags 1 and 11 and ExpressMask hide it.
    ''' </summary>
    Private ToolBar_NewMulti As CommandBarButton                  'マルチ新規   2011/9/18

    ''' <summary>
    ''' Hidden by flag 1; enabled and disabled with the document state.
    ''' </summary>
    Private ToolBar_Layout As CommandBarButton          'レイアウト
    ''' <summary>
    ''' Created disabled; CommandBarMultiStateChange enables it, and ExpressMask hides it.
    ''' </summary>
    Private ToolBar_MultiLayout As CommandBarButton         'マルチレイアウト

    ''' <summary>
    ''' Shown on login and hidden on logout; no state method disables it.
    ''' </summary>
    Private ToolBar_FileOpen As CommandBarButton            '開  く
    ''' <summary>
    ''' Same rules as ToolBar_FileOpen.
    ''' </summary>
    Private ToolBar_FileOpenRun As CommandBarButton         ' 〃   実行 
    ''' <summary>
    ''' Hidden when flag 15 is False and by ExpressMask.
    ''' </summary>
    Private ToolBar_WebOpen As CommandBarButton             'Web上のフォルダから開く
    ''' <summary>
    ''' Hidden when flag 15 is False and by ExpressMask.
    ''' </summary>
    Private ToolBar_WebRun As CommandBarButton              'Web上のフォルダを開く(実行)

    ''' <summary>
    ''' Hidden by flag 1; enabled and disabled with the document state.
    ''' </summary>
    Private ToolBar_FileSave As CommandBarButton            'ブックに保存  2011/10/14
    ''' <summary>
    ''' Hidden by flag 1. In ToolBarStateChange1 it is first enabled and then overwritten with the
    ''' view-mode result.
    ''' </summary>
    Private ToolBar_BookSave As CommandBarButton            'ブックに保存 　2011.11.8
    ''' <summary>
    ''' Enabled with the document state. Its click handler, unlike the other toolbar handlers, does
    ''' not disable it while running.
    ''' </summary>
    Private ToolBar_FileClose As CommandBarButton           'クローズﾎﾞﾀﾝ  
    ''' <summary>
    ''' Drop-down listing documents. Its 1-based ListIndex minus one is passed to
    ''' appclass.GetDocument in DrTool_Ev15_Change, so the list order must match that document
    ''' order. This class never adds items to it; it is exposed through TBFileNameCombo.
    ''' </summary>
    Private ToolBar_FileNameCombo As CommandBarComboBox 'コンボフォーム  2011/12/9
    ''' <summary>
    ''' Enabled and disabled with the document state; shown on login.
    ''' </summary>
    Private ToolBar_Total As CommandBarButton               '全行を集計処理
    ''' <summary>
    ''' Follows the document state; hidden by ExpressMask.
    ''' </summary>
    Private ToolBar_SumTotal As CommandBarButton            '連続集計処理
    ''' <summary>
    ''' Follows the document state; hidden when flag 14 is False and by ExpressMask.
    ''' </summary>
    Private ToolBar_PdfOutput As CommandBarButton           'Pdf出力
    ''' <summary>
    ''' Follows the document state; its handler disables it while the run information command
    ''' executes.
    ''' </summary>
    Private ToolBar_ExeInfo As CommandBarButton             '集計実行情報
    ''' <summary>
    ''' Created disabled, like ToolBar_MultiLayout. CommandBarMultiStateChange enables both once
    ''' appclass.cMDoc reports at least one multi entry.
    ''' </summary>
    Private ToolBar_MultiRun As CommandBarButton            'マルチ集計処理
    ''' <summary>
    ''' Shown on login; no enable or disable method touches it.
    ''' </summary>
    Private ToolBar_SheetClear As CommandBarButton          'シートクリア
    ''' <summary>
    ''' Created disabled; only ExcelModeChange enables it, together with MenuBar_ExcelMode.
    ''' </summary>
    Private ToolBar_ExcelMode As CommandBarButton           'Excel編集モード　2011.12.14

    ''' <summary>
    ''' Hidden by flag 1; follows the document state.
    ''' </summary>
    Private ToolBar_Property As CommandBarButton            'プロパティ
    ''' <summary>
    ''' Hidden by flag 1; follows the document state.
    ''' </summary>
    Private ToolBar_ItemList As CommandBarButton            'アイテム一覧
    ''' <summary>
    ''' Hidden by flag 1 or 6. It is enabled only when the document is enabled and
    ''' GetViewParamOutMode is 0.
    ''' </summary>
    Private ToolBar_ConditionFormula As CommandBarButton    '検索
    ''' <summary>
    ''' Hidden by flag 7 and ExpressMask. It is enabled with the document state, regardless of view
    ''' mode.
    ''' </summary>
    Private ToolBar_Filter As CommandBarButton              'フィルター
    ''' <summary>
    ''' Hidden by flag 1. It is enabled only when the document is enabled and GetViewParamOutMode is
    ''' 0.
    ''' </summary>
    Private ToolBar_TotalSort As CommandBarButton           '集計ソート
    ''' <summary>
    ''' Hidden by flag 1 or 8. It is enabled only when the document is enabled and
    ''' GetViewParamOutMode is 0.
    ''' </summary>
    Private ToolBar_DrillPattern As CommandBarButton        'ドリルパターン
    ''' <summary>
    ''' Hidden only by ExpressMask; follows the document state.
    ''' </summary>
    Private ToolBar_DataPattern As CommandBarButton         '集計パターン設定
    ''' <summary>
    ''' Hidden only by ExpressMask; follows the document state.
    ''' </summary>
    Private ToolBar_DataGroup As CommandBarButton           'データグループ　2011.9.13
    ''' <summary>
    ''' Hidden by flag 1, by flag 14 being False, and by ExpressMask.
    ''' </summary>
    Private ToolBar_PdfOutputSetting As CommandBarButton    'Pdf出力設定    2011.9.19
    ''' <summary>
    ''' Shown on login and hidden on logout; no state method disables it.
    ''' </summary>
    Private ToolBar_System As CommandBarButton              'システム　2011.10.27

#Region "コマンドバーイベント"

    '------------------------------------------------------------------------------------------------------
    '   メニュー関連
    '------------------------------------------------------------------------------------------------------
    Private WithEvents DrMenu_Login As CommandBarButton
    ''' <summary>
    ''' WithEvents aliases. Each is assigned the same COM object as the matching MenuBar_ field
    ''' right after it is created, and that assignment is what connects the Handles clauses below.
    ''' Calling CreateCommandBar again reassigns them, which moves the handlers onto the new
    ''' controls.
    ''' </summary>
    Private WithEvents DrMenu_New As CommandBarButton
    Private WithEvents DrMenu_NewMulti As CommandBarButton
    Private WithEvents DrMenu_FileOpen As CommandBarButton
    Private WithEvents DrMenu_FileOpenRun As CommandBarButton
    Private WithEvents DrMenu_ShortcutOpen As CommandBarButton
    Private WithEvents DrMenu_WebOpen As CommandBarButton
    Private WithEvents DrMenu_WebRun As CommandBarButton
    Private WithEvents DrMenu_FileSave As CommandBarButton
    Private WithEvents DrMenu_FileSaveAs As CommandBarButton
    Private WithEvents DrMenu_BookSave As CommandBarButton
    Private WithEvents DrMenu_BookSaveAs As CommandBarButton
    Private WithEvents DrMenu_BookCopyAs As CommandBarButton
    Private WithEvents DrMenu_FileClose As CommandBarButton
    Private WithEvents DrMenu_Total As CommandBarButton
    Private WithEvents DrMenu_SumTotal As CommandBarButton
    Private WithEvents DrMenu_PdfOutput As CommandBarButton
    Private WithEvents DrMenu_MultiRun As CommandBarButton
    Private WithEvents DrMenu_ExeInfo As CommandBarButton
    Private WithEvents DrMenu_Layout As CommandBarButton
    Private WithEvents DrMenu_MultiLayout As CommandBarButton
    Private WithEvents DrMenu_Property As CommandBarButton
    Private WithEvents DrMenu_ItemList As CommandBarButton
    Private WithEvents DrMenu_ConditionFormula As CommandBarButton
    Private WithEvents DrMenu_Filter As CommandBarButton
    Private WithEvents DrMenu_TotalSort As CommandBarButton
    Private WithEvents DrMenu_DrillPattern As CommandBarButton
    Private WithEvents DrMenu_DataPattern As CommandBarButton
    Private WithEvents DrMenu_DataGroup As CommandBarButton
    Private WithEvents DrMenu_PdfOutputSetting As CommandBarButton
    Private WithEvents DrMenu_SheetClear As CommandBarButton
    Private WithEvents DrMenu_ExcelMode As CommandBarButton
    Private WithEvents DrMenu_Import As CommandBarButton
    Private WithEvents DrMenu_PasswordChange As CommandBarButton
    Private WithEvents DrMenu_System As CommandBarButton
    Private WithEvents DrMenu_Logout As CommandBarButton
    Private WithEvents DrMenu_Help As CommandBarButton
    Private WithEvents DrMenu_Update As CommandBarButton
    Private WithEvents DrMenu_Version As CommandBarButton

    'Datalizerツールバー
    Private WithEvents DrTool_Login As CommandBarButton
    ''' <summary>
    ''' Toolbar counterparts of the DrMenu_ fields, set in CreateToolBar. Handlers in this class are
    ''' bound to the layout, multi layout, item list, property, search, sort, drill, run info and
    ''' close buttons, and to the combo's Change event.
    ''' </summary>
    Private WithEvents DrTool_New As CommandBarButton
    Private WithEvents DrTool_NewMulti As CommandBarButton
    Private WithEvents DrTool_Layout As CommandBarButton
    Private WithEvents DrTool_MultiLayout As CommandBarButton
    Private WithEvents DrTool_FileOpen As CommandBarButton
    Private WithEvents DrTool_FileOpenRun As CommandBarButton
    Private WithEvents DrTool_WebOpen As CommandBarButton
    Private WithEvents DrTool_WebRun As CommandBarButton
    Private WithEvents DrTool_FileSave As CommandBarButton
    Private WithEvents DrTool_BookSave As CommandBarButton
    Private WithEvents DrTool_FileClose As CommandBarButton
    ''' <summary>
    ''' Declared as CommandBarComboBox so that its Change event, not a Click, reaches
    ''' DrTool_Ev15_Change.
    ''' </summary>
    Private WithEvents DrTool_FileNameCombo As CommandBarComboBox
    Private WithEvents DrTool_Total As CommandBarButton
    Private WithEvents DrTool_SumTotal As CommandBarButton
    Private WithEvents DrTool_PdfOutput As CommandBarButton
    Private WithEvents DrTool_ExeInfo As CommandBarButton
    Private WithEvents DrTool_MultiRun As CommandBarButton
    Private WithEvents DrTool_SheetClear As CommandBarButton
    Private WithEvents DrTool_ExcelMode As CommandBarButton
    Private WithEvents DrTool_Property As CommandBarButton
    Private WithEvents DrTool_ItemList As CommandBarButton
    Private WithEvents DrTool_ConditionFormula As CommandBarButton
    Private WithEvents DrTool_Filter As CommandBarButton
    Private WithEvents DrTool_TotalSort As CommandBarButton
    Private WithEvents DrTool_DrillPattern As CommandBarButton
    Private WithEvents DrTool_DataPattern As CommandBarButton
    Private WithEvents DrTool_DataGroup As CommandBarButton
    Private WithEvents DrTool_PdfOutputSetting As CommandBarButton
    Private WithEvents DrTool_System As CommandBarButton

#End Region

#Region "コマンドバー作成"

    ''' <summary>
    ''' Only stores the app object and Type.Missing and touches no Office object, so
    ''' CreateCommandBar and CreateToolBar must be called before any method that reads the control
    ''' fields.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        defaultParameter = Type.Missing
        appclass = app

    End Sub
    ''' <summary>
    ''' Rebuilds the popup from scratch: it deletes the popup whose caption matches the current
    ''' MenuBar_000 string, then adds controls top to bottom, so the order of the Add calls below is
    ''' the order shown in the menu. Each control is added with Temporary True, so Office drops it
    ''' when Excel closes and it must be rebuilt on the next start.
    ''' </summary>
    Public Sub CreateCommandBar()

        Dim myCBTmp As CommandBar = _
            appclass.ThisApplication.CommandBars("Worksheet Menu Bar")

        ' Starts as Nothing, so the If below always creates a new popup; an earlier copy is
        ' removed by ExcelMenuBarDelete rather than reused.
        Dim findPopup As CommandBarPopup = Nothing

        ' Reused for every icon pair. ToolBarPicMask returns the picture at index 0 and the mask
        ' at index 1, and each call replaces the array before the next control reads it.
        Dim strRet(2) As stdole.IPictureDisp

        ' ------------------------------------------------------------
        ' 元のコマンドバーを削除
        ' ------------------------------------------------------------

        Call ExcelMenuBarDelete()

        ' ------------------------------------------------------------
        ' 新規メニューを作成
        ' ------------------------------------------------------------

        If findPopup Is Nothing Then
            ' Adds the top popup at the end of the worksheet menu bar, because Before is omitted.
            findPopup = CType(myCBTmp.Controls.Add( _
                MsoControlType.msoControlPopup, defaultParameter, _
                defaultParameter, defaultParameter, True), CommandBarPopup)

            ' The MenuBar_000 caption is also what ExcelMenuBarDelete compares against,
            ' upper-cased, to find this popup again on the next rebuild or removal.
            findPopup.Caption = appclass.cSub.GetDrsumString("MenuBar_000")
            findPopup.TooltipText = appclass.cSub.GetDrsumString("MenuBar_001")
        End If

        '//////// ログイン
        strRet = ToolBarPicMask("Datalizer.userLogin2.gif", "Datalizer.userLogin2-Mask.gif")

        ' Visible from the start so the user can log in; most other items stay hidden until
        ' StateChange_Authority(True).
        MenuBar_Login = CType( _
         findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)

        With MenuBar_Login
            .Caption = appclass.cSub.GetDrsumString("MenuBar_002")
            .Visible = True
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        ' Assigning the WithEvents alias is what hooks DrRSMenu_Login to this button's Click.
        DrMenu_Login = MenuBar_Login

        '//////// 新規　定義
        strRet = ToolBarPicMask("Datalizer.NewTeigi.gif", "Datalizer.NewTeigi-mask.gif")

        ' Created hidden. Like most items below, it appears only when StateChange_Authority(True)
        ' runs after login.
        MenuBar_New = CType( _
         findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_New
            .Caption = appclass.cSub.GetDrsumString("RIBBON_007")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_New = MenuBar_New

        '//////// マルチ新規定義　定義  2011/9/18
        strRet = ToolBarPicMask("Datalizer.NewMultiTeigi.gif", "Datalizer.NewMultiTeigi-mask.gif")

        ' Created hidden; after login it can still be hidden by flags 1 and 11 or by ExpressMask.
        MenuBar_NewMulti = CType( _
         findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_NewMulti
            .Caption = appclass.cSub.GetDrsumString("RIBBON_054")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_NewMulti = MenuBar_NewMulti

        '/////////１−２　開　く
        MenuBar_Open = CType( _
            findPopup.Controls.Add(MsoControlType.msoControlPopup, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarPopup)
        ' The popup and its first child both use caption key MenuBar_005. The popup is hidden; its
        ' children set no Visible value of their own and show with it, unless flag 15 or
        ' ExpressMask hides them.
        With MenuBar_Open
            .Caption = appclass.cSub.GetDrsumString("MenuBar_005")
            .Visible = False
            .BeginGroup = True
        End With

        '//////// 開　く
        strRet = ToolBarPicMask("Datalizer.OpenFolder.gif", "Datalizer.OpenFolder-Mask.gif")

        ' Added to MenuBar_Open.Controls rather than the top popup, which makes it a submenu
        ' entry.
        MenuBar_FileOpen = CType( _
        MenuBar_Open.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_FileOpen
            .Caption = appclass.cSub.GetDrsumString("MenuBar_005")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_FileOpen = MenuBar_FileOpen

        '//////// 開　く（実行）
        strRet = ToolBarPicMask("Datalizer.OpenRun.gif", "Datalizer.OpenRun-Mask.gif")

        ' The open-and-run entry sits next to the plain open entry within the same submenu.
        MenuBar_FileOpenRun = CType( _
        MenuBar_Open.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_FileOpenRun
            .Caption = appclass.cSub.GetDrsumString("MenuBar_016")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_FileOpenRun = MenuBar_FileOpenRun

        'web上のフォルダから開く
        strRet = ToolBarPicMask("Datalizer.OpenWebFolder.gif", "Datalizer.OpenWebFolder-Mask.gif")

        MenuBar_WebOpen = CType( _
         MenuBar_Open.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        ' Starts a separator group so the web entries are set apart from the local folder entries
        ' above.
        With MenuBar_WebOpen
            .Caption = appclass.cSub.GetDrsumString("RIBBON_063")
            .Picture = strRet(0)
            .Mask = strRet(1)
            .BeginGroup = True
        End With
        DrMenu_WebOpen = MenuBar_WebOpen

        'web上のフォルダから開く(実行)
        strRet = ToolBarPicMask("Datalizer.OpenWebRun.gif", "Datalizer.OpenWebRun-Mask.gif")

        ' Shares the separator group started by MenuBar_WebOpen.
        MenuBar_WebRun = CType( _
         MenuBar_Open.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_WebRun
            .Caption = appclass.cSub.GetDrsumString("RIBBON_064")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_WebRun = MenuBar_WebRun

        'ショートカットフォルダから開く
        strRet = ToolBarPicMask("Datalizer.ShortcutOpen.gif", "Datalizer.ShortcutOpen_mask.gif")

        ' Added last in the Open submenu under its own separator. StateChange_Authority never
        ' changes it; only ExpressMask hides it.
        MenuBar_ShortcutOpen = CType( _
        MenuBar_Open.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_ShortcutOpen
            .Caption = appclass.cSub.GetDrsumString("RIBBON_060")
            .Picture = strRet(0)
            .Mask = strRet(1)
            .BeginGroup = True
        End With
        DrMenu_ShortcutOpen = MenuBar_ShortcutOpen

        '//////// ２　保　　存
        MenuBar_Save = CType( _
         findPopup.Controls.Add(MsoControlType.msoControlPopup, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarPopup)

        ' Hidden until login, and flag 1 keeps it hidden even then.
        With MenuBar_Save
            .Caption = appclass.cSub.GetDrsumString("RIBBON_013")
            .Visible = False
            .BeginGroup = False
        End With

        '//////// ２−１　上書き保存
        strRet = ToolBarPicMask("Datalizer.teigi_save.gif", "Datalizer.teigi_save-Mask.gif")

        ' Definition save entries come first; a separator then precedes the book entries (BookSave
        ' has BeginGroup), and another separator precedes BookCopyAs.
        MenuBar_FileSave = CType( _
        MenuBar_Save.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)

        With MenuBar_FileSave
            .Caption = appclass.cSub.GetDrsumString("MenuBar_007")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_FileSave = MenuBar_FileSave

        '//////// ２−２　名前をつけて保存
        MenuBar_FileSaveAs = CType( _
         MenuBar_Save.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        ' No icon is loaded for this entry, so strRet still holds the previous pair, but it is not
        ' applied here.
        With MenuBar_FileSaveAs
            .Caption = appclass.cSub.GetDrsumString("MenuBar_008")
        End With
        DrMenu_FileSaveAs = MenuBar_FileSaveAs

        '　上書き保存
        strRet = ToolBarPicMask("Datalizer.book_save.gif", "Datalizer.book_save-Mask.gif")

        ' The book save entry carries BeginGroup, which draws the separator between definition
        ' saves and book saves.
        MenuBar_BookSave = CType( _
        MenuBar_Save.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)

        With MenuBar_BookSave

            .Caption = appclass.cSub.GetDrsumString("MenuBar_009")
            .BeginGroup = True
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_BookSave = MenuBar_BookSave

        '　名前を付けて保存　2011/11/8
        MenuBar_BookSaveAs = CType( _
         MenuBar_Save.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)

        ' Without an icon, like FileSaveAs; its Enabled later follows the view mode.
        With MenuBar_BookSaveAs
            .Caption = appclass.cSub.GetDrsumString("MenuBar_010")
        End With
        DrMenu_BookSaveAs = MenuBar_BookSaveAs

        '　名前を付けてコピー　2011/11/9
        MenuBar_BookCopyAs = CType( _
         MenuBar_Save.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)

        ' Its own separator sets the copy apart from the two book save entries.
        With MenuBar_BookCopyAs
            .Caption = appclass.cSub.GetDrsumString("MenuBar_011")
            .BeginGroup = True
        End With
        DrMenu_BookCopyAs = MenuBar_BookCopyAs


        '//////// ２−１　定義クローズ
        strRet = ToolBarPicMask("Datalizer.CloseTab.gif", "Datalizer.CloseTab-mask.gif")

        ' Added to the top popup, not into Save, so it stays reachable when flag 1 hides the Save
        ' popup; MenuBarStateChange2 disables it directly.
        MenuBar_FileClose = CType( _
        findPopup.Controls.Add(MsoControlType.msoControlButton, _
                defaultParameter, defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_FileClose
            .Caption = appclass.cSub.GetDrsumString("MenuBar_012")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_FileClose = MenuBar_FileClose

        '//////// ３　実　行
        MenuBar_Execution = CType( _
         findPopup.Controls.Add(MsoControlType.msoControlPopup, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarPopup)

        ' Starts a new group and stays hidden until login.
        With MenuBar_Execution
            .Caption = appclass.cSub.GetDrsumString("MenuBar_013")
            .BeginGroup = True
            .Visible = False
        End With

        '  全行を集計
        strRet = ToolBarPicMask("Datalizer.Run2.gif", "Datalizer.Run2-Mask.gif")

        ' Enabled by MenuBarStateChange1 and disabled by MenuBarStateChange2 according to the
        ' current document.
        MenuBar_Total = CType( _
        MenuBar_Execution.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_Total
            .Caption = appclass.cSub.GetDrsumString("MenuBar_014")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_Total = MenuBar_Total

        '  連続集計
        strRet = ToolBarPicMask("Datalizer.AutoRun2.gif", "Datalizer.AutoRun2-Mask.gif")
        ' Follows the document state like the row total entry, and ExpressMask hides it.
        MenuBar_SumTotal = CType( _
        MenuBar_Execution.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_SumTotal
            .Caption = appclass.cSub.GetDrsumString("MenuBar_015")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_SumTotal = MenuBar_SumTotal
        'Pdf出力
        strRet = ToolBarPicMask("Datalizer.PDFRun.gif", "Datalizer.PDFRun-mask.gif")
        ' Uses caption key RIBBON_065, the same key as the toolbar PDF button.
        MenuBar_PdfOutput = CType( _
        MenuBar_Execution.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_PdfOutput
            .Caption = appclass.cSub.GetDrsumString("RIBBON_065")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_PdfOutput = MenuBar_PdfOutput

        'マルチ集計実行
        strRet = ToolBarPicMask("Datalizer.MultiRun.gif", "Datalizer.MultiRun-Mask.gif")
        MenuBar_MultiRun = CType( _
        MenuBar_Execution.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        ' Created disabled; CommandBarMultiStateChange is the only method here that enables it.
        With MenuBar_MultiRun
            .Caption = appclass.cSub.GetDrsumString("MenuBar_044")
            .Picture = strRet(0)
            .Enabled = False
            .Mask = strRet(1)
        End With
        DrMenu_MultiRun = MenuBar_MultiRun

        '//////// ４　レイアウト
        strRet = ToolBarPicMask("Datalizer.layout.gif", "Datalizer.layout-mask.gif")

        ' Starts a new group of layout-related items directly under the top popup.
        MenuBar_Layout = CType( _
         findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_Layout
            .Caption = appclass.cSub.GetDrsumString("MenuBar_004")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
            .BeginGroup = True
        End With
        DrMenu_Layout = MenuBar_Layout

        '//////// アイテム一覧
        strRet = ToolBarPicMask("Datalizer.list.gif", "Datalizer.list-mask.gif")

        ' Shares the layout group. Flag 1 hides it, and it follows the document state.
        MenuBar_ItemList = CType( _
         findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_ItemList
            .Caption = appclass.cSub.GetDrsumString("MenuBar_022")
            .Visible = False
            .BeginGroup = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_ItemList = MenuBar_ItemList

        '//////// プロパティ
        strRet = ToolBarPicMask("Datalizer.property.gif", "Datalizer.property-mask.gif")

        ' Placed after the item list entry, in the same group.
        MenuBar_Property = CType( _
         findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_Property
            .Caption = appclass.cSub.GetDrsumString("MenuBar_021")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_Property = MenuBar_Property

        'マルチレイアウト
        strRet = ToolBarPicMask("Datalizer.Multilyout.gif", "Datalizer.Multilyout-Mask.gif")

        ' Created both hidden and disabled, so it needs StateChange_Authority(True) to show it and
        ' CommandBarMultiStateChange to enable it.
        MenuBar_MultiLayout = CType( _
         findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_MultiLayout
            .Caption = appclass.cSub.GetDrsumString("RIBBON_056")
            .Visible = False
            .Enabled = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_MultiLayout = MenuBar_MultiLayout

        '///////// ５　ウィンドウメニュー
        MenuBar_Window = CType( _
         findPopup.Controls.Add(MsoControlType.msoControlPopup, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarPopup)
        ' Holds the view-related commands. Flag 1 hides the whole popup, while flags 6, 7 and 8
        ' hide single entries inside it.
        With MenuBar_Window
            .Caption = appclass.cSub.GetDrsumString("MenuBar_023")
            .Visible = False
            .BeginGroup = False
        End With

        ' 検索
        strRet = ToolBarPicMask("Datalizer.search.gif", "Datalizer.search-mask.gif")

        ' First child of the Window popup. Its Enabled is driven by the view mode in
        ' MenuBarStateChange1.
        MenuBar_ConditionFormula = CType( _
        MenuBar_Window.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_ConditionFormula
            .Caption = appclass.cSub.GetDrsumString("MenuBar_024")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_ConditionFormula = MenuBar_ConditionFormula

        '　フィルター
        strRet = ToolBarPicMask("Datalizer.filter.gif", "Datalizer.filter-mask.gif")

        ' Hidden by flag 7 or ExpressMask. No enable rule touches it, so only the Window popup's
        ' state limits it.
        MenuBar_Filter = CType( _
            MenuBar_Window.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_Filter
            .Caption = appclass.cSub.GetDrsumString("MenuBar_026")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_Filter = MenuBar_Filter

        '　集計ソート
        strRet = ToolBarPicMask("Datalizer.syukei_sort.gif", "Datalizer.syukei_sort-mask.gif")

        ' Has no visibility rule of its own; its Enabled follows the view mode.
        MenuBar_TotalSort = CType( _
            MenuBar_Window.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_TotalSort
            .Caption = appclass.cSub.GetDrsumString("MenuBar_029")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_TotalSort = MenuBar_TotalSort

        '　ドリル
        strRet = ToolBarPicMask("Datalizer.DLPattern.gif", "Datalizer.DLPattern-mask.gif")

        ' Hidden by flag 8; its Enabled follows the view mode.
        MenuBar_DrillPattern = CType( _
            MenuBar_Window.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_DrillPattern
            .Caption = appclass.cSub.GetDrsumString("MenuBar_030")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_DrillPattern = MenuBar_DrillPattern

        '集計パターン設定　　2012.3.14
        strRet = ToolBarPicMask("Datalizer.DataPattern.gif", "Datalizer.DataPattern-mask.gif")

        ' The three entries from here to the PDF setting differ from the ones above: ExpressMask
        ' hides them, and only the Window popup limits their use.
        MenuBar_DataPattern = CType( _
         MenuBar_Window.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_DataPattern
            .Caption = appclass.cSub.GetDrsumString("RIBBON_058")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_DataPattern = MenuBar_DataPattern

        'データグループ　　2012.3.14
        strRet = ToolBarPicMask("Datalizer.DataGroup.gif", "Datalizer.DataGroup-mask.gif")

        ' Hidden only by ExpressMask.
        MenuBar_DataGroup = CType( _
         MenuBar_Window.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_DataGroup
            .Caption = appclass.cSub.GetDrsumString("RIBBON_059")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_DataGroup = MenuBar_DataGroup

        'Pdf出力設定　　2012.3.14
        strRet = ToolBarPicMask("Datalizer.PDFSetting.gif", "Datalizer.PDFSetting-mask.gif")

        ' Hidden when flag 14 is False and by ExpressMask.
        MenuBar_PdfOutputSetting = CType( _
         MenuBar_Window.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_PdfOutputSetting
            .Caption = appclass.cSub.GetDrsumString("RIBBON_062")
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_PdfOutputSetting = MenuBar_PdfOutputSetting


        '////// シートクリア
        strRet = ToolBarPicMask("Datalizer.sheet_clear.gif", "Datalizer.sheet_clear-Mask.gif")
        ' Neither MenuBarStateChange1 nor MenuBarStateChange2 touches it, so its enabled state
        ' does not follow the document.
        MenuBar_SheetClear = CType( _
            findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_SheetClear
            .Caption = appclass.cSub.GetDrsumString("MenuBar_018")
            .BeginGroup = True
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_SheetClear = MenuBar_SheetClear
        '　　Excel編集モード　　　　2011.12.14
        strRet = ToolBarPicMask("Datalizer.excel_mode.gif", "Datalizer.excel_mode-Mask.gif")

        MenuBar_ExcelMode = CType( _
            findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        ' Created disabled; ExcelModeChange toggles it together with the toolbar button.
        With MenuBar_ExcelMode
            .Caption = appclass.cSub.GetDrsumString("MenuBar_019")
            .Visible = False
            .Enabled = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_ExcelMode = MenuBar_ExcelMode

        '///// 集計情報
        strRet = ToolBarPicMask("Datalizer.runInfo.gif", "Datalizer.runInfo-mask.gif")
        ' Shown on login; enabled only while the document state methods say a document is loaded.
        MenuBar_ExeInfo = CType( _
            findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_ExeInfo
            .Caption = appclass.cSub.GetDrsumString("MenuBar_017")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_ExeInfo = MenuBar_ExeInfo


        '//////// システムメニュー
        strRet = ToolBarPicMask("Datalizer.system.gif", "Datalizer.system-mask.gif")
        MenuBar_System = CType( _
        findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        ' Starts the group of session and system entries.
        With MenuBar_System
            .Caption = appclass.cSub.GetDrsumString("MenuBar_038")
            .Visible = False
            .BeginGroup = True
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_System = MenuBar_System

        '  ヘルプメニュー
        MenuBar_Help = CType( _
         findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        ' No icon is loaded for Help; ExpressMask hides it after login.
        With MenuBar_Help
            .Caption = appclass.cSub.GetDrsumString("MenuBar_045")
            .Visible = False
            .BeginGroup = False
        End With
        DrMenu_Help = MenuBar_Help

        '//////// パスワード変更
        strRet = ToolBarPicMask("Datalizer.password.gif", "Datalizer.password-Mask.gif")
        ' Stays hidden on login unless cSub.PasswordCtl equals 1, and the logout branch hides it
        ' again.
        MenuBar_PasswordChange = CType( _
         findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_PasswordChange
            .Caption = appclass.cSub.GetDrsumString("MenuBar_037")
            .Visible = False
            .BeginGroup = True
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_PasswordChange = MenuBar_PasswordChange

        ' 更新
        strRet = ToolBarPicMask("Datalizer.fdupd_85.gif", "Datalizer.fdupd_85_Mask.gif")
        ' Shown on login and hidden on logout, with no other rule.
        MenuBar_Update = CType( _
            findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        With MenuBar_Update
            .Caption = appclass.cSub.GetDrsumString("MenuBar_039")
            .Visible = False
            .BeginGroup = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_Update = MenuBar_Update

        'インポート
        MenuBar_Import = CType( _
            findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        ' Import has no icon; flag 1 hides it.
        With MenuBar_Import
            .Caption = appclass.cSub.GetDrsumString("MenuBar_035")
            .Visible = False
            .BeginGroup = False
        End With
        DrMenu_Import = MenuBar_Import

        'ログアウト
        strRet = ToolBarPicMask("Datalizer.userLogoff2.gif", "Datalizer.userLogoff2-Mask.gif")
        MenuBar_Logout = CType( _
            findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
            defaultParameter, defaultParameter, True), CommandBarButton)
        ' Created hidden; CommandBarVisibleControl shows it in place of MenuBar_Login after login.
        With MenuBar_Logout
            .Caption = appclass.cSub.GetDrsumString("MenuBar_003")
            .Visible = False
            .BeginGroup = True
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_Logout = MenuBar_Logout
        '//////// Version情報
        strRet = ToolBarPicMask("Datalizer.ver_106.gif", "Datalizer.ver_106_Mask.gif")
        MenuBar_Version = CType( _
        findPopup.Controls.Add(MsoControlType.msoControlButton, defaultParameter, _
         defaultParameter, defaultParameter, True), CommandBarButton)
        ' Stays visible in every state, since no method changes its Visible.
        With MenuBar_Version
            .Caption = appclass.cSub.GetDrsumString("MenuBar_040")
            .Visible = True
            .BeginGroup = True
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrMenu_Version = MenuBar_Version

        ' Set last, so a failure partway through leaves MenuBar at its previous value.
        MenuBar = findPopup

    End Sub

    ''' <summary>
    ''' ツールバー定義
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateToolBar()

        ' Builds a separate command bar named by ToolBar_000, docked from the second field of
        ' SysToolBarArrangement, and fills it with hidden buttons plus a document drop-down sized
        ' from SysToolBarDText. The bar itself is created temporary and made visible at the end,
        ' while its controls wait for StateChange_Authority(True).
        Dim newToolBar As CommandBar = Nothing
        Dim intDpos As Integer
        Dim intListLines As Integer
        Dim intListWidth As Integer
        Dim strRet(2) As stdole.IPictureDisp
        ' ------------------------------------------------------------
        '   元のコマンドバーを削除 
        ' ------------------------------------------------------------
        Call ExcelToolBarDelete()

        ' Ensures SysToolBarCustom has a value from SetToolBarInit before the bar is built.
        If cClientSettings.Instance.SysToolBarCustom Is Nothing Then
            cClientSettings.Instance.SysToolBarCustom = cClientSettings.Instance.SetToolBarInit()
        End If

        Dim strTool() As String
        Dim strTool0 As String

        ' SysToolBarArrangement must be a non-Nothing, comma-separated string with at least two
        ' fields, since Split is called on it and field 1 is read below.
        strTool0 = cClientSettings.Instance.SysToolBarArrangement
        strTool = strTool0.Split(","c)

        Dim intD As String

        If strTool Is Nothing Then

            newToolBar = appclass.ThisApplication.CommandBars. _
                    Add(appclass.cSub.GetDrsumString("ToolBar_000"), _
                        MsoBarPosition.msoBarTop, defaultParameter, True)
        Else
            ' Field 1 picks the dock: "0" top, "1" left, "2" right, "3" bottom, anything else
            ' floating. For a value such as "x,2", strTool(1) is "2", which gives msoBarRight.
            intD = strTool(1)
            If intD = "0" Then

                newToolBar = appclass.ThisApplication.CommandBars. _
                        Add(appclass.cSub.GetDrsumString("ToolBar_000"), _
                                MsoBarPosition.msoBarTop, defaultParameter, True)

            ElseIf intD = "1" Then

                newToolBar = appclass.ThisApplication.CommandBars. _
                        Add(appclass.cSub.GetDrsumString("ToolBar_000"), _
                                MsoBarPosition.msoBarLeft, defaultParameter, True)


            ElseIf intD = "2" Then

                newToolBar = appclass.ThisApplication.CommandBars. _
                       Add(appclass.cSub.GetDrsumString("ToolBar_000"), _
                             MsoBarPosition.msoBarRight, defaultParameter, True)

            ElseIf intD = "3" Then

                newToolBar = appclass.ThisApplication.CommandBars. _
                                        Add(appclass.cSub.GetDrsumString("ToolBar_000"), _
                                                MsoBarPosition.msoBarBottom, defaultParameter, True)
            Else

                ' Any other value, including an empty field or surrounding spaces such as " 1",
                ' yields a floating bar, because the comparisons are exact string matches.
                newToolBar = appclass.ThisApplication.CommandBars. _
                        Add(appclass.cSub.GetDrsumString("ToolBar_000"), _
                             MsoBarPosition.msoBarFloating, defaultParameter, True)

            End If
        End If

        'Datalizerツールバー
        '/////////  ログインコントロール
        strRet = ToolBarPicMask("Datalizer.userLogin2.gif", "Datalizer.userLogin2-Mask.gif")

        ' Toolbar controls are added with every optional argument Missing, so each one lands at
        ' the end of the bar in creation order. Login is the only one created visible.
        ToolBar_Login = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                   defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)

        With ToolBar_Login
            .Caption = appclass.cSub.GetDrsumString("ToolBar_001")
            .Visible = True
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_Login = ToolBar_Login
        '/////////// 定義新規コントロール
        strRet = ToolBarPicMask("Datalizer.NewTeigi.gif", "Datalizer.NewTeigi-mask.gif")
        ToolBar_New = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        ' Here the alias is taken before the properties are set; the order does not matter,
        ' because both fields refer to the same control.
        DrTool_New = ToolBar_New

        ' BeginGroup draws a separator between the login button and the definition buttons.
        With ToolBar_New
            .Caption = appclass.cSub.GetDrsumString("RIBBON_007")
            .BeginGroup = True
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        '/////////// 定義マルチ新規コントロール  2011/9/18
        strRet = ToolBarPicMask("Datalizer.NewMultiTeigi.gif", "Datalizer.NewMultiTeigi-mask.gif")
        ToolBar_NewMulti = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        DrTool_NewMulti = ToolBar_NewMulti

        With ToolBar_NewMulti
            .Caption = appclass.cSub.GetDrsumString("RIBBON_054")
            .BeginGroup = False
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        '//////////　定義を開く　　　2011/9/8
        strRet = ToolBarPicMask("Datalizer.OpenFolder.gif", "Datalizer.OpenFolder-Mask.gif")

        ' Starts the open group: local open, open-and-run, then the two web buttons.
        ToolBar_FileOpen = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        DrTool_FileOpen = ToolBar_FileOpen

        With ToolBar_FileOpen
            .Caption = appclass.cSub.GetDrsumString("ToolBar_005")
            .BeginGroup = True
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        '//////////　定義を開く（実行）
        strRet = ToolBarPicMask("Datalizer.OpenRun.gif", "Datalizer.OpenRun-Mask.gif")

        ' Shown on login and hidden on logout, with no flag rule.
        ToolBar_FileOpenRun = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        DrTool_FileOpenRun = ToolBar_FileOpenRun

        With ToolBar_FileOpenRun
            .Caption = appclass.cSub.GetDrsumString("ToolBar_006")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        '//////////　web上のフォルダから開く
        strRet = ToolBarPicMask("Datalizer.OpenWebFolder.gif", "Datalizer.OpenWebFolder-Mask.gif")

        ' Hidden when flag 15 is False and by ExpressMask.
        ToolBar_WebOpen = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                   defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        DrTool_WebOpen = ToolBar_WebOpen

        With ToolBar_WebOpen
            .Caption = appclass.cSub.GetDrsumString("RIBBON_063")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        '//////////　web上のフォルダから開く(実行)
        strRet = ToolBarPicMask("Datalizer.OpenWebRun.gif", "Datalizer.OpenWebRun-Mask.gif")

        ' Same rules as the web open button.
        ToolBar_WebRun = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                   defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        DrTool_WebRun = ToolBar_WebRun

        With ToolBar_WebRun
            .Caption = appclass.cSub.GetDrsumString("RIBBON_064")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        '//////////　定義を上書き保存  2011/10/14
        strRet = ToolBarPicMask("Datalizer.teigi_save.gif", "Datalizer.teigi_save-Mask.gif")
        ' Hidden by flag 1; enabled only while a document is loaded.
        ToolBar_FileSave = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
            defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        DrTool_FileSave = ToolBar_FileSave

        With ToolBar_FileSave
            .Caption = appclass.cSub.GetDrsumString("ToolBar_007")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        '/////////　ブックに保存  2011.11.8
        strRet = ToolBarPicMask("Datalizer.book_save.gif", "Datalizer.book_save-Mask.gif")
        ' Hidden by flag 1. When a document is loaded, its Enabled also requires view mode 0.
        ToolBar_BookSave = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
            defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        DrTool_BookSave = ToolBar_BookSave

        With ToolBar_BookSave
            .Caption = appclass.cSub.GetDrsumString("ToolBar_008")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With

        '//////// 　定義クローズ 2011/10/7
        strRet = ToolBarPicMask("Datalizer.CloseTab.gif", "Datalizer.CloseTab-mask.gif")
        ' Placed after the save buttons. It follows the document state.
        ToolBar_FileClose = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                  defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        With ToolBar_FileClose
            .Caption = appclass.cSub.GetDrsumString("ToolBar_012")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_FileClose = ToolBar_FileClose
        '///////////　コンボボックス関連  2011/12/9
        ToolBar_FileNameCombo = CType(newToolBar.Controls.Add(MsoControlType.msoControlDropdown, _
                     defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarComboBox)
        ' A dropdown rather than an editable combo, so the user can only pick listed entries. Its
        ' sizes are taken next from the stored settings.
        DrTool_FileNameCombo = ToolBar_FileNameCombo
        ' SysToolBarDText is expected to hold exactly three entries: bar width, drop-down width
        ' and drop-down line count. Any other count sends control to the else branch, which resets
        ' it to the defaults 150, 250 and 10.
        If Not cClientSettings.Instance.SysToolBarDText Is Nothing And cClientSettings.Instance.SysToolBarDText.Count = 3 Then

            'Excel2007 では、インスタンス化の時点では、プロパティが定まらない 
            'ためかDropDownLinesプロパティが反映されない場合があります。
            'そこで一度ListIndexプロパティを設定するとインスタンス時に設定された
            'プロパティが反映される場合があるようです。
            'ToolBarのインスタンスを作成する時点でメニューのユーザー定義は確定する
            'ので、ListIndexプロパティの設定を行わなくてもいい用に対処したため。2012.12.19

            If cClientSettings.Instance.SysToolBarDText(0) IsNot Nothing Then
                ' Entry 0 is the control's width on the bar. Values outside 10 to 999, such as 5
                ' or 1200, fall back to 150. The entry must convert to Integer, or CType throws
                ' and the toolbar is left half built.
                intDpos = CType(cClientSettings.Instance.SysToolBarDText(0), Integer)
                If Not (10 <= intDpos And intDpos <= 999) Then
                    intDpos = 150
                End If
            Else
                intDpos = 150
            End If
            If cClientSettings.Instance.SysToolBarDText(1) IsNot Nothing Then
                ' Entry 1 is the width of the opened list, kept within 10 to 999, with default
                ' 250.
                intListWidth = CType(cClientSettings.Instance.SysToolBarDText(1), Integer)
                If Not (10 <= intListWidth And intListWidth <= 999) Then
                    intListWidth = 250
                End If
            Else
                intListWidth = 250
            End If
            If cClientSettings.Instance.SysToolBarDText(2) IsNot Nothing Then
                ' Entry 2 is the number of visible lines, kept within 1 to 99, with default 10. A
                ' stored 0 becomes 10.
                intListLines = CType(cClientSettings.Instance.SysToolBarDText(2), Integer)
                If Not (1 <= intListLines And intListLines <= 99) Then
                    intListLines = 10
                End If
            Else
                intListLines = 10
            End If

        Else

            ' Defaults applied when the stored list does not have three entries.
            intDpos = 150
            intListWidth = 250
            intListLines = 10

            ' Rewrites the stored list with the defaults, so the next CreateToolBar call takes the
            ' three-entry branch.
            cClientSettings.Instance.SysToolBarDText.Clear()

            cClientSettings.Instance.SysToolBarDText.Add(intDpos)
            cClientSettings.Instance.SysToolBarDText.Add(intListWidth)
            cClientSettings.Instance.SysToolBarDText.Add(intListLines)

        End If

        ' Example: stored 200, 300 and 15 give a box 200 wide on the bar that opens a 300-wide
        ' list showing 15 lines.
        With ToolBar_FileNameCombo

            .DropDownLines = intListLines
            .DropDownWidth = intListWidth
            .Width = intDpos

            .BeginGroup = True
            .Visible = False
        End With
        '///////　全行を集計処理　　2011.9.8
        strRet = ToolBarPicMask("Datalizer.Run2.gif", "Datalizer.Run2-Mask.gif")

        ' Starts the run group; shown on login and enabled only while a document is loaded.
        ToolBar_Total = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                   defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        DrTool_Total = ToolBar_Total

        With ToolBar_Total
            .Caption = appclass.cSub.GetDrsumString("ToolBar_010")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        '//////////　連続集計処理   2011.9.8
        strRet = ToolBarPicMask("Datalizer.AutoRun2.gif", "Datalizer.AutoRun2-Mask.gif")

        ' Follows the document state; hidden by ExpressMask.
        ToolBar_SumTotal = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        With ToolBar_SumTotal
            .Caption = appclass.cSub.GetDrsumString("ToolBar_011")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_SumTotal = ToolBar_SumTotal
        'Pdf出力　　2011.11.16
        strRet = ToolBarPicMask("Datalizer.PDFRun.gif", "Datalizer.PDFRun-mask.gif")
        ' Follows the document state; hidden by flag 14 being False and by ExpressMask.
        ToolBar_PdfOutput = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        With ToolBar_PdfOutput
            .Caption = appclass.cSub.GetDrsumString("RIBBON_065")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_PdfOutput = ToolBar_PdfOutput

        'マルチ集計実行
        strRet = ToolBarPicMask("Datalizer.MultiRun.gif", "Datalizer.MultiRun-Mask.gif")

        ToolBar_MultiRun = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)

        ' Created disabled; CommandBarMultiStateChange is the only method that enables it.
        With ToolBar_MultiRun
            .Caption = appclass.cSub.GetDrsumString("ToolBar_031")
            .BeginGroup = False
            .Visible = False
            .Enabled = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_MultiRun = ToolBar_MultiRun

        '/////////　レイアウト表示ボタン　　2011.8.30
        strRet = ToolBarPicMask("Datalizer.layout.gif", "Datalizer.layout-mask.gif")

        ' Starts the layout group; hidden by flag 1.
        ToolBar_Layout = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        DrTool_Layout = ToolBar_Layout

        With ToolBar_Layout
            .Caption = appclass.cSub.GetDrsumString("ToolBar_004")
            .BeginGroup = True
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With

        ' アイテム一覧
        strRet = ToolBarPicMask("Datalizer.list.gif", "Datalizer.list-mask.gif")

        ' Hidden by flag 1; its click handler disables it while the command runs.
        ToolBar_ItemList = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                   defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)

        With ToolBar_ItemList
            .Caption = appclass.cSub.GetDrsumString("ToolBar_019")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_ItemList = ToolBar_ItemList
        'プロパティ
        strRet = ToolBarPicMask("Datalizer.property.gif", "Datalizer.property-mask.gif")
        ' Hidden by flag 1; same click guard as the item list button.
        ToolBar_Property = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        With ToolBar_Property
            .Caption = appclass.cSub.GetDrsumString("ToolBar_018")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_Property = ToolBar_Property
        '//////////　マルチレィアウト 
        strRet = ToolBarPicMask("Datalizer.Multilyout.gif", "Datalizer.Multilyout-Mask.gif")

        ToolBar_MultiLayout = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)

        DrTool_MultiLayout = ToolBar_MultiLayout
        ' Created hidden and disabled; it needs both login and at least one multi entry before it
        ' can be used.
        With ToolBar_MultiLayout
            .Caption = appclass.cSub.GetDrsumString("ToolBar_030")
            .Visible = False
            .Enabled = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With

        '///////////　検索
        strRet = ToolBarPicMask("Datalizer.search.gif", "Datalizer.search-mask.gif")

        ' Starts the view group. Flags 1 and 6 can hide it, and its Enabled depends on view mode
        ' 0.
        ToolBar_ConditionFormula = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        With ToolBar_ConditionFormula
            .Caption = appclass.cSub.GetDrsumString("ToolBar_020")
            .BeginGroup = True
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_ConditionFormula = ToolBar_ConditionFormula

        '//////////　フィルター  2011.8.31
        strRet = ToolBarPicMask("Datalizer.filter.gif", "Datalizer.filter-mask.gif")

        ' Hidden by flag 7 and ExpressMask, but not by flag 1.
        ToolBar_Filter = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        With ToolBar_Filter
            .Caption = appclass.cSub.GetDrsumString("ToolBar_022")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_Filter = ToolBar_Filter
        '//////////  集計ソート  2011.8.31
        strRet = ToolBarPicMask("Datalizer.syukei_sort.gif", "Datalizer.syukei_sort-mask.gif")

        ' Hidden by flag 1. It is enabled only in view mode 0 while a document is loaded.
        ToolBar_TotalSort = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        With ToolBar_TotalSort
            .Caption = appclass.cSub.GetDrsumString("ToolBar_025")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_TotalSort = ToolBar_TotalSort
        '//////////  ドリルパターン
        strRet = ToolBarPicMask("Datalizer.DLPattern.gif", "Datalizer.DLPattern-mask.gif")

        ' Hidden by flag 1 or 8. It is enabled only in view mode 0 while a document is loaded.
        ToolBar_DrillPattern = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        With ToolBar_DrillPattern
            .Caption = appclass.cSub.GetDrsumString("ToolBar_026")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_DrillPattern = ToolBar_DrillPattern
        '集計パターン設定  2012.03.14
        strRet = ToolBarPicMask("Datalizer.DataPattern.gif", "Datalizer.DataPattern-mask.gif")

        ' Hidden only by ExpressMask; follows the document state.
        ToolBar_DataPattern = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        With ToolBar_DataPattern
            .Caption = appclass.cSub.GetDrsumString("RIBBON_058")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_DataPattern = ToolBar_DataPattern
        'データグループ   2012.3.14
        strRet = ToolBarPicMask("Datalizer.DataGroup.gif", "Datalizer.DataGroup-mask.gif")

        ' Hidden only by ExpressMask; follows the document state.
        ToolBar_DataGroup = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        With ToolBar_DataGroup
            .Caption = appclass.cSub.GetDrsumString("RIBBON_059")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_DataGroup = ToolBar_DataGroup
        'Pdf出力設定   2012.3.14
        strRet = ToolBarPicMask("Datalizer.PDFSetting.gif", "Datalizer.PDFSetting-mask.gif")

        ' Hidden by flag 1, by flag 14 being False and by ExpressMask.
        ToolBar_PdfOutputSetting = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                   defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)

        With ToolBar_PdfOutputSetting
            .Caption = appclass.cSub.GetDrsumString("RIBBON_062")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_PdfOutputSetting = ToolBar_PdfOutputSetting


        '/////////   シート クリア  2011.9.8
        strRet = ToolBarPicMask("Datalizer.sheet_clear.gif", "Datalizer.sheet_clear-Mask.gif")
        ' Starts the sheet group. No enable or disable method touches it.
        ToolBar_SheetClear = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        DrTool_SheetClear = ToolBar_SheetClear

        With ToolBar_SheetClear
            .Caption = appclass.cSub.GetDrsumString("ToolBar_014")
            .BeginGroup = True
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        '//////////　Excel編集モード    2011.12.14
        strRet = ToolBarPicMask("Datalizer.excel_mode.gif", "Datalizer.excel_mode-Mask.gif")

        ' Created disabled; only ExcelModeChange enables it.
        ToolBar_ExcelMode = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        DrTool_ExcelMode = ToolBar_ExcelMode

        With ToolBar_ExcelMode
            .Caption = appclass.cSub.GetDrsumString("ToolBar_015")
            .Visible = False
            .Enabled = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With

        '///////////　集計情報   2011.9.8
        strRet = ToolBarPicMask("Datalizer.runInfo.gif", "Datalizer.runInfo-mask.gif")

        ' Follows the document state; its handler disables it while running.
        ToolBar_ExeInfo = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)
        With ToolBar_ExeInfo
            .Caption = appclass.cSub.GetDrsumString("ToolBar_013")
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_ExeInfo = ToolBar_ExeInfo

        'システム  2011.10.27
        strRet = ToolBarPicMask("Datalizer.system.gif", "Datalizer.system-mask.gif")
        ' Starts the last group; shown on login with no other rule.
        ToolBar_System = CType(newToolBar.Controls.Add(MsoControlType.msoControlButton, _
                    defaultParameter, defaultParameter, defaultParameter, defaultParameter), CommandBarButton)

        With ToolBar_System
            .Caption = appclass.cSub.GetDrsumString("ToolBar_028")
            .BeginGroup = True
            .Visible = False
            .Picture = strRet(0)
            .Mask = strRet(1)
        End With
        DrTool_System = ToolBar_System

        ' The bar is shown even before login, with only the login button visible on it until
        ' StateChange_Authority(True).
        newToolBar.Visible = True
        ' Stored last, for CommandBarVisibleControl's redraw toggle.
        ToolBar = newToolBar

    End Sub
#End Region

#Region "メニューバーイベント"
    ''' <summary>
    ''' Acts as login or logout depending on cSub.LoginStatus. Below 2 it opens the login dialog; at
    ''' 2 or more it asks for confirmation and logs out. Example: status 1 shows the dialog, while
    ''' status 2 shows the Yes/No message.
    ''' </summary>
    Private Sub DrRSMenu_Login(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_Login.Click

        If appclass.cSub.LoginStatus < 2 Then
            appclass.frmUtility.ShowLoginDialog()
        Else
            Dim msgRtn As Integer

            ' DefaultButton2 makes No the default answer, so pressing Enter keeps the session.
            msgRtn = MsgBox(appclass.cSub.GetDrsumString("MSG_001"), _
                            MsgBoxStyle.Information + MsgBoxStyle.YesNo + _
                            MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
            If msgRtn = MsgBoxResult.Yes Then
                ' Open forms are closed before the logout call runs.
                appclass.frmUtility.AllFormClose(1)
                ' A short-lived API object on the current document performs RsLogout and is
                ' disposed right after. There is no Try here, so an exception from RsLogout skips
                ' the Dispose call.
                Dim obj As New DatalizerApi(appclass, appclass.cNowDoc)
                obj.RsLogout()
                obj.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' 定義新規
    ''' </summary>
    Private Sub DrRSMenu_New(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_New.Click

        '１２月処理　ビット見直し
        appclass.cmdutil.DefinitionNew(True)


    End Sub

    ''' <summary>
    ''' 定義新規作成（フォーム）
    ''' </summary>
    Private Sub DrRSMenu_NewMulti(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_NewMulti.Click

        ' Menu handlers such as this one call cmdutil directly, with no disabling around the call,
        ' unlike the guarded toolbar handlers.
        appclass.cmdutil.DefinitionNewMulti()

    End Sub

    ''' <summary>
    ''' マルチレイアウト１２／９
    ''' </summary>
    ''' <param name="Ctrl"></param>
    ''' <param name="CancelDefault"></param>
    ''' <remarks></remarks>

    Private Sub DrRSMenu_MultiLayout(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_MultiLayout.Click

        ' Same command as the toolbar multi layout handler, but without the disable guard.
        appclass.cmdutil.MultiLayout()

    End Sub
    ''' <summary>
    ''' マルチレイアウト　１２／９
    ''' </summary>

    Private Sub DrRSTool_MultiLayout(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrTool_MultiLayout.Click

        ' Toolbar handlers disable their own button while the command runs, so that button cannot
        ' start the command a second time in the meantime.
        Try
            DrTool_MultiLayout.Enabled = False
            appclass.cmdutil.MultiLayout()
            ' DoEvents pumps pending messages while the button is still disabled, and only then is
            ' the button re-enabled.
            Application.DoEvents()
            DrTool_MultiLayout.Enabled = True
        Catch ex As Exception
            ' On failure the button is re-enabled and the exception is dropped without any
            ' message.
            DrTool_MultiLayout.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' ファイルから作成 "開く"
    ''' </summary>
    Private Sub DrRSMenu_FileOpen(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_FileOpen.Click

        ' Passes True, as every menu open handler here does.
        appclass.cmdutil.DefinitionOpen_Excel(True)

    End Sub

    ''' <summary>
    '''web上の「フォルダから開く」
    ''' </summary>
    Private Sub DrRSMenu_WebOpen(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_WebOpen.Click
        ' Opens from the web folder; hidden when flag 15 is False.
        appclass.cmdutil.DefinitionOpen_Web(True)

    End Sub

    ''' <summary>
    '''web上の定義を開いてから集計処理を実行する
    ''' </summary>
    Private Sub DrRSMenu_WebRun(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_WebRun.Click

        ' Open-and-run variant of the web open; it also passes True.
        appclass.cmdutil.DefinitionOpenExcute_Web(True)

    End Sub

    ''' <summary>
    '''ショートカットフォルダから開く
    ''' </summary>
    Private Sub DrRSMenu_ShortcutOpen(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_ShortcutOpen.Click

        ' Takes no argument, unlike the other open handlers.
        appclass.cmdutil.OpenShortcut()

    End Sub
    ''' <summary>
    ''' 上書き保存
    ''' </summary>
    Private Sub DrRSMenu_FileSave(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_FileSave.Click

        ' Definition save with argument 0. The save-as handler below differs only by passing 1.
        appclass.cmdutil.DefinitionSave(0)

    End Sub

    ''' <summary>
    ''' 名前を付けて保存
    ''' </summary>
    Private Sub DrRSMenu_FileSaveAs(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_FileSaveAs.Click

        ' Same routine as the plain save, called with 1.
        appclass.cmdutil.DefinitionSave(1)

    End Sub

    ''' <summary>
    ''' ブックに上書き
    ''' </summary>
    Private Sub DrRSMenu_BookSave(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_BookSave.Click

        ' The three book handlers call separate cmdutil routines rather than one routine with an
        ' argument.
        appclass.cmdutil.BookSave()

    End Sub

    ''' <summary>
    ''' ブックに名前を付けて保存
    ''' </summary>
    Private Sub DrRSMenu_BookSaveAs(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_BookSaveAs.Click

        appclass.cmdutil.BookSaveAs()

    End Sub

    ''' <summary>
    ''' ブックに名前を付けてコピー
    ''' </summary>
    Private Sub DrRSMenu_BookCopyAs(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_BookCopyAs.Click

        appclass.cmdutil.BookCopyAs()

    End Sub

    ''' <summary>
    ''' 全行集計処理
    ''' </summary>
    Private Sub DrRSMenu_Total(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
       ByRef CancelDefault As Boolean) Handles DrMenu_Total.Click

        ' Runs the definition over all rows with arguments 1 and 0, the same pair the PDF output
        ' handler passes to DefinitionPDFOutput.
        appclass.cmdutil.DefinitionExcute(1, 0)

    End Sub

    ''' <summary>
    ''' 連続集計
    ''' </summary>
    Private Sub DrRSMenu_SumTotal(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_SumTotal.Click

        ' The continuous run has its own routine and takes no arguments.
        appclass.cmdutil.DefinitionExcuteContinuation()

    End Sub

    ''' <summary>
    ''' Pdf出力
    ''' </summary>
    Private Sub DrRSMenu_PdfOutput(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_PdfOutput.Click

        ' Same argument pair as the row total handler.
        appclass.cmdutil.DefinitionPDFOutput(1, 0)

    End Sub

    ''' <summary>
    ''' マルチ集計実行　2011/9/18
    ''' </summary>
    Private Sub DrRSMenu_MultiRun(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
  ByRef CancelDefault As Boolean) Handles DrMenu_MultiRun.Click

        ' Reached only while CommandBarMultiStateChange has enabled MenuBar_MultiRun.
        appclass.cmdutil.DefinitionExcuteMulti()
    End Sub

    ''' <summary>
    ''' Bound to the toolbar close button. Unlike the other toolbar handlers, it does not disable
    ''' the button while DefinitionClose runs.
    ''' </summary>
    Private Sub DrTool_Close_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
      ByRef CancelDefault As Boolean) Handles DrTool_FileClose.Click

        appclass.cmdutil.DefinitionClose()
    End Sub
    ''' <summary>
    ''' シートクリア
    ''' </summary>
    Private Sub DrRSMenu_SheetClear(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
     ByRef Cancel As Boolean) Handles DrMenu_SheetClear.Click

        ' The parameter is named Cancel rather than CancelDefault; VB binds handler parameters by
        ' position, so the name has no effect.
        appclass.cmdutil.SheetClear()

    End Sub

    ''' <summary>
    '''Excel編集モード　2011.12.27 constエラーのため修正　2012.3.9
    ''' </summary>
    ''' <param name="Ctrl"></param>
    ''' <param name="CancelDefault"></param>
    ''' <remarks></remarks>

    Private Sub DrRSMenu_ExcelMode(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_ExcelMode.Click

        ' Reached only while ExcelModeChange(True) has enabled the menu entry.
        appclass.cmdutil.ExcelMode()

    End Sub

    ''' <summary>
    ''' アイテム一覧
    ''' </summary>
    Private Sub DrRSMenu_ItemList(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_ItemList.Click

        appclass.cmdutil.ItemList()

    End Sub
    ''' <summary>
    ''' Guarded toolbar version of the item list command: disable, run, pump messages, re-enable.
    ''' </summary>
    Private Sub DrRSTool_ItemList(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
     ByRef CancelDefault As Boolean) Handles DrTool_ItemList.Click
        Try

            DrTool_ItemList.Enabled = False
            appclass.cmdutil.ItemList()
            Application.DoEvents()
            DrTool_ItemList.Enabled = True
        Catch ex As Exception
            DrTool_ItemList.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' プロパティ
    ''' </summary>
    Private Sub DrRSMenu_Property(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_Property.Click

        appclass.cmdutil.PropertyList()

    End Sub
    ''' <summary>
    ''' Guarded toolbar version of the property command, with the same disable and re-enable steps.
    ''' </summary>
    Private Sub DrRSTool_Property(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
     ByRef CancelDefault As Boolean) Handles DrTool_Property.Click
        Try

            DrTool_Property.Enabled = False
            appclass.cmdutil.PropertyList()
            Application.DoEvents()
            DrTool_Property.Enabled = True
        Catch ex As Exception
            DrTool_Property.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' レイアウト
    ''' </summary>
    Private Sub DrRSMenu_Layout(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_Layout.Click

        appclass.cmdutil.Layout()

    End Sub
    ''' <summary>
    ''' Guarded toolbar version of the layout command.
    ''' </summary>
    Private Sub DrRSTool_Layout(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
     ByRef CancelDefault As Boolean) Handles DrTool_Layout.Click

        Try
            DrTool_Layout.Enabled = False

            appclass.cmdutil.Layout()
            Application.DoEvents()
            DrTool_Layout.Enabled = True
        Catch ex As Exception
            DrTool_Layout.Enabled = True
        End Try


    End Sub

    ''' <summary>
    ''' 検索
    ''' </summary>
    Private Sub DrRSMenu_ConditionFormula(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_ConditionFormula.Click

        appclass.cmdutil.Search()

    End Sub
    ''' <summary>
    ''' Guarded toolbar version of the search command; it can only be clicked in view mode 0.
    ''' </summary>
    Private Sub DrRSTool_ConditionFormula(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
     ByRef CancelDefault As Boolean) Handles DrTool_ConditionFormula.Click
        Try
            DrTool_ConditionFormula.Enabled = False
            appclass.cmdutil.Search()
            Application.DoEvents()
            DrTool_ConditionFormula.Enabled = True
        Catch ex As Exception
            DrTool_ConditionFormula.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' フィルター
    ''' </summary>
    Private Sub DrRSMenu_Filter(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_Filter.Click

        ' Menu filter handler, with no guard around the call.
        appclass.cmdutil.Filterlist()

    End Sub


    ''' <summary>
    ''' 集計ソート
    ''' </summary>
    Private Sub DrRSMenu_TotalSort(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_TotalSort.Click

        appclass.cmdutil.SummarySort()

    End Sub
    ''' <summary>
    ''' Guarded toolbar version of the summary sort.
    ''' </summary>
    Private Sub DrRSTool_TotalSort(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
     ByRef CancelDefault As Boolean) Handles DrTool_TotalSort.Click
        Try
            DrTool_TotalSort.Enabled = False
            appclass.cmdutil.SummarySort()
            Application.DoEvents()
            DrTool_TotalSort.Enabled = True
        Catch ex As Exception
            DrTool_TotalSort.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' ドリルパターン
    ''' </summary>
    Private Sub DrRSMenu_DrillPattern(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_DrillPattern.Click

        appclass.cmdutil.DrillPattern()

    End Sub
    ''' <summary>
    ''' Guarded toolbar version of the drill pattern command.
    ''' </summary>
    Private Sub DrRSTool_DrillPattern(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
     ByRef CancelDefault As Boolean) Handles DrTool_DrillPattern.Click
        Try
            DrTool_DrillPattern.Enabled = False
            appclass.cmdutil.DrillPattern()
            Application.DoEvents()
            DrTool_DrillPattern.Enabled = True
        Catch ex As Exception
            DrTool_DrillPattern.Enabled = True
        End Try
    End Sub

    ''' <summary>
    '''  集計パターン設定
    ''' </summary>
    ''' <param name="Ctrl"></param>
    ''' <param name="CancelDefault"></param>
    ''' <remarks></remarks>
    Private Sub DrRSMenu_DataPattern(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
     ByRef CancelDefault As Boolean) Handles DrMenu_DataPattern.Click

        ' Hidden by ExpressMask; calls the pattern setting without arguments.
        appclass.cmdutil.DataPattern()

    End Sub
    ''' <summary>
    '''  データグループ
    ''' </summary>
    ''' <param name="Ctrl"></param>
    ''' <param name="CancelDefault"></param>
    ''' <remarks></remarks>
    Private Sub DrRSMenu_DataGroup(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
     ByRef CancelDefault As Boolean) Handles DrMenu_DataGroup.Click

        appclass.cmdutil.DataGroup()

    End Sub

    ''' <summary>
    ''' Pdf出力設定
    ''' </summary>
    ''' <param name="Ctrl"></param>
    ''' <param name="CancelDefault"></param>
    ''' <remarks></remarks>
    Private Sub DrRSMenu_PdfOutputSetting(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
  ByRef CancelDefault As Boolean) Handles DrMenu_PdfOutputSetting.Click

        appclass.cmdutil.PdfSetting()

    End Sub

    ''' <summary>
    ''' システム設定
    ''' </summary>
    Private Sub DrRSMenu_System(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles DrMenu_System.Click

        ' The system setting routine is reached only from this menu entry within this class.
        appclass.cmdutil.SystemSetting()

    End Sub

    ''' <summary>
    ''' 集計情報
    ''' </summary>
    Private Sub DrRSMenu_ExeInfo(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_ExeInfo.Click

        appclass.cmdutil.RunInfo()

    End Sub
    ''' <summary>
    ''' Guarded toolbar version of the run information command.
    ''' </summary>
    Private Sub DrRSTool_ExeInfo(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
    ByRef CancelDefault As Boolean) Handles DrTool_ExeInfo.Click
        Try
            DrTool_ExeInfo.Enabled = False

            appclass.cmdutil.RunInfo()

            Application.DoEvents()
            DrTool_ExeInfo.Enabled = True
        Catch ex As Exception
            DrTool_ExeInfo.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Help takes no arguments; ExpressMask hides its menu entry.
    ''' </summary>
    Private Sub DrMenu_help_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_Help.Click


        appclass.cmdutil.Help()
    End Sub

    ''' <summary>
    ''' Update check, shown only after login.
    ''' </summary>
    Private Sub DrMenu_Update_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
     ByRef CancelDefault As Boolean) Handles DrMenu_Update.Click

        appclass.cmdutil.UpdateCheck()

    End Sub
    ''' <summary>
    ''' Version information stays reachable in every login state.
    ''' </summary>
    Private Sub DrRSMenu_Version(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_Version.Click

        appclass.cmdutil.Version()

    End Sub
    ''' <summary>
    ''' Open-and-run from a local folder. The handler's name differs from its button field, but the
    ''' Handles clause is what binds it.
    ''' </summary>
    Private Sub DrRSMenu_FileOpenExe(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
         ByRef CancelDefault As Boolean) Handles DrMenu_FileOpenRun.Click


        appclass.cmdutil.DefinitionOpenExcute_Excel(True)
    End Sub

    ''' <summary>
    ''' インポート
    ''' </summary>
    ''' <param name="Ctrl"></param>
    ''' <param name="CancelDefault"></param>
    ''' <remarks></remarks>
    Private Sub DrRSMenu_Import(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
       ByRef CancelDefault As Boolean) Handles DrMenu_Import.Click

        ' Import command; flag 1 hides its menu entry.
        appclass.cmdutil.ImportDSI()

    End Sub

#End Region

#Region "コマンドバー削除"

    ''' <summary>
    ''' Public entry that removes both the popup and the toolbar. Each helper ignores its own
    ''' errors, so calling this when neither exists does nothing visible.
    ''' </summary>
    Public Sub ExelCommandBarDel()

        Call ExcelMenuBarDelete()
        Call ExcelToolBarDelete()

    End Sub

    Private Sub ExcelMenuBarDelete()
        ' On Error Resume Next makes each failing step continue at the next line, including a
        ' missing bar or a failing Caption read.
        On Error Resume Next
        Dim CCtrl As CommandBarControl
        ' Walks the worksheet menu bar's controls through a plain enumerator, and disposes it
        ' afterwards if it implements IDisposable.
        Dim enumCC As IEnumerator = _
          appclass.ThisApplication.CommandBars("Worksheet Menu Bar").Controls.GetEnumerator()

        While enumCC.MoveNext()
            CCtrl = CType(enumCC.Current, CommandBarControl)
            If Not CCtrl Is Nothing Then
                ' The match is by caption, upper-cased on both sides, against the current
                ' MenuBar_000 string. A popup created under a different caption text does not
                ' match and is left in place.
                If CCtrl.Caption.ToUpper.Equals( _
                    UCase(appclass.cSub.GetDrsumString("MenuBar_000"))) Then
                    CCtrl.Delete()
                    ' Only the first match is deleted; a second popup with the same caption stays
                    ' until the next call.
                    Exit While
                End If
            End If
        End While

        If TypeOf enumCC Is System.IDisposable Then
            TryCast(enumCC, System.IDisposable).Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Deletes the command bar named by the current ToolBar_000 string. When none exists, the error
    ''' is ignored.
    ''' </summary>
    Private Sub ExcelToolBarDelete()
        On Error Resume Next
        appclass.ThisApplication.CommandBars( _
            appclass.cSub.GetDrsumString("ToolBar_000")).Delete()
    End Sub
#End Region

#Region "コマンドバーコントロール"

    ''' <summary>
    ''' Switches the UI between logged in (vis True) and logged out. It runs StateChange_Authority,
    ''' swaps the toolbar login button's tooltip and icon between the login and logoff images, and
    ''' swaps MenuBar_Login with MenuBar_Logout. Both CreateCommandBar and CreateToolBar must have
    ''' run first.
    ''' </summary>
    Public Sub CommandBarVisibleControl(ByVal vis As Boolean)

        Dim strRet(2) As stdole.IPictureDisp

        If vis = True Then
            ' ログイン

            StateChange_Authority(True)

            '      ＊＊＊＊   ログインGifのファイル名をログアウトgifに差し替え   ＊＊＊＊　　2011/9/9

            strRet = ToolBarPicMask("Datalizer.userLogoff2.gif", "Datalizer.userLogoff2-Mask.gif")

            ' Only TooltipText changes here, not Caption, so the button keeps the ToolBar_001
            ' caption it was created with.
            ToolBar_Login.TooltipText = appclass.cSub.GetDrsumString("ToolBar_002")
            ToolBar_Login.Picture = strRet(0)
            ToolBar_Login.Mask = strRet(1)
            MenuBar_Login.Visible = False
            MenuBar_Logout.Visible = True
            ' Must follow StateChange_Authority(True), which made visible the items ExpressMask
            ' now hides; the reverse order would re-show them.
            Call ExpressMask()
        Else
            ' ログアウト
            StateChange_Authority(False)


            '      ＊＊＊＊   ログアウトGifのファイル名をログインgifに差し替え   ＊＊＊＊　　2011/9/9

            strRet = ToolBarPicMask("Datalizer.userLogin2.gif", "Datalizer.userLogin2-Mask.gif")

            ' Restores the login tooltip and icon that CreateToolBar set originally.
            ToolBar_Login.TooltipText = appclass.cSub.GetDrsumString("ToolBar_001")
            ToolBar_Login.Picture = strRet(0)
            ToolBar_Login.Mask = strRet(1)
            MenuBar_Login.Visible = True
            MenuBar_Logout.Visible = False
        End If
        'ツールバーの再描画  Enabled属性による
        If vis = False Then

            ' Toggling Enabled off and on forces Office to repaint the bar after many controls
            ' were hidden; this runs only on logout.
            ToolBar.Enabled = False
            ToolBar.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Reached only while MenuBar_PasswordChange is visible, which needs PasswordCtl 1 at login.
    ''' </summary>
    Private Sub DrMenu_Ev10_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
     ByRef CancelDefault As Boolean) Handles DrMenu_PasswordChange.Click
        appclass.cmdutil.PasswordChange()
    End Sub
    ''' <summary>
    ''' Switches the active layout when the user picks a file in the drop-down. Office's ListIndex
    ''' is 1-based, so picking the first entry (ListIndex 1) gives selIndex 0 for GetDocument, while
    ''' ListIndex 0 (no selection) would give -1.
    ''' </summary>
    Private Sub DrTool_Ev15_Change(ByVal Ctrl As Microsoft.Office.Core.CommandBarComboBox) _
        Handles DrTool_FileNameCombo.Change

        Dim fileId As String = String.Empty
        Dim selIndex As Integer
        selIndex = Ctrl.ListIndex - 1

        fileId = appclass.GetDocument(selIndex).GetFileId()

        ' ActiveLayoutChange receives the chosen document's file id, not its index.
        appclass.frmUtility.ActiveLayoutChange(fileId)

    End Sub

    ''' <summary>
    ''' ブックに保存処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BookConversion()

    End Sub

    ''' <summary>
    ''' 実行マニフェストファイルの変換処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ManifestConversion()

    End Sub

    ''' <summary>
    ''' Excel編集モードのコントロール
    ''' </summary>
    ''' <param name="mode"></param>
    ''' <remarks></remarks>
    Public Sub ExcelModeChange(ByVal mode As Boolean)
        ' Enables or disables the Excel edit mode button and menu entry together. The guard checks
        ' only the toolbar button, so the menu entry must already exist whenever the toolbar does.
        Dim picEnable(2) As stdole.IPictureDisp

        If ToolBar_ExcelMode IsNot Nothing Then

            If mode = True Then
                ToolBar_ExcelMode.Enabled = True
                MenuBar_ExcelMode.Enabled = True
            Else
                ToolBar_ExcelMode.Enabled = False
                MenuBar_ExcelMode.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' ログイン状態によるメニューの表示制御
    ''' </summary>
    ''' <param name="login"></param>
    ''' <remarks></remarks>
    Public Sub StateChange_Authority(ByVal login As Boolean)
        ' On login it first makes the full set visible, then hides items according to cSub flags:
        ' flags 1, 11, 8, 6 and 7 hide when True, while 14 and 15 hide when False. PasswordChange
        ' is the one item shown rather than hidden, and only when PasswordCtl is 1. On logout it
        ' hides items without consulting any flag. Both bars must exist.
        If login = True Then
            MenuBar_New.Visible = True
            MenuBar_NewMulti.Visible = True
            MenuBar_Open.Visible = True
            MenuBar_Save.Visible = True
            MenuBar_FileClose.Visible = True
            MenuBar_Execution.Visible = True
            MenuBar_ExeInfo.Visible = True
            MenuBar_SheetClear.Visible = True
            MenuBar_ExcelMode.Visible = True
            MenuBar_Layout.Visible = True
            MenuBar_ItemList.Visible = True
            MenuBar_Property.Visible = True
            MenuBar_MultiLayout.Visible = True
            MenuBar_Window.Visible = True
            MenuBar_DrillPattern.Visible = True
            MenuBar_ConditionFormula.Visible = True
            MenuBar_Filter.Visible = True
            MenuBar_System.Visible = True
            MenuBar_Import.Visible = True
            MenuBar_Update.Visible = True
            MenuBar_Help.Visible = True
            MenuBar_PdfOutput.Visible = True
            MenuBar_PdfOutputSetting.Visible = True
            MenuBar_WebOpen.Visible = True
            MenuBar_WebRun.Visible = True

            ToolBar_New.Visible = True
            ToolBar_NewMulti.Visible = True
            ToolBar_FileOpen.Visible = True
            ToolBar_FileOpenRun.Visible = True
            ToolBar_WebOpen.Visible = True
            ToolBar_WebRun.Visible = True
            ToolBar_FileSave.Visible = True
            ToolBar_BookSave.Visible = True
            ToolBar_FileNameCombo.Visible = True

            ToolBar_Total.Visible = True
            ToolBar_SumTotal.Visible = True
            ToolBar_PdfOutput.Visible = True
            ToolBar_MultiRun.Visible = True
            ToolBar_FileClose.Visible = True
            ToolBar_ExeInfo.Visible = True
            ToolBar_SheetClear.Visible = True
            ToolBar_ExcelMode.Visible = True

            ToolBar_Layout.Visible = True
            ToolBar_MultiLayout.Visible = True
            ToolBar_Property.Visible = True
            ToolBar_ItemList.Visible = True
            ToolBar_ConditionFormula.Visible = True
            ToolBar_Filter.Visible = True
            ToolBar_TotalSort.Visible = True
            ToolBar_DrillPattern.Visible = True

            ToolBar_DataPattern.Visible = True
            ToolBar_DataGroup.Visible = True

            ToolBar_PdfOutputSetting.Visible = True
            ToolBar_System.Visible = True

            ' Flag 1 hides new, save, layout, item list, property, the Window popup and import on
            ' the menu, and the matching buttons on the toolbar. The toolbar Filter, DataPattern
            ' and DataGroup buttons are not touched here.
            If (appclass.cSub.OperationControlGroup(1) = True) Then
                MenuBar_New.Visible = False
                MenuBar_NewMulti.Visible = False
                MenuBar_Save.Visible = False
                MenuBar_Layout.Visible = False
                MenuBar_ItemList.Visible = False
                MenuBar_Property.Visible = False
                MenuBar_Window.Visible = False
                MenuBar_Import.Visible = False


                ToolBar_New.Visible = False
                ToolBar_NewMulti.Visible = False
                ToolBar_FileSave.Visible = False
                ToolBar_BookSave.Visible = False
                ToolBar_Layout.Visible = False
                ToolBar_ItemList.Visible = False
                ToolBar_Property.Visible = False

                ToolBar_ConditionFormula.Visible = False
                ToolBar_DrillPattern.Visible = False
                ToolBar_TotalSort.Visible = False
                ToolBar_PdfOutputSetting.Visible = False
            End If
            ' Flag 11 hides only the four new-definition items. Overlap with flag 1 does no harm,
            ' since both only set Visible to False.
            If (appclass.cSub.OperationControlGroup(11) = True) Then
                '名前を付けて保存(新規作成の非表示)
                MenuBar_New.Visible = False
                MenuBar_NewMulti.Visible = False
                ToolBar_New.Visible = False
                ToolBar_NewMulti.Visible = False

            End If
            If (appclass.cSub.OperationControlGroup(8) = True) Then
                ' ドリルパターン非表示
                MenuBar_DrillPattern.Visible = False
                ToolBar_DrillPattern.Visible = False


            End If
            If (appclass.cSub.OperationControlGroup(6) = True) Then
                '検索非表示
                MenuBar_ConditionFormula.Visible = False
                ToolBar_ConditionFormula.Visible = False

            End If
            If (appclass.cSub.OperationControlGroup(7) = True) Then
                ' フィルター非表示
                MenuBar_Filter.Visible = False
                ToolBar_Filter.Visible = False
            End If
            ' パスワード
            If (appclass.cSub.PasswordCtl = 1) Then
                ' The only place this entry is made visible; it is created hidden and hidden again
                ' on logout.
                MenuBar_PasswordChange.Visible = True
            End If
            ' Ｐｄｆ出力
            If (appclass.cSub.OperationControlGroup(14) = False) Then
                ' Flag 14 works the other way round: False hides the PDF output and PDF setting
                ' items. Example: with flag 1 False and flag 14 False, all four are still hidden.
                MenuBar_PdfOutput.Visible = False
                MenuBar_PdfOutputSetting.Visible = False
                ToolBar_PdfOutput.Visible = False
                ToolBar_PdfOutputSetting.Visible = False

            End If
            ' web上のフォルダから開く非表示
            If (appclass.cSub.OperationControlGroup(15) = False) Then
                ' Flag 15 False hides the web open and web run items on both bars.
                MenuBar_WebOpen.Visible = False
                MenuBar_WebRun.Visible = False
                ToolBar_WebOpen.Visible = False
                ToolBar_WebRun.Visible = False
            End If

        Else
            ' Logout hides the popups Open, Save, Execution and Window rather than each child.
            ' Children such as MenuBar_PdfOutput, MenuBar_WebOpen or MenuBar_ShortcutOpen
            ' therefore keep their own Visible value and reappear with their popup.
            MenuBar_New.Visible = False
            MenuBar_NewMulti.Visible = False
            MenuBar_Open.Visible = False
            MenuBar_Save.Visible = False
            MenuBar_FileClose.Visible = False
            MenuBar_Execution.Visible = False
            MenuBar_ExeInfo.Visible = False
            MenuBar_SheetClear.Visible = False
            MenuBar_ExcelMode.Visible = False
            MenuBar_Layout.Visible = False
            MenuBar_ItemList.Visible = False
            MenuBar_Property.Visible = False
            MenuBar_MultiLayout.Visible = False
            MenuBar_Window.Visible = False
            MenuBar_DrillPattern.Visible = False

            MenuBar_ConditionFormula.Visible = False
            MenuBar_Filter.Visible = False
            MenuBar_System.Visible = False
            MenuBar_Import.Visible = False
            ' Hidden here, so it is visible only during a session that started with PasswordCtl 1.
            MenuBar_PasswordChange.Visible = False
            MenuBar_Update.Visible = False
            MenuBar_Help.Visible = False

            ' Every toolbar control except Login is hidden on logout, so the bar shrinks to the
            ' single login button.
            ToolBar_New.Visible = False
            ToolBar_NewMulti.Visible = False
            ToolBar_FileOpen.Visible = False
            ToolBar_FileOpenRun.Visible = False
            ToolBar_WebOpen.Visible = False
            ToolBar_WebRun.Visible = False
            ToolBar_FileSave.Visible = False
            ToolBar_BookSave.Visible = False
            ToolBar_FileNameCombo.Visible = False
            ToolBar_Total.Visible = False
            ToolBar_SumTotal.Visible = False
            ToolBar_PdfOutput.Visible = False
            ToolBar_MultiRun.Visible = False
            ToolBar_FileClose.Visible = False
            ToolBar_ExeInfo.Visible = False
            ToolBar_SheetClear.Visible = False
            ToolBar_ExcelMode.Visible = False
            ToolBar_Layout.Visible = False
            ToolBar_MultiLayout.Visible = False
            ToolBar_Property.Visible = False
            ToolBar_ItemList.Visible = False
            ToolBar_ConditionFormula.Visible = False
            ToolBar_Filter.Visible = False
            ToolBar_TotalSort.Visible = False
            ToolBar_DrillPattern.Visible = False
            ToolBar_DataPattern.Visible = False
            ToolBar_DataGroup.Visible = False
            ToolBar_PdfOutputSetting.Visible = False
            ToolBar_System.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Datalizer　expressの場合のマスク処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ExpressMask()
        ' Hides a fixed list of menu items and toolbar buttons when the cSub check below returns
        ' True, and changes nothing otherwise. It only hides, so it must run after
        ' StateChange_Authority(True); a later call to StateChange_Authority re-shows these items
        ' until ExpressMask runs again.
        Dim express As Boolean

        express = appclass.cSub.IsDatalizerExpress()

        If express Then
            'マルチ定義新規
            MenuBar_NewMulti.Visible = False
            'Web上のフォルダから開く
            MenuBar_WebOpen.Visible = False
            'Web上の定義を開いてから集計処理を実行する
            MenuBar_WebRun.Visible = False
            'ショートカットフォルダから開く
            MenuBar_ShortcutOpen.Visible = False
            '連続集計
            MenuBar_SumTotal.Visible = False
            ' Ｐｄｆ出力　
            MenuBar_PdfOutput.Visible = False
            'マルチレイアウト　非表示
            MenuBar_MultiLayout.Visible = False
            'マルチ集計実行
            MenuBar_MultiRun.Visible = False
            'フィルター 2013.1.11
            MenuBar_Filter.Visible = False
            'データパターン
            MenuBar_DataPattern.Visible = False
            'データグループ　
            MenuBar_DataGroup.Visible = False
            'PDF設定
            MenuBar_PdfOutputSetting.Visible = False
            'ヘルプメニュー
            MenuBar_Help.Visible = False
            'Datalizerツールバー
            'マルチ新規
            ToolBar_NewMulti.Visible = False
            'web上のフォルダから開く
            ToolBar_WebOpen.Visible = False
            'Web上のフォルダから開く（実行）
            ToolBar_WebRun.Visible = False
            '連続集計処理
            ToolBar_SumTotal.Visible = False
            'Pdf　出力
            ToolBar_PdfOutput.Visible = False
            'マルチレイアウト　非表示
            ToolBar_MultiLayout.Visible = False
            'マルチ集計実行　非表示
            ToolBar_MultiRun.Visible = False
            'フィルター 2013.1.11
            ToolBar_Filter.Visible = False
            'データパターン
            ToolBar_DataPattern.Visible = False
            'データグループ　
            ToolBar_DataGroup.Visible = False
            'Pdf出力設定処理
            ToolBar_PdfOutputSetting.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' コマンドバーを作成する時にToolBarに貼付るIMAGEのロード関数
    ''' </summary>
    ''' <param name="pic"></param>
    ''' <param name="mask"></param>
    ''' <remarks></remarks>
    Private Function ToolBarPicMask(ByVal pic As String, ByVal mask As String) As stdole.IPictureDisp()
        ' Loads two embedded resources by manifest name and converts each to an IPictureDisp
        ' through MyAxHost.IPictureDisp, returning the picture at index 0 and the mask at index 1.
        ' The names must match the embedded resource names exactly, including their prefix.
        ' GetManifestResourceStream returns Nothing for an unknown name, and Image.FromStream then
        ' throws, which aborts the Create method that called it.
        Dim maskIm As IO.Stream
        Dim picIm As IO.Stream
        Dim strRet() As stdole.IPictureDisp
        ' Resources are read from the assembly containing this class, so the icons must be
        ' embedded in this project.
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ReDim strRet(2)
        picIm = asm.GetManifestResourceStream(pic)
        maskIm = asm.GetManifestResourceStream(mask)

        ' Each stream and its Image are disposed as soon as the conversion call returns.
        Using picIm
            Using picImage As System.Drawing.Image = System.Drawing.Image.FromStream(picIm)
                strRet(0) = MyAxHost.IPictureDisp(picImage)
            End Using
        End Using
        Using maskIm
            Using maskImage As System.Drawing.Image = System.Drawing.Image.FromStream(maskIm)
                strRet(1) = MyAxHost.IPictureDisp(maskImage)
            End Using
        End Using

        ' The array has three slots, of which only indexes 0 and 1 are filled.
        Return strRet

    End Function

    ''' <summary>
    ''' Chooses between disabling and enabling the document commands from
    ''' appclass.cNowDoc.GetJigenSuu(0): below 1 runs the disabling pair, otherwise the enabling
    ''' pair. Example: 0 disables save, run, layout and the rest, while 2 enables them and then
    ''' applies the view-mode rules. cNowDoc must not be Nothing.
    ''' </summary>
    Public Sub CommandBarStateChange()
        'ツールバーの制御
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            Call MenuBarStateChange2()
            Call ToolBarStateChange2()
        Else
            Call MenuBarStateChange1()
            Call ToolBarStateChange1()
        End If
    End Sub

    ''' <summary>
    ''' マルチインスタンス時のコマンドバー制御
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CommandBarMultiStateChange()

        ' Enables the multi layout and multi run controls on both bars only when
        ' appclass.cMDoc.GetMultiInfoCount() is at least 1. For example, 0 disables all four and 3
        ' enables them; updateStatus just stores that test as 0 or 1.
        Dim updateStatus As Integer

        If appclass.cMDoc.GetMultiInfoCount() < 1 Then

            updateStatus = 0

        Else
            updateStatus = 1

        End If

        '更新ボタン
        If updateStatus = 1 Then
            MenuBar_MultiLayout.Enabled = True
            ToolBar_MultiLayout.Enabled = True
            MenuBar_MultiRun.Enabled = True
            ToolBar_MultiRun.Enabled = True

        Else
            MenuBar_MultiLayout.Enabled = False
            ToolBar_MultiLayout.Enabled = False
            MenuBar_MultiRun.Enabled = False
            ToolBar_MultiRun.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' メニューバーコマンドバーの制御
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MenuBarStateChange1()
        ' Enables the document menu entries, then narrows some of them by view mode.
        ' GetViewParamOutMode 0 enables search, sort, drill and the three book save entries; any
        ' other value disables them. Filter, DataPattern and DataGroup inside the Window popup are
        ' left as they are.
        MenuBar_Save.Enabled = True
        MenuBar_FileClose.Enabled = True

        MenuBar_Total.Enabled = True
        MenuBar_SumTotal.Enabled = True
        MenuBar_PdfOutput.Enabled = True
        MenuBar_ExeInfo.Enabled = True
        MenuBar_Layout.Enabled = True
        MenuBar_Property.Enabled = True
        MenuBar_ItemList.Enabled = True
        MenuBar_Window.Enabled = True


        Dim vMode As Boolean
        ' Example: mode 0 gives vMode True, while mode 1 gives False, so BookSave stays disabled
        ' even though the Save popup was enabled just above.
        If appclass.cNowDoc.GetViewParamOutMode = 0 Then
            vMode = True
        Else
            vMode = False
        End If

        ' These three sit inside the Window popup, which was enabled above, so each one's own
        ' Enabled decides whether it can be used.
        MenuBar_ConditionFormula.Enabled = vMode
        MenuBar_TotalSort.Enabled = vMode
        MenuBar_DrillPattern.Enabled = vMode


        MenuBar_BookCopyAs.Enabled = vMode
        MenuBar_BookSave.Enabled = vMode
        MenuBar_BookSaveAs.Enabled = vMode

    End Sub
    ''' <summary>
    ''' メニューバーコマンドバーの制御
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MenuBarStateChange2()

        ' Disables the Save and Window popups rather than their children, which makes those
        ' entries unreachable while keeping the children's own Enabled values until the next
        ' MenuBarStateChange1.
        MenuBar_Save.Enabled = False
        MenuBar_FileClose.Enabled = False

        MenuBar_Total.Enabled = False
        MenuBar_SumTotal.Enabled = False
        MenuBar_PdfOutput.Enabled = False
        MenuBar_ExeInfo.Enabled = False
        MenuBar_Layout.Enabled = False
        MenuBar_Property.Enabled = False
        MenuBar_ItemList.Enabled = False
        MenuBar_Window.Enabled = False

    End Sub

    ''' <summary>
    ''' ツールバーコマンドバーの制御
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToolBarStateChange1()
        ' Enables each document toolbar button, then overwrites four of them with vMode. The later
        ' assignment wins, so with GetViewParamOutMode 2, search, sort, drill and book save end up
        ' disabled.
        ToolBar_FileSave.Enabled = True
        ToolBar_BookSave.Enabled = True
        ToolBar_FileNameCombo.Enabled = True
        ToolBar_Total.Enabled = True
        ToolBar_SumTotal.Enabled = True
        ToolBar_PdfOutput.Enabled = True
        ToolBar_FileClose.Enabled = True
        ToolBar_ExeInfo.Enabled = True
        ToolBar_Layout.Enabled = True
        ToolBar_Property.Enabled = True
        ToolBar_ItemList.Enabled = True
        ToolBar_ConditionFormula.Enabled = True
        ToolBar_Filter.Enabled = True
        ToolBar_TotalSort.Enabled = True
        ToolBar_DrillPattern.Enabled = True
        ToolBar_DataPattern.Enabled = True
        ToolBar_DataGroup.Enabled = True
        ToolBar_PdfOutputSetting.Enabled = True

        'データモードの場合にコマンドバーを制御する

        Dim vMode As Boolean
        If appclass.cNowDoc.GetViewParamOutMode = 0 Then
            vMode = True
        Else
            vMode = False
        End If

        ' Filter, DataPattern, DataGroup and the PDF buttons stay enabled in every view mode; only
        ' these four depend on it.
        ToolBar_ConditionFormula.Enabled = vMode
        ToolBar_TotalSort.Enabled = vMode
        ToolBar_DrillPattern.Enabled = vMode
        ToolBar_BookSave.Enabled = vMode


    End Sub

    ''' <summary>
    ''' ツールバーコマンドバーの制御
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToolBarStateChange2()
        ' Disables the same 18 controls that ToolBarStateChange1 enables. The toolbar has no
        ' popups, so each button is set directly; SheetClear, ExcelMode, MultiRun and MultiLayout
        ' are not part of this set.
        ToolBar_FileSave.Enabled = False
        ToolBar_BookSave.Enabled = False
        ToolBar_FileNameCombo.Enabled = False
        ToolBar_Total.Enabled = False
        ToolBar_SumTotal.Enabled = False
        ToolBar_PdfOutput.Enabled = False
        ToolBar_FileClose.Enabled = False
        ToolBar_ExeInfo.Enabled = False
        ToolBar_Layout.Enabled = False
        ToolBar_Property.Enabled = False
        ToolBar_ItemList.Enabled = False
        ToolBar_ConditionFormula.Enabled = False
        ToolBar_Filter.Enabled = False
        ToolBar_TotalSort.Enabled = False
        ToolBar_DrillPattern.Enabled = False
        ToolBar_DataPattern.Enabled = False
        ToolBar_DataGroup.Enabled = False
        ToolBar_PdfOutputSetting.Enabled = False

    End Sub

    ''' <summary>
    ''' ロケール変更
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ChangeLocale()
        ' Reapplies captions from GetDrsumString after a locale switch. Only captions change, not
        ' visibility, Enabled or tooltips, so callers must re-run the state methods themselves if
        ' they need them refreshed.
        MenuBar_Login.Caption = appclass.cSub.GetDrsumString("MenuBar_002")
        MenuBar_New.Caption = appclass.cSub.GetDrsumString("RIBBON_007")
        MenuBar_NewMulti.Caption = appclass.cSub.GetDrsumString("RIBBON_054")
        MenuBar_Open.Caption = appclass.cSub.GetDrsumString("MenuBar_005")
        MenuBar_FileOpen.Caption = appclass.cSub.GetDrsumString("MenuBar_005")
        MenuBar_WebOpen.Caption = appclass.cSub.GetDrsumString("RIBBON_063")
        MenuBar_WebRun.Caption = appclass.cSub.GetDrsumString("RIBBON_064")
        MenuBar_ShortcutOpen.Caption = appclass.cSub.GetDrsumString("RIBBON_060")
        MenuBar_Save.Caption = appclass.cSub.GetDrsumString("MenuBar_006")
        MenuBar_FileSave.Caption = appclass.cSub.GetDrsumString("MenuBar_007")
        MenuBar_FileSaveAs.Caption = appclass.cSub.GetDrsumString("MenuBar_008")
        MenuBar_BookSave.Caption = appclass.cSub.GetDrsumString("MenuBar_009")
        MenuBar_BookSaveAs.Caption = appclass.cSub.GetDrsumString("MenuBar_010")
        MenuBar_BookCopyAs.Caption = appclass.cSub.GetDrsumString("MenuBar_011")
        MenuBar_FileClose.Caption = appclass.cSub.GetDrsumString("MenuBar_012")
        MenuBar_Execution.Caption = appclass.cSub.GetDrsumString("MenuBar_013")
        MenuBar_Total.Caption = appclass.cSub.GetDrsumString("MenuBar_014")
        MenuBar_SumTotal.Caption = appclass.cSub.GetDrsumString("MenuBar_015")
        MenuBar_PdfOutput.Caption = appclass.cSub.GetDrsumString("RIBBON_065")
        MenuBar_MultiRun.Caption = appclass.cSub.GetDrsumString("MenuBar_044")
        MenuBar_FileOpenRun.Caption = appclass.cSub.GetDrsumString("MenuBar_016")
        MenuBar_ExeInfo.Caption = appclass.cSub.GetDrsumString("MenuBar_017")
        MenuBar_SheetClear.Caption = appclass.cSub.GetDrsumString("MenuBar_018")
        MenuBar_ExcelMode.Caption = appclass.cSub.GetDrsumString("MenuBar_019")
        MenuBar_Logout.Caption = appclass.cSub.GetDrsumString("MenuBar_003")
        MenuBar_Layout.Caption = appclass.cSub.GetDrsumString("MenuBar_004")
        MenuBar_MultiLayout.Caption = appclass.cSub.GetDrsumString("MenuBar_043")
        MenuBar_Property.Caption = appclass.cSub.GetDrsumString("MenuBar_021")
        MenuBar_ItemList.Caption = appclass.cSub.GetDrsumString("MenuBar_022")
        MenuBar_Window.Caption = appclass.cSub.GetDrsumString("MenuBar_023")
        MenuBar_ConditionFormula.Caption = appclass.cSub.GetDrsumString("MenuBar_024")
        MenuBar_Filter.Caption = appclass.cSub.GetDrsumString("MenuBar_026")
        MenuBar_TotalSort.Caption = appclass.cSub.GetDrsumString("MenuBar_029")
        MenuBar_DrillPattern.Caption = appclass.cSub.GetDrsumString("MenuBar_030")
        MenuBar_DataPattern.Caption = appclass.cSub.GetDrsumString("RIBBON_058")
        MenuBar_DataGroup.Caption = appclass.cSub.GetDrsumString("RIBBON_059")
        MenuBar_PdfOutputSetting.Caption = appclass.cSub.GetDrsumString("RIBBON_062")

        MenuBar_Import.Caption = appclass.cSub.GetDrsumString("MenuBar_035")
        MenuBar_PasswordChange.Caption = appclass.cSub.GetDrsumString("MenuBar_037")
        MenuBar_System.Caption = appclass.cSub.GetDrsumString("MenuBar_038")
        MenuBar_Help.Caption = appclass.cSub.GetDrsumString("MenuBar_045")
        MenuBar_Update.Caption = appclass.cSub.GetDrsumString("MenuBar_039")
        MenuBar_Version.Caption = appclass.cSub.GetDrsumString("MenuBar_040")

        ' The login button's caption is reset to the login text whatever the session state; its
        ' tooltip, which CommandBarVisibleControl switches, is left as it was.
        ToolBar_Login.Caption = appclass.cSub.GetDrsumString("ToolBar_001")
        ToolBar_New.Caption = appclass.cSub.GetDrsumString("RIBBON_007")
        ToolBar_NewMulti.Caption = appclass.cSub.GetDrsumString("RIBBON_054")
        ToolBar_FileOpen.Caption = appclass.cSub.GetDrsumString("ToolBar_005")
        ToolBar_FileOpenRun.Caption = appclass.cSub.GetDrsumString("ToolBar_006")
        ToolBar_WebOpen.Caption = appclass.cSub.GetDrsumString("RIBBON_063")
        ToolBar_WebRun.Caption = appclass.cSub.GetDrsumString("RIBBON_064")
        ToolBar_FileSave.Caption = appclass.cSub.GetDrsumString("ToolBar_007")
        ToolBar_BookSave.Caption = appclass.cSub.GetDrsumString("ToolBar_008")
        ToolBar_Total.Caption = appclass.cSub.GetDrsumString("ToolBar_010")

        ToolBar_SumTotal.Caption = appclass.cSub.GetDrsumString("ToolBar_011")
        ToolBar_PdfOutput.Caption = appclass.cSub.GetDrsumString("RIBBON_065")
        ToolBar_FileClose.Caption = appclass.cSub.GetDrsumString("ToolBar_012")
        ToolBar_ExeInfo.Caption = appclass.cSub.GetDrsumString("ToolBar_013")
        ToolBar_MultiRun.Caption = appclass.cSub.GetDrsumString("ToolBar_031")
        ToolBar_SheetClear.Caption = appclass.cSub.GetDrsumString("ToolBar_014")
        ToolBar_ExcelMode.Caption = appclass.cSub.GetDrsumString("ToolBar_015")
        ToolBar_Layout.Caption = appclass.cSub.GetDrsumString("ToolBar_004")

        ToolBar_MultiLayout.Caption = appclass.cSub.GetDrsumString("ToolBar_030")
        ToolBar_Property.Caption = appclass.cSub.GetDrsumString("ToolBar_018")
        ToolBar_ItemList.Caption = appclass.cSub.GetDrsumString("ToolBar_019")
        ToolBar_ConditionFormula.Caption = appclass.cSub.GetDrsumString("ToolBar_020")
        ToolBar_Filter.Caption = appclass.cSub.GetDrsumString("ToolBar_022")
        ToolBar_TotalSort.Caption = appclass.cSub.GetDrsumString("ToolBar_025")
        ToolBar_DrillPattern.Caption = appclass.cSub.GetDrsumString("ToolBar_026")
        ToolBar_DataPattern.Caption = appclass.cSub.GetDrsumString("RIBBON_058")
        ToolBar_DataGroup.Caption = appclass.cSub.GetDrsumString("RIBBON_059")
        ToolBar_PdfOutputSetting.Caption = appclass.cSub.GetDrsumString("RIBBON_062")
        ToolBar_System.Caption = appclass.cSub.GetDrsumString("ToolBar_028")
    End Sub

    ''' <summary>
    ''' Accessors that expose toolbar controls to other classes. Each returns Nothing until
    ''' CreateToolBar has run, and returns the new control after a rebuild.
    ''' </summary>
    Public Function TBLogin() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_Login

    End Function
    Public Function TBNew() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_New

    End Function

    Public Function TBLayout() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_Layout

    End Function
    Public Function TBMultiLayout() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_MultiLayout

    End Function
    Public Function TBFileOpen() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_FileOpen

    End Function
    Public Function TBFileOpenrun() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_FileOpenRun

    End Function
    Public Function TBFileSave() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_FileSave

    End Function
    Public Function TBBookSave() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_BookSave

    End Function
    ''' <summary>
    ''' Exposes the document drop-down, whose item order DrTool_Ev15_Change maps to
    ''' appclass.GetDocument by ListIndex minus one.
    ''' </summary>
    Public Function TBFileNameCombo() As Microsoft.Office.Core.CommandBarComboBox


        Return ToolBar_FileNameCombo

    End Function
    Public Function TBTotal() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_Total

    End Function
    Public Function TBSumTotal() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_SumTotal

    End Function
    Public Function TBMultiRun() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_MultiRun

    End Function
    Public Function TBFileClose() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_FileClose

    End Function

    Public Function TBExeInfo() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_ExeInfo

    End Function

    Public Function TBSheetClear() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_SheetClear

    End Function

    Public Function TBExcelMode() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_ExcelMode

    End Function
    Public Function TBProperty() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_Property

    End Function

    Public Function TBItemList() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_ItemList

    End Function
    Public Function TBConditionFormula() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_ConditionFormula

    End Function
    Public Function TBFilter() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_Filter

    End Function
    Public Function TBTotalSort() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_TotalSort

    End Function
    Public Function TBDrillPattern() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_DrillPattern

    End Function

    ''' <summary>
    ''' Returns the system button. Like the other accessors, it gives the field's current value
    ''' without creating anything.
    ''' </summary>
    Public Function TBSystem() As Microsoft.Office.Core.CommandBarButton

        Return ToolBar_System

    End Function

#End Region

End Class
