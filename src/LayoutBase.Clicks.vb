' Event handlers for the layout form's toolbar and its two context menus, each passing a click on
' to a layout or format routine on this form or on the add-in object held in appclass. The form
' works with three list views whose names end in a digit: 1 for the column area, 2 for rows and 3
' for totals. Handlers read that digit from the active list view's name and pass it on, either as
' is or turned into a negative format code. Toggle items flip a flag on the current document, set
' the menu check to match, then refresh the property grid and the list view colours. Built-in
' Excel format dialogs are wrapped in a start call and an end call on the current document.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports ImageComboBoxControl

Partial Public Class LayoutBase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the controls first, then stores the add-in object, so appclass is already set when
    ''' INIT runs and when any handler below uses it.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)

        InitializeComponent()

        appclass = app
        'リファレンスの更新    
        INIT()

    End Sub

    '■フォーム作成時の処理
    Private Sub LayoutBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ダブルバッファの設定
        '※下記①,②でコントロールの表示中の更新を抑止する
        '①
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        '②
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

    End Sub

#Region " LayoutToolBar "

#Region "ツールボタン"

    Private Sub Button_DBChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_DBChange.Click
        ' The Using block disposes the dialog once ShowDialog returns; the dialog result is not
        ' inspected here.
        Using dlg As New TableSelectDialog(appclass, False, True)
            dlg.ShowDialog()
        End Using
    End Sub

    Private Sub Button_Filter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Filter.Click
        appclass.cmdutil.Filterlist()
    End Sub

    Private Sub Button_Details_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Details.Click
        ' Passes a fixed 1 to DetailsModeChange; the button takes no other input.
        DetailsModeChange(1)
    End Sub

    Private Sub Button_Rotation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Rotation.Click
        Rotation()
    End Sub

    ''' <summary>
    ''' Cache clearing happens in appclass.cmdutil; this form only forwards the click.
    ''' </summary>
    Private Sub Button_CacheClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_CacheClear.Click
        appclass.cmdutil.CacheClear()
    End Sub

#End Region

#End Region

