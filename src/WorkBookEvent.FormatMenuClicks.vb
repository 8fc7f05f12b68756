' Handles clicks on Office command bar buttons for cell formatting and for properties of a
' tabulated result. Formatting handlers settle a pair of integer parameters, call a start method
' on DocClass, show one of Excel's built-in dialogs, call the matching end method, and set
' AppClass.cSub.OutPara1 to 4 when the user confirms. Property handlers change a DocClass setting
' and set OutPara1 to 8 or 9, several of them only when the stored value really changes.
' AppClass.cSub is the state all handlers share: its InpPara fields feed the parameters, and its
' OutPara fields carry results out of dialogs and handlers.
Imports System.Windows.Forms

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports System

Partial Public Class WorkBookEvent
    Implements IDisposable


#Region "メンバー定義"
    '-----------------------------------------------------------------------
    'メンバー定義
    '-----------------------------------------------------------------------

    '-----------------------------------------------------------------------
    '変数
    '-----------------------------------------------------------------------
#End Region

#Region "イベント処理：共通処理"
    '-----------------------------------------------------------------------
    'イベント処理：共通処理
    '-----------------------------------------------------------------------

#Region "書式設定　境界線"
    '-----------------------------------------------------------------------
    ' 書式設定　境界線
    '-----------------------------------------------------------------------
    Private Sub FormatSet4_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSet4.Click
        ' The parameters are held in locals, so the overrides below stay inside this handler and
        ' never write back into AppClass.cSub.InpPara1 or InpPara2.
        Dim inpPara1 As Integer
        Dim inpPara2 As Integer

        ' The defaults come from whatever cSub holds at click time, so the outcome depends on
        ' which code last wrote InpPara1 and InpPara2.
        inpPara1 = AppClass.cSub.InpPara1
        inpPara2 = AppClass.cSub.InpPara2
        ' The three checks are separate Ifs, not an ElseIf chain, so if more than one matched, the
        ' last match would win. If none match, the cSub values stay. For example, when SEvent
        ' equals the text returned for "PMENU_064", the pair becomes -5 and 0.
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_047")) = True Then
            inpPara1 = -1
            inpPara2 = 0
        End If
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_064")) = True Then
            inpPara1 = -5
            inpPara2 = 0
        End If
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_048")) = True Then
            inpPara1 = -2
            inpPara2 = 0
        End If

        ' CellInputEditCheck(1) gates the whole step. When it returns False, no start or end call
        ' happens, no dialog appears and OutPara1 keeps its earlier value.
        If AppClass.cSub.CellInputEditCheck(1) = True Then
			' The start call runs before the dialog opens. The end call below then runs whether
			' the user confirms or cancels, so the two calls always come in pairs with the same
			' arguments.
			DocClass.SyoShikiStart1(inpPara1, inpPara2, "$A1:$B2")
            ' Excel's Dialog.Show returns True when the user confirms and False on cancel.
            ' OutPara1 is set only on confirmation; a cancel leaves the previous value in place.
            If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogBorder).Show() = True Then
                AppClass.cSub.OutPara1 = 4
            End If
			DocClass.SyoShikiEnd1(inpPara1, inpPara2, "$A1:$B2")
        End If
    End Sub
#End Region

#Region "書式設定　パターン"
    '-----------------------------------------------------------------------
    ' 書式設定  -- パターン
    '-----------------------------------------------------------------------
    Private Sub FormatSet5_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSet5.Click

        Dim inpPara1 As Integer
        Dim inpPara2 As Integer

        ' The same parameter selection as FormatSet4_Click. Only the dialog differs, which here is
        ' the Patterns dialog.
        inpPara1 = AppClass.cSub.InpPara1
        inpPara2 = AppClass.cSub.InpPara2
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_047")) = True Then
            inpPara1 = -1
            inpPara2 = 0
        End If
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_064")) = True Then
            inpPara1 = -5
            inpPara2 = 0
        End If
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_048")) = True Then
            inpPara1 = -2
            inpPara2 = 0
        End If

        ' This is gated by CellInputEditCheck(1) exactly as in FormatSet4_Click, and on failure
        ' nothing below runs.
        If AppClass.cSub.CellInputEditCheck(1) = True Then
			DocClass.SyoShikiStart1(inpPara1, inpPara2, "$A1:$B2")
            If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogPatterns).Show() = True Then
                AppClass.cSub.OutPara1 = 4
            End If
			DocClass.SyoShikiEnd1(inpPara1, inpPara2, "$A1:$B2")
        End If
    End Sub
