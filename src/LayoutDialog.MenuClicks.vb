' Covers the layout dialog's startup, shutdown and menu handling. The constructor binds the dialog
' to the add-in object it is given. Load then builds the controls, loads all documents into tabs
' and reselects the tab of the file that was current before loading. Most button and menu handlers
' pass straight to Ev_ routines, so one action can be reached from several controls. The Format
' menu handlers keep check marks and enabled states in step with flags read from and written to
' appclass.cNowDoc, then recolour the list views and refresh the property grid.
Imports System.Math
Imports Microsoft.Office.Tools.Ribbon
Imports System.ComponentModel
Imports Microsoft.Office.Interop


Partial Public Class LayoutDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each history entry has its own WithEvents field, so a Handles clause can bind its click; ten
    ''' such fields are declared here.
    ''' </summary>
    Private WithEvents File_Menu_History_Ev1 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents File_Menu_History_Ev2 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents File_Menu_History_Ev3 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents File_Menu_History_Ev4 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents File_Menu_History_Ev5 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents File_Menu_History_Ev6 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents File_Menu_History_Ev7 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents File_Menu_History_Ev8 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents File_Menu_History_Ev9 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents File_Menu_History_Ev10 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' An upper bound of 9 gives ten elements, indices 0 to 9, which matches the ten history fields
    ''' above and gives indexed access to the history slots.
    ''' </summary>
    Private File_Menu_History(9) As System.Windows.Forms.ToolStripMenuItem