#Region " コンテキストメニュー "

    Private Sub ContextStrip_Layout_del_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_Del.Click
        ' Acts on whichever list view is currently active rather than on a fixed one.
        ListViewItemDELAll(ActiveLv)
    End Sub

    '移動 列
    Private Sub Context1_ColMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_ColMove.Click
        ' The second argument is the target area: ListView1 is the column area, ListView2 the row
        ' area, ListView3 the total area, and ActiveLv is the source.
        ListViewItemMove(ActiveLv, ListView1)
    End Sub

    '移動 行
    Private Sub Context1_RowMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_RowMove.Click
        ListViewItemMove(ActiveLv, ListView2)
    End Sub

    '移動 集計
    Private Sub Context1_TotalMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_TotalMove.Click
        ListViewItemMove(ActiveLv, ListView3)
    End Sub

    '上へ
    Private Sub Context1_UpMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_UpMove.Click
        ' Direction codes: 0 moves the item up one place and 1 moves it down one.
        ListViewItemUpDown(ActiveLv, 0)
    End Sub

    '下へ
    Private Sub Context1_DownMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_DownMove.Click
        ListViewItemUpDown(ActiveLv, 1)
    End Sub

    '一番上
    Private Sub Context1_TopMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_TopMove.Click
        ' Same codes as the up/down pair: 0 sends the item to the top and 1 to the bottom.
        ListViewItemTopBottom(ActiveLv, 0)
    End Sub

    '一番下へ
    Private Sub Context1_BottomMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_BottomMove.Click
        ListViewItemTopBottom(ActiveLv, 1)
    End Sub

    '書式複写 見栄え
    Private Sub Context1_FormatDisplay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_Format_Display.Click
        ' Without a selected item there is nothing to copy from, so the handler quietly does
        ' nothing.
        If ActiveLvi Is Nothing Then
            Exit Sub
        End If

        ' The area number is the last character of the owning list view's name. For example, an
        ' item at index 4 in ListView2 gives row 2 and no 4, so FormatDisplay(2, 4) runs. Only one
        ' character is read, and CInt throws if it is not a digit.
        Dim row As Integer = CInt(Microsoft.VisualBasic.Right(ActiveLvi.ListView.Name, 1))
        Dim no As Integer = ActiveLvi.Index

        FormatDisplay(row, no)
    End Sub

    '書式複写 配置
    Private Sub Context1_FormatArrangement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_Format_Arrangment.Click
        If ActiveLvi Is Nothing Then
            Exit Sub
        End If

        ' Same area number and item index as the display copy above; only the format routine
        ' called differs.
        Dim row As Integer = CInt(Microsoft.VisualBasic.Right(ActiveLvi.ListView.Name, 1))
        Dim no As Integer = ActiveLvi.Index

        FormatArrangement(row, no)
    End Sub

    '書式複写 フォント
    Private Sub Context1_FormatFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_Format_Font.Click
        If ActiveLvi Is Nothing Then
            Exit Sub
        End If

        ' Same area number and index pair, passed to the font routine.
        Dim row As Integer = CInt(Microsoft.VisualBasic.Right(ActiveLvi.ListView.Name, 1))
        Dim no As Integer = ActiveLvi.Index

        FormatFont(row, no)
    End Sub

    '書式複写 罫線
    Private Sub Context1_FormatLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_Format_Line.Click
        If ActiveLvi Is Nothing Then
            Exit Sub
        End If

        ' Same pair again, passed to the border routine.
        Dim row As Integer = CInt(Microsoft.VisualBasic.Right(ActiveLvi.ListView.Name, 1))
        Dim no As Integer = ActiveLvi.Index

        FormatLine(row, no)
    End Sub

    '書式複写 網掛け1
    Private Sub Context1_FormatPattern1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_Format_Pattern1.Click
        If ActiveLvi Is Nothing Then
            Exit Sub
        End If

        ' Same pair, passed to the first shading routine.
        Dim row As Integer = CInt(Microsoft.VisualBasic.Right(ActiveLvi.ListView.Name, 1))
        Dim no As Integer = ActiveLvi.Index

        FormatPattern1(row, no)
    End Sub


    '書式複写 網掛け2
    Private Sub Context1_FormatPattern2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_Format_Pattern2.Click
        If ActiveLvi Is Nothing Then
            Exit Sub
        End If

        ' Same pair, passed to the second shading routine.
        Dim row As Integer = CInt(Microsoft.VisualBasic.Right(ActiveLvi.ListView.Name, 1))
        Dim no As Integer = ActiveLvi.Index

        FormatPattern2(row, no)
    End Sub

    '書式複写 列幅
    Private Sub Context1_FormatWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_Format_Width.Click
        If ActiveLvi Is Nothing Then
            Exit Sub
        End If

        ' Same pair, passed to the column width routine.
        Dim row As Integer = CInt(Microsoft.VisualBasic.Right(ActiveLvi.ListView.Name, 1))
        Dim no As Integer = ActiveLvi.Index

        FormatWidth(row, no)
    End Sub

    Private Sub ContextStrip_Layout_WebFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_WebFormat.Click
        If ActiveLvi Is Nothing Then
            Exit Sub
        End If

        Dim row As Integer = CInt(Microsoft.VisualBasic.Right(ActiveLvi.ListView.Name, 1))
        Dim no As Integer = ActiveLvi.Index

        ' Unlike the format copies above, this one is handled by appclass.cmdutil, with the same
        ' area number and index pair.
        appclass.cmdutil.WebFormat(row, no)

    End Sub

    Private Sub ContextStrip_Layout_Master_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_Master.Click
        ' Master reference and display rank work on the active list view as a whole, not on its
        ' selected item.
        MasterReference(ActiveLv)
    End Sub

    Private Sub ContextStrip_Layout_Datadisplayrank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_Datadisplayrank.Click
        DataDisplayRank(ActiveLv)
    End Sub

    Private Sub Context1_Property_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Layout_Property.Click
        ' Opens the property dialog only while appclass holds no instance of it, so a click while
        ' it is already open does nothing.
        If appclass.frmPropertyDialog Is Nothing Then
            appclass.frmUtility.PropertyDialogShow()
        End If
    End Sub

