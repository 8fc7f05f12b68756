' Wires this layout dialog's Format, File, Display and status-bar menus and its toolbar to
' document commands held by appclass, and keeps the tabs, status bar, file history and item
' visibility in step with the open definition documents. The Format handlers call a few
' SetFormatPackage* methods, passing a fixed negative code for each area; a pattern change also
' repaints the ListView colours. The toolbar and menu handlers forward to Ev_* wrappers, which
' call appclass.cmdutil, frmUtility or the active LayoutBase. Each tab page is named with its
' document's file id, and selecting a tab uses that name to make the document current again.
' Window messages let the form collapse to its caption and expand back on a non-client
' double-click.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices

Partial Public Class LayoutDialog
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Every column-area Format item passes -1; the row items pass -5, total -2, SumTotal -4 and
    ''' GSumTotal -3, so one setter serves all five areas.
    ''' </summary>
    Private Sub Format_ColPackage_Display_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_ColPackage_Display.Click
        Call Me.SetFormatPackageDisplay(-1)
    End Sub

    Private Sub Format_ColPackage_Arrangement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_ColPackage_Arrangement.Click
        Call Me.SetFormatPackageArrangement(-1)
    End Sub

    Private Sub Format_ColPackage_Font_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_ColPackage_Font.Click
        Call Me.SetFormatPackageFont(-1)
    End Sub

    Private Sub Format_ColPackage_Line_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_ColPackage_Line.Click
        Call Me.SetFormatPackageLine(-1)
    End Sub

    ''' <summary>
    ''' The pattern setter only changes the stored format, so the ListView is then recoloured;
    ''' column patterns refresh with argument 1, row patterns with 2 and total patterns with 3.
    ''' </summary>
    Private Sub Format_ColPackage_Pattern1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_ColPackage_Pattern1.Click
        Call Me.SetFormatPackagePattern1(-1)
        Call Me.appclass.frmActiveLayoutBase.ListviewColorChanged(1)
    End Sub
    Private Sub Format_ColPackage_Pattern2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_ColPackage_Pattern2.Click
        Call Me.SetFormatPackagePattern2(-1)
        Call Me.appclass.frmActiveLayoutBase.ListviewColorChanged(1)
    End Sub

    Private Sub Format_ColPackage_Width_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_ColPackage_Width.Click
        Call Me.SetFormatPackageWidth(-1)
    End Sub

    ''' <summary>
    ''' Same setters as the column items, with the row code -5.
    ''' </summary>
    Private Sub Format_RowPackage_Display_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_RowPackage_Display.Click
        Call Me.SetFormatPackageDisplay(-5)
    End Sub

    Private Sub Format_RowPackage_Arrangement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_RowPackage_Arrangement.Click
        Call Me.SetFormatPackageArrangement(-5)
    End Sub

    Private Sub Format_RowPackage_Font_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_RowPackage_Font.Click
        Call Me.SetFormatPackageFont(-5)
    End Sub

    Private Sub Format_RowPackage_Line_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_RowPackage_Line.Click
        Call Me.SetFormatPackageLine(-5)
    End Sub

    Private Sub Format_RowPackage_Pattern1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_RowPackage_Pattern1.Click
        Call Me.SetFormatPackagePattern1(-5)
        Call Me.appclass.frmActiveLayoutBase.ListviewColorChanged(2)
    End Sub

    Private Sub Format_RowPackage_Pattern2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_RowPackage_Pattern2.Click
        Call Me.SetFormatPackagePattern2(-5)
        Call Me.appclass.frmActiveLayoutBase.ListviewColorChanged(2)
    End Sub

    Private Sub Format_RowPackage_Width_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_RowPackage_Width.Click
        Call Me.SetFormatPackageWidth(-5)
    End Sub

    ''' <summary>
    ''' Total-area items use code -2 throughout.
    ''' </summary>
    Private Sub Format_TotalPackage_Display_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_TotalPackage_Display.Click
        Call Me.SetFormatPackageDisplay(-2)
    End Sub

    Private Sub Format_TotalPackage_Arrangement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_TotalPackage_Arrangement.Click
        Call Me.SetFormatPackageArrangement(-2)
    End Sub

    Private Sub Format_TotalPackage_Font_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_TotalPackage_Font.Click
        Call Me.SetFormatPackageFont(-2)
    End Sub

    Private Sub Format_TotalPackage_Line_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_TotalPackage_Line.Click
        Call Me.SetFormatPackageLine(-2)
    End Sub

    Private Sub Format_TotalPackage_Pattern1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_TotalPackage_Pattern1.Click
        Call Me.SetFormatPackagePattern1(-2)
        Call Me.appclass.frmActiveLayoutBase.ListviewColorChanged(3)
    End Sub

    Private Sub Format_TotalPackage_Pattern2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_TotalPackage_Pattern2.Click
        Call Me.SetFormatPackagePattern2(-2)
        Call Me.appclass.frmActiveLayoutBase.ListviewColorChanged(3)
    End Sub

    Private Sub Format_TotalPackage_Width_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_TotalPackage_Width.Click
        Call Me.SetFormatPackageWidth(-2)
    End Sub

    ''' <summary>
    ''' SumTotal items use code -4.
    ''' </summary>
    Private Sub Format_SumTotal_Display_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_SumTotal_Display.Click
        Call Me.SetFormatPackageDisplay(-4)
    End Sub

    Private Sub Format_SumTotal_Arrangement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_SumTotal_Arrangement.Click
        Call Me.SetFormatPackageArrangement(-4)
    End Sub

    Private Sub Format_SumTotal_Font_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_SumTotal_Font.Click
        Call Me.SetFormatPackageFont(-4)
    End Sub

    Private Sub Format_SumTotal_Line_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_SumTotal_Line.Click
        Call Me.SetFormatPackageLine(-4)
    End Sub

    Private Sub Format_SumTotal_Pattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_SumTotal_Pattern.Click
        ' SumTotal has a single pattern item, and it goes through Pattern2 only.
        Call Me.SetFormatPackagePattern2(-4)
        '20051006 SUMの変更は行ヘッダー帯迄行うようにする
        Call Me.appclass.frmActiveLayoutBase.ListviewColorChanged(1)
        ' Both the column refresh (1) and the row refresh (2) run, so one SumTotal change repaints
        ' two areas.
        Call Me.appclass.frmActiveLayoutBase.ListviewColorChanged(2)
    End Sub

    Private Sub Format_SumTotal_Width_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_SumTotal_Width.Click
        Call Me.SetFormatPackageWidth(-4)
    End Sub

    ''' <summary>
    ''' GSumTotal items use code -3.
    ''' </summary>
    Private Sub Format_GSumTotal_Display_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_GSumTotal_Display.Click
        Call Me.SetFormatPackageDisplay(-3)
    End Sub

    Private Sub Format_GSumTotal_Arrangement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_GSumTotal_Arrangement.Click
        Call Me.SetFormatPackageArrangement(-3)
    End Sub

    Private Sub Format_GSumTotal_Font_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_GSumTotal_Font.Click
        Call Me.SetFormatPackageFont(-3)
    End Sub

    Private Sub Format_GSumTotal_Line_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_GSumTotal_Line.Click
        Call Me.SetFormatPackageLine(-3)
    End Sub

    Private Sub Format_GSumTotal_Pattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_GSumTotal_Pattern.Click
        ' Like SumTotal, GSumTotal has only a Pattern2 entry and repaints both the column (1) and
        ' row (2) ListView colours.
        Call Me.SetFormatPackagePattern2(-3)
        '20051006 SUMの変更は行ヘッダー帯迄行うようにする
        Call Me.appclass.frmActiveLayoutBase.ListviewColorChanged(1)
        Call Me.appclass.frmActiveLayoutBase.ListviewColorChanged(2)
    End Sub

    Private Sub Format_GSumTotal_Width_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_GSumTotal_Width.Click
        Call Me.SetFormatPackageWidth(-3)
    End Sub
    'ツールバーのFILEメニュー
    Private Sub ToolStripSplitButton_New_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_New.ButtonClick
        ' The split button face and its New Tab drop-down item both lead to Ev_NewTab, so the two
        ' behave the same.
        Call Ev_NewTab()    '新しいタブで新規作成
    End Sub
    Private Sub ToolStripMenuItem_NewTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_NewTab.Click
        Call Ev_NewTab()    '新しいタブで新規作成
    End Sub

    Private Sub ToolStripMenuItem_NowTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_NowTab.Click
        ' Creates the new definition in the current tab; the express toolbar New button below uses
        ' the same path.
        Call Ev_NowTab()    '今のタブで新規作成
    End Sub

    Private Sub ToolStrip_Express_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Express_New.Click
        '   ・定義情報新規作成
        Call Ev_NowTab()    '今のタブで新規作成
    End Sub

    Private Sub ToolStripSplitButton_Open_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Open.ButtonClick
        ' The Open split button face and its drop-down item both open into a new tab; the NowTab
        ' item and the express Open button reuse the current tab.
        Call Ev_NewTabOpen()    '新しいタブの中を開く
    End Sub
    Private Sub ToolStripMenuItem_NewTabOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_NewTabOpen.Click
        Call Ev_NewTabOpen()    '新しいタブの中を開く
    End Sub

    Private Sub ToolStripMenuItem_NowTabOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_NowTabOpen.Click
        Call Ev_NowTabOpen()    '今のタブの中を開く
    End Sub

    Private Sub ToolStrip_Express_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Express_Open.Click
        '   ・定義情報開く
        Call Ev_NowTabOpen()    '今のタブの中を開く
    End Sub

    Private Sub ToolStripSplitButton_Save_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Save.ButtonClick
        ' The split button face and the menu item both run the same overwrite save through
        ' Ev_Save.
        Call Ev_Save()    '上書き保存
    End Sub

    Private Sub ToolStripMenuItem_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_Save.Click
        Call Ev_Save()    '上書き保存
    End Sub
    Private Sub ToolStripMenuItem_SaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_SaveAs.Click
        Call Ev_SaveAs()    '名前を付けて保存
    End Sub


    Private Sub ToolStripSplitButton_BookSave_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_BookSave.ButtonClick
        ' Book save goes through cmdutil.BookSave and, unlike the definition commands, takes no
        ' boolToolbar guard.
        Call Ev_BookSave()    '上書き保存
    End Sub
    Private Sub ToolStripMenuItem_BookSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_BookSave.Click
        Call Ev_BookSave()    '上書き保存
    End Sub
    Private Sub ToolStripMenuItem_BookSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_BookSaveAs.Click
        Call Ev_BookSaveAs()    '名前を付けて保存
    End Sub

    ''' <summary>
    ''' Closing a tab closes its definition through cmdutil.DefinitionClose; tab removal and
    ''' reselection follow from that path.
    ''' </summary>
    Private Sub ToolStrip_TabClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_TabClose.Click
        '   ・定義情報Close
        Call Ev_Delete()
    End Sub

    ''' <summary>
    ''' Run1, Run2 and AfterCalc have no Handles clause, so they run only if attached to an event
    ''' with AddHandler.
    ''' </summary>
    Private Sub ToolStrip_Run1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Ev_Total()         '集計
    End Sub

    Private Sub ToolStrip_Run2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Ev_PackageTotal()  'パッケージの集計
    End Sub

    Private Sub ToolStrip_Crear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Crear.Click
        '   ・Crear
        Call Ev_Clear()         'Listviewクリア
    End Sub

    Private Sub ToolStrip_Condition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Condition.Click
        '   ・抽出条件
        Call Ev_ConditionFormula()  '抽出条件式(検索項目選択ダイアログT04000D)
    End Sub

    Private Sub ToolStrip_AfterCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '   ・集計後計算
        Call Ev_ExpansionItem()  '集計後計算項目選択ダイアログ(T07000Dとほぼ同等）
    End Sub

    Private Sub ToolStrip_Filter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Filter.Click
        '   ・オートフィルタ
        Call Ev_Filter()        'フィルターボタンがおされた時の処理
    End Sub
    Private Sub ToolStrip_SortTotal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_SortTotal.Click
        '   ・合計順位/単位名設定
        Call Ev_SortTotal()
    End Sub
    Private Sub ToolStrip_DrillPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_DrillPattern.Click
        '   ・ドリルパターン
        Call Ev_DrillPattern()
    End Sub
    Private Sub ToolStrip_ExeResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_ExeResult.Click
        '   ・実行結果
        Call Ev_ExecutionResult()
    End Sub