#End Region

#Region "書式設定　パターン"
    '-----------------------------------------------------------------------
    ' 書式設定  -- パターン
    '-----------------------------------------------------------------------
    Private Sub FormatSet6_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSet6.Click

        Dim inpPara1 As Integer
        Dim inpPara2 As Integer

        ' The same selection of parameters again, with locals that never reach cSub.
        inpPara1 = AppClass.cSub.InpPara1
        inpPara2 = AppClass.cSub.InpPara2
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_047")) = True Then
            inpPara1 = -1
            inpPara2 = 0
        End If
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_064")) = True Then
            inpPara1 = -5
            inpPara2 = 0
        End If
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_048")) = True Then
            inpPara1 = -2
            inpPara2 = 0
        End If

		' Unlike FormatSet5_Click, this handler has no CellInputEditCheck gate and brackets the
		' dialog with ItemPatternStart1 and ItemPatternEnd1 instead of SyoShikiStart1 and
		' SyoShikiEnd1. The Patterns dialog therefore opens on every click.
		DocClass.ItemPatternStart1(inpPara1, inpPara2, "$A1:$B2")
        If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogPatterns).Show() = True Then
            AppClass.cSub.OutPara1 = 4
        End If
		DocClass.ItemPatternEnd1(inpPara1, inpPara2, "$A1:$B2")
    End Sub
#End Region

#Region "書式設定　幅と高さ"
    '-----------------------------------------------------------------------
    ' 書式設定　幅と高さ
    '-----------------------------------------------------------------------
    Private Sub FormatSet7_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSet7.Click

        ' The chosen values go straight into cSub.InpPara1 and InpPara2, not into locals, because
        ' CellWidthDialog is given only AppClass. Unlike the other handlers, this write persists
        ' after the handler returns.
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_047")) = True Then
            AppClass.cSub.InpPara1 = -1
            AppClass.cSub.InpPara2 = 0
        End If
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_064")) = True Then
            AppClass.cSub.InpPara1 = -5
            AppClass.cSub.InpPara2 = 0
        End If
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_048")) = True Then
            AppClass.cSub.InpPara1 = -2
            AppClass.cSub.InpPara2 = 0
        End If
        ' ShowDialog blocks until the form closes, and Using disposes the form once it does. Only
        ' after that is OutPara3 read.
        Using cellWidth As New CellWidthDialog(AppClass)
            cellWidth.ShowDialog()
        End Using
        ' Only an OutPara3 of exactly 1 sets OutPara1 to 4. Any other value leaves OutPara1
        ' untouched.
        If AppClass.cSub.OutPara3 = 1 Then
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub
#End Region

#Region "プロパティ設定　集計結果レイアウト（上下）"
    '-----------------------------------------------------------------------
    ' プロパティ設定　集計結果レイアウト（上下）
    '-----------------------------------------------------------------------
    Private Sub Proper61_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper61.Click
		' The layout is set to 0 and OutPara1 to 8 unconditionally, even when the layout already
		' had that value. Proper62_Click does the same with 1.
		DocClass.SetSyuukeiLayout(0)
        AppClass.cSub.OutPara1 = 8
    End Sub
#End Region

#Region "プロパティ設定　集計結果レイアウト（左右）"
    '-----------------------------------------------------------------------
    ' プロパティ設定　集計結果レイアウト（左右）
    '-----------------------------------------------------------------------
    Private Sub Proper62_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper62.Click
		DocClass.SetSyuukeiLayout(1)
        AppClass.cSub.OutPara1 = 8
    End Sub
#End Region