#End Region

#Region " コンテキストメニュー 書式 "

    '基本書式
    Private Sub Context2_FormatDev_Basic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_Dev_Basic.Click
        ' The check mark is set from the new value rather than toggled on its own, so it always
        ' ends up matching the document flag.
        If appclass.cNowDoc.GetBaseEdit Then
            ContextStrip_Format_Dev_Basic.Checked = False
            appclass.cNowDoc.SetBaseEdit(False)
        Else
            ContextStrip_Format_Dev_Basic.Checked = True
            appclass.cNowDoc.SetBaseEdit(True)
        End If
        ' Refreshes the property grid so the definition view shows the changed flag.
        appclass.frmUtility.PropertyGridRefresh_Definition()
    End Sub

    '条件①～③サイン
    Private Sub Context2_FormatDev_Pakage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_Dev_Pakage.Click
        ' Picks which area flag to flip from the active list view's trailing digit: 1 flips the
        ' JSyoshikiAll pair, 2 the CSyoshikiAll pair and 3 the SSyoshikiAll pair. Any other digit
        ' flips nothing, but the recolouring below still runs.
        Dim row As Integer = CInt(Microsoft.VisualBasic.Right(ActiveLv.Name, 1))
        Select Case row
            Case 1
                If appclass.cNowDoc.GetJSyoshikiAll Then
                    ContextStrip_Format_Dev_Pakage.Checked = False
                    appclass.cNowDoc.SetJSyoshikiAll(False)
                Else
                    ContextStrip_Format_Dev_Pakage.Checked = True
                    appclass.cNowDoc.SetJSyoshikiAll(True)
                End If
            Case 2
                If appclass.cNowDoc.GetCSyoshikiAll Then
                    ContextStrip_Format_Dev_Pakage.Checked = False
                    appclass.cNowDoc.SetCSyoshikiAll(False)
                Else
                    ContextStrip_Format_Dev_Pakage.Checked = True
                    appclass.cNowDoc.SetCSyoshikiAll(True)
                End If
            Case 3
                If appclass.cNowDoc.GetSSyoshikiAll Then
                    ContextStrip_Format_Dev_Pakage.Checked = False
                    appclass.cNowDoc.SetSSyoshikiAll(False)
                Else
                    ContextStrip_Format_Dev_Pakage.Checked = True
                    appclass.cNowDoc.SetSSyoshikiAll(True)
                End If

        End Select

        ' Recolours only the area whose flag was just flipped.
        ListviewColorChanged(row)
        appclass.frmUtility.PropertyGridRefresh_Definition()
    End Sub

    '集計行書式
    Private Sub Context2_FormatDev_SumTotal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_Dev_SumTotal.Click
        ' The summary row flag affects the column and row areas, so list views 1 and 2 are
        ' recoloured and list view 3 is left as is.
        If appclass.cNowDoc.GetGSyoshiki Then
            ContextStrip_Format_Dev_SumTotal.Checked = False
            appclass.cNowDoc.SetGSyoshiki(False)
        Else
            ContextStrip_Format_Dev_SumTotal.Checked = True
            appclass.cNowDoc.SetGSyoshiki(True)
        End If

        ListviewColorChanged(1)
        ListviewColorChanged(2)
        appclass.frmUtility.PropertyGridRefresh_Definition()
    End Sub

    '書式複写 見栄え
    Private Sub Context2_Pakage_Display_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_ColPakage_Display.Click, ContextStrip_Format_RowPakage_Display.Click, ContextStrip_Format_TotalPakage_Display.Click

        ' The column, row and total menus share this handler. The area comes from ActiveLv via
        ' GetSyoShikiPara, not from which menu item was clicked.
        Dim in_para As Integer = GetSyoShikiPara()
        SetFormatPackageDisplay(in_para)
    End Sub

    '書式複写 配置位置
    Private Sub Context2_Pakage_Arrangement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_ColPakage_Arrangment.Click, ContextStrip_Format_RowPakage_Arrangment.Click, ContextStrip_Format_TotalPakage_Arrangment.Click

        ' Same area code lookup as the display copy, used for arrangement.
        Dim in_para As Integer = GetSyoShikiPara()
        SetFormatPackageArrangement(in_para)
    End Sub

    '書式複写  フォント
    Private Sub Context2_Pakage_Font_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_ColPakage_Font.Click, ContextStrip_Format_RowPakage_Font.Click, ContextStrip_Format_TotalPakage_Font.Click

        ' Same area code lookup, used for fonts.
        Dim in_para As Integer = GetSyoShikiPara()
        SetFormatPackageFont(in_para)
    End Sub

    '書式複写  罫線
    Private Sub Context2_Pakage_Line_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_ColPakage_Line.Click, ContextStrip_Format_RowPakage_Line.Click, ContextStrip_Format_TotalPakage_Line.Click

        ' Same area code lookup, used for borders.
        Dim in_para As Integer = GetSyoShikiPara()
        SetFormatPackageLine(in_para)
    End Sub

    '書式複写  網掛け1
    Private Sub Context2_Pakage_Pattern1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_ColPakage_Pattern1.Click, ContextStrip_Format_RowPakage_Pattern1.Click, ContextStrip_Format_TotalPakage_Pattern1.Click

        Dim in_para As Integer = GetSyoShikiPara()
        SetFormatPackagePattern1(in_para)

        ' Shading changes the list view colours, so the code is mapped back to its area: -1 to 1,
        ' -5 to 2 and -2 to 3. A code of 0 from an unexpected name recolours nothing.
        Select Case in_para
            Case -1
                ListviewColorChanged(1)
            Case -5
                ListviewColorChanged(2)
            Case -2
                ListviewColorChanged(3)
        End Select


    End Sub

    '書式複写 網掛け2
    Private Sub Context2_Pakage_Pattern2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_ColPakage_Pattern2.Click, ContextStrip_Format_RowPakage_Pattern2.Click, ContextStrip_Format_TotalPakage_Pattern2.Click

        Dim in_para As Integer = GetSyoShikiPara()
        SetFormatPackagePattern2(in_para)

        ' Same reverse mapping as the first shading handler.
        Select Case in_para
            Case -1
                ListviewColorChanged(1)
            Case -5
                ListviewColorChanged(2)
            Case -2
                ListviewColorChanged(3)
        End Select

    End Sub

    '書式複写 列幅
    Private Sub Context2_Pakage_Width_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_ColPakage_Width.Click, ContextStrip_Format_RowPakage_Width.Click, ContextStrip_Format_TotalPakage_Width.Click

        Dim in_para As Integer = GetSyoShikiPara()
        ' Same area code lookup, used for column width.
        SetFormatPackageWidth(in_para)
    End Sub

