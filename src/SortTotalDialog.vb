' Lets the user choose a sort/total setting for appclass.cNowDoc with three radio groups and three
' combo boxes, and stores the choice through SetSyuukeiSSortCId1 to 6 when OK is pressed. On load,
' FormLOAD fills the controls from the first source it finds: a pending comma-separated
' GetSortDefult string, the stored SyuukeiSSortCId values, or the FormBeforeLoad path when
' RunCheck(0) returns 1. Checking a Radio_sub button fires its CheckedChanged handler, and that
' handler fills the combos, so the radios must be set before the combo values are restored. While
' Radio_sub2 or Radio_sub3 is chosen, control data is drawn on the active Excel sheet, either in
' an inserted column or in the row above the start cell. CtldId records which one, and
' DispIdDataDisplayEnd removes it on each change and on closing. DsipCellCheck and SetDsipID let a
' caller test a sheet cell against that area and copy its value into the combos.
Option Strict Off
Option Explicit On


Public Class SortTotalDialog
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Records which control-data display is on the sheet: 0 for none, 1 for an inserted column at
    ''' the start cell, 2 for the row above it. DispIdDataDisplayEnd and DsipCellCheck branch on it.
    ''' </summary>
    Private CtldId As Integer       ' 仮登録中指定
    ''' <summary>
    ''' Holds the text of the cell StartKitenUpdate(start, -1) returns and of the third cell in its
    ''' row. Both are saved when a display is drawn and written back by DispIdDataDisplayEnd.
    ''' </summary>
    Private CellData1 As String     ' 仮登録用バックデータ１
    Private CellData2 As String     ' 仮登録用バックデータ２
    ''' <summary>
    ''' Set by the constructor. A value of 1 makes OK redisplay the document and keep the dialog
    ''' open; any other value makes OK close the dialog.
    ''' </summary>
    Private OKType As Integer
    ''' <summary>
    ''' Set True only by FormBeforeLoad and never reset in this class. While it is True, Radio_sub2
    ''' and Radio_sub3 fill the combos through BeforeDataAdd and skip the sheet display.
    ''' </summary>
    Private BeforeRun As Boolean


    ''' <summary>
    ''' intOk is kept as OKType, which decides what the OK button does.
    ''' </summary>
    Sub New(ByVal app As AddinDatalizerClass, ByVal intOk As Integer)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        OKType = intOk
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub fSortTotal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        appclass.frmColorSetting.ColorSetting((Me))

        appclass.cmdbarCtl.SortTotal(0)                 '集計メニュー作成
        ' While the dialog is open, the layout dialog's sort/total toolbar button is disabled and
        ' its display item is checked. fSortTotal_Closing reverses both.
        If Not appclass.frmLayoutDialog Is Nothing Then
            appclass.frmLayoutDialog.ToolStrip_SortTotal.Enabled = False
            appclass.frmLayoutDialog.Display_SortTotal.Checked = True
        End If

        FormLOAD()                                      ' ダイアログ初期化

    End Sub

    ''' <summary>
    ''' Removes any sheet display first, while CtldId and the start address still describe it. It
    ''' then restores the menu and the layout dialog state and drops appclass's reference to this
    ''' dialog.
    ''' </summary>
    Private Sub fSortTotal_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Call DispIdDataDisplayEnd()

        appclass.cmdbarCtl.SortTotal(1)         '集計メニュー作成
        If Not appclass.frmLayoutDialog Is Nothing Then
            appclass.frmLayoutDialog.ToolStrip_SortTotal.Enabled = True
            appclass.frmLayoutDialog.Display_SortTotal.Checked = False
        End If
        appclass.frmSortTotal = Nothing
    End Sub

    ' ******************************************************************
    ' ダイアログ初期化
    '   ＲＵＮファイルの  読み込み
    '   ダイアログの初期化
    '   コントロール類の値設定
    ' ******************************************************************
    Private Sub FormLOAD()
        Dim strSortData As String
        Dim SortDefult() As String
        Dim i As Integer

        ' The sources are tried in a fixed order: a pending GetSortDefult string, then the stored
        ' CId values, then the RunCheck(0) path, and otherwise everything is disabled.
        If appclass.cNowDoc.GetSortDefult.Length <> 0 Then
            ' Fields are: 0 Radio_sub, 1 Radio_sum, 2 Radio_total, 3 ID text, 4 level code, 5 item
            ' index. For example, "1,0,2,5,3,0" checks Radio_sub2, Radio_sum1 and Radio_total3,
            ' selects ID "5", selects level SORTDATA_02 & "3" and selects item 0.
            SortDefult = Split(appclass.cNowDoc.GetSortDefult, ",")     ' ダイアログ初期化
            ' The Radio_sub2/3 handlers re-enable the detail controls through SortRunEnable, so
            ' only a Radio_sub1 choice leaves them disabled.
            Call SortNotRunEnable()               ' 集計以外のダイアログを押せなくする

            ' Option Strict Off lets the string field convert to Integer here. A non-numeric field
            ' throws.
            i = SortDefult(0)
            ' Setting Checked fires that radio's CheckedChanged handler when the value changes,
            ' and the handler fills Combo_ID, Combo_Level and Combo_SumItem. The Items.Count
            ' checks below depend on that having run.
            Select Case i
                Case 0
                    Radio_sub1.Checked = True
                Case 1
                    Radio_sub2.Checked = True
                Case 2
                    Radio_sub3.Checked = True
            End Select
            ' Disabling happens after the selection, so a stored choice is still shown even when
            ' its GetJigenSuu count is 0.
            If appclass.cNowDoc.GetJigenSuu(1) = 0 Then Radio_sub2.Enabled = False
            If appclass.cNowDoc.GetJigenSuu(2) = 0 Then Radio_sub3.Enabled = False

            i = SortDefult(1)
            Select Case i
                Case 0
                    Radio_sum1.Checked = True
                Case 1
                    Radio_sum2.Checked = True
                Case 2
                    Radio_sum3.Checked = True
            End Select

            i = SortDefult(2)
            Select Case i
                Case 0
                    Radio_total1.Checked = True
                Case 1
                    Radio_total2.Checked = True
                Case 2
                    Radio_total3.Checked = True
            End Select

            ' The Radio_sub1 handler empties all three combos, so these restores only take effect
            ' for Radio_sub2/3. An ID that is not in the list falls back to the first item.
            If Combo_ID.Items.Count <> 0 Then
                i = SortDefult(3)

                strSortData = SortDefult(3)
                i = Combo_ID.FindStringExact(strSortData)
                If i = -1 Then i = 0
                Combo_ID.SelectedIndex = i
            End If

            If Combo_Level.Items.Count <> 0 Then
                ' Level codes map to combo text the same way TotalLevelDataAdd builds the list: 0
                ' gives SORTDATA_01, 99 gives SORTDATA_03, and any other n gives SORTDATA_02
                ' followed by n (for example, 2 gives SORTDATA_02 & "2"). Text missing from the
                ' list is appended and selected, so an out-of-range level is still shown.
                i = SortDefult(4)
                If i = 0 Then
                    strSortData = appclass.cSub.GetDrsumString("SORTDATA_01")
                ElseIf i = 99 Then
                    strSortData = appclass.cSub.GetDrsumString("SORTDATA_03")
                Else
                    strSortData = appclass.cSub.GetDrsumString("SORTDATA_02") & i
                End If
                i = Combo_Level.FindStringExact(strSortData)
                If i = -1 Then
                    Combo_Level.Items.Add(strSortData)
                    i = Combo_Level.FindStringExact(strSortData)
                End If
                Combo_Level.SelectedIndex = i
            End If

            If Combo_SumItem.Items.Count <> 0 Then
                ' Field 5 is an index into the filtered ItemDataAdd list and is clamped to the
                ' last item. For example, 7 with 4 items selects index 3.
                i = SortDefult(5)
                If i > Combo_SumItem.Items.Count - 1 Then
                    i = Combo_SumItem.Items.Count - 1
                End If
                Combo_SumItem.SelectedIndex = i
            End If
            ' Clearing the string makes it a one-time source, so the next load falls through to
            ' the stored values.
            appclass.cNowDoc.SetSortDefult("")
        ElseIf appclass.cNowDoc.SSortCtlDataInfo Then
            Call SortNotRunEnable()               ' 集計以外のダイアログを押せなくする
            i = appclass.cNowDoc.GetSyuukeiSSortCId1
            Select Case i
                Case 0
                    Radio_sub1.Checked = True
                Case 1
                    Radio_sub2.Checked = True
                Case 2
                    Radio_sub3.Checked = True
            End Select
            If appclass.cNowDoc.GetJigenSuu(1) = 0 Then Radio_sub2.Enabled = False
            If appclass.cNowDoc.GetJigenSuu(2) = 0 Then Radio_sub3.Enabled = False

            i = appclass.cNowDoc.GetSyuukeiSSortCId5
            Select Case i
                Case 0
                    Radio_sum1.Checked = True
                Case 1
                    Radio_sum2.Checked = True
                Case 2
                    Radio_sum3.Checked = True
            End Select

            i = appclass.cNowDoc.GetSyuukeiSSortCId6
            Select Case i
                Case 0
                    Radio_total1.Checked = True
                Case 1
                    Radio_total2.Checked = True
                Case 2
                    Radio_total3.Checked = True
            End Select

            If Combo_ID.Items.Count <> 0 Then
                i = appclass.cNowDoc.GetSyuukeiSSortCId2
                ' The stored ID is matched as text, so 5 is found only if Combo_ID holds exactly
                ' "5".
                strSortData = CStr(i)
                i = Combo_ID.FindStringExact(strSortData)
                If i = -1 Then i = 0
                Combo_ID.SelectedIndex = i
            End If

            If Combo_Level.Items.Count <> 0 Then
                i = appclass.cNowDoc.GetSyuukeiSSortCId3
                If i = 0 Then
                    strSortData = appclass.cSub.GetDrsumString("SORTDATA_01")
                ElseIf i = 99 Then
                    strSortData = appclass.cSub.GetDrsumString("SORTDATA_03")
                Else
                    strSortData = appclass.cSub.GetDrsumString("SORTDATA_02") & i
                End If
                i = Combo_Level.FindStringExact(strSortData)
                If i = -1 Then
                    Combo_Level.Items.Add(strSortData)
                    i = Combo_Level.FindStringExact(strSortData)
                End If
                Combo_Level.SelectedIndex = i
            End If

            If Combo_SumItem.Items.Count <> 0 Then
                i = appclass.cNowDoc.GetSyuukeiSSortCId4
                If i > Combo_SumItem.Items.Count - 1 Then
                    i = Combo_SumItem.Items.Count - 1
                End If
                Combo_SumItem.SelectedIndex = i
            End If

        ElseIf appclass.cNowDoc.RunCheck(0) = 1 Then
            Call SortNotRunEnable()               ' 集計以外のダイアログを押せなくする
            FormBeforeLoad()
        Else
            Call SortTotalEnable(False)
        End If
    End Sub

    ''' <summary>
    ''' Radio_sub1 needs no ID, level or item. The combos are emptied, any sheet display is removed
    ''' and the detail controls are disabled, which matches OK storing 0 for CId2 to CId4 in this
    ''' case.
    ''' </summary>
    Private Sub Radio_sub1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Radio_sub1.CheckedChanged
        If Radio_sub1.Checked Then
            Combo_ID.Items.Clear()
            Combo_Level.Items.Clear()
            Combo_SumItem.Items.Clear()
            Call DispIdDataDisplayEnd()
            Call SortNotRunEnable()
        End If
    End Sub


    ''' <summary>
    ''' Radio_sub2 passes Id 2 to the sheet display, the ID list and the level list (the row above
    ''' the start cell), but passes 1 to BeforeDataAdd. Radio_sub3 uses the opposite numbers.
    ''' </summary>
    Private Sub Radio_sub2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Radio_sub2.CheckedChanged
        If Radio_sub2.Checked Then
            If BeforeRun = False Then
                Call SortRunEnable()
                ' The display functions reset CtldId to 0 without undoing anything, so skipping
                ' this call would leave the earlier column or row on the sheet.
                Call DispIdDataDisplayEnd()
                ' SysClipBoard chooses between the clipboard paste path and the direct Value write
                ' path. Both color and fill the same cells and set CtldId the same way.
                If cClientSettings.Instance.SysClipBoard = True Then
                    Call DispIdDataDisplay(2)           ' コントロールデータの画面表示
                Else
                    Call DispIdDataDisplayNoClipBoard(2)           ' コントロールデータの画面表示
                End If
                Call DispIdDataAdd(2)               ' 計算式ＩＤのコンボボックスにセット
                Call TotalLevelDataAdd(2)           ' 集計レベルのコンボボックスにセット
                Call ItemDataAdd()                          ' 集計項目のコンボボックスにセット
            Else
                ' In the FormBeforeLoad state, the ID combo is fixed and the level list comes from
                ' GetSortId instead of the control data.
                Call BeforeDataAdd(1)
                Call ItemDataAdd()                          ' 集計項目のコンボボックスにセット
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of Radio_sub2 with the Id numbers swapped: 1 for the display and the lists, 2 for
    ''' BeforeDataAdd.
    ''' </summary>
    Private Sub Radio_sub3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Radio_sub3.CheckedChanged
        If Radio_sub3.Checked Then
            If BeforeRun = False Then
                Call SortRunEnable()
                Call DispIdDataDisplayEnd()
                If cClientSettings.Instance.SysClipBoard = True Then
                    Call DispIdDataDisplay(1)           ' コントロールデータの画面表示
                Else
                    Call DispIdDataDisplayNoClipBoard(1)           ' コントロールデータの画面表示
                End If
                Call DispIdDataAdd(1)               ' 計算式ＩＤのコンボボックスにセット
                Call TotalLevelDataAdd(1)           ' 集計レベルのコンボボックスにセット
                Call ItemDataAdd()                          ' 集計項目のコンボボックスにセット
            Else
                Call BeforeDataAdd(2)
                Call ItemDataAdd()                          ' 集計項目のコンボボックスにセット
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads each radio group as 0, 1 or 2, falling to 2 when neither of the first two is checked.
    ''' The results are stored as CId1, CId5 and CId6.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim mySheet As Datalizer.SheetDisplay ' デフォルトシートクラス
        Dim strSortData As String
        Dim intSortCId As Integer

        If Radio_sub1.Checked = True Then
            intSortCId = 0
        ElseIf Radio_sub2.Checked = True Then
            intSortCId = 1
        Else
            intSortCId = 2
        End If
        appclass.cNowDoc.SetSyuukeiSSortCId1(intSortCId)

        If Radio_sum1.Checked = True Then
            intSortCId = 0
        ElseIf Radio_sum2.Checked = True Then
            intSortCId = 1
        Else
            intSortCId = 2
        End If
        appclass.cNowDoc.SetSyuukeiSSortCId5(intSortCId)

        If Radio_total1.Checked = True Then
            intSortCId = 0
        ElseIf Radio_total2.Checked = True Then
            intSortCId = 1
        Else
            intSortCId = 2
        End If
        appclass.cNowDoc.SetSyuukeiSSortCId6(intSortCId)

        ' CId1 was just stored, so reading it back tells whether a Radio_sub2/3 choice needs the
        ' combo values.
        If appclass.cNowDoc.GetSyuukeiSSortCId1 <> 0 Then
            strSortData = ""
            If Combo_ID.SelectedIndex <> -1 Then
                strSortData = Combo_ID.SelectedItem
            End If
            ' Combo_ID only holds texts that DispIdDataAdd parsed as positive integers, or "1"
            ' from BeforeDataAdd, so the implicit conversion allowed by Option Strict Off
            ' succeeds. With no selection, 1 is stored.
            If strSortData.Length <> 0 Then
                intSortCId = strSortData
            Else
                intSortCId = 1
            End If
            appclass.cNowDoc.SetSyuukeiSSortCId2(intSortCId)

            strSortData = ""
            If Combo_Level.SelectedIndex <> -1 Then
                strSortData = Combo_Level.SelectedItem
            End If
            ' Reverses FormLOAD's level mapping. For a SORTDATA_02 item, InStr finds where the
            ' prefix starts and Mid takes the rest. With a 3-character prefix at position 1, the
            ' text prefix & "4" gives Mid from position 4, which is "4", stored as 4.
            If strSortData.Equals(appclass.cSub.GetDrsumString("SORTDATA_01")) Then
                intSortCId = 0
            ElseIf strSortData.Equals(appclass.cSub.GetDrsumString("SORTDATA_03")) Then
                intSortCId = 99
            ElseIf strSortData.Length <> 0 Then
                intSortCId = InStr(strSortData, appclass.cSub.GetDrsumString("SORTDATA_02"))
                strSortData = Mid(strSortData, intSortCId + appclass.cSub.GetDrsumString("SORTDATA_02").Length)
                intSortCId = CInt(Int(strSortData))
            Else
                intSortCId = 0
            End If
            appclass.cNowDoc.SetSyuukeiSSortCId3(intSortCId)

            ' Stores the index in the filtered item list, not a GetJigen index. FormLOAD clamps it
            ' back the same way.
            intSortCId = Combo_SumItem.SelectedIndex
            If intSortCId = -1 Then intSortCId = 0
            appclass.cNowDoc.SetSyuukeiSSortCId4(intSortCId)
        Else
            appclass.cNowDoc.SetSyuukeiSSortCId2(0)
            appclass.cNowDoc.SetSyuukeiSSortCId3(0)
            appclass.cNowDoc.SetSyuukeiSSortCId4(0)
        End If

        ' SetAllTotalSort is called only when the layout dialog exists.
        If Not appclass.frmLayoutDialog Is Nothing Then
            Call appclass.frmUtility.SetAllTotalSort()
        End If

        ' With OKType 1 the dialog stays open and the document is redisplayed through
        ' SheetDisplay. Otherwise, closing runs fSortTotal_Closing, which also removes the sheet
        ' display.
        If (OKType = 1) Then
            mySheet = New Datalizer.SheetDisplay(appclass, appclass.cNowDoc, 1)
            mySheet.RsMdiDisplay()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets every group, radio, combo, label and the OK button to v, then moves focus to Cancel,
    ''' which is never disabled here. FormLOAD calls it only with False.
    ''' </summary>
    Private Sub SortTotalEnable(ByVal v As Boolean)
        GroupBox1.Enabled = v
        GroupBox2.Enabled = v
        GroupBox3.Enabled = v
        GroupBox4.Enabled = v

        Radio_sub1.Enabled = v
        Radio_sub2.Enabled = v
        Radio_sub3.Enabled = v
        Radio_total1.Enabled = v
        Radio_total2.Enabled = v
        Radio_total3.Enabled = v
        Radio_sum1.Enabled = v
        Radio_sum2.Enabled = v
        Radio_sum3.Enabled = v
        Combo_ID.Enabled = v
        Combo_Level.Enabled = v
        Combo_SumItem.Enabled = v
        Label1.Enabled = v
        Label2.Enabled = v
        Label3.Enabled = v
        Button_Ok.Enabled = v

        Button_Cancel.Select()
    End Sub

    '-----------------------
    ' コントロールデータの画面表示     ～(Sort/Total)
    '----------------------------------------------------------------------------------------
    Private Sub DispIdDataDisplay(ByVal Id As Integer)
        Dim dspGyo As Integer
        Dim dspRetu As Integer
        Dim saveDispBusy As Boolean
        Dim strAdr As String
        Dim myCell As Microsoft.Office.Interop.Excel.Range

        ' データディスプレイー中
        saveDispBusy = appclass.cNowDoc.GetDispBusy()
        ' DispBusy is held False while the sheet is edited, and set back to its saved value at the
        ' end.
        appclass.cNowDoc.SetDispBusy(False)
        ' バックデータ取得
        strAdr = appclass.cNowDoc.GetStartkiten
        ' These two cell texts are saved so DispIdDataDisplayEnd can write them back after the
        ' display is removed.
        strAdr = appclass.cSub.StartKitenUpdate(strAdr, -1)
        CellData1 = appclass.ThisApplication.ActiveSheet.Range(strAdr).Text
        CellData2 = appclass.ThisApplication.ActiveSheet.Range(strAdr).Cells(1, 3).Text
        CtldId = 0
        myCell = appclass.ThisApplication.ActiveSheet.Range(appclass.cNowDoc.GetStartkiten)
        If Id = 1 Then

            ' スクロールカラムを取得
            dspGyo = appclass.ThisApplication.ActiveWindow.ScrollColumn

            dspRetu = myCell.Column
            appclass.ThisApplication.Columns(dspRetu).Select()

            ' 一列挿入する処理
            appclass.ThisApplication.Selection.Insert(Shift:=Microsoft.Office.Interop.Excel.XlInsertShiftDirection.xlShiftToRight)

            '色を設定
            appclass.ThisApplication.Columns(dspRetu).Select()
            With appclass.ThisApplication.Selection.Interior
                .ColorIndex = 37
                .Pattern = Microsoft.Office.Interop.Excel.XlPattern.xlPatternSolid
                .PatternColorIndex = Microsoft.Office.Interop.Excel.XlColorIndex.xlColorIndexAutomatic
            End With

            ' データをコピーしてスタート位置へ
            My.Computer.Clipboard.SetText(appclass.cNowDoc.GetControlDataStringLink(1))
            myCell.Cells(1, 0).PasteSpecial()

            ' フレーム位置を保存
            ' コントロール位置固定のときは、スクロールしない
            If appclass.ThisApplication.ActiveWindow.FreezePanes = True Then
                ' With frozen panes the view moves one column right to make up for the inserted
                ' column. Otherwise the window returns to column 1.
                appclass.ThisApplication.ActiveWindow.ScrollColumn = dspGyo + 1
            Else
                appclass.ThisApplication.ActiveWindow.ScrollColumn = 1
            End If
            ' データディスプレイー中
            CtldId = 1
            ' その他を選択した時
        ElseIf Id = 2 Then
            ' 集計項目をコントロールデータに記録する
            strAdr = myCell.Cells(0, 1).Address(RowAbsolute:=False)
            strAdr = strAdr + ":" + myCell.Cells(0, appclass.cNowDoc.GetDspRetuSuu).Address(RowAbsolute:=False)
            appclass.ThisApplication.ActiveSheet.Range(strAdr).Select()
            With appclass.ThisApplication.Selection.Interior
                .ColorIndex = 37
                .Pattern = Microsoft.Office.Interop.Excel.XlPattern.xlPatternSolid
                .PatternColorIndex = Microsoft.Office.Interop.Excel.XlColorIndex.xlColorIndexAutomatic
            End With
            ' リンク配列の取得（２データ）
            My.Computer.Clipboard.SetText(appclass.cNowDoc.GetControlDataStringLink(2))
            ' コントロールエリアに張り付け
            myCell.Cells(0, 1).PasteSpecial()

            ' フレーム位置を保存
            ' コントロール位置固定のときは、スクロールしない
            If appclass.ThisApplication.ActiveWindow.FreezePanes = False Then
                appclass.ThisApplication.ActiveWindow.ScrollRow = 1
            End If
            ' データディスプレイー中
            CtldId = 2
        End If
        ' データディスプレービジィーのフラグを元に戻す
        appclass.cNowDoc.SetDispBusy(saveDispBusy)
        myCell = Nothing
    End Sub

    '-----------------------
    ' コントロールデータの画面表示     ～(Sort/Total)'NoClipBoard
    '----------------------------------------------------------------------------------------
    Private Sub DispIdDataDisplayNoClipBoard(ByVal Id As Integer)
        Dim dspGyo As Integer
        Dim dspRetu As Integer
        Dim saveDispBusy As Boolean
        Dim strAdr As String
        Dim myCell As Microsoft.Office.Interop.Excel.Range
        Dim strExce() As String
        Dim strExce2(,) As String
        Dim i As Integer
        Dim myStr() As String

        ' データディスプレイー中
        saveDispBusy = appclass.cNowDoc.GetDispBusy()
        appclass.cNowDoc.SetDispBusy(False)
        ' バックデータ取得
        strAdr = appclass.cNowDoc.GetStartkiten
        strAdr = appclass.cSub.StartKitenUpdate(strAdr, -1)
        CellData1 = appclass.ThisApplication.ActiveSheet.Range(strAdr).Text
        CellData2 = appclass.ThisApplication.ActiveSheet.Range(strAdr).Cells(1, 3).Text
        CtldId = 0
        ' 行指定ならＢＩＴのコントロール位置にデータコピー
        myCell = appclass.ThisApplication.ActiveSheet.Range(appclass.cNowDoc.GetStartkiten)
        If Id = 1 Then

            ' スクロールカラムを取得
            dspGyo = appclass.ThisApplication.ActiveWindow.ScrollColumn

            dspRetu = myCell.Column
            appclass.ThisApplication.Columns(dspRetu).Select()
            ' 一列挿入する処理
            appclass.ThisApplication.Selection.Insert(Shift:=Microsoft.Office.Interop.Excel.XlInsertShiftDirection.xlShiftToRight)

            '色を設定
            appclass.ThisApplication.Columns(dspRetu).Select()
            With appclass.ThisApplication.Selection.Interior
                .ColorIndex = 37
                .Pattern = Microsoft.Office.Interop.Excel.XlPattern.xlPatternSolid
                .PatternColorIndex = Microsoft.Office.Interop.Excel.XlColorIndex.xlColorIndexAutomatic
            End With
            ' データをスタート位置へ
            myStr = appclass.cNowDoc.GetControlDataStringLink2(1)
            ' A vertical write needs a two-dimensional array of N rows by 1 column. For example,
            ' three strings become strExce2(0 to 2, 0) and fill the inserted column from the start
            ' row down.
            ReDim strExce2(myStr.Length - 1, 0)
            For i = 0 To myStr.Length - 1
                strExce2(i, 0) = myStr(i)
            Next
            appclass.ThisApplication.ActiveSheet.Range(myCell.Cells(1, 0), myCell.Cells(myStr.Length, 0)).Value = strExce2

            ' フレーム位置を保存
            ' コントロール位置固定のときは、スクロールしない
            If appclass.ThisApplication.ActiveWindow.FreezePanes = True Then
                appclass.ThisApplication.ActiveWindow.ScrollColumn = dspGyo + 1
            Else
                appclass.ThisApplication.ActiveWindow.ScrollColumn = 1
            End If
            ' データディスプレイー中
            CtldId = 1

            ' その他を選択した時
        ElseIf Id = 2 Then

            ' 集計項目をコントロールデータに記録する
            strAdr = myCell.Cells(0, 1).Address(RowAbsolute:=False)
            strAdr = strAdr + ":" + myCell.Cells(0, appclass.cNowDoc.GetDspRetuSuu).Address(RowAbsolute:=False)
            appclass.ThisApplication.ActiveSheet.Range(strAdr).Select()
            With appclass.ThisApplication.Selection.Interior
                .ColorIndex = 37
                .Pattern = Microsoft.Office.Interop.Excel.XlPattern.xlPatternSolid
                .PatternColorIndex = Microsoft.Office.Interop.Excel.XlColorIndex.xlColorIndexAutomatic
            End With
            ' コントロールエリアに張り付け
            strExce = appclass.cNowDoc.GetControlDataStringLink2(2)
            ' A one-dimensional array fills a single row, so the row case writes strExce across
            ' Cells(0, 1) to Cells(0, Length) directly.
            appclass.ThisApplication.ActiveSheet.Range(myCell.Cells(0, 1), myCell.Cells(0, strExce.Length)).Value = strExce

            ' フレーム位置を保存
            ' コントロール位置固定のときは、スクロールしない
            If appclass.ThisApplication.ActiveWindow.FreezePanes = False Then
                appclass.ThisApplication.ActiveWindow.ScrollRow = 1
            End If
            ' データディスプレイー中
            CtldId = 2
        End If
        ' データディスプレービジィーのフラグを元に戻す
        appclass.cNowDoc.SetDispBusy(saveDispBusy)
        myCell = Nothing
    End Sub

    ''' <summary>
    ''' Undoes whichever display CtldId records. CtldId 1 deletes the column at the start address
    ''' and scrolls back one column. CtldId 2 clears the whole row above the start cell, contents
    ''' and formats. It then writes back CellData1 and CellData2. With CtldId 0 it returns at once,
    ''' so calling it again after removal does nothing.
    ''' </summary>
    Private Sub DispIdDataDisplayEnd()
        Dim dspGyo As Integer
        Dim dspRetu As Integer
        Dim saveDispBusy As Boolean
        Dim strAdr As String
        Dim myCell As Microsoft.Office.Interop.Excel.Range

        ' 表示されていないときは処理を抜けます
        If CtldId = 0 Then Exit Sub
        ' データディスプレーイービジィーの状態を保存
        saveDispBusy = appclass.cNowDoc.GetDispBusy()
        appclass.cNowDoc.SetDispBusy(False)

        myCell = appclass.ThisApplication.ActiveSheet.Range(appclass.cNowDoc.GetStartkiten)
        ' 行指定時の処理
        If CtldId = 1 Then
            ' スクロールカラムを取得
            dspGyo = appclass.ThisApplication.ActiveWindow.ScrollColumn

            dspRetu = myCell.Column
            appclass.ThisApplication.Columns(dspRetu).Select()
            appclass.ThisApplication.Selection.Delete(Shift:=Microsoft.Office.Interop.Excel.XlDeleteShiftDirection.xlShiftToLeft)

            ' Scrolls back by one to match the shift made on display. At column 1 the scroll
            ' position is left as it is.
            If dspGyo > 1 Then appclass.ThisApplication.ActiveWindow.ScrollColumn = dspGyo - 1

            ' その他の指定
        Else
            ' dspRetu holds the start row here, so Rows(row - 1) is the row that Id 2 filled.
            dspRetu = myCell.Row
            appclass.ThisApplication.Rows(dspRetu - 1).Select()
            appclass.ThisApplication.Selection.Clear()
        End If

        ' データディスプレーイー無し
        CtldId = 0
        myCell = Nothing

        strAdr = appclass.cNowDoc.GetStartkiten
        strAdr = appclass.cSub.StartKitenUpdate(strAdr, -1)
        ' Written after the delete or clear, so the saved texts are what remains in those cells.
        appclass.ThisApplication.ActiveSheet.Range(strAdr).Value = CellData1
        appclass.ThisApplication.ActiveSheet.Range(strAdr).Cells(1, 3).Value = CellData2
        ' B1 is activated before the start cell, so the start cell ends up active.
        appclass.ThisApplication.ActiveSheet.Range("B1").Activate()
        appclass.ThisApplication.ActiveSheet.Range(appclass.cNowDoc.GetStartkiten).Activate()

        ' データディスプレービジィーのフラグを元に戻す
        appclass.cNowDoc.SetDispBusy(saveDispBusy)

    End Sub

    ' ******************************************************************
    ' 計算式ＩＤのコンボボックスにセット
    '   指定された項目のＩＤをコンボにセットする
    ' ******************************************************************
    Private Sub DispIdDataAdd(ByVal Id As Integer)
        Dim strId As String
        Dim intId As Integer
        Dim i As Integer

        Combo_ID.Items.Clear()

        i = 0
        Do
            strId = appclass.cNowDoc.GetControlDataString(Id, i)
            If strId.Length = 0 Then Exit Do
            Try
                intId = CInt(strId)
            Catch ex As Exception
                intId = 0
            End Try
            If intId > 0 Then
                If Combo_ID.FindStringExact(strId) = -1 Then
                    Combo_ID.Items.Add(strId)
                End If
            End If
            i = i + 1
        Loop

        If Combo_ID.Items.Count <> 0 Then
            Combo_ID.SelectedIndex = 0
        End If
    End Sub


    ' ******************************************************************
    ' 集計レベルのコンボボックスにセット
    '   指定された項目の次元をコンボにセットする
    '   関連処理
    '   　GetJigenSuu
    '   　GetDrsumString
    ' ******************************************************************
    Private Sub TotalLevelDataAdd(ByVal Id As Integer)
        Dim strName As String
        Dim dspNext As Boolean
        Dim i As Integer

        Combo_Level.Items.Clear()
        Combo_Level.Items.Add(appclass.cSub.GetDrsumString("SORTDATA_01"))
        For i = 1 To appclass.cNowDoc.GetJigenSuu(Id) - 1
            strName = appclass.cSub.GetDrsumString("SORTDATA_02") & i
            Combo_Level.Items.Add(strName)
        Next

        ' 次元数レイブル
        dspNext = False
        ' Any Id other than 1 checks GetJigenSuu(2).
        If Id = 1 Then
            If appclass.cNowDoc.GetJigenSuu(1) <> 0 Then
                dspNext = True
            End If
        Else
            If appclass.cNowDoc.GetJigenSuu(2) <> 0 Then
                dspNext = True
            End If
        End If
        If dspNext Then
            Combo_Level.Items.Add(appclass.cSub.GetDrsumString("SORTDATA_03"))
        End If
        If Combo_Level.Items.Count <> 0 Then
            Combo_Level.SelectedIndex = 0
        End If
    End Sub


    ' ***************************************************************************************** 
    ' 集計項目のコンボボックスにセット
    '   全次元に対する値をコンボにセットする
    '   関連処理
    '   　GetJigenSuu
    '   　GetJigenId
    '   　GetJigen
    ' ***************************************************************************************** 
    Private Sub ItemDataAdd()
        Dim i As Integer
        Dim strName As String
        Dim Start As Integer

        Combo_SumItem.Items.Clear()

        For i = 0 To appclass.cNowDoc.GetJigenSuu(3) - 1
            If appclass.cNowDoc.GetJigenId(3, i) < 3000 Then
                strName = appclass.cNowDoc.GetJigen(3, i)
                Start = InStr(strName, vbTab)
                If Start <> 0 Then strName = Mid(strName, Start + 1)
                Combo_SumItem.Items.Add(strName)
            End If
        Next

        If Combo_SumItem.Items.Count <> 0 Then
            Combo_SumItem.SelectedIndex = 0
        End If

    End Sub


    ' **************************************************
    ' コントロールデータを押されたかのチェック
    ' **************************************************
    Public Function DsipCellCheck(ByVal mrn As Microsoft.Office.Interop.Excel.Range) As Boolean
        Dim strData As String
        Dim intData As Integer
        Dim ret As Boolean
        Dim myCell As Microsoft.Office.Interop.Excel.Range

        ret = False
        If CtldId <> 0 Then
            myCell = appclass.ThisApplication.ActiveSheet.Range(appclass.cNowDoc.GetStartkiten)
            If CtldId = 1 Then
                If mrn.Column = myCell.Cells(1, 1).Column Then
                    If (mrn.Row >= myCell.Cells(1, 1).Row) And (mrn.Row <= myCell.Cells(appclass.cNowDoc.GetDspGyoSuu, 1).Row) Then
                        ret = True
                    End If
                End If
            Else
                If (mrn.Row = myCell.Cells(0, 1).Row) Then
                    If (mrn.Column >= myCell.Cells(0, 1).Column) And (mrn.Column <= myCell.Cells(0, appclass.cNowDoc.GetDspRetuSuu).Column) Then
                        ret = True
                    End If
                End If
            End If

        End If

        ' Blank or non-numeric text makes CInt throw, which counts as False.
        If ret Then
            Try
                strData = mrn.Text
                intData = CInt(strData)
                If intData = 0 Then ret = False
            Catch ex As Exception
                ret = False
            End Try
        End If

        Return ret

    End Function

    ' **************************************************
    ' コントロールデータの押された桁を取得
    ' **************************************************
    Public Sub SetDsipID(ByVal mrn As Microsoft.Office.Interop.Excel.Range)
        Dim strData As String
        Dim intData As Integer
        Dim i As Integer

        If CtldId <> 0 Then
            strData = CStr(mrn.Text)
            intData = CInt(strData)
            If (intData < 0) Then
                intData = Math.Abs(intData)
                If intData = 99 Then
                    strData = appclass.cSub.GetDrsumString("SORTDATA_03")
                Else
                    strData = appclass.cSub.GetDrsumString("SORTDATA_02") & intData
                End If

                i = Combo_Level.FindStringExact(strData)
                If i = -1 Then i = 0
                Combo_Level.SelectedIndex = i
            Else
                i = Combo_ID.FindStringExact(strData)
                If i = -1 Then i = 0
                Combo_ID.SelectedIndex = i
            End If

        End If

    End Sub

    ' ******************************************************************
    ' 前回設定のダイアログ初期化
    '   ＲＵＮファイルの  読み込み
    '   ダイアログの初期化
    '   コントロール類の値設定
    '   　FormLOADを少し修正
    ' ******************************************************************
    Private Sub FormBeforeLoad()
        Dim strSortData As String
        Dim i As Integer

        Call SortNotRunEnable()               ' 集計以外のダイアログを押せなくする
        BeforeRun = True


        ' 表示列選択
        i = appclass.cNowDoc.GetSyuukeiSSortCId1
        Select Case i
            Case 0
                Radio_sub1.Checked = True
            Case 1
                Radio_sub2.Checked = True
            Case 2
                Radio_sub3.Checked = True
        End Select
        If appclass.cNowDoc.GetJigenSuu(1) = 0 Then Radio_sub2.Enabled = False
        If appclass.cNowDoc.GetJigenSuu(2) = 0 Then Radio_sub3.Enabled = False

        ' 総計
        i = appclass.cNowDoc.GetSyuukeiSSortCId5
        Select Case i
            Case 0
                Radio_sum1.Checked = True
            Case 1
                Radio_sum2.Checked = True
            Case 2
                Radio_sum3.Checked = True
        End Select

        ' 集計種類
        i = appclass.cNowDoc.GetSyuukeiSSortCId6
        Select Case i
            Case 0
                Radio_total1.Checked = True
            Case 1
                Radio_total2.Checked = True
            Case 2
                Radio_total3.Checked = True
        End Select

        ' 集計レベル
        If Combo_Level.Items.Count <> 0 Then
            i = appclass.cNowDoc.GetSyuukeiSSortCId3
            If i = 0 Then
                strSortData = appclass.cSub.GetDrsumString("SORTDATA_01")
            ElseIf i = 99 Then
                strSortData = appclass.cSub.GetDrsumString("SORTDATA_03")
            Else
                strSortData = appclass.cSub.GetDrsumString("SORTDATA_02") & i
            End If
            i = Combo_Level.FindStringExact(strSortData)
            If i = -1 Then
                Combo_Level.Items.Add(strSortData)
                i = Combo_Level.FindStringExact(strSortData)
            End If
            Combo_Level.SelectedIndex = i
        End If

        ' 集計項目
        If Combo_SumItem.Items.Count <> 0 Then
            i = appclass.cNowDoc.GetSyuukeiSSortCId4
            If i > Combo_SumItem.Items.Count - 1 Then
                i = Combo_SumItem.Items.Count - 1
            End If
            Combo_SumItem.SelectedIndex = i
        End If

    End Sub


    ''' <summary>
    ''' Enables the detail controls but locks Combo_ID at "1". The level list offers SORTDATA_01,
    ''' plus SORTDATA_03 as the selection when GetSortId(2, 2, 0) for Id 1, or GetSortId(1, 2, 0)
    ''' otherwise, is not 1. The caller fills Combo_SumItem through ItemDataAdd.
    ''' </summary>
    Private Sub BeforeDataAdd(ByVal Id As Integer)

        Call SortRunEnable()                          ' 集計ダイアログを押せるようにする
        Combo_ID.Enabled = False
        Label1.Enabled = False
        Combo_ID.Items.Add("1")
        Combo_ID.SelectedIndex = 0

        Combo_Level.Items.Clear()
        Combo_Level.Items.Add(appclass.cSub.GetDrsumString("SORTDATA_01"))
        Combo_Level.SelectedIndex = 0

        If Id = 1 Then
            If appclass.cNowDoc.GetSortId(2, 2, 0) <> 1 Then
                Combo_Level.Items.Add(appclass.cSub.GetDrsumString("SORTDATA_03"))
                Combo_Level.SelectedIndex = 1
            End If
        Else
            If appclass.cNowDoc.GetSortId(1, 2, 0) <> 1 Then
                Combo_Level.Items.Add(appclass.cSub.GetDrsumString("SORTDATA_03"))
                Combo_Level.SelectedIndex = 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Disables the sum, total and detail controls while leaving GroupBox1, the Radio_sub buttons
    ''' and OK usable. SortRunEnable enables exactly the same set.
    ''' </summary>
    Private Sub SortNotRunEnable()
        GroupBox2.Enabled = False
        GroupBox3.Enabled = False
        GroupBox4.Enabled = False
        Radio_sum1.Enabled = False
        Radio_sum2.Enabled = False
        Radio_sum3.Enabled = False
        Radio_total1.Enabled = False
        Radio_total2.Enabled = False
        Radio_total3.Enabled = False
        Combo_ID.Enabled = False
        Combo_Level.Enabled = False
        Combo_SumItem.Enabled = False
        Label1.Enabled = False
        Label2.Enabled = False
        Label3.Enabled = False
    End Sub

    Private Sub SortRunEnable()
        GroupBox2.Enabled = True
        GroupBox3.Enabled = True
        GroupBox4.Enabled = True
        Radio_sum1.Enabled = True
        Radio_sum2.Enabled = True
        Radio_sum3.Enabled = True
        Radio_total1.Enabled = True
        Radio_total2.Enabled = True
        Radio_total3.Enabled = True
        Combo_ID.Enabled = True
        Combo_Level.Enabled = True
        Combo_SumItem.Enabled = True
        Label1.Enabled = True
        Label2.Enabled = True
        Label3.Enabled = True
    End Sub

End Class