#Region "プロパティ設定　集計結果情報配置方向"
    '-----------------------------------------------------------------------
    ' プロパティ設定  -- 情報配置方向
    '-----------------------------------------------------------------------
    Private Sub Proper71_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper71.Click
		Dim temp_LineNo As Integer
		Dim temp_RowNo As Integer

		' The row and column counts are captured before the dialog so they can be compared after
		' it closes.
		temp_LineNo = DocClass.GetSyuukeiGyoSuu()
		temp_RowNo = DocClass.GetSyuukeiRetuSuu()

        Using totalArrangement As New TotalArrangementDirectionDialog(AppClass) With {.StartPosition = FormStartPosition.CenterScreen}
            totalArrangement.ShowDialog()
        End Using
        '変化があった場合のみ再表示
        If ((temp_LineNo = DocClass.GetSyuukeiGyoSuu()) = False) Or _
            ((temp_RowNo = DocClass.GetSyuukeiRetuSuu()) = False) Then
            AppClass.cSub.OutPara1 = 8
        End If
    End Sub
#End Region

#Region "書式設定　表示形式　総計"
    '-----------------------------------------------------------------------
    ' 書式設定　表示形式　総計
    '-----------------------------------------------------------------------
    Private Sub FormatSetGT1_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSetGT1.Click

        ' The GT handlers use the fixed pair -3 and 0 and ignore cSub.InpPara1, InpPara2 and
        ' SEvent. Otherwise the gate and the start, dialog and end order match FormatSet4_Click.
        If AppClass.cSub.CellInputEditCheck(1) = True Then
            Call DocClass.SyoShikiStart1(-3, 0, "$A1:$B2")
            If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogFormatNumber).Show() = True Then
                AppClass.cSub.OutPara1 = 4
            End If
			DocClass.SyoShikiEnd1(-3, 0, "$A1:$B2")
        End If
    End Sub
#End Region

#Region "書式設定　配置　総計"
    '-----------------------------------------------------------------------
    ' 書式設定  -- 配置総計
    '-----------------------------------------------------------------------
    Private Sub FormatSetGT2_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSetGT2.Click

        ' Same pattern with -3 and 0, using the Alignment dialog.
        If AppClass.cSub.CellInputEditCheck(1) = True Then
            Call DocClass.SyoShikiStart1(-3, 0, "$A1:$B2")
            If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogAlignment).Show() = True Then
                AppClass.cSub.OutPara1 = 4
            End If
			DocClass.SyoShikiEnd1(-3, 0, "$A1:$B2")
        End If
    End Sub
#End Region

#Region "書式設定　フォント　総計"
    '-----------------------------------------------------------------------
    ' 書式設定  -- フォント
    '-----------------------------------------------------------------------
    Private Sub FormatSetGT3_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSetGT3.Click

        ' Same pattern with -3 and 0, using the FontProperties dialog.
        If AppClass.cSub.CellInputEditCheck(1) = True Then
            Call DocClass.SyoShikiStart1(-3, 0, "$A1:$B2")
            If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogFontProperties).Show() = True Then
                AppClass.cSub.OutPara1 = 4
            End If
			DocClass.SyoShikiEnd1(-3, 0, "$A1:$B2")
        End If
    End Sub
#End Region

#Region "書式設定　境界線　総計"
    '-----------------------------------------------------------------------
    ' 書式設定　境界線
    '-----------------------------------------------------------------------
    Private Sub FormatSetGT4_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles FormatSetGT4.Click

        ' Same pattern with -3 and 0, using the Border dialog.
        If AppClass.cSub.CellInputEditCheck(1) = True Then
            Call DocClass.SyoShikiStart1(-3, 0, "$A1:$B2")
            If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogBorder).Show() = True Then
                AppClass.cSub.OutPara1 = 4
            End If
			DocClass.SyoShikiEnd1(-3, 0, "$A1:$B2")
        End If
    End Sub
#End Region

#Region "書式設定　パターン　総計"
    '-----------------------------------------------------------------------
    ' 書式設定　パターン
    '-----------------------------------------------------------------------
    Private Sub FormatSetGT5_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSetGT5.Click

        If AppClass.cSub.CellInputEditCheck(1) = True Then
            Call DocClass.SyoShikiStart1(-3, 0, "$A1:$B2")
            ' Show is used without parentheses and without "= True". Its Boolean result drives the
            ' If directly, so the behavior matches the other handlers.
            If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogPatterns).Show Then
                AppClass.cSub.OutPara1 = 4
            End If
			DocClass.SyoShikiEnd1(-3, 0, "$A1:$B2")
        End If
    End Sub
#End Region