#Region " 集計行 "

    '書式複写 見栄え
    Private Sub Context_SumTotal_Display_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_SumTotal_Display.Click

        ' Code -4 selects the summary row format. It is fixed and separate from the -1, -5 and -2
        ' area codes, so no list view lookup is needed.
        SetFormatPackageDisplay(-4)
    End Sub

    '書式複写 配置位置
    Private Sub Context_SumTotal_Arrangement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_SumTotal_Arrangment.Click

        SetFormatPackageArrangement(-4)
    End Sub

    '書式複写 フォント
    Private Sub Context_SumTotal_Font_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_SumTotal_Font.Click

        SetFormatPackageFont(-4)
    End Sub

    '書式複写 罫線
    Private Sub Context_SumTotal_Line_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_SumTotal_Line.Click

        SetFormatPackageLine(-4)
    End Sub


    '書式複写 網掛け2
    Private Sub Context_SumTotal_Pattern2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_SumTotal_Pattern2.Click

        SetFormatPackagePattern2(-4)
        ' Recolours through appclass.frmActiveLayoutBase, the form the add-in holds as active,
        ' rather than calling this instance directly.
        appclass.frmActiveLayoutBase.ListviewColorChanged(1)
        appclass.frmActiveLayoutBase.ListviewColorChanged(2)
    End Sub

    '書式複写 列幅
    Private Sub Context_SumTotal_Width_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_SumTotal_Width.Click

        ' Same fixed summary row code, used for column width.
        SetFormatPackageWidth(-4)
    End Sub