#Region "DefineEvSect (定義情報の編集処理）"

    'ステータスバーのDisplayColor 1
    Private Sub Status_MenuItem_Color1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Status_MenuItem_Color1.Click
        ' The status-bar colour items pass the same 0, 1 and 2 codes as the Display menu colour
        ' items, so both menus change the same setting.
        Call Me.DisplayColorChange(0) 'For FormatMenu
    End Sub
    'ステータスバーのDisplayColor 2
    Private Sub Status_MenuItem_Color2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Status_MenuItem_Color2.Click
        Call Me.DisplayColorChange(1) 'For FormatMenu
    End Sub
    'ステータスバーのDisplayColor Non
    Private Sub Status_MenuItem_Color_non_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Status_MenuItem_Color_non.Click
        Call Me.DisplayColorChange(2) 'For FormatMenu
    End Sub

    '<summary>
    'オープン中の定義情報のTABをLayoutDialogに追加し、
    'Nowアクティブオブジェクト定義情報を有効にする
    '<summary>
    Private Sub LoadTAB()
        ' Builds one tab per open document at startup, making each document current in turn while
        ' its tab is built.
        Dim cntDocument As Integer
        Dim obj As LayoutBase
        Dim strFileId As String
        Dim TabPage As System.Windows.Forms.TabPage

        ' With no documents the loop does not run, frmActiveLayoutBase keeps its earlier value,
        ' and the Nothing check below guards the recolour.
        For cntDocument = 0 To appclass.GetDocumentCount() - 1

            ' Each tab gets its own LayoutBase; the tab hosts that object's TableLayoutPanel1.
            obj = New LayoutBase(appclass)

            ' Making this document current must come first, because strFileId below is read from
            ' cNowDoc and must match the document that this tab shows.
            Call appclass.SetNowDocumentObjectFileId(appclass.GetDocument(cntDocument).GetFileId)
            TabPage = New System.Windows.Forms.TabPage()
            TabPage.Controls.Add(obj.TableLayoutPanel1)
            TabPage.UseVisualStyleBackColor = True
            TabPage.Text = appclass.GetDocument(cntDocument).GetTeiFileName
            strFileId = appclass.cNowDoc.GetFileId()
            ' The tab Name holds the file id; TabControl1_SelectedIndexChanged passes it back to
            ' SetNowDocumentObjectFileId to switch documents.
            TabPage.Name = strFileId
            Call Me.SetTabImage(TabPage, appclass.GetDocument(cntDocument))
            Me.TabControl1.TabPages.Add(TabPage)

            ' DocumentLOAD runs after the tab is added and while this document is still current.
            obj.DocumentLOAD()      'TABの設定
            obj.TeiFileName = appclass.GetDocument(cntDocument).GetTeiFileName
            ' The active layout is overwritten on every pass, so after the loop it is the last
            ' document's layout, e.g. the third of three.
            appclass.frmActiveLayoutBase = obj
        Next
        ' Totals sorting and the full recolour run once, after all tabs exist, not once for each
        ' document.
        Call appclass.frmUtility.SetAllTotalSort()

        If Not appclass.frmActiveLayoutBase Is Nothing Then
            appclass.frmActiveLayoutBase.ListviewAllColorChanged()
        End If

    End Sub
    '<summary>
    'オープン中の定義情報のTABを追加する
    '<summary>
    Public Sub AddTAB()
        ' Adds a tab for the document that is already current in cNowDoc, so the caller must have
        ' set cNowDoc before calling.
        Dim obj As LayoutBase
        Dim Tab As System.Windows.Forms.TabPage
        obj = New LayoutBase(appclass)

        Tab = New System.Windows.Forms.TabPage()
        Try
            Tab.Controls.Add(obj.TableLayoutPanel1)
            Tab.UseVisualStyleBackColor = True
            Tab.Text = appclass.cNowDoc.GetTeiFileName
            Tab.Name = appclass.cNowDoc.GetFileId()
            Call Me.SetTabImage(Tab, appclass.cNowDoc)
            obj.TeiFileName = appclass.cNowDoc.GetTeiFileName
            obj.DocumentLOAD()                      'TABの設定
            ' The new layout goes into the last used slot of frmLayoutBase, at index
            ' GetLayoutBaseCount - 1, so the count must already include this document.
            appclass.frmLayoutBase(appclass.frmUtility.GetLayoutBaseCount - 1) = obj
            appclass.frmActiveLayoutBase = obj
            ' The tab is added through appclass.frmLayoutDialog, but the selection on the next
            ' line uses Me.TabControl1, so both must be the same dialog instance.
            appclass.frmLayoutDialog.TabControl1.TabPages.Add(Tab)
            ' Selecting the new last tab raises SelectedIndexChanged, which makes this document
            ' current and reloads the tab.
            TabControl1.SelectedTab = TabControl1.TabPages(TabControl1.TabCount - 1) 'ADD OPENの場合、Tabが追加されassert errorを防止する
            Call appclass.frmUtility.SetAllTotalSort()

            If Not appclass.frmActiveLayoutBase Is Nothing Then
                appclass.frmActiveLayoutBase.ListviewAllColorChanged()
            End If
            ' The status bar is refreshed so that the tab count and dimension counts show the
            ' newly added document.
            Call StatusBarLayout()      '19990302 上のバージョンでのサークルの表示
        Catch ex As System.Exception
            ' Tab.Name is given an empty value if it was never set, so the error message can
            ' always append it.
            If Tab.Name Is Nothing Then
                Tab.Name = ""
            End If
            ' Any failure while building the tab is reported in a critical message box that gives
            ' this method's location and the tab name; nothing is rolled back.
            MsgBox(appclass.cSub.GetDrsumString("MSG_999") & "LayoutDesign:AddTab:" & Tab.Name, MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

    Private Sub TabControl1_Selected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControl1.Selected
    End Sub
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' SelectedTab can be Nothing, for example when the last tab has been removed, and then
        ' there is no document to switch to.
        If Me.TabControl1.SelectedTab Is Nothing Then Exit Sub

        ' Pending definition changes are checked before the current document changes, so they
        ' apply to the document being left.
        Call appclass.frmUtility.DefinitionChangeClose() '1999/10/29 ファイル更新をチェック
        'まず起動中の定義に処理を行って
        Call appclass.SetNowDocumentObjectFileId(Me.TabControl1.SelectedTab.Name)
        ' The tab is rebuilt only after the document selected by the tab's file id has become
        ' current.
        Call TAB_ReLoad() 'TABの再構成
        ' The item list and property dialogs are refreshed only if they were already created, so
        ' switching tabs never opens them.
        If Not appclass.frmItemListDialog Is Nothing Then Call appclass.frmUtility.ItemListDialogShow()
        If Not appclass.frmPropertyDialog Is Nothing Then Call appclass.frmUtility.PropertyDialogShow()
        '　メニューにある表示項目を構成し直す
        Call appclass.cmdbarCtl.DefinitionList() '1999/08/18
    End Sub


    ''' <summary>
    ''' boolToolbar blocks re-entry: while one guarded command runs, a second click on any guarded
    ''' Ev_* wrapper returns at once. The flag is cleared when the call returns.
    ''' </summary>
    Private Sub Ev_NewTab()
        '定義情報登録
        If boolToolbar Then Exit Sub
        boolToolbar = True
        ' True asks for a new tab; Ev_NowTab passes False to reuse the current tab.
        Call appclass.cmdutil.DefinitionNew(True)
        boolToolbar = False
    End Sub

    Private Sub Ev_NowTab()
        '定義情報登録
        If boolToolbar Then Exit Sub
        boolToolbar = True
        Call appclass.cmdutil.DefinitionNew(False)
        boolToolbar = False
    End Sub

    Private Sub Ev_NewTabOpen()
        '定義情報Open
        '　　　・定義情報を読み込みチェックを行いシートを起動
        If boolToolbar Then Exit Sub
        boolToolbar = True
        ' The Boolean picks a new tab (True) or the current tab (False), the same as in
        ' DefinitionNew.
        Call appclass.cmdutil.DefinitionOpen_Excel(True)
        boolToolbar = False
    End Sub

    Private Sub Ev_NowTabOpen()
        '定義情報Open
        '　　　・定義情報を読み込みチェックを行いシートを起動
        If boolToolbar Then Exit Sub
        boolToolbar = True
        Call appclass.cmdutil.DefinitionOpen_Excel(False)
        boolToolbar = False
    End Sub
    Private Sub Ev_Save()
        '定義情報上書き保存
        If boolToolbar Then Exit Sub
        boolToolbar = True
        ' DefinitionSave takes 0 for an overwrite save; Ev_SaveAs passes 1 for save-as.
        Call appclass.cmdutil.DefinitionSave(0)
        boolToolbar = False
    End Sub
    Private Sub Ev_SaveAs()
        '定義情報名前を付けて保存
        If boolToolbar Then Exit Sub
        boolToolbar = True
        Call appclass.cmdutil.DefinitionSave(1)
        boolToolbar = False
    End Sub
    ''' <summary>
    ''' The book-save wrappers share no boolToolbar guard with the definition commands.
    ''' </summary>
    Private Sub Ev_BookSave()
        'ブック上書き保存
        Call appclass.cmdutil.BookSave()
    End Sub
    Private Sub Ev_BookSaveAs()
        'ブック名前を付けて保存
        Call appclass.cmdutil.BookSaveAs()
    End Sub
    Private Sub Ev_ExcelSaveAs()
        'エクセル(文字列)ブック名前を付けて保存
        Call appclass.cmdutil.BookCopyAs()
    End Sub

    ''' <summary>
    ''' Closes only the current definition; Ev_AllDelete closes all of them.
    ''' </summary>
    Private Sub Ev_Delete()
        '定義情報Close
        Call appclass.cmdutil.DefinitionClose()
    End Sub

    Private Sub Ev_AllDelete()
        '定義情報All Close
        Call appclass.cmdutil.DefinitionAllClose()
    End Sub

    'DatalizerProではToolBarに配置しない
    Private Sub Ev_Total()
        '集計
        Call appclass.cmdutil.DefinitionExcute(1, 0)
    End Sub

    Private Sub Ev_PackageTotal()
        'パッケージの集計
        Call appclass.cmdutil.DefinitionExcuteContinuation()
    End Sub

    Private Sub Ev_Rotation() 'DatalizerProでは表側表頭は無い
        ' Acts on the active tab's layout only.
        Call appclass.frmActiveLayoutBase.Rotation() 'NOWTAB対応
    End Sub

    Private Sub Ev_Clear()
        'クリア
        Call appclass.frmActiveLayoutBase.CliarListViewItem() 'NOWTAB対応
    End Sub

    Private Sub Ev_Reset()
        Call appclass.frmUtility.ClearLayoutDesign()
    End Sub

    Private Sub Ev_ConditionFormula()
        '抽出条件式
        Call appclass.cmdutil.Search()
    End Sub

    Private Sub Ev_ExpansionItem()
        '集計後計算項目の設定
        Call appclass.cmdutil.EXparam()
    End Sub

    Private Sub Ev_Filter()
        'オートフィルタ
        Call appclass.cmdutil.Filterlist()
    End Sub
    Private Sub Ev_DrillPattern()
        'ドリルパターン
        Call appclass.cmdutil.DrillPattern()
    End Sub
    Private Sub Ev_SortTotal()
        '合計順位/単位名設定
        Call appclass.frmUtility.ShowTotalSortDialog()
    End Sub

    Private Sub Ev_ExecutionResult()
        '実行結果ダイアログ表示
        Call appclass.cmdutil.RunInfo()
    End Sub

    'ToolBarの表示切り替え
    Private Sub Ev_ToolBar()
        ' While InitBool is true the toggle does nothing, so neither the menu check nor the
        ' toolbar visibility changes during initialisation.
        If Not InitBool Then '19990108アクティベーションを常に実行しない
            ' The menu check mark and the toolbar visibility are flipped together, so they always
            ' stay in step.
            If Me.Display_ToolBar.Checked = True Then
                Me.Display_ToolBar.Checked = False
                Me.ToolStrip1.Visible = False
            Else
                Me.Display_ToolBar.Checked = True
                Me.ToolStrip1.Visible = True
            End If
        End If
    End Sub

    'StatusBarの表示切り替え
    Private Sub Ev_StatusBar()
        If Not InitBool Then '19990108アクティベーションを常に実行しない
            ' Same toggle pattern as Ev_ToolBar, applied to the status strip.
            If Me.Display_StatusBar.Checked = True Then
                Me.Display_StatusBar.Checked = False
                Me.StatusStrip1.Visible = False
            Else
                Me.Display_StatusBar.Checked = True
                Me.StatusStrip1.Visible = True
            End If
        End If
    End Sub

    '============================================================================
    '  Purporse: アイテムリストダイアログボックスの表示
    '============================================================================
    Private Sub Ev_ItemList()
        Call appclass.cmdutil.ItemList()
    End Sub
    Private Sub Ev_Property()
        Call appclass.cmdutil.PropertyList()
    End Sub
    Private Sub Ev_DetailsMode()
        ' Passes 1 to DetailsModeChange on the active layout; DetailsModeMenuChange syncs the menu
        ' check mark afterwards.
        Call appclass.frmActiveLayoutBase.DetailsModeChange(1) '名部のListview切り替え
    End Sub
    'Detailsモードが変わったときも変更の必要がある1999.01.05
    Private Sub DetailsModeMenuChange()
        ' The guard tests the dialog, not frmActiveLayoutBase, so an active layout must already
        ' exist when this runs.
        If appclass.frmLayoutDialog Is Nothing Then Exit Sub
        ' The check mark follows the ListView header style: HeaderStyle None means unchecked, and
        ' any other style means checked.
        If appclass.frmActiveLayoutBase.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None Then
            Me.Display_DetailedMode.Checked = False
        Else
            Me.Display_DetailedMode.Checked = True
        End If
    End Sub


#End Region

#Region "#########   StatusBerSect  ##########"

    Private Sub StatusBarUpdate()
        '----ステータスバーの設定
        Call StatusBarLayout()
        ' The layout counts are written first, then the user field; each writes its own status
        ' label.
        Call StatusBarUSER()
    End Sub


    Public Sub StatusBarLayout()
        Dim SitenView(2) As String
        Dim strSUUJI As String
        Dim strUSUKAISUU As String
        Dim strUSUKAISUUTO As String

        ' In express mode the tab count is always "1/1"; otherwise it is the open document count
        ' over the configured maximum, e.g. 3 open with a maximum of 10 gives "3/10".
        If appclass.cSub.IsDatalizerExpress() = True Then
            Me.Status_TabCount.Text = "1/1"
        Else
            Me.Status_TabCount.Text = CStr(appclass.GetDocumentCount) & "/" & CStr(cClientSettings.Instance.MaxDocCount) 'USERPROPが不要に
        End If
        strSUUJI = appclass.cSub.GetDrsumString("COMMON_011")  '"列設定："
        ' For each dimension (1, 2, 3): when GetJigenNoDispSuu is above zero, the text shows the
        ' displayed count with the total in brackets, e.g. 3 of 5 gives label:3(5); otherwise it
        ' shows only label:5.
        If appclass.cNowDoc.GetJigenNoDispSuu(1) > 0 Then
            strUSUKAISUU = CStr(appclass.cNowDoc.GetJigenJituDispSuu(1))
            strUSUKAISUUTO = CStr(appclass.cNowDoc.GetJigenSuu(1))
            SitenView(0) = strSUUJI & ":" & strUSUKAISUU & "(" & strUSUKAISUUTO & ")"
        Else
            SitenView(0) = strSUUJI & ":" & CStr(appclass.cNowDoc.GetJigenSuu(1))
        End If
        strSUUJI = appclass.cSub.GetDrsumString("COMMON_012")  '"行設定："
        If appclass.cNowDoc.GetJigenNoDispSuu(2) > 0 Then
            strUSUKAISUU = CStr(appclass.cNowDoc.GetJigenJituDispSuu(2))
            strUSUKAISUUTO = CStr(appclass.cNowDoc.GetJigenSuu(2))
            SitenView(1) = strSUUJI & ":" & strUSUKAISUU & "(" & strUSUKAISUUTO & ")"
        Else
            SitenView(1) = strSUUJI & ":" & CStr(appclass.cNowDoc.GetJigenSuu(2))
        End If
        strSUUJI = appclass.cSub.GetDrsumString("COMMON_013")  '"集計値："
        If appclass.cNowDoc.GetJigenNoDispSuu(3) > 0 Then
            strUSUKAISUU = CStr(appclass.cNowDoc.GetJigenJituDispSuu(3))
            strUSUKAISUUTO = CStr(appclass.cNowDoc.GetJigenSuu(3))
            SitenView(2) = strSUUJI & ":" & strUSUKAISUU & "(" & strUSUKAISUUTO & ")"
        Else
            SitenView(2) = strSUUJI & ":" & CStr(appclass.cNowDoc.GetJigenSuu(3))
        End If

        ' The three dimension parts are joined by two spaces into one status label.
        Me.Status_Layout.Text = SitenView(0) & "  " & SitenView(1) & "  " & SitenView(2)
    End Sub
    'ユーザー情報をステータスバーに設定する
    Private Sub StatusBarUSER()
        Dim strUser As String
        Dim strName As String

        ' The nickname is shown only when SysNickNameDisp is 1 and the nickname is not empty; in
        ' every other case the login user id is shown.
        If cClientSettings.Instance.SysNickNameDisp = 1 Then
            If appclass.cSub.NickName.Length > 0 Then
                strName = appclass.cSub.NickName
            Else
                strName = appclass.cSub.PassUserID
            End If
        Else
            strName = appclass.cSub.PassUserID
        End If
        Me.Status_Profile.Text = strName

        Dim strGroup As String '1999/11/05 改行コード”：”を取りのぞく
        ' A missing group list becomes an empty string, so the tooltip can always be built.
        If appclass.cSub.LoginGroupList Is Nothing Then
            strGroup = ""
        Else
            strGroup = appclass.cSub.LoginGroupList
            If strGroup.Length > 0 Then
                ' A single trailing ":" is removed, e.g. "A:B:" becomes "A:B"; inner separators
                ' stay.
                If VBStrings.Right(strGroup, 1).Equals(":") Then
                    strGroup = strGroup.Substring(0, strGroup.Length - 1)
                End If
            End If
        End If
        If appclass.cSub.UserComment Is Nothing Then
            strUser = ""
        Else
            strUser = appclass.cSub.UserComment
        End If
        '1999/11/11 Tooltipにユーザー名、所属部署を設定
        Me.Status_Profile.ToolTipText = appclass.cSub.GetDrsumString("COMMON_002") & ": " + strUser + Environment.NewLine & appclass.cSub.GetDrsumString("COMMON_065") & ": " + strGroup
    End Sub

#End Region

#Region "FileHistory Read"
    ''' <summary>
    ''' Builds the File menu history list from the saved open-history settings, or hides that part
    ''' of the menu.
    ''' </summary>
    Private Sub FileHistory()
        Dim HistoryString() As String
        Dim Historycount As Integer
        ' The history submenu and its separator are hidden when the configured count is 0 or the
        ' first entry is empty, and then nothing else is built.
        If cClientSettings.Instance.SysOpenHistoryCount = 0 Then
            Me.File_History.Visible = False
            Me.File_StripASeparator5.Visible = False
            Exit Sub
        Else
            If cClientSettings.Instance.SysOpenHistory(0).ToString.Length < 1 Then
                Me.File_History.Visible = False
                Me.File_StripASeparator5.Visible = False
                Exit Sub
            End If
        End If
        Me.File_History.Visible = True
        Me.File_StripASeparator5.Visible = True
        Dim cntHistory As Integer
        Dim cntMax As Integer = cClientSettings.Instance.SysOpenHistoryCount '履歴の一覧数
        ' cntMax is the smaller of the configured count and the number of stored entries, e.g.
        ' configured 10 with 4 stored gives 4 passes.
        If cClientSettings.Instance.SysOpenHistory.Count < cntMax Then cntMax = cClientSettings.Instance.SysOpenHistory.Count '実際の履歴数
        Historycount = 0
        For cntHistory = 0 To cntMax - 1
            ' Empty entries are skipped without using a menu slot.
            If cClientSettings.Instance.SysOpenHistory(cntHistory).ToString.Length > 0 Then
                '実体と見出しは先でタブで連結されている
                HistoryString = Split(cClientSettings.Instance.SysOpenHistory(cntHistory).ToString, vbTab)
                ' Entries that split into fewer than two tab-separated parts are skipped: part 0
                ' is the menu caption and part 1 is the file name kept in Tag.
                If HistoryString.Length >= 2 Then
                    Me.File_Menu_History(Historycount) = File_History.DropDownItems.Add(HistoryString(0)) '見出し部品 メニューの設定（見出しの上でEnterが発生する）
                    Me.File_Menu_History(Historycount).Text = HistoryString(0)
                    Me.File_Menu_History(Historycount).Tag = HistoryString(1)        '実体 ファイル名
                    ' Historycount grows only for accepted entries, so the slots have no gaps;
                    ' e.g. entries "A<tab>x", "" and "B<tab>y" fill slots 0 and 1 and bind Ev1 and
                    ' Ev2.
                    Select Case Historycount
                        Case 0
                            ' Only the first ten items are copied into the Ev1–Ev10 fields, which
                            ' are the ones listed in the click handler's Handles clause; items
                            ' beyond the tenth get no click handler from this code.
                            Me.File_Menu_History_Ev1 = File_Menu_History(Historycount)
                        Case 1
                            Me.File_Menu_History_Ev2 = File_Menu_History(Historycount)
                        Case 2
                            Me.File_Menu_History_Ev3 = File_Menu_History(Historycount)
                        Case 3
                            Me.File_Menu_History_Ev4 = File_Menu_History(Historycount)
                        Case 4
                            Me.File_Menu_History_Ev5 = File_Menu_History(Historycount)
                        Case 5
                            Me.File_Menu_History_Ev6 = File_Menu_History(Historycount)
                        Case 6
                            Me.File_Menu_History_Ev7 = File_Menu_History(Historycount)
                        Case 7
                            Me.File_Menu_History_Ev8 = File_Menu_History(Historycount)
                        Case 8
                            Me.File_Menu_History_Ev9 = File_Menu_History(Historycount)
                        Case 9
                            Me.File_Menu_History_Ev10 = File_Menu_History(Historycount)
                    End Select
                    Historycount = Historycount + 1
                End If
            End If
        Next cntHistory
    End Sub
    Private Sub File_Menu_History_Ev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
File_Menu_History_Ev1.Click, _
File_Menu_History_Ev2.Click, _
File_Menu_History_Ev3.Click, _
File_Menu_History_Ev4.Click, _
File_Menu_History_Ev5.Click, _
File_Menu_History_Ev6.Click, _
File_Menu_History_Ev7.Click, _
File_Menu_History_Ev8.Click, _
File_Menu_History_Ev9.Click, _
File_Menu_History_Ev10.Click
        ' sender is the clicked history item; its Tag holds the file name set in FileHistory.
        Dim clickitem As System.Windows.Forms.ToolStripMenuItem = sender
        Dim clickFileName As String = ""

        Dim bkMode As Boolean = False
        ' A True result from CheckMaxDocumentCount stops the open, as does a True from
        ' DocumentFileIDCheck when the file is already open.
        Dim chk As Boolean = appclass.cSub.CheckMaxDocumentCount(1)
        If chk = True Then Exit Sub
        clickFileName = clickitem.Tag
        chk = appclass.cSub.DocumentFileIDCheck(1, clickFileName) 'すでに一度開いているか
        If chk Then Exit Sub
        '未実行状態を保証
        If appclass.cNowDoc.GetJigenSuu(0) > 0 Then
            Call appclass.AddDocument()
        End If
        Dim fileCtrl As New FileControl(appclass)
        ' Mode 1 with this file name goes through FileControl; the load only happens when FileCtrl
        ' returns True.
        Dim resultFileCtrl As Boolean = fileCtrl.FileCtrl(Me, 1, "", clickFileName)
        If resultFileCtrl = True Then
            Call fileCtrl.FileLoad(resultFileCtrl, True, True)
        Else
            ' On failure, the current document is removed by its file id; when a document was
            ' added above, that is the one removed.
            Call appclass.DeleteDocumentFileId(appclass.cNowDoc.GetFileId())
        End If

        Exit Sub
    End Sub
#End Region

#Region "####################### DISPLAYメニュー  ########################"
    Private Sub Display_Color1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Color1.Click
        ' Codes 0, 1 and 2 match the status-bar colour items above, so both menus set the same
        ' display colour.
        Call Me.DisplayColorChange(0)
    End Sub

    Private Sub Display_Color2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Color2.Click
        Call Me.DisplayColorChange(1)
    End Sub

    Private Sub Display_Color_Non_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Color_Non.Click
        Call Me.DisplayColorChange(2)
    End Sub

#End Region

#Region "OnResize event of View TreeSect."


    ''' <summary>
    ''' The override is empty and does not call MyBase.OnResize, so the form's Resize event is not
    ''' raised and the base resize handling is skipped.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)

    End Sub
#Region "WndProc"
    Protected Overrides Sub WndProc(ByRef md As Message)
        '20070410 vista SystemInformation.CaptionHeightに対応する
        If md.Msg = FormExitSizeMove Then
            Me.Invalidate()
            Me.PerformLayout()
            Exit Sub
        End If

        ' A double-click in the non-client area toggles between a collapsed caption-only form and
        ' the saved size; the base handler is bypassed, so the default maximise does not happen.
        If md.Msg = WM_NCLBUTTONDBLCLK Then
            ' A height under 41 counts as collapsed; the MinimumSize is raised back to 200x200 and
            ' the saved size is restored, e.g. 600x400.
            If (Me.Size.Height() < 41) Then
                '20051122 undo MinimumSize <--->0
                Me.MinimumSize = New Drawing.Size(200, 200)
                Me.Size = New Drawing.Size(form_width, form_hight)
            Else
                ' The current size is saved first, so the next double-click can restore it.
                form_width = Me.Size.Width : form_hight = Me.Size.Height
                '20051122
                Me.MinimumSize = New Drawing.Size(150, 0)
                Me.Size = New Drawing.Size(150, System.Windows.Forms.SystemInformation.CaptionHeight)
            End If
            Exit Sub
        End If
        MyBase.WndProc(md)
    End Sub

#End Region


    ''' <summary>
    ''' Shows or hides commands by permission: each OperationControlGroup call that returns True
    ''' hides its menu and toolbar items, and False shows them again.
    ''' </summary>
    Private Sub Authority()
        Dim bool As Boolean

        'Newの項目を使用不能にする
        bool = appclass.cSub.OperationControlGroup(11)
        If bool = True Then
            Me.File_Express_New.Visible = False
            Me.ToolStrip_Express_New.Visible = False

            Me.File_NewTab.Visible = False
            Me.File_NowTab.Visible = False
            Me.ToolStrip_New.Visible = False
        Else
            Me.File_Express_New.Visible = True
            Me.ToolStrip_Express_New.Visible = True

            Me.File_NewTab.Visible = True
            Me.File_NowTab.Visible = True
            Me.ToolStrip_New.Visible = True

        End If
        '抽出条件
        bool = appclass.cSub.OperationControlGroup(6)
        If bool = True Then
            Me.Display_Condition.Visible = False
            Me.ToolStrip_Condition.Visible = False
        Else
            Me.Display_Condition.Visible = True
            Me.ToolStrip_Condition.Visible = True
        End If
        '絞込条件-フィルタ-
        bool = appclass.cSub.OperationControlGroup(7)
        If bool = True Then
            Me.Display_Filter.Visible = False
            Me.ToolStrip_Filter.Visible = False
        Else
            Me.Display_Filter.Visible = True
            Me.ToolStrip_Filter.Visible = True
        End If
        'ドリルパターン
        bool = appclass.cSub.OperationControlGroup(8)
        ' Group 8 hides the drill-pattern menu item and its toolbar button together.
        If bool = True Then
            '拡張分析の時には非表示
            Me.Display_DrillPattern.Visible = False
            Me.ToolStrip_DrillPattern.Visible = False
        Else
            Me.Display_DrillPattern.Visible = True
            Me.ToolStrip_DrillPattern.Visible = True
        End If
        'メニューのフォーマット
        bool = appclass.cSub.OperationControlGroup(5)
        ' Group 5 hides the whole Format menu.
        If bool = True Then
            Me.FormatMenu.Visible = False
        Else
            Me.FormatMenu.Visible = True
        End If
        'Sprt20070903フォーマットない場合は セパレータも消す
        If appclass.cSub.OperationControlGroup(4) And
           appclass.cSub.OperationControlGroup(6) And
           appclass.cSub.OperationControlGroup(8) Then
            ' The separator is hidden only when groups 4, 6 and 8 are all True; because And does
            ' not short-circuit, all three calls run every time.
            Me.ToolStripSeparator3.Visible = False
        Else
            Me.ToolStripSeparator3.Visible = True
        End If
    End Sub

#End Region
    ''' <summary>
    ''' para is the area code from the Format handlers (-1 to -5). An editing-state check from
    ''' CellInputEditCheck(1) returning False cancels the dialog.
    ''' </summary>
    Private Sub SetFormatPackageDisplay(ByVal para As Integer)
        'パッケージが選択された時、表示形式設定ダイアログを表示
        If appclass.cSub.CellInputEditCheck(1) = False Then Exit Sub
        ' SyoShikiStart1 and SyoShikiEnd1 bracket the dialog with the same para, 0 and range
        ' arguments, so every Start is matched by an End once the dialog closes.
        Call appclass.cNowDoc.SyoShikiStart1(para, 0, "$A1:$B2") '1999/11/19 表示形式の一覧の前にヘッダーを戻す
        ' Shows Excel's built-in Number Format dialog through the interop Application; Show blocks
        ' until the user closes the dialog.
        Call CType(appclass.ThisApplication, Microsoft.Office.Interop.Excel._Application).Dialogs(Microsoft.Office.Interop.Excel.XlBuiltInDialog.xlDialogNumberFormat).Show()
        Call appclass.cNowDoc.SyoShikiEnd1(para, 0, "$A1:$B2")
    End Sub


    ''' <summary>
    ''' Follows the same Start, dialog, End sequence as SetFormatPackageDisplay, but shows Excel's
    ''' Alignment dialog.
    ''' </summary>
    Private Sub SetFormatPackageArrangement(ByVal para As Integer)
        'パッケージが選択された時、配置ダイアログを表示
        If appclass.cSub.CellInputEditCheck(1) = False Then Exit Sub
        Call appclass.cNowDoc.SyoShikiStart1(para, 0, "$A1:$B2")
        ' The End call below runs only after this modal dialog has closed.
        Call CType(appclass.ThisApplication, Microsoft.Office.Interop.Excel._Application).Dialogs(Microsoft.Office.Interop.Excel.XlBuiltInDialog.xlDialogAlignment).Show()
        Call appclass.cNowDoc.SyoShikiEnd1(para, 0, "$A1:$B2")
    End Sub
End Class