#Region "書式設定　行幅と高さ"
    '-----------------------------------------------------------------------
    ' 書式設定　幅（列幅と高さ）
    '-----------------------------------------------------------------------
    Private Sub FormatSetGT7_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSetGT7.Click

        ' The fixed pair -3 and 0 is written into cSub before CellWidthDialog opens, and it stays
        ' there after this handler returns.
        AppClass.cSub.InpPara1 = -3
        AppClass.cSub.InpPara2 = 0
        Using cellWidth As New CellWidthDialog(AppClass)
            cellWidth.ShowDialog()
        End Using
        If AppClass.cSub.OutPara3 = 1 Then
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub
#End Region

#Region "書式設定　表示形式　合計"
    '-----------------------------------------------------------------------
    ' 書式設定　表示形式　合計
    '-----------------------------------------------------------------------
    Private Sub FormatSetT1_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSetT1.Click

        ' The T handlers use the fixed pair -4 and 0. Otherwise they follow the same gate and the
        ' same start, dialog and end order as the GT handlers.
        If AppClass.cSub.CellInputEditCheck(1) = True Then
            Call DocClass.SyoShikiStart1(-4, 0, "$A1:$B2")
            If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogFormatNumber).Show() = True Then
                AppClass.cSub.OutPara1 = 4
            End If
			DocClass.SyoShikiEnd1(-4, 0, "$A1:$B2")
        End If
    End Sub
#End Region

#Region "書式設定　配置　合計"
    '-----------------------------------------------------------------------
    ' 書式設定  -- 配置合計
    '-----------------------------------------------------------------------
    Private Sub FormatSetT2_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSetT2.Click

        ' Same pattern with -4 and 0, using the Alignment dialog.
        If AppClass.cSub.CellInputEditCheck(1) = True Then
            Call DocClass.SyoShikiStart1(-4, 0, "$A1:$B2")
            If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogAlignment).Show() = True Then
                AppClass.cSub.OutPara1 = 4
            End If
			DocClass.SyoShikiEnd1(-4, 0, "$A1:$B2")
        End If
    End Sub
#End Region

#Region "書式設定　フォント　合計"
    '-----------------------------------------------------------------------
    ' 書式設定  -- フォント
    '-----------------------------------------------------------------------
    Private Sub FormatSetT3_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSetT3.Click

        ' Same pattern with -4 and 0, using the FontProperties dialog.
        If AppClass.cSub.CellInputEditCheck(1) = True Then
            Call DocClass.SyoShikiStart1(-4, 0, "$A1:$B2")
            If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogFontProperties).Show() = True Then
                AppClass.cSub.OutPara1 = 4
            End If
			DocClass.SyoShikiEnd1(-4, 0, "$A1:$B2")
        End If
    End Sub
#End Region

#Region "書式設定　境界線　合計"
    '-----------------------------------------------------------------------
    ' 書式設定　境界線
    '-----------------------------------------------------------------------
    Private Sub FormatSetT4_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles FormatSetT4.Click

        ' Same pattern with -4 and 0, using the Border dialog.
        If AppClass.cSub.CellInputEditCheck(1) = True Then
            Call DocClass.SyoShikiStart1(-4, 0, "$A1:$B2")
            If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogBorder).Show() = True Then
                AppClass.cSub.OutPara1 = 4
            End If
			DocClass.SyoShikiEnd1(-4, 0, "$A1:$B2")
        End If
    End Sub
#End Region

#Region "書式設定　パターン　合計"
    '-----------------------------------------------------------------------
    ' 書式設定　パターン
    '-----------------------------------------------------------------------
    Private Sub FormatSetT5_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSetT5.Click

        ' Same pattern with -4 and 0. Show is tested without "= True", which gives the same
        ' result.
        If AppClass.cSub.CellInputEditCheck(1) = True Then
            Call DocClass.SyoShikiStart1(-4, 0, "$A1:$B2")
            If AppClass.ThisApplication.Dialogs(XlBuiltInDialog.xlDialogPatterns).Show Then
                AppClass.cSub.OutPara1 = 4
            End If
			DocClass.SyoShikiEnd1(-4, 0, "$A1:$B2")
        End If
    End Sub
#End Region