#End Region

#Region " GRAND TOTAL "

    '書式複写 見栄え
    Private Sub Context_GSumTotal_Display_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_GSumTotal_Display.Click

        ' Code -3 selects the grand total format; these handlers mirror the summary row ones,
        ' using that code.
        SetFormatPackageDisplay(-3)
    End Sub

    '書式複写 配置位置
    Private Sub Context_GSumTotal_Arrangement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_GSumTotal_Arrangment.Click

        SetFormatPackageArrangement(-3)
    End Sub

    '書式複写 フォント
    Private Sub Context_GSumTotal_Font_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_GSumTotal_Font.Click

        SetFormatPackageFont(-3)
    End Sub

    '書式複写 罫線
    Private Sub Context_GSumTotal_Line_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_GSumTotal_Line.Click

        SetFormatPackageLine(-3)
    End Sub

    '書式複写 網掛け2
    Private Sub Context2_GSumTotal_Pattern2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_GSumTotal_Pattern2.Click

        SetFormatPackagePattern2(-3)
        ' As in the summary row case, list views 1 and 2 are recoloured through the form held as
        ' active by appclass.
        appclass.frmActiveLayoutBase.ListviewColorChanged(1)
        appclass.frmActiveLayoutBase.ListviewColorChanged(2)
    End Sub

    '書式複写 列幅
    Private Sub Context2_GSumTotal_Width_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip_Format_GSumTotal_Width.Click

        SetFormatPackageWidth(-3)
    End Sub

#End Region

#Region " 条件記号のパラメータを（列，行）からHeaderDefinitionParaに変換 "
    ''' <summary>
    ''' Turns the active list view's trailing digit into a format code: 1 (columns) gives -1, 2
    ''' (rows) gives -5, 3 (totals) gives -2, and anything else leaves 0. The local named length
    ''' holds that digit, not a length.
    ''' </summary>
    Private Function GetSyoShikiPara() As Integer
        Dim para As Integer = 0

        Dim length As Integer = CInt(Microsoft.VisualBasic.Right(ActiveLv.Name, 1))
        Select Case length
            Case 1
                para = -1
            Case 2
                para = -5
            Case 3
                para = -2
        End Select

        Return para
    End Function
#End Region

    '書式複写layoutbase用
    Private Sub SetFormatPackageDisplay(ByVal para As Integer)

        ' If CellInputEditCheck(1) returns False, the method leaves before the start call, so the
        ' start and end calls are never left unpaired.
        If appclass.cSub.CellInputEditCheck(1) = False Then
            Exit Sub
        End If

        ' The start and end calls take the same code, the same 0 and the same range string, and
        ' wrap Excel's built-in number format dialog. The dialog's Boolean result is ignored, so
        ' the end call runs whether the user confirms or cancels.
        appclass.cNowDoc.SyoShikiStart1(para, 0, "$A1:$B2")
        appclass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogFormatNumber).Show()
        appclass.cNowDoc.SyoShikiEnd1(para, 0, "$A1:$B2")

    End Sub

#End Region


End Class