#Region " ロードイベント "
    '/// <summary>
    '/// レイアウト画面
    '/// </summary>
    '/// <remarks></remarks>
    Public Sub New(ByVal app As AddinDatalizerClass)
        ' MyBase.New must run before InitializeComponent builds the controls, and appclass must be
        ' set before FormOpacity and the document lookups below dereference it.
        MyBase.New()
        InitializeComponent()
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
        ' Keeps the file name of the document that was current when the dialog was created.
        oldTabName = appclass.cNowDoc.GetTeiFileName
        ' Stays True through construction and the whole of Load, and is cleared at the end of
        ' Load, so code that reads it can tell setup from later user actions.
        boolConditionSave = True

    End Sub

    '/// <summary>
    '/// ロード完了処理
    '/// </summary>
    '/// <param name="sender"></param>
    '/// <param name="e"></param>
    '/// <remarks></remarks>
    Private Sub LayoutDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Controls are initialised before Layout(0) is sent to cmdbarCtl; the Closing handler
        ' sends Layout(1), so the two calls bracket the dialog's lifetime.
        InitializeCtrl()
        appclass.cmdbarCtl.Layout(0)

        ' The current file id is captured before DocumentAllLoad because loading can change which
        ' document cNowDoc refers to.
        Dim backupfid As String = appclass.cNowDoc.GetFileId

        Call DocumentAllLoad()
        ' The tab search runs only when the id changed. String.Equals compares by value, and a tab
        ' whose Tag is Nothing or not a string fails the test. For example, with saved id "A" and
        ' id "B" after loading, the tab tagged "A" is selected. If no tab matches, the selection
        ' stays where loading left it.
        If Not backupfid.Equals(appclass.cNowDoc.GetFileId) Then
            For Each tp As TabPage In TabControl1.TabPages
                If backupfid.Equals(tp.Tag) Then
                    TabControl1.SelectedTab = tp
                    Exit For
                End If
            Next
        End If

        ' Cleared only after tabs are loaded and selected, so tab changes made during Load are
        ' still seen as setup.
        boolConditionSave = False

    End Sub

    '/// <summary>
    '/// P/L閉じる前処理
    '/// </summary>
    '/// <param name="sender"></param>
    '/// <param name="e"></param>
    '/// <remarks></remarks>
    Private Sub LayoutDialog_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The size is stored only when SysFormPosition is 1 and the height is above 50 pixels.
        ' `And` evaluates both operands. A dialog 40 pixels high is not saved, so a collapsed
        ' window does not overwrite the stored size.
        If cClientSettings.Instance.SysFormPosition = 1 And Me.Height > 50 Then
            appclass.cSub.SetFormInfo(0, appclass.frmUtility.SetFormSize(Me))
        End If
        ' Undoes the Layout(0) call made in Load.
        appclass.cmdbarCtl.Layout(1)
        ' 2012/12/04 Excelが閉じられた時にP/Lを開いたままだとmodoc==Falseになるので修正
        appclass.frmLayoutDialog = Nothing

    End Sub
    '/// <summary>
    '/// P/L初期化
    '/// </summary>
    '/// <remarks></remarks>

    Private Sub InitializeCtrl()
        ' Colours are applied before any state is read, so later visibility and size changes work
        ' on the coloured controls.
        Call appclass.frmColorSetting.ColorSetting(Me)

        ' InitBool is True while controls are being set, which lets handlers fired by these
        ' assignments tell setup from user input; it is cleared at the very end of this method.
        InitBool = True

        ' Starts the status profile text empty; StatusBarUpdate fills the status bar later in this
        ' method.
        Status_Profile.Text = String.Empty

        ' カラー
        Select Case cClientSettings.Instance.LayoutColorMode
            ' Mode 0 selects the first colour and 1 the second. Any other value, negative ones
            ' included, falls to the grey "none" choice. Exactly one of the three check items ends
            ' up checked, and the drop-down image follows it.
            Case 0
                Display_Color1.Checked = True
                Display_Color2.Checked = False
                Display_Color_Non.Checked = False
                Status_DropDown_Color.Image = My.Resources.Layout_blue
            Case 1
                Display_Color1.Checked = False
                Display_Color2.Checked = True
                Display_Color_Non.Checked = False
                Status_DropDown_Color.Image = My.Resources.Layout_green
            Case Else
                Display_Color1.Checked = False
                Display_Color2.Checked = False
                Display_Color_Non.Checked = True
                Status_DropDown_Color.Image = My.Resources.Layout_grey
        End Select

        ' ヒストリ
        FileHistory()

        ' 2013/01/21 GetFormInfo の位置を変更
        Call Authority()

        ' The stored form info is a comma-separated string. Fields 4 and 5 are read below, so it
        ' needs at least six fields; fewer would raise IndexOutOfRangeException.
        Dim FormInfo() As String
        FormInfo = Split(appclass.cSub.GetFormInfo(0), ",")

        ' Field 4 encodes bar visibility: "0" shows both bars, "1" only the status bar, "2" only
        ' the toolbar, and any other text hides both. For example "1" gives ToolStrip hidden and
        ' StatusStrip shown.
        If FormInfo(4).Equals("0") Then
            ToolStrip1.Visible = True
            StatusStrip1.Visible = True
        ElseIf FormInfo(4).Equals("1") Then
            ToolStrip1.Visible = False
            StatusStrip1.Visible = True
        ElseIf FormInfo(4).Equals("2") Then
            ToolStrip1.Visible = True
            StatusStrip1.Visible = False
        Else
            ToolStrip1.Visible = False
            StatusStrip1.Visible = False
        End If
        ' Field 5 "0" puts the tabs on top; any other value puts them at the bottom.
        If FormInfo(5).Equals("0") Then
            TabControl1.Alignment = TabAlignment.Top
        Else
            TabControl1.Alignment = TabAlignment.Bottom
        End If
        '表示メニューのチェック
        DisplayMenuCheck()

        ' Runs after the bars' visibility is set, so the status bar reflects the restored state.
        Call StatusBarUpdate()

        ' The express branch hides the new, open, history, filter, package and PDF entries on the
        ' toolbar, menus and buttons. The other branch hides the express-only new and open entries
        ' instead, so each edition sees only its own set.
        If appclass.cSub.IsDatalizerExpress = True Then
#Region " ★2013.09.04 Datalizer Express "
            ToolStrip_New.Visible = False           ' 新規
            ToolStrip_Open.Visible = False          ' 開く
            ToolStrip_Filter.Visible = False        ' フィルター
            ToolStripMenuItem_NewTab.Visible = False        ' 新規タブ
            ToolStripMenuItem_NewTabOpen.Visible = False    ' 新規タブで開く
            ToolStrip_Filter.Visible = False        ' フィルター
            ToolStrip_PDFSetting.Visible = False    ' PDFセット
            File_NewTab.Visible = False             ' 新規タブ
            File_NewTabOpen.Visible = False         ' 新規タブで開く
            File_NewTab.Visible = False             ' 新規タブ
            File_NowTab.Visible = False             ' 同一タブ(NewBook)
            File_NewTabOpen.Visible = False         ' 新規タブで開く
            File_NowTabOpen.Visible = False         ' 同一タブで開く
            File_AllClose.Visible = False           ' 全てのタブを閉じる
            File_StripASeparator5.Visible = False   ' 最後のセパレーターを表示
            File_History.Visible = False            ' 履歴
            Run_Menu2.Visible = False               ' 集計パッケージ実行
            Run_Pdfoutput.Visible = False           ' PDF出力
            Display_Filter.Visible = False          ' フィルター
            Display_PDFSetting.Visible = False      ' PDFセット

            'PDF出力ボタン追加
            Button_Execution2.Visible = False
            Button_PDFOutput.Visible = False
