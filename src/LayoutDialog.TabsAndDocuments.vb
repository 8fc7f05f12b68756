' Manages the layout dialog's document tabs and several menu actions. Each open document gets a
' tab: the tab's Name holds the document's file id, its Text holds the file name, and its Tag
' holds the LayoutBase that supplies the tab's controls. DocumentAllLoad rebuilds every tab,
' DocumentAdd appends one and DocumentReLoad refreshes the selected tab. All three go through
' TAB_Load or TAB_ReLoad, which read appclass.cNowDoc, so the current document must be set before
' they run. After a tab loads, appclass.frmActiveLayoutBase points at its LayoutBase, and the
' later color refresh and WebModeLimitfunction act on that layout.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Imports System.Math
Imports System.Drawing.Imaging.FrameDimension
Imports System.Drawing.Imaging
Imports System.Drawing.Point
Imports System.Runtime.InteropServices
Imports xmldlz

Partial Public Class LayoutDialog
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Exposes the boolCondiSave value for reading and writing, with no checks or side effects.
    ''' </summary>
    Public Property boolConditionSave() As Boolean

        Get
            Return boolCondiSave
        End Get

        Set(ByVal value As Boolean)
            boolCondiSave = value
        End Set
    End Property


    '----------------------------------------------------------------------
    ' Function Name   : SetFormatPackageFont
    '
    ' Functionality   : 第n小計貼り付け書式セットアップダイアログ
    '
    ' Argument        : (I-)  int para            : 1=第n小計 2=列項目 3=行項目 
    '                                           : 12=列項目&第n小計 13=列項目
    '                                           : 4=外 5=詳 6=超詳 101=第n小計右寄せ 
    '                 (-O)  なし                            
    '
    ' Return Value    : None
    '
    '----------------------------------------------------------------------
    Private Sub SetFormatPackageFont(ByVal para As Integer)

        ' コントロールバー／書式行
        If appclass.cSub.CellInputEditCheck(1) = False Then
            ' Returns before any setup when CellInputEditCheck(1) is False, so a start call is
            ' never made without its matching end call.
            Return
        End If

        ' SyoShikiStart1 and SyoShikiEnd1 take the same para, 0 and "$A1:$B2" arguments and
        ' bracket the dialog. Dialogs(...).Show blocks until Excel's font dialog closes, and its
        ' result is ignored, so the end call runs whether the user confirms or cancels.
        appclass.cNowDoc.SyoShikiStart1(para, 0, "$A1:$B2")
        appclass.ThisApplication.Dialogs(Excel.XlBuiltInDialog.xlDialogFontProperties).Show()
        appclass.cNowDoc.SyoShikiEnd1(para, 0, "$A1:$B2")

    End Sub

    Private Sub SetFormatPackageLine(ByVal para As Integer)

        ' コントロールバー／書式行
        If appclass.cSub.CellInputEditCheck(1) = False Then
            Return
        End If

        ' Uses the same bracket as the font version, with Excel's border dialog shown between the
        ' start and end calls; the end call also runs on cancel.
        appclass.cNowDoc.SyoShikiStart1(para, 0, "$A1:$B2")
        appclass.ThisApplication.Dialogs(Excel.XlBuiltInDialog.xlDialogBorder).Show()
        appclass.cNowDoc.SyoShikiEnd1(para, 0, "$A1:$B2")

    End Sub

    Private Sub SetFormatPackagePattern1(ByVal para As Integer)

        ' コントロールバー／書式行
        If appclass.cSub.CellInputEditCheck(1) = False Then
            Return
        End If

        ' Unlike SetFormatPackagePattern2, this variant brackets the patterns dialog with
        ' ItemPatternStart1 and ItemPatternEnd1 instead of the SyoShiki pair, and refreshes no
        ' list view colors afterwards.
        appclass.cNowDoc.ItemPatternStart1(para, 0, "$A1:$B2")
        appclass.ThisApplication.Dialogs(Excel.XlBuiltInDialog.xlDialogPatterns).Show()
        appclass.cNowDoc.ItemPatternEnd1(para, 0, "$A1:$B2")

    End Sub
    Private Sub SetFormatPackagePattern2(ByVal para As Integer)

        ' コントロールバー／書式行
        If appclass.cSub.CellInputEditCheck(1) = False Then
            Return
        End If

        ' Uses the SyoShiki start/end pair around Excel's patterns dialog, then may refresh list
        ' view colors once the dialog has closed.
        appclass.cNowDoc.SyoShikiStart1(para, 0, "$A1:$B2")
        appclass.ThisApplication.Dialogs(Excel.XlBuiltInDialog.xlDialogPatterns).Show()
        appclass.cNowDoc.SyoShikiEnd1(para, 0, "$A1:$B2")

        ' Only para -1, -5 and -2 trigger a refresh, mapped to ListviewColorChanged arguments 1, 2
        ' and 3. For example, para -5 refreshes with 2, and any other para, including every
        ' positive one, refreshes nothing.
        Select Case para
            Case -1
                appclass.frmActiveLayoutBase.ListviewColorChanged(1)
            Case -5
                appclass.frmActiveLayoutBase.ListviewColorChanged(2)
            Case -2
                appclass.frmActiveLayoutBase.ListviewColorChanged(3)
        End Select

    End Sub

    Private Sub SetFormatPackageWidth(ByVal para As Integer)

        ' The width dialog gets its parameters through these cSub fields rather than its
        ' constructor, so they are set before the dialog is created; InpPara2 is reset to 0 on
        ' every call.
        appclass.cSub.InpPara1 = para
        appclass.cSub.InpPara2 = 0

        ' Using disposes the dialog once ShowDialog returns; the dialog result is not examined
        ' here.
        Using dlg As New CellWidthDialog(appclass)
            dlg.ShowDialog()
        End Using

    End Sub


    '********************************************************************************
    ' 表示メニュー作成
    '********************************************************************************

    '----------------------------------------------------------------------
    ' Function Name   : DisplayMenuCheck
    '
    ' Functionality   : メニューバーの表示設定チェック
    '
    ' Argument        : (I-)  なし         
    '                 (-O)  なし                            
    '
    ' Return Value    : None
    '
    '----------------------------------------------------------------------
    Private Sub DisplayMenuCheck()

        ' ItemList
        If Not (appclass.frmItemListDialog Is Nothing) Then
            ' Each of the six dialog items is only ever set to True here, so an item already
            ' checked stays checked when its dialog is Nothing. The condition, sort and result
            ' dialogs also disable their toolbar buttons while they are open.
            Display_ItemList.Checked = True
        End If
        ' Property
        If Not (appclass.frmPropertyDialog Is Nothing) Then
            Display_Property.Checked = True
        End If
        ' Condition
        If Not (appclass.frmSearchCondition Is Nothing) Then
            Display_Condition.Checked = True
            ToolStrip_Condition.Enabled = False

        End If
        ' DrillPattern
        If Not (appclass.frmDrillPattern Is Nothing) Then
            Display_DrillPattern.Checked = True

        End If
        ' SortTotal
        If Not (appclass.frmSortTotal Is Nothing) Then
            Display_SortTotal.Checked = True
            ToolStrip_SortTotal.Enabled = False
        End If
        ' 実行結果
        If Not (appclass.frmExecutionResult Is Nothing) Then
            Display_ExeResult.Checked = True
            ToolStrip_ExeResult.Enabled = False
        End If

        ' ToolBar
        If ToolStrip1.Visible = True Then
            ' Unlike the dialog items, the toolbar and status bar checks follow visibility in both
            ' directions.
            Display_ToolBar.Checked = True
        Else
            Display_ToolBar.Checked = False
        End If
        ' StatusBar
        If StatusStrip1.Visible = True Then
            Display_StatusBar.Checked = True
        Else
            Display_StatusBar.Checked = False
        End If

    End Sub

    Private Sub TabControl1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabControl1.MouseDown
        ' Only a right click can open the tab context menu; other buttons return at once, and the
        ' menu is also suppressed when cSub.IsDatalizerExpress is True.
        If e.Button <> Windows.Forms.MouseButtons.Right Then Return
        'クリックされたときにコンテキストメニューを表示する

        If appclass.cSub.IsDatalizerExpress = True Then Return

        Dim bIndex As Integer
        ' The selected index is captured before hit-testing so the menu opens only for the tab
        ' that is already selected; right-clicking any other tab exits the loop without showing
        ' the menu.
        bIndex = TabControl1.SelectedIndex

        Dim PointInControl As Point
        Dim ClickPoint As Point
        Dim TabPage As Rectangle
        Dim TabPageIndex As Integer

        '各タブを右クリックしたか調べる
        For TabPageIndex = 0 To TabControl1.TabCount - 1
            ' GetTabRect gives each tab header's rectangle in TabControl1 client coordinates, the
            ' same space as e.X and e.Y, so Contains works as a direct hit test.
            TabPage = TabControl1.GetTabRect(TabPageIndex)
            ClickPoint = New Point(e.X, e.Y)
            If TabPage.Contains(ClickPoint) Then
                If bIndex <> TabPageIndex Then Exit For

                ' The menu position is the current cursor converted to TabControl1 client
                ' coordinates, so the menu appears at the pointer.
                PointInControl = TabControl1.PointToClient(Windows.Forms.Cursor.Position)

                Context_Tab_Foward.Enabled = True
                Context_Tab_Back.Enabled = True

                ' Move commands depend on position: with one tab both are off, on the first tab
                ' Context_Tab_Foward is off, and on the last tab Context_Tab_Back is off. For
                ' example, with three tabs and index 2 selected, only Context_Tab_Foward stays
                ' enabled.
                If TabControl1.TabCount = 1 Then
                    Context_Tab_Foward.Enabled = False
                    Context_Tab_Back.Enabled = False
                ElseIf bIndex = 0 Then
                    Context_Tab_Foward.Enabled = False
                ElseIf bIndex = TabControl1.TabCount - 1 Then
                    Context_Tab_Back.Enabled = False
                End If

                ContextStrip_Tab.Show(TabControl1, PointInControl)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ev_Delete is called without a tab argument; the right-clicked tab is the selected one,
    ''' because TabControl1_MouseDown shows this menu only for the selected tab.
    ''' </summary>
    Private Sub Context_Tab_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Context_Tab_Close.Click


        'アクティブなシートを閉じる
        Call Ev_Delete()

    End Sub

    '----------------------------------------------------------------------
    ' Function Name   : DisplayColorChange(int)
    '
    ' Functionality   : 背景色の切り替え処理
    '
    ' Argument        : (I-)  int mode   : 0=青 1=緑 その他=なし
    '                 (-O)  なし                            
    '
    ' Return Value    : None
    '
    '----------------------------------------------------------------------
    Private Sub DisplayColorChange(ByVal mode As Integer)
        ' 背景色初期化
        Display_Color1.Checked = False
        ' All six color check marks are cleared first so that exactly one menu item and one status
        ' item end up checked.
        Display_Color2.Checked = False
        Display_Color_Non.Checked = False
        Status_MenuItem_Color1.Checked = False
        Status_MenuItem_Color2.Checked = False
        Status_MenuItem_Color_non.Checked = False

        ' 背景色
        If mode = 0 Then
            ' Mode 0 selects blue and mode 1 green; any other value falls through to grey, so mode
            ' 5 checks Display_Color_Non and shows the grey image.
            Display_Color1.Checked = True
            Status_MenuItem_Color1.Checked = True
            Status_DropDown_Color.Image = My.Resources.Layout_blue
        ElseIf mode = 1 Then
            Display_Color2.Checked = True
            Status_MenuItem_Color2.Checked = True
            Status_DropDown_Color.Image = My.Resources.Layout_green
        Else
            Display_Color_Non.Checked = True
            Status_MenuItem_Color_non.Checked = True
            Status_DropDown_Color.Image = My.Resources.Layout_grey
        End If

        ' The mode is stored unchanged, so an out-of-range value such as 5 is saved as 5 while the
        ' display shows grey.
        cClientSettings.Instance.LayoutColorMode = mode

        ' Refreshes list view colors of the active layout only; the LayoutBase instances behind
        ' other tabs are not touched here.
        appclass.frmActiveLayoutBase.ListviewAllColorChanged()

    End Sub


    '=====================================================================
    ' ドキュメントタブ情報
    '
    ' 作成日付 : 2011.01.10
    ' 更新日付 : 
    '
    '=====================================================================
    '----------------------------------------------------------------------
    ' Function Name   : DocumentAllLoad()
    '
    ' Functionality   : ドキュメント（ブック）全タブでの初期選択処理
    '
    ' Argument        : (I-)  なし
    '                 (-O)  なし                            
    '
    ' Return Value    : None
    '
    '----------------------------------------------------------------------
    Public Sub DocumentAllLoad()
        Dim i As Integer
        Dim strFileId As String = String.Empty
        Dim selectTabPage As TabPage

        ' The file id is read before rebuilding because the loop below switches the current
        ' document for each tab, and the saved id is needed at the end to reselect the original
        ' tab.
        strFileId = appclass.cNowDoc.GetFileId
        ' Tabs are copied into a list first, since Clear empties the collection that is needed
        ' afterwards to find them for disposal.
        Dim oldTabs As New System.Collections.Generic.List(Of TabPage)
        For Each oldTab As TabPage In TabControl1.TabPages
            oldTabs.Add(oldTab)
        Next
        TabControl1.TabPages.Clear() 'とりあえず、初期化
        For Each oldTab As TabPage In oldTabs
            ' The Tag is read before the tab is disposed, and the LayoutBase it holds is disposed
            ' separately when it implements IDisposable.
            Dim oldLB As IDisposable = TryCast(oldTab.Tag, IDisposable)
            oldTab.Dispose()
            If oldLB IsNot Nothing Then oldLB.Dispose()
        Next

        ' Each document is made current before its tab is built, because TAB_Load takes the tab's
        ' name, text and image from cNowDoc; tabs are inserted at indices 0, 1, 2 and so on, in
        ' document order.
        For i = 0 To appclass.GetDocumentCount - 1
            ' フォーカスオンボタンを保持
            appclass.SetNowDocumentObjectFileId(appclass.GetDocument(i).GetFileId())
            '開いているブックの数分タブを作る
            TAB_Load(i)
        Next i
        'その後、選択されたタブが引数のものだったとき、
        '選択中のタブを変更する
        For Each selectTabPage In TabControl1.TabPages
            ' TAB_Load selects every tab it inserts, so without this search the last document's
            ' tab would stay selected, and it does stay selected when no tab Name matches the
            ' saved file id.
            If selectTabPage.Name.Equals(strFileId) Then
                TabControl1.SelectedTab = selectTabPage
                Exit For
            End If
        Next
    End Sub

    '----------------------------------------------------------------------
    ' Function Name   : DocumentAdd()
    '
    ' Functionality   : ドキュメント（ブック）追加時処理
    '
    ' Argument        : (I-)  なし
    '                 (-O)  なし                            
    '
    ' Return Value    : None
    '
    '----------------------------------------------------------------------
    Public Sub DocumentAdd()
        ' Passing the current tab count puts the new tab at the end; its contents come from
        ' cNowDoc, so the added document must already be current.
        TAB_Load(TabControl1.TabPages.Count)
    End Sub

    '----------------------------------------------------------------------
    ' Function Name   : DocumentReLoad()
    '
    ' Functionality   : 別のブックをアクティブにした時処理
    '
    ' Argument        : (I-)  なし
    '                 (-O)  なし                            
    '
    ' Return Value    : None
    '
    '----------------------------------------------------------------------
    Public Sub DocumentReLoad()
        ' Refreshes the selected tab in place instead of creating a new one.
        TAB_ReLoad()
    End Sub


    '=====================================================================
    ' タブステータス情報
    '
    ' 作成日付 : 2011.01.10
    ' 更新日付 : 
    '
    '=====================================================================
    '----------------------------------------------------------------------
    ' Function Name   : TAB_Load(int)
    '
    ' Functionality   : タブの追加処理
    '
    ' Argument        : (I-)  ps : 追加する位置
    '                 (-O)  なし           
    '
    ' Return Value    : None
    '
    '----------------------------------------------------------------------
    Private Sub TAB_Load(ByVal ps As Integer)

        Dim LB As LayoutBase

        ' Each tab gets its own LayoutBase. Its TableLayoutPanel1 becomes the tab's content, and
        ' the LayoutBase itself is kept in Tag so that TAB_ReLoad and DocumentAllLoad can retrieve
        ' or dispose it.
        LB = New LayoutBase(appclass)

        Dim NewTab As New TabPage

        Try
            '設計シートの中央にシートのControls一式を配置する.
            NewTab.Controls.Add(LB.TableLayoutPanel1)
            NewTab.UseVisualStyleBackColor = True
            ' Name holds the file id that DocumentAllLoad matches when reselecting the original
            ' tab.
            NewTab.Name = appclass.cNowDoc.GetFileId          'タブ名称:ブックを一意に識別可能なもの
            NewTab.Text = appclass.cNowDoc.GetTeiFileName     'タブテキスト:ファイル名
            NewTab.Tag = LB

            SetTabImage(NewTab, appclass.cNowDoc)
            
            ' The document is loaded into the layout before the LayoutBase becomes the active one
            ' and before the tab is inserted.
            LB.DocumentLOAD()

            ' frmActiveLayoutBase must be set before the steps below, since
            ' ListviewAllColorChanged and WebModeLimitfunction both act on the active layout.
            appclass.frmActiveLayoutBase = LB

            ' Inserting at ps and then selecting makes the new tab the visible one;
            ' DocumentAllLoad undoes this with its final reselection.
            TabControl1.TabPages.Insert(ps, NewTab)
            TabControl1.SelectedTab = NewTab

            'ソート行の表示数を設定
            appclass.frmUtility.SetAllTotalSort()

            If Not appclass.frmActiveLayoutBase Is Nothing Then
                appclass.frmActiveLayoutBase.ListviewAllColorChanged()
            End If

            '1.ステータスバー／分析シートに切り替わった時の処理
            StatusBarLayout()

            '2.コントロールバーのアンドゥーリドゥー制御
            appclass.cmdbarCtl.DesignStateChange()

            'Excel Connect機能（最終処理）
            WebModeLimitfunction()

        Catch ex As Exception
            ' Any exception in these steps lands here with a message naming the tab, and the
            ' remaining steps are skipped; when the failure happens before Insert, the tab is
            ' never added.
            MsgBox(appclass.cSub.GetDrsumString("MSG_999") & _
                   "LayoutDesign:AddTab:" & NewTab.Name, _
                   MsgBoxStyle.Critical, _
                   appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

    '----------------------------------------------------------------------
    ' Function Name   : TAB_ReLoad()
    '
    ' Functionality   : activeドキュメント（ブック）変更時につかう
    '
    ' Argument        : (I-)  なし
    '                 (-O)  なし           
    '
    ' Return Value    : None
    '
    '----------------------------------------------------------------------
    Private Sub TAB_ReLoad()

        Dim LB As LayoutBase
        Try
            '選択中のタブを変更する
            TabControl1.SelectedTab.UseVisualStyleBackColor = True
            ' The selected tab takes on the current document's file id, name and image; no new tab
            ' or LayoutBase is created.
            TabControl1.SelectedTab.Name = appclass.cNowDoc.GetFileId()       'タブ名称:ブックを一意に識別可能なもの
            TabControl1.SelectedTab.Text = appclass.cNowDoc.GetTeiFileName()  'タブテキスト:ファイル名

            SetTabImage(TabControl1.SelectedTab, appclass.cNowDoc)

            ' The LayoutBase is taken back from Tag, where TAB_Load stored it; if Tag holds
            ' anything else, CType throws and the catch below shows the error message.
            LB = CType(TabControl1.SelectedTab.Tag, LayoutBase)
            LB.DocumentLOAD()

            ' From here on, the same follow-up sequence as in TAB_Load runs in the same order,
            ' starting with making this LayoutBase the active one.
            appclass.frmActiveLayoutBase = LB

            'ソート行の表示数を設定
            appclass.frmUtility.SetAllTotalSort()

            If Not appclass.frmActiveLayoutBase Is Nothing Then
                appclass.frmActiveLayoutBase.ListviewAllColorChanged()
            End If

            '1.ステータスバー／分析シートに切り替わった時の処理
            StatusBarLayout()

            '2.コントロールバーのアンドゥーリドゥー制御
            appclass.cmdbarCtl.DesignStateChange()

            'Excel Connect機能（最終処理）
            WebModeLimitfunction()

        Catch ex As Exception
            MsgBox(appclass.cSub.GetDrsumString("MSG_999") & _
                   "LayoutDesign:AddTab:" & TabControl1.SelectedTab.Name, _
                   MsgBoxStyle.Critical, _
                   appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub


    ''' <summary>
    ''' The menu item and the toolbar item for PDF settings both call PdfSetting.
    ''' </summary>
    Private Sub Display_PDFSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_PDFSetting.Click
        appclass.cmdutil.PdfSetting()
    End Sub

    Private Sub ToolStrip_PDFSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_PDFSetting.Click
        appclass.cmdutil.PdfSetting()
    End Sub

    ''' <summary>
    ''' The button and the run menu item both start PDF output with the same arguments, 1 and 0.
    ''' </summary>
    Private Sub Button_PDFOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_PDFOutput.Click
        appclass.cmdutil.DefinitionPDFOutput(1, 0)
    End Sub

    Private Sub Run_Pdfoutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Run_Pdfoutput.Click
        appclass.cmdutil.DefinitionPDFOutput(1, 0)
    End Sub
    Private Sub SetTabImage(ByVal Tab As TabPage, ByVal doc As Document)
        ' An empty file id gives image 0, and a non-negative DefinfileToMultiFileCheck result
        ' gives 1. A negative result gives 2 when the output mode is 1 and 0 otherwise, so a file
        ' id with check result -1 and output mode 1 shows image 2.
        Try
            If (doc.GetFileId.Length > 0) Then
                If (appclass.cMDoc.DefinfileToMultiFileCheck(1, doc.GetFileId()) < 0) Then
                    If doc.GetViewParamOutMode = 1 Then
                        Tab.ImageIndex = 2
                    Else
                        Tab.ImageIndex = 0
                    End If
                Else
                    Tab.ImageIndex = 1
                End If
            Else
                Tab.ImageIndex = 0
            End If
        Catch ex As Exception
            ' Any exception during these checks falls back to image 0, so the tab still receives
            ' an image index.
            Tab.ImageIndex = 0
        End Try
    End Sub
    '----------------------------------------------------------------------
    ' Function Name   : WebModeLimitfunction
    '
    ' Functionality   : DatalizerExpressのネット出力機能制限
    '
    ' Argument        : (I-)  なし         
    '                 (-O)  なし                            
    '
    ' Return Value    : None
    '
    '----------------------------------------------------------------------
    Private Sub WebModeLimitfunction()
        Dim wbool As Boolean
        ' Every listed control is enabled only when the output mode is 0. For example, mode 1
        ' disables the format menu, the save items, the condition, drill and sort commands, and
        ' the active layout's DB change button and format context menus.
        If appclass.cNowDoc.GetViewParamOutMode = 0 Then
            wbool = True
        Else
            wbool = False
        End If
        appclass.frmLayoutDialog.FormatMenu.Enabled = wbool
        appclass.frmLayoutDialog.Edit_Initializ.Enabled = wbool
        appclass.frmLayoutDialog.Display_Condition.Enabled = wbool
        appclass.frmLayoutDialog.Display_DrillPattern.Enabled = wbool
        appclass.frmLayoutDialog.Display_SortTotal.Enabled = wbool
        appclass.frmLayoutDialog.File_BookSave.Enabled = wbool
        appclass.frmLayoutDialog.File_BookSaveAs.Enabled = wbool
        appclass.frmLayoutDialog.File_ExcelSaveAs.Enabled = wbool
        appclass.frmLayoutDialog.ToolStrip_BookSave.Enabled = wbool
        appclass.frmLayoutDialog.ToolStrip_Condition.Enabled = wbool
        appclass.frmLayoutDialog.ToolStrip_DrillPattern.Enabled = wbool
        appclass.frmLayoutDialog.ToolStrip_SortTotal.Enabled = wbool
        ' These three lines need appclass.frmActiveLayoutBase to be set, so this method runs last
        ' in TAB_Load and TAB_ReLoad, after the active layout is assigned.
        appclass.frmActiveLayoutBase.Button_DBChange.Enabled = wbool
        appclass.frmActiveLayoutBase.ContextStrip_Format.Enabled = wbool
        appclass.frmActiveLayoutBase.ContextStrip_Layout_Format.Enabled = wbool
    End Sub
End Class
