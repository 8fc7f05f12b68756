' Click handlers for the workbook's command-bar buttons. Each handler reads the selected target
' from AppClass.cSub.InpPara1 and InpPara2, and some also read DrCell or SEvent. It then reads or
' changes settings through DocClass and reports back by writing a numeric result code (1, 3, 4, 5,
' 7, 8 or 9) into AppClass.cSub.OutPara1, which is read from cSub after the click. Most setting
' handlers write their code only when a stored value actually changes. Handlers that open modal
' dialogs create the dialog, show it and dispose it in Finally, and several capture a value before
' the dialog so that a comparison afterwards decides whether to report. Format toggles refresh the
' property grid instead of writing a code.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Data.SqlClient
Imports PluginCli.Data

Partial Public Class WorkBookEvent
    Implements System.IDisposable

    '元に戻す
    Private Sub Del_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Del.Click
        ' Changes no document setting; the click is reported only through result code 1 in
        ' OutPara1.
        AppClass.cSub.OutPara1 = 1
    End Sub

    'プロパティ 共通 並び順序による表示列の変更 昇順
    Private Sub Proper1_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper1.Click
        ' The category-1 sort id of the item at (InpPara1, InpPara2) moves to 1 only from 0; any
        ' other current value, such as 2, is left as it is and no code 4 is reported.
        If DocClass.GetSortId(AppClass.cSub.InpPara1, 1, AppClass.cSub.InpPara2) = 0 Then
            DocClass.SetSortId(AppClass.cSub.InpPara1, 1, AppClass.cSub.InpPara2, 1)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'プロパティ 共通 並び順序による表示列の変更 降順
    Private Sub Proper21_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper21.Click
        ' Category 2 has five target values spread over Proper21, 22, 98/23, 99 and 100 (0 to 4).
        ' Each handler writes its value and reports code 4 only when the stored value differs, so
        ' a repeated click changes nothing.
        If DocClass.GetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2) <> 0 Then
            DocClass.SetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2, 0)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'プロパティ 共通 並び順序による表示列の変更 降順
    Private Sub Proper22_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper22.Click
        If DocClass.GetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2) <> 1 Then
            DocClass.SetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2, 1)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'プロパティ 共通 並び順序による表示列の変更 降順
    Private Sub Proper98_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper98.Click
        If DocClass.GetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2) <> 2 Then
            DocClass.SetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2, 2)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'プロパティ 共通 並び順序による表示列の変更 降順
    Private Sub Proper99_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper99.Click
        If DocClass.GetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2) <> 3 Then
            DocClass.SetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2, 3)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'プロパティ 共通 並び順序による表示列の変更 降順
    Private Sub Proper100_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper100.Click
        If DocClass.GetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2) <> 4 Then
            DocClass.SetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2, 4)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'プロパティ 共通 並び順序による表示列の変更 降順
    Private Sub Proper23_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper23.Click
        ' Writes the same category-2 value 2 as Proper98_Click, so either button leaves the
        ' document in the same state.
        If DocClass.GetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2) <> 2 Then
            DocClass.SetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2, 2)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'プロパティ 共通 小計　初期表示順序による表示列の変更
    Private Sub Proper51_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper51.Click
        ' InpPara1 = 1 selects the G setting; any other value, including 0 or 2, selects the R
        ' setting.
        If AppClass.cSub.InpPara1 = 1 Then
            ' The value only goes 0→1 here, and Proper52 only goes 1→0, so a stored value outside
            ' 0 and 1 is changed by neither handler.
            If DocClass.GetSyuukeiGSortCId1() = 0 Then
                DocClass.SetSyuukeiGSortCId1(1)
                AppClass.cSub.OutPara1 = 4
            End If
        Else
            If DocClass.GetSyuukeiRSortCId1() = 0 Then
                DocClass.SetSyuukeiRSortCId1(1)
                AppClass.cSub.OutPara1 = 4
            End If
        End If
    End Sub

    'プロパティ 共通 小計　初期表示順序による表示列の変更
    Private Sub Proper52_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper52.Click
        If AppClass.cSub.InpPara1 = 1 Then
            If DocClass.GetSyuukeiGSortCId1() = 1 Then
                DocClass.SetSyuukeiGSortCId1(0)
                AppClass.cSub.OutPara1 = 4
            End If
        Else
            If DocClass.GetSyuukeiRSortCId1() = 1 Then
                DocClass.SetSyuukeiRSortCId1(0)
                AppClass.cSub.OutPara1 = 4
            End If
        End If
    End Sub

    'プロパティ 共通 総計　初期表示順序による表示列の変更
    Private Sub Proper53_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper53.Click
        ' Reports code 4 only on the False→True change; Proper54_Click handles True→False.
        If DocClass.GetTotalDisp() = False Then
            DocClass.SetTotalDisp(True)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'プロパティ 共通 総計　初期表示順序による表示列の変更
    Private Sub Proper54_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper54.Click
        If DocClass.GetTotalDisp() = True Then
            DocClass.SetTotalDisp(False)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'プロパティ 共通 指標　初期表示順序による表示列の変更
    Private Sub Proper31_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper31.Click
        ' Categories 3 and 4 have two values in these handlers: Proper31/41 write 0 and
        ' Proper32/42 write 1, each only when the current value differs.
        If DocClass.GetSortId(AppClass.cSub.InpPara1, 3, AppClass.cSub.InpPara2) <> 0 Then
            DocClass.SetSortId(AppClass.cSub.InpPara1, 3, AppClass.cSub.InpPara2, 0)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'プロパティ 共通 指標　初期表示順序による表示列の変更
    Private Sub Proper32_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper32.Click
        If DocClass.GetSortId(AppClass.cSub.InpPara1, 3, AppClass.cSub.InpPara2) <> 1 Then
            DocClass.SetSortId(AppClass.cSub.InpPara1, 3, AppClass.cSub.InpPara2, 1)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'プロパティ 共通 指標　初期表示順序による表示列の変更
    Private Sub Proper41_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper41.Click
        If DocClass.GetSortId(AppClass.cSub.InpPara1, 4, AppClass.cSub.InpPara2) <> 0 Then
            DocClass.SetSortId(AppClass.cSub.InpPara1, 4, AppClass.cSub.InpPara2, 0)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'プロパティ 共通 指標　初期表示順序による表示列の変更
    Private Sub Proper42_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Proper42.Click
        If DocClass.GetSortId(AppClass.cSub.InpPara1, 4, AppClass.cSub.InpPara2) <> 1 Then
            DocClass.SetSortId(AppClass.cSub.InpPara1, 4, AppClass.cSub.InpPara2, 1)
            AppClass.cSub.OutPara1 = 4
        End If
    End Sub

    'メニュー　絞り込み--------------------------------
    Private Sub Shibori_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Shibori.Click

        Dim DBClass As DatalizerApi
        Dim dlgShibori As ShiboriDialog
        Dim WIndex As Integer
        Dim SearchCId As String
        Dim AllCount As Integer          ' クエリ内で取得した総データ数

        Dim rtnstr As String
        Dim i As Integer

        'データを取得してくる
        SearchCId = DocClass.GetShiborikomiJigen(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2, 2)
        ' The jigen id and the search id are stored on DocClass before DatalizerApi is built with
        ' that same DocClass, and RsColumnData is called without arguments; the resulting list is
        ' then read back from DocClass.
        DocClass.SetJDataJigenId(DocClass.GetJigenId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2))
        DocClass.SetJDataSearchId(SearchCId)
        DBClass = New DatalizerApi(AppClass, DocClass)
        WIndex = DBClass.RsColumnData()

        ' Only a zero return from RsColumnData leads to the dialog; any other value goes straight
        ' to disposing DBClass.
        If WIndex = 0 Then
            AllCount = DocClass.GetJDataSuu()
            rtnstr = ""
            ' Each value is prefixed with the system delimiter and one more delimiter is appended
            ' at the end, so values A and B with delimiter d give dAdBd; an empty list stays an
            ' empty string with no delimiter.
            For i = 0 To AllCount - 1
                rtnstr = rtnstr & AppClass.cSub.GetSystemCondDelmit()
                rtnstr = rtnstr & DocClass.GetJDataList(i)
            Next i
            If rtnstr.Length <> 0 Then
                rtnstr = rtnstr & AppClass.cSub.GetSystemCondDelmit()
            End If
            AppClass.cSub.InpPara5 = rtnstr     '入力 全項目
            'ダイアログの表示
            dlgShibori = New ShiboriDialog(AppClass, DocClass, DBClass, 0)
            Try
                dlgShibori.ShowDialog()
            Finally
                If Not dlgShibori Is Nothing Then
                    dlgShibori.Dispose()
                End If
            End Try
            ' OutPara3 = 1 after the dialog leads to code 5 and a reload of the condition formula
            ' dialog; any other value reports nothing.
            If AppClass.cSub.OutPara3 = 1 Then
                AppClass.cSub.OutPara1 = 5
                AppClass.frmUtility.ConditionFormulaDialogReload()
            End If
        End If
        DBClass.Dispose()
    End Sub

    '条件設定
    Private Sub ShiboriSet_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles ShiboriSet.Click

        Dim DBClass As DatalizerApi
        Dim dlgShibori As ShiboriDialog

        Dim WIndex As Integer
        Dim SearchCId As String 'クエリー項目名称取得用
        Dim AllCount As Integer          ' クエリ内で取得した総データ数

        Dim ListCount As Integer
        Dim ListItem As String
        Dim i As Integer

        'データを取得してくる
        SearchCId = DocClass.GetShiborikomiJigen(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2, 2)
        DocClass.SetJDataJigenId(DocClass.GetJigenId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2))
        DocClass.SetJDataSearchId(SearchCId)
        DBClass = New DatalizerApi(AppClass, DocClass)
        WIndex = DBClass.RsColumnData()
        If WIndex = 0 Then
            ListCount = DocClass.GetJDataSuu()
            ListItem = ""
            For i = 0 To ListCount - 1
                ListItem = ListItem & AppClass.cSub.GetSystemCondDelmit()
                ListItem = ListItem & DocClass.GetJDataList(i)
            Next i
            If ListItem.Length <> 0 Then
                ListItem = ListItem & AppClass.cSub.GetSystemCondDelmit()
            End If
            AppClass.cSub.InpPara5 = ListItem   '入力 全項目
            dlgShibori = New ShiboriDialog(AppClass, DocClass, DBClass, 0)
            Try
                dlgShibori.ShowDialog()
            Finally
                If Not dlgShibori Is Nothing Then
                    dlgShibori.Dispose()
                End If
            End Try
            ' Unlike Shibori_Click, an OutPara3 of 1 here only reloads the condition formula
            ' dialog and leaves OutPara1 unchanged.
            If AppClass.cSub.OutPara3 = 1 Then
                AppClass.frmUtility.ConditionFormulaDialogReload()
            End If
        End If
        DBClass.Dispose()
    End Sub

    '[INS No.9後 ]
    'メニュー　指標リンク-------------------------------
    Private Sub MasterLink_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles MasterLink.Click
        Dim dlgOM As OutsideMasterDialog
        Dim Mst As String

        dlgOM = New OutsideMasterDialog(AppClass)
        ' The all-masters string is captured before the dialog opens; comparing it afterwards is
        ' how this handler learns whether the dialog changed it, and a difference sets code 9.
        Mst = DocClass.GetExtMasterSeeAll()

        Try
            ' comCId is set inside Try, so the dialog is still disposed if reading the jigen id
            ' fails.
            dlgOM.comCId = DocClass.GetJigenId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2)

            ' 外部マスタ一覧ダイアログ表示
            dlgOM.ShowDialog()

        Finally
            If Not dlgOM Is Nothing Then
                dlgOM.Dispose()
            End If
        End Try

        If Not Mst.Equals(DocClass.GetExtMasterSeeAll) Then
            AppClass.cSub.OutPara1 = 9
        End If

    End Sub

    ' ランキング (表示範囲に対する上位)_Click
    Private Sub DispRank_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles DispRank.Click
        Dim GCId As Integer, Formulastr As String, DispRankFormula As String

        GCId = DocClass.GetJigenId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2)

        ' Both strings start from the same stored ranking data for this item. Whatever
        ' GuideDataPattern returns is compared with the stored text, and the store plus code 9
        ' happen only when the two differ, so an unchanged result writes nothing.
        Formulastr = DocClass.GetDisplayRankingData(AppClass.cSub.InpPara1, DocClass.GetJigenId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2))
        DispRankFormula = AppClass.cmdutil.GuideDataPattern(False, 0, DocClass.GetDisplayRankingData(AppClass.cSub.InpPara1, GCId))
        If Not Formulastr.Equals(DispRankFormula) Then
            DocClass.SetDisplayRankingData(AppClass.cSub.InpPara1, GCId, DispRankFormula)

            'アクティブモード用の変更通知
            AppClass.cSub.OutPara1 = 9
        End If

    End Sub

    '表示切替
    Private Sub Chenge_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Chenge.Click
        Dim ret As Integer
        ret = MsgBox(AppClass.cSub.GetDrsumString("MSG_043"), _
        MsgBoxStyle.YesNo Or MsgBoxStyle.Information, _
        AppClass.cSub.GetDrsumString("MSG_000"))                         'データ切替の確認
        ' Only a Yes answer sets code 3; No leaves OutPara1 untouched.
        If ret = MsgBoxResult.Yes Then
            AppClass.cSub.OutPara1 = 3

        End If
    End Sub

    'メニュー　ソートボタン------------------------------------------------------------------
    Private Sub Sortc_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Sortc.Click
        ' A new SortTotalDialog replaces whatever AppClass.frmSortTotal held and is shown modeless
        ' with frmBaseDialog as owner, so this handler returns before the dialog closes and
        ' reports no code.
        AppClass.frmSortTotal = New SortTotalDialog(AppClass, 1)
        AppClass.frmSortTotal.Owner = AppClass.frmBaseDialog
        AppClass.frmSortTotal.Show()
    End Sub

    ''' <summary>
    ''' Builds the S sort settings for an ascending sort on the clicked cell and always reports code
    ''' 7. It first writes the axis (id 1), then defaults for ids 2, 3 and 5 and the target axis
    ''' from InpPara2 (id 4), and then uses the cell's control data to refine ids 2 and 3.
    ''' </summary>
    Private Sub SortcSet_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles SortcSet.Click

        'ソート基準（金額）の初期設定
        If DocClass.GetSyuukeiLayout() = 1 Then
            If DocClass.GetJigenSuu(1) = 0 Then
                DocClass.SetSyuukeiSSortCId1(2)
            Else
                DocClass.SetSyuukeiSSortCId1(1)
            End If
        Else '//集計 Ｒ０ではない時
            If DocClass.GetJigenSuu(2) = 0 Then
                DocClass.SetSyuukeiSSortCId1(1)
            Else
                DocClass.SetSyuukeiSSortCId1(2)
            End If
        End If

        DocClass.SetSyuukeiSSortCId5(0)     '昇順指定
        ' SSortCId2 keeps a nonzero earlier value and falls back to 1 only when it is 0. SSortCId3
        ' is reset to 0 and set again below only for a negative control value.
        If DocClass.GetSyuukeiSSortCId2() = 0 Then
            DocClass.SetSyuukeiSSortCId2(1)
        End If
        DocClass.SetSyuukeiSSortCId3(0)
        DocClass.SetSyuukeiSSortCId4(AppClass.cSub.InpPara2)            'ソート対象軸

        Dim index, Meizai, Jigen, WCol, Flg, j, syuFlg As Integer

        ' Axis 1 takes the clicked cell's column, list 2 and the R setting; axis 2 takes its row,
        ' list 1 and the G setting. index passes through GetDispListIndexId with the start point
        ' before it addresses GetControlData.
        If DocClass.GetSyuukeiSSortCId1() = 1 Then
            index = DrCell.Column
            AppClass.cSub.GetDispListIndexId(2, index, DocClass.GetStartkiten())
            Meizai = DocClass.GetControlData(2, index)
            Jigen = DocClass.GetSyuukeiRSortCId1()
            syuFlg = 2
        Else
            index = DrCell.Row
            AppClass.cSub.GetDispListIndexId(1, index, DocClass.GetStartkiten())
            Meizai = DocClass.GetControlData(1, index)
            Jigen = DocClass.GetSyuukeiGSortCId1()
            syuFlg = 1
        End If


        ' Control values 0 and -999 leave the defaults above as they are; a positive value becomes
        ' SSortCId2 directly.
        If Meizai = 0 Or Meizai = -999 Then
        Else
            If Meizai > 0 Then
                DocClass.SetSyuukeiSSortCId2(Meizai)
            Else
                ' A negative value such as -3 stores 3 in SSortCId3 and then scans for a positive
                ' entry to use as SSortCId2. The scan starts at the cell itself (Flg = 0), whose
                ' value is negative, so the first deciding entry is at least one step away.
                Meizai = Math.Abs(Meizai)
                DocClass.SetSyuukeiSSortCId3(Meizai)
                Flg = 0
                Do
                    ' With Jigen 0 the scan goes backward, and a 0 entry ends it with SSortCId2 =
                    ' 1; otherwise it goes forward, and a -999 entry ends it with SSortCId2 left
                    ' as set above. Entries [4, -3, -3] scanned back from the last one give
                    ' SSortCId2 = 4. The loop has no other bound, so the data needs a positive or
                    ' ending entry in the scan direction.
                    If Jigen = 0 Then   '条件指定条件
                        If DocClass.GetControlData(syuFlg, index - Flg) = 0 Then
                            DocClass.SetSyuukeiSSortCId2(1)
                            Exit Do
                        Else
                            If DocClass.GetControlData(syuFlg, index - Flg) > 0 Then
                                DocClass.SetSyuukeiSSortCId2(DocClass.GetControlData(syuFlg, index - Flg))
                                Exit Do
                            End If
                        End If
                    Else
                        If DocClass.GetControlData(syuFlg, index + Flg) = -999 Then
                            Exit Do
                        Else
                            If DocClass.GetControlData(syuFlg, index + Flg) > 0 Then
                                DocClass.SetSyuukeiSSortCId2(DocClass.GetControlData(syuFlg, index + Flg))
                                Exit Do
                            End If
                        End If
                    End If
                    Flg += 1
                Loop

            End If
        End If

        ' Code 7 is reported on every path, even when the control value left the defaults
        ' unchanged.
        AppClass.cSub.OutPara1 = 7

    End Sub

    ''' <summary>
    ''' Identical to SortcSet_Click except that SSortCId5 is set to 1 instead of 0, so a change to
    ''' either handler usually has to be made in both.
    ''' </summary>
    Private Sub SortcSet2_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles SortcSet2.Click

        'ソート基準（金額）の初期設定
        If DocClass.GetSyuukeiLayout() = 1 Then
            If DocClass.GetJigenSuu(1) = 0 Then
                DocClass.SetSyuukeiSSortCId1(2)
            Else
                DocClass.SetSyuukeiSSortCId1(1)
            End If
        Else '//集計 Ｒ０ではない時
            If DocClass.GetJigenSuu(2) = 0 Then
                DocClass.SetSyuukeiSSortCId1(1)
            Else
                DocClass.SetSyuukeiSSortCId1(2)
            End If
        End If

        DocClass.SetSyuukeiSSortCId5(1)     '降順指定
        If DocClass.GetSyuukeiSSortCId2() = 0 Then
            DocClass.SetSyuukeiSSortCId2(1)
        End If
        DocClass.SetSyuukeiSSortCId3(0)
        DocClass.SetSyuukeiSSortCId4(AppClass.cSub.InpPara2)            'ソート対象軸

        Dim index, Meizai, Jigen, WCol, Flg, j, syuFlg As Integer

        If DocClass.GetSyuukeiSSortCId1() = 1 Then
            index = DrCell.Column
            AppClass.cSub.GetDispListIndexId(2, index, DocClass.GetStartkiten())
            Meizai = DocClass.GetControlData(2, index)
            Jigen = DocClass.GetSyuukeiRSortCId1()
            syuFlg = 2
        Else
            index = DrCell.Row
            AppClass.cSub.GetDispListIndexId(1, index, DocClass.GetStartkiten())
            Meizai = DocClass.GetControlData(1, index)
            Jigen = DocClass.GetSyuukeiGSortCId1()
            syuFlg = 1
        End If

        ' Handles 0/-999, positive and negative control values the same way as SortcSet_Click.
        If Meizai = 0 Or Meizai = -999 Then
        Else
            If Meizai > 0 Then
                DocClass.SetSyuukeiSSortCId2(Meizai)
            Else
                Meizai = Math.Abs(Meizai)
                DocClass.SetSyuukeiSSortCId3(Meizai)
                Flg = 0
                Do
                    If Jigen = 0 Then   '条件指定条件
                        If DocClass.GetControlData(syuFlg, index - Flg) = 0 Then
                            DocClass.SetSyuukeiSSortCId2(1)
                            Exit Do
                        Else
                            If DocClass.GetControlData(syuFlg, index - Flg) > 0 Then
                                DocClass.SetSyuukeiSSortCId2(DocClass.GetControlData(syuFlg, index - Flg))
                                Exit Do
                            End If
                        End If
                    Else
                        If DocClass.GetControlData(syuFlg, index + Flg) = -999 Then
                            Exit Do
                        Else
                            If DocClass.GetControlData(syuFlg, index + Flg) > 0 Then
                                DocClass.SetSyuukeiSSortCId2(DocClass.GetControlData(syuFlg, index + Flg))
                                Exit Do
                            End If
                        End If
                    End If
                    Flg += 1
                Loop

            End If
        End If

        AppClass.cSub.OutPara1 = 7

    End Sub


    'メニュー　ランキング表示----------------------------------------------------------------
    Private Sub Ranking_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Ranking.Click
        Dim SliceStr As String
        Dim DRow, GData As Integer

        ' The target axis from InpPara2 is appended as text to the fixed slice prefix.
        SliceStr = "sortTarget.sumIndex*-/@*" & CStr(AppClass.cSub.InpPara2)
        ' Layout 0 ranks along rows (list 1) and updates filter type 8 on axis 2; any other layout
        ' ranks along columns (list 2) and updates axis 1, so the filter always goes to the axis
        ' opposite the ranked one.
        If DocClass.GetSyuukeiLayout() = 0 Then
            ' DRow keeps the raw sheet position, while GData is turned into a list index and then
            ' replaced by that entry's control value; RankingChangeShikiMake receives both.
            DRow = DrCell.Row
            GData = DrCell.Row
            AppClass.cSub.GetDispListIndexId(1, GData, DocClass.GetStartkiten())
            GData = DocClass.GetControlData(1, GData)
            DocClass.RankingChangeShikiMake(1, DRow, GData)
            '   すでにフィルタはインライン方式で取得しているので、Filter情報としてのセットはしない
            DocClass.UpdateFilterData("", 2, 8, SliceStr)

        Else
            DRow = DrCell.Column
            GData = DrCell.Column
            AppClass.cSub.GetDispListIndexId(2, GData, DocClass.GetStartkiten())
            GData = DocClass.GetControlData(2, GData)
            DocClass.RankingChangeShikiMake(2, DRow, GData)
            '   すでにフィルタはインライン方式で取得しているので、Filter情報としてのセットはしない
            DocClass.UpdateFilterData("", 1, 8, SliceStr)

        End If
        ' Code 8 is reported on both branches.
        AppClass.cSub.OutPara1 = 8
    End Sub

    Private Sub Pcalc_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Pcalc.Click
        Dim ID As Integer
        'UNDOは[計算項目編集]ダイアログ内で行う
        ID = DocClass.GetJigenId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2)
        If AppClass.cSub.IsCalcItemId(ID) Then
            AppClass.calcCtl.CalcItemEdit(ID)
            AppClass.frmUtility.ItemListDialogShow()
            ' ※計算項目の変更通知は行わない
        Else
            AppClass.calcCtl.CalcItemManualInput()
            AppClass.frmUtility.ItemListDialogShow()
        End If
    End Sub

    ''' <summary>
    ''' Passes mode 1 and the id when the selected item is a calc pattern item, and mode 0 with an
    ''' empty string otherwise; the item list is shown either way and no result code is written.
    ''' </summary>
    Private Sub PcalPtn_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles PcalPtn.Click
        Dim ID As Integer
        ID = DocClass.GetJigenId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2)
        If AppClass.cSub.IsCalcPatternItemId(ID) Then
            AppClass.cmdutil.EaCalcPatern(1, CStr(ID))
        Else
            AppClass.cmdutil.EaCalcPatern(0, "")
        End If
        AppClass.frmUtility.ItemListDialogShow()
    End Sub

    ''' <summary>
    ''' Follows the same shape as PcalPtn_Click for Datalizer calc items, with the 1/0 choice passed
    ''' as the second argument of ShowAfterCalcExpansionDialog.
    ''' </summary>
    Private Sub LizerCalc_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles LizerCalc.Click
        Dim ID As Integer
        ID = DocClass.GetJigenId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2)
        If AppClass.cSub.IsDatalizerCalcItemId(ID) Then
            AppClass.frmUtility.ShowAfterCalcExpansionDialog(0, 1, CStr(ID))
        Else
            AppClass.frmUtility.ShowAfterCalcExpansionDialog(0, 0, "")
        End If
        AppClass.frmUtility.ItemListDialogShow()
    End Sub


    ''' <summary>
    ''' Opens ExpansionItemDialog modally and disposes it in Finally; nothing is read back and no
    ''' result code is written.
    ''' </summary>
    Private Sub ExtLnk_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles ExtLnk.Click

        ' ***プラグインマネージャー対応***
        ' 機能拡張ボタンアクション
        Dim dialog As ExpansionItemDialog
        dialog = New ExpansionItemDialog(AppClass)
        Try
            dialog.ShowDialog()
        Finally
            If Not dialog Is Nothing Then dialog.Dispose()
        End Try
        ' ***プラグインマネージャー対応***

    End Sub

    ''' <summary>
    ''' CId doubles as a flag. It holds the selected id as text only for custom items and is emptied
    ''' otherwise, in which case the dialog opens without an item and the change check after it is
    ''' skipped.
    ''' </summary>
    Private Sub SqlCalc_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles SqlCalc.Click
        'ItemListDialogからのセル選択上書き計算項目定義のイベントハンドラー。
        'ItemListDialog -> LoadDefinitionItemToTable() 参照
        Dim CId As String
        Dim prevfml As String = ""

        ' *** プラグインマネージャー対応(会社別計算項目はパッチ対象外) ***
        ' 会社別計算項目は元に戻すが機能しないため常に上書き

        CId = CStr(DocClass.GetJigenId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2))
        If Not AppClass.cSub.IsCustomAllItemId(CInt(CId)) Then
            CId = ""
        Else
            ' The formula is captured before the dialog so that the comparison afterwards reports
            ' code 9 only when the dialog changed it.
            prevfml = DocClass.GetSqlFunctionCustomData(CInt(CId))
        End If

        Dim dialog As New SQLFunctionDialog(AppClass, CId)
        Try
            dialog.ShowDialog()
        Finally
            If Not dialog Is Nothing Then
                dialog.Dispose()
            End If
        End Try
        ' *** プラグインマネージャー対応(会社別計算項目はパッチ対象外) ***

        If CId.Length <> 0 Then
            If Not prevfml.Equals(DocClass.GetSqlFunctionCustomData(CInt(CId))) Then
                AppClass.cSub.OutPara1 = 9
            End If
        End If

    End Sub


    'フォーマット変更 データ全てをカラム区分ごとに一括変更
    Private Sub Format1_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Format1.Click
        ' Flips the flag and refreshes the property grid; unlike the menu handlers above, no
        ' result code is written.
        If DocClass.GetBaseEdit() Then
            DocClass.SetBaseEdit(False)
        Else
            DocClass.SetBaseEdit(True)
        End If
        AppClass.frmUtility.PropertyGridRefresh_Definition()
    End Sub

    ''' <summary>
    ''' Uses the same toggle-and-refresh pattern as Format1_Click for a different flag.
    ''' </summary>
    Private Sub Format2_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Format2.Click
        If DocClass.GetJSyoshikiAll() Then
            DocClass.SetJSyoshikiAll(False)
        Else
            DocClass.SetJSyoshikiAll(True)
        End If
        AppClass.frmUtility.PropertyGridRefresh_Definition()
    End Sub

    Private Sub Format3_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Format3.Click

        If DocClass.GetCSyoshikiAll() Then
            DocClass.SetCSyoshikiAll(False)
        Else
            DocClass.SetCSyoshikiAll(True)
        End If
        AppClass.frmUtility.PropertyGridRefresh_Definition()
    End Sub

    Private Sub Format4_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Format4.Click

        If DocClass.GetSSyoshikiAll() Then
            DocClass.SetSSyoshikiAll(False)
        Else
            DocClass.SetSSyoshikiAll(True)
        End If
        AppClass.frmUtility.PropertyGridRefresh_Definition()

    End Sub

    ''' <summary>
    ''' Besides flipping GSyoshiki, keeps the keta id in step: turning the flag on moves any value
    ''' except 4 to 3, and turning it off moves 3 back to 1. Starting at 2, on then off gives 3 then
    ''' 1, so the original 2 is not restored.
    ''' </summary>
    Private Sub Format5_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles Format5.Click

        If DocClass.GetGSyoshiki() Then
            DocClass.SetGSyoshiki(False)
            If DocClass.GetSyoShikiKetaId() = 3 Then
                DocClass.SetSyoShikiKetaId(1)
            End If
        Else
            DocClass.SetGSyoshiki(True)
            If DocClass.GetSyoShikiKetaId() <> 4 Then
                DocClass.SetSyoShikiKetaId(3)
            End If
        End If
        AppClass.frmUtility.PropertyGridRefresh_Definition()
    End Sub


    'フォーマットセット
    Private Sub FormatSet1_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles FormatSet1.Click

        Dim InpPara1 As Integer
        Dim InpPara2 As Integer

        ' Local copies let the cut, paste and clear-clipboard cases replace the target without
        ' touching cSub.InpPara1/InpPara2.
        InpPara1 = AppClass.cSub.InpPara1
        InpPara2 = AppClass.cSub.InpPara2


        '切り取りボタンの設定
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_047")) Then
            InpPara1 = -1
            InpPara2 = 0
        End If

        '貼り付けボタンの設定
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_064")) Then
            InpPara1 = -5
            InpPara2 = 0
        End If

        'クリア・クリップボードのボタンの設定
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_048")) Then
            InpPara1 = -2
            InpPara2 = 0
        End If

        ' CellInputEditCheck(1) must pass before anything changes. SyoShikiStart1 and SyoShikiEnd1
        ' bracket Excel's built-in Number Format dialog over the same range, End runs whether the
        ' dialog returned True or False, and only True reports code 4.
        If AppClass.cSub.CellInputEditCheck(1) Then
            DocClass.SyoShikiStart1(InpPara1, InpPara2, "$A1:$B2")
            If DirectCast(AppClass.ThisApplication, Excel._Application).Dialogs(XlBuiltInDialog.xlDialogFormatNumber).Show Then
                AppClass.cSub.OutPara1 = 4
            End If
            DocClass.SyoShikiEnd1(InpPara1, InpPara2, "$A1:$B2")
        End If

    End Sub


    ''' <summary>
    ''' Same as FormatSet1_Click, including the caption overrides and the Start/End bracket, but
    ''' shows Excel's Alignment dialog.
    ''' </summary>
    Private Sub FormatSet2_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles FormatSet2.Click

        Dim InpPara1 As Integer
        Dim InpPara2 As Integer

        InpPara1 = AppClass.cSub.InpPara1
        InpPara2 = AppClass.cSub.InpPara2


        '切り取りボタンの設定
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_047")) Then
            InpPara1 = -1
            InpPara2 = 0
        End If

        '貼り付けボタンの設定
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_064")) Then
            InpPara1 = -5
            InpPara2 = 0
        End If

        'クリア・クリップボードのボタンの設定
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_048")) Then
            InpPara1 = -2
            InpPara2 = 0
        End If

        If AppClass.cSub.CellInputEditCheck(1) Then
            DocClass.SyoShikiStart1(InpPara1, InpPara2, "$A1:$B2")
            If DirectCast(AppClass.ThisApplication, Excel._Application).Dialogs(XlBuiltInDialog.xlDialogAlignment).Show Then
                AppClass.cSub.OutPara1 = 4
            End If
            DocClass.SyoShikiEnd1(InpPara1, InpPara2, "$A1:$B2")
        End If

    End Sub

    ''' <summary>
    ''' Same as FormatSet1_Click, but shows Excel's Font dialog between SyoShikiStart1 and
    ''' SyoShikiEnd1.
    ''' </summary>
    Private Sub FormatSet3_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles FormatSet3.Click

        Dim InpPara1 As Integer
        Dim InpPara2 As Integer

        InpPara1 = AppClass.cSub.InpPara1
        InpPara2 = AppClass.cSub.InpPara2


        '切り取りボタンの設定
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_047")) Then
            InpPara1 = -1
            InpPara2 = 0
        End If

        '貼り付けボタンの設定
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_064")) Then
            InpPara1 = -5
            InpPara2 = 0
        End If

        'クリア・クリップボードのボタンの設定
        If SEvent.Equals(AppClass.cSub.GetDrsumString("PMENU_048")) Then
            InpPara1 = -2
            InpPara2 = 0
        End If

        If AppClass.cSub.CellInputEditCheck(1) Then
            DocClass.SyoShikiStart1(InpPara1, InpPara2, "$A1:$B2")
            If DirectCast(AppClass.ThisApplication, Excel._Application).Dialogs(XlBuiltInDialog.xlDialogFontProperties).Show Then
                AppClass.cSub.OutPara1 = 4
            End If
            DocClass.SyoShikiEnd1(InpPara1, InpPara2, "$A1:$B2")
        End If

    End Sub

End Class