#End Region
        Else
            File_Express_New.Visible = False '最新ファイル管理
            File_Express_Open.Visible = False '別ブック名で開く
            ToolStrip_Express_New.Visible = False
            ToolStrip_Express_Open.Visible = False


            ' In the full edition, OperationControlGroup(14) being False hides every PDF control:
            ' the toolbar item, the display and run menu items, and the button.
            If appclass.cSub.OperationControlGroup(14) = False Then
                ToolStrip_PDFSetting.Visible = False   ' PDFセット
                Display_PDFSetting.Visible = False    ' PDFセット
                Run_Pdfoutput.Visible = False     ' PDF出力
                'PDF出力ボタン追加
                Button_PDFOutput.Visible = False

            End If
        End If

        ' The express execute button is sized by GetSysLocaleCnv. Values 1041 and 2052 give width
        ' 126 at x 149, with its right edge at 275. Any other value gives width 86 at x 169, with
        ' its right edge at 255.
        If appclass.cSub.IsDatalizerExpress Then
            If cClientSettings.Instance.GetSysLocaleCnv = 1041 Then
                Button_Execution1.Size = New Size(126, 52)
                Button_Execution1.Location = New Point(149, 1)
            ElseIf cClientSettings.Instance.GetSysLocaleCnv = 2052 Then
                Button_Execution1.Size = New Size(126, 52)
                Button_Execution1.Location = New Point(149, 1)
            Else
                Button_Execution1.Size = New Size(86, 52)
                Button_Execution1.Location = New Point(169, 1)
            End If
            ' A new Font keeps the current family name but sets size 14 bold; text sits right and
            ' the image left so both fit the wider button.
            Button_Execution1.Font = New System.Drawing.Font(Button_Execution1.Font.Name, 14, System.Drawing.FontStyle.Bold)
            Button_Execution1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
            Button_Execution1.TextAlign = System.Drawing.ContentAlignment.MiddleRight

        Else
            ' Without PDF output the two execute buttons sit at x 149 and 214, leaving a 3-pixel
            ' gap (149 + 62 = 211). With PDF they move left to x 114 and 179, and the PDF button
            ' goes at 249, 8 pixels after the second button's right edge at 241.
            If appclass.cSub.OperationControlGroup(14) = False Then
                '実行ボタンのサイズ変更
                Button_Execution1.Size = New Size(62, 52)
                Button_Execution1.Location = New Point(149, 1)
                Button_Execution2.Size = New Size(62, 52)
                Button_Execution2.Location = New Point(214, 1)
            Else
                '実行ボタンのサイズ変更
                Button_Execution1.Size = New Size(62, 52)
                Button_Execution1.Location = New Point(114, 1)
                Button_Execution2.Size = New Size(62, 52)
                Button_Execution2.Location = New Point(179, 1)

                Button_PDFOutput.Size = New Size(62, 52)
                Button_PDFOutput.Location = New Point(249, 1)

            End If
        End If
        'レイアウトダイアログサイズ設定
        Call appclass.frmUtility.GetFormSize(Me, appclass.cSub.GetFormInfo(0))

        ' Cleared only after the saved form size has been applied, so resize events raised by that
        ' call also count as setup.
        InitBool = False
    End Sub

    ''' <summary>
    ''' Runs the same Ev_Total as the Run_Menu1 menu item.
    ''' </summary>
    Private Sub Button_Execution1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Execution1.Click

        Call Ev_Total()

    End Sub

    ''' <summary>
    ''' Shares Ev_PackageTotal with Run_Menu2.
    ''' </summary>
    Private Sub Button_Execution2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Execution2.Click

        Call Ev_PackageTotal()

    End Sub
#End Region