#Region "書式設定　行幅と高さ"
    '-----------------------------------------------------------------------
    ' 書式設定　幅（列幅と高さ）
    '-----------------------------------------------------------------------
    Private Sub FormatSetT7_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles FormatSetT7.Click

        ' The fixed pair -4 and 0 is written into cSub for CellWidthDialog and persists
        ' afterwards. OutPara3 is then checked exactly as in FormatSetGT7_Click.
        AppClass.cSub.InpPara1 = -4
        AppClass.cSub.InpPara2 = 0
        Using cellWidth As New CellWidthDialog(AppClass)
            cellWidth.ShowDialog()
        End Using
        If AppClass.cSub.OutPara3 = 1 Then
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub
#End Region

#Region "プロパティ設定　小数点以下の桁数"
    '-----------------------------------------------------------------------
    ' プロパティ設定　小数点以下の桁数
    '-----------------------------------------------------------------------
    Private Sub Proper81_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper81.Click
        ' OutPara1 is set to 8 only when the stored id differs from 1. Clicking the item that is
        ' already selected changes nothing.
        If DocClass.GetSyoShikiKetaId <> 1 Then
            DocClass.SetSyoShikiKetaId(1)
            AppClass.cSub.OutPara1 = 8
        End If
    End Sub

    Private Sub Proper82_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper82.Click
        ' The same change-only rule as Proper81_Click, with id 2.
        If DocClass.GetSyoShikiKetaId <> 2 Then
            DocClass.SetSyoShikiKetaId(2)
            AppClass.cSub.OutPara1 = 8
        End If
    End Sub

    Private Sub Proper83_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper83.Click
        ' The same change-only rule, with id 3.
        If DocClass.GetSyoShikiKetaId <> 3 Then
            DocClass.SetSyoShikiKetaId(3)
            AppClass.cSub.OutPara1 = 8
        End If
    End Sub
    Private Sub Proper84_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper84.Click
        ' The same change-only rule, with id 4.
        If DocClass.GetSyoShikiKetaId <> 4 Then
            DocClass.SetSyoShikiKetaId(4)
            AppClass.cSub.OutPara1 = 8
        End If
    End Sub
    Private Sub Proper85_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper85.Click
        ' The same change-only rule, with id 5.
        If DocClass.GetSyoShikiKetaId <> 5 Then
            DocClass.SetSyoShikiKetaId(5)
            AppClass.cSub.OutPara1 = 8
        End If
    End Sub
#End Region

#Region "プロパティ設定：条件書式"
    '-----------------------------------------------------------------------
    'プロパティ設定：条件書式
    '-----------------------------------------------------------------------
    '総計設定
    Private Sub Proper91_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper91.Click
        ' Proper91_Click and Proper92_Click form an on/off pair. Each writes the flag and sets
        ' OutPara1 to 9 only when the flag is currently the opposite value, so a repeated click
        ' does nothing.
        If DocClass.GetTotalDispSet = False Then
            Call DocClass.SetTotalDispSet(True)
            AppClass.cSub.OutPara1 = 9
        End If
    End Sub

    Private Sub Proper92_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper92.Click
        ' The mirror of Proper91_Click: this acts only when the flag is True.
        If DocClass.GetTotalDispSet = True Then
            Call DocClass.SetTotalDispSet(False)
            AppClass.cSub.OutPara1 = 9
        End If
    End Sub

    '条件書式設定
    Private Sub Proper93_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper93.Click
        ' Each of these handlers passes AppClass and DocClass together with a fixed integer, which
        ' here is 0. Proper94 to Proper96 pass 4, 3 and 6. None of them set OutPara1 here.
        Call ExcelApi.AddConditionFormatInfo(AppClass, DocClass, 0)
    End Sub
    Private Sub Proper94_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper94.Click
        Call ExcelApi.AddConditionFormatInfo(AppClass, DocClass, 4)
    End Sub
    Private Sub Proper95_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper95.Click
        Call ExcelApi.AddConditionFormatInfo(AppClass, DocClass, 3)
    End Sub
    Private Sub Proper96_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper96.Click
        Call ExcelApi.AddConditionFormatInfo(AppClass, DocClass, 6)
    End Sub
    Private Sub Proper97_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                ByRef CancelDefault As Boolean) Handles Proper97.Click
        ' InitConditionFormatInfo is called directly, and no OutPara field is set in this handler.
        Call DocClass.InitConditionFormatInfo()
    End Sub
#End Region

#End Region

End Class