#Region " Pull downイベント "
    '/// <summary>
    '/// 新規
    '/// </summary>
    '/// <param name="sender"></param>
    '/// <param name="e"></param>
    '/// <remarks></remarks>

    Private Sub File_NewTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_NewTab.Click

        ' Opens a new tab through Ev_NewTab. Unlike File_NewTabOpen, no document-count check is
        ' made here.
        Call Ev_NewTab()

    End Sub

    Private Sub File_NowTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_NowTab.Click

        Call Ev_NowTab()

    End Sub

    ''' <summary>
    ''' The express "new" entry reuses Ev_NowTab, the same routine as File_NowTab.
    ''' </summary>
    Private Sub File_Express_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_Express_New.Click

        Call Ev_NowTab()

    End Sub

    '/// <summary>
    '/// 新規タブ開く
    '/// </summary>
    '/// <param name="sender"></param>
    '/// <param name="e"></param>
    '/// <remarks></remarks>
    Private Sub File_NewTabOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_NewTabOpen.Click

        ' When CheckMaxDocumentCount(1) returns True, the handler returns before Ev_NewTabOpen is
        ' called.
        If appclass.cSub.CheckMaxDocumentCount(1) Then
            Return
        End If
        Call Ev_NewTabOpen()

    End Sub

    Private Sub File_NowTabOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_NowTabOpen.Click

        Call Ev_NowTabOpen()

    End Sub

    ''' <summary>
    ''' The express "open" entry reuses Ev_NowTabOpen, the same routine as File_NowTabOpen.
    ''' </summary>
    Private Sub File_Express_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_Express_Open.Click

        Call Ev_NowTabOpen()

    End Sub
    ''' <summary>
    ''' Closes the current tab through Ev_Delete; File_AllClose below goes through Ev_AllDelete
    ''' instead.
    ''' </summary>
    Private Sub File_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_Close.Click

        Call Ev_Delete()
    End Sub
    Private Sub File_AllClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_AllClose.Click

        Call Ev_AllDelete()
    End Sub

    Private Sub File_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_Save.Click

        Call Ev_Save()

    End Sub

    '/// <summary>
    '/// 名前をつけて保存イベント
    '/// </summary>
    '/// <param name="sender"></param>
    '/// <param name="e"></param>
    '/// <remarks></remarks>
    Private Sub File_SaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_SaveAs.Click
        Call Ev_SaveAs()
    End Sub
    Private Sub File_BookSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_BookSave.Click
        Call Ev_BookSave()
    End Sub
    Private Sub File_BookSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_BookSaveAs.Click
        Call Ev_BookSaveAs()
    End Sub
    Private Sub File_ExcelSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_ExcelSaveAs.Click
        Call Ev_ExcelSaveAs()
    End Sub

    ''' <summary>
    ''' Import and export are left entirely to cmdutil.ImportDSI.
    ''' </summary>
    Private Sub File_ImportExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_ImportExport.Click

        Call appclass.cmdutil.ImportDSI()

    End Sub

    ''' <summary>
    ''' Close raises the Closing event, whose handler saves the size, sends Layout(1) and clears
    ''' appclass.frmLayoutDialog.
    ''' </summary>
    Private Sub File_DialogClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_DialogClose.Click
        Me.Close()
    End Sub

    Private Sub Run_Menu1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Run_Menu1.Click
        Call Ev_Total()
    End Sub

    Private Sub Run_Menu2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Run_Menu2.Click

        Call Ev_PackageTotal()

    End Sub

    Private Sub Edit_Rotation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_Rotation.Click
        Call Ev_Rotation()
    End Sub
    Private Sub Edir_Crear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_Crear.Click
        Call Ev_Clear()
    End Sub
    Private Sub Edir_Initializ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_Initializ.Click
        Call Ev_Reset()
    End Sub

    Private Sub Display_ToolBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_ToolBar.Click
        Call Ev_ToolBar()

    End Sub
    Private Sub Display_StatusBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_StatusBar.Click
        Call Ev_StatusBar()

    End Sub

    Private Sub Display_ItemList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_ItemList.Click
        Call Ev_ItemList()
    End Sub
    Private Sub Display_Property_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Property.Click
        Call Ev_Property()
    End Sub
    Private Sub Display_Condition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Condition.Click
        Call Ev_ConditionFormula()
    End Sub
    ''' <summary>
    ''' This method has no Handles clause, so a click reaches it only if a handler is attached in
    ''' code.
    ''' </summary>
    Private Sub Display_Expansion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Ev_ExpansionItem()
    End Sub

    Private Sub Display_Filter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Filter.Click
        Call Ev_Filter()

    End Sub

    Private Sub Display_DrillPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_DrillPattern.Click
        Call Ev_DrillPattern()
    End Sub

    Private Sub Display_SortTotal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_SortTotal.Click
        Call Ev_SortTotal()
    End Sub

    Private Sub Display_DetailedMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_DetailedMode.Click
        Call Ev_DetailsMode()
    End Sub

    Private Sub Display_ExeResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_ExeResult.Click
        Call Ev_ExecutionResult()
    End Sub

    ''' <summary>
    ''' Runs when the top-level Format menu is clicked, so item states are rebuilt from cNowDoc just
    ''' before the drop-down shows. With basic edit on, Basic is checked and all four block items,
    ''' the five package items and their drop-downs are disabled; the block check marks keep their
    ''' old values. With it off, the four block items are enabled and each package item follows its
    ''' own flag.
    ''' </summary>
    Private Sub FormatMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormatMenu.Click

        '2009/12/4 レイアウト⇔解析用機能追加
        If appclass.cNowDoc.GetBaseEdit = True Then
            Format_Dev_Basic.Checked = True
            Format_Dev_Col.Enabled = False      ' 列書式
            Format_Dev_Row.Enabled = False      ' 行書式
            Format_Dev_Total.Enabled = False    ' 小計書式
            Format_Dev_SumTotal.Enabled = False ' 総括書式
            Format_ColPackage.Enabled = False           '　列項目書式設定パッケージ取込み
            Format_ColPackage.DropDown.Enabled = False
            Format_RowPackage.Enabled = False           '　行項目書式設定パッケージ取込み
            Format_RowPackage.DropDown.Enabled = False
            Format_TotalPackage.Enabled = False         '　小計項目書式設定パッケージ取込み
            Format_TotalPackage.DropDown.Enabled = False
            Format_SumTotal.Enabled = False
            Format_SumTotal.DropDown.Enabled = False
            Format_GSumTotal.Enabled = False            '　総合計書式設定パッケージ          '2014/04/04
            Format_GSumTotal.DropDown.Enabled = False   '　総合計書式設定パッケージ取込み     '2014/04/04

        Else
            Format_Dev_Basic.Checked = False
            Format_Dev_Col.Enabled = True
            Format_Dev_Row.Enabled = True
            Format_Dev_Total.Enabled = True
            Format_Dev_SumTotal.Enabled = True

            ' Each flag drives one block item and its package entry: J goes with columns, C with
            ' rows and S with subtotals. Enabling the package item and its DropDown together keeps
            ' the submenu usable only while its block is checked.
            If appclass.cNowDoc.GetJSyoshikiAll = True Then
                Format_Dev_Col.Checked = True

                Format_ColPackage.Enabled = True          ' 列項目書式設定パッケージ取込み
                Format_ColPackage.DropDown.Enabled = True
            Else
                Format_Dev_Col.Checked = False

                Format_ColPackage.Enabled = False
                Format_ColPackage.DropDown.Enabled = False
            End If
            If appclass.cNowDoc.GetCSyoshikiAll = True Then
                Format_Dev_Row.Checked = True
                Format_RowPackage.Enabled = True            ' 行項目書式設定パッケージ取込み
                Format_RowPackage.DropDown.Enabled = True
            Else
                Format_Dev_Row.Checked = False
                Format_RowPackage.Enabled = False
                Format_RowPackage.DropDown.Enabled = False
            End If
            If appclass.cNowDoc.GetSSyoshikiAll = True Then
                Format_Dev_Total.Checked = True
                Format_TotalPackage.Enabled = True          ' 小計項目書式設定パッケージ取込み
                Format_TotalPackage.DropDown.Enabled = True
            Else
                Format_Dev_Total.Checked = False
                Format_TotalPackage.Enabled = False
                Format_TotalPackage.DropDown.Enabled = False
            End If
            ' The G flag governs two package entries, the summary item and the grand-total item.
            If appclass.cNowDoc.GetGSyoshiki = True Then
                Format_Dev_SumTotal.Checked = True
                Format_SumTotal.Enabled = True              ' 総括書式設定
                Format_SumTotal.DropDown.Enabled = True
                Format_GSumTotal.Enabled = True            ' 総合計書式設定  ' 2014/04/04
                Format_GSumTotal.DropDown.Enabled = True   ' 総合計書式設定パッケージ取込み '2014/04/04

            Else
                Format_Dev_SumTotal.Checked = False
                Format_SumTotal.Enabled = False             ' 総括書式設定
                Format_SumTotal.DropDown.Enabled = False
                Format_GSumTotal.Enabled = False            ' 総合計書式設定  ' 2014/04/04
                Format_GSumTotal.DropDown.Enabled = False   ' 総合計書式設定パッケージ取込み '2014/04/04
            End If
        End If

    End Sub

    ''' <summary>
    ''' The toggles below share one pattern: read the document flag, write its inverse to both the
    ''' check mark and the document, then refresh the property grid. This one does no list view
    ''' recolouring.
    ''' </summary>
    Private Sub Format_Dev_Basic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_Dev_Basic.Click

        If appclass.cNowDoc.GetBaseEdit = True Then
            Format_Dev_Basic.Checked = False
            appclass.cNowDoc.SetBaseEdit(False)
        Else
            Format_Dev_Basic.Checked = True
            appclass.cNowDoc.SetBaseEdit(True)
        End If
        appclass.frmUtility.PropertyGridRefresh_Definition()
    End Sub

    '書式一括編集
    '列
    Private Sub Format_Dev_Col_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_Dev_Col.Click
        If appclass.cNowDoc.GetJSyoshikiAll = True Then
            Format_Dev_Col.Checked = False
            appclass.cNowDoc.SetJSyoshikiAll(False)
        Else
            Format_Dev_Col.Checked = True
            appclass.cNowDoc.SetJSyoshikiAll(True)
        End If
        ' Argument 1 recolours for the column setting; the row and subtotal toggles pass 2 and 3.
        appclass.frmActiveLayoutBase.ListviewColorChanged(1)
        appclass.frmUtility.PropertyGridRefresh_Definition()
    End Sub

    '/// <summary>
    '/// block設定：行
    '/// </summary>
    '/// <param name="sender"></param>
    '/// <param name="e"></param>
    '/// <remarks></remarks>
    Private Sub Format_Dev_Row_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_Dev_Row.Click
        If appclass.cNowDoc.GetCSyoshikiAll = True Then
            Format_Dev_Row.Checked = False
            appclass.cNowDoc.SetCSyoshikiAll(False)
        Else
            Format_Dev_Row.Checked = True
            appclass.cNowDoc.SetCSyoshikiAll(True)
        End If
        ' Argument 2 recolours the row side after the row flag changes.
        appclass.frmActiveLayoutBase.ListviewColorChanged(2)
        appclass.frmUtility.PropertyGridRefresh_Definition()
    End Sub

    '/// <summary>
    '/// block設定：小計
    '/// </summary>
    '/// <param name="sender"></param>
    '/// <param name="e"></param>
    '/// <remarks></remarks>
    Private Sub Format_Dev_Total_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_Dev_Total.Click
        If appclass.cNowDoc.GetSSyoshikiAll = True Then
            Format_Dev_Total.Checked = False
            appclass.cNowDoc.SetSSyoshikiAll(False)
        Else
            Format_Dev_Total.Checked = True
            appclass.cNowDoc.SetSSyoshikiAll(True)
        End If
        ' Argument 3 recolours the subtotal side.
        appclass.frmActiveLayoutBase.ListviewColorChanged(3)
        appclass.frmUtility.PropertyGridRefresh_Definition()
    End Sub

    '/// <summary>
    '/// block設定：総括集計
    '/// </summary>
    '/// <param name="sender"></param>
    '/// <param name="e"></param>
    '/// <remarks></remarks>
    Private Sub Format_Dev_SumTotal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_Dev_SumTotal.Click
        If appclass.cNowDoc.GetGSyoshiki = True Then
            Format_Dev_SumTotal.Checked = False
            appclass.cNowDoc.SetGSyoshiki(False)
        Else
            Format_Dev_SumTotal.Checked = True
            appclass.cNowDoc.SetGSyoshiki(True)
        End If
        ' The summary toggle recolours with both 1 and 2 but not 3.
        appclass.frmActiveLayoutBase.ListviewColorChanged(1)
        appclass.frmActiveLayoutBase.ListviewColorChanged(2)
        appclass.frmUtility.PropertyGridRefresh_Definition()
    End Sub

#End Region

End Class
