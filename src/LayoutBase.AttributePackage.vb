' Toggles and displays per-dimension settings for three list views on the layout form, and handles
' the context menu, filter combo box, master reference, ranking and detail columns. Each attribute
' routine maps a dimension id to ListView1, ListView2 or ListView3, reads the flag of dimension 0
' from the current document, and derives one new value from it. It writes that value to every
' dimension and shows a matching mark string in a fixed subitem column. The list views must hold
' at least one item per dimension, because items are addressed directly by dimension position.
' List removals and selections go through wrappers that hold the shared boolSelected flag True for
' the duration of the change.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class LayoutBase
	Inherits System.Windows.Forms.Form
	
	
#Region "属性パッケージ初期処理"

	'属性パッケージの処理
	Private Sub AttributePackageItemDisplay(ByVal id As Integer)

        Dim lv As ListView

        '次元数０
        If (appclass.cNowDoc.GetJigenSuu(id) < 1) Then
            Exit Sub
        End If

        'コントロールの設定
        Select Case id
            ' Any id other than 1 or 2, including 0 or a negative value, falls through to
            ' ListView3.
            Case 1
                lv = ListView1
            Case 2
                lv = ListView2
            Case Else
                lv = ListView3
        End Select

        'クロス集計表の基本表示での処理
        If id < 3 Then

            ' Only dimension 0's flag in slot 1 decides the toggle. If it is 0, every dimension
            ' becomes 1 and is shown grayed; otherwise every dimension becomes 0 and is shown
            ' black. Mixed flags therefore all collapse to the opposite of item 0.
            Dim sw As Integer           '切り替えSWの設定（項目表示）
            If appclass.cNowDoc.GetSortId(id, 1, 0) = 0 Then
                sw = 1
            Else
                sw = 0
            End If

            ' Item(i) is indexed by dimension position, so the list must have at least
            ' GetJigenSuu(id) items or this loop throws.
            For i = 0 To appclass.cNowDoc.GetJigenSuu(id) - 1
                'KEY文字の表示
                If sw = 0 Then
                    appclass.cNowDoc.SetSortId(id, 1, i, 0)
                    lv.Items.Item(i).SubItems(2).Text = appclass.cSub.DispMarkCode(0)
                    lv.Items.Item(i).ForeColor = Color.Black
                Else
                    appclass.cNowDoc.SetSortId(id, 1, i, 1)
                    lv.Items.Item(i).SubItems(2).Text = appclass.cSub.DispMarkCode(1)
                    lv.Items.Item(i).ForeColor = Color.DarkGray
                End If
            Next i

            'エクスプレスの属性設定
        ElseIf appclass.cSub.IsDatalizerExpress Then

            ' This branch does the same two-state toggle as the basic branch, but on sort slot 2
            ' and subitem column 1 instead of slot 1 and column 2.
            Dim sw As Integer           '切り替えSWの設定（項目表示）
            If appclass.cNowDoc.GetSortId(id, 2, 0) = 0 Then
                sw = 1
            Else
                sw = 0
            End If

            For i = 0 To appclass.cNowDoc.GetJigenSuu(id) - 1
                'KEY文字の表示
                If sw = 0 Then
                    appclass.cNowDoc.SetSortId(id, 2, i, 0)
                    lv.Items.Item(i).SubItems(1).Text = appclass.cSub.DispMarkCode(0)
                    lv.Items.Item(i).ForeColor = Color.Black
                Else
                    appclass.cNowDoc.SetSortId(id, 2, i, 1)
                    lv.Items.Item(i).SubItems(1).Text = appclass.cSub.DispMarkCode(1)
                    lv.Items.Item(i).ForeColor = Color.DarkGray
                End If
            Next i

        Else        '属性パッケージ（通常）

            Dim sw As Integer           '切り替えSWの設定（項目表示）
            ' sw is the current flag plus one, which gives the cycle 0→1→2→3→4→0. For example,
            ' flag 0 gives sw 1, stored as 1 and grayed. Flag 4 gives sw 5, which hits Case Else
            ' and stores 0. A negative flag such as -1 gives sw 0, which also stores 0.
            sw = appclass.cNowDoc.GetSortId(id, 2, 0) + 1

            For i = 0 To appclass.cNowDoc.GetJigenSuu(id) - 1
                'KEY文字の表示
                Select Case sw
                Case 1
                    appclass.cNowDoc.SetSortId(id, 2, i, 1)
                    lv.Items.Item(i).SubItems(1).Text = appclass.cSub.DispMarkCode(1)
                    lv.Items.Item(i).ForeColor = Color.DarkGray
                Case 2, 3, 4
                    appclass.cNowDoc.SetSortId(id, 2, i, sw)
                    ' The display text comes from a keyed string built as "PMENU_1" plus 18+sw. sw
                    ' 2 reads "PMENU_120", sw 3 reads "PMENU_121" and sw 4 reads "PMENU_122".
                    lv.Items.Item(i).SubItems(1).Text = appclass.cSub.GetDrsumString("PMENU_1" & CStr(18 + sw))
                    lv.Items.Item(i).ForeColor = Color.Black
                Case Else
                    appclass.cNowDoc.SetSortId(id, 2, i, 0)
                    lv.Items.Item(i).SubItems(1).Text = appclass.cSub.DispMarkCode(0)
                    lv.Items.Item(i).ForeColor = Color.Black
                End Select
            Next i
        End If
    End Sub


    '集計属性パッケージの処理
    Private Sub AttributePackageSumTotalDisplay(ByVal id As Integer)

        Dim lv As ListView

        '次元数０
        If (appclass.cNowDoc.GetJigenSuu(id) < 1) Then
            Exit Sub
        End If

        'コントロールの設定
        Select Case id
            Case 1
                lv = ListView1
            Case 2
                lv = ListView2
            Case Else
                lv = ListView3
        End Select

        Dim sw As Integer            '切り替えSWの設定（項目表示）
        ' The total setting shares sort slot 2 with the item display above, but cycles through
        ' only three states: 0→1, 1→2, and 2 or any other value→0. The result is shown in subitem
        ' column 3.
        Select Case appclass.cNowDoc.GetSortId(id, 2, 0)
        Case 0
            sw = 1
        Case 1
            sw = 2
        Case 2
            sw = 0
        Case Else
            sw = 0
        End Select


        For i = 0 To appclass.cNowDoc.GetJigenSuu(id) - 1

            Select Case sw

            Case 0
                appclass.cNowDoc.SetSortId(id, 2, i, 0)
                lv.Items.Item(i).SubItems(3).Text = appclass.cSub.TotalMarkCode(0)

            Case 1
                appclass.cNowDoc.SetSortId(id, 2, i, 1)
                lv.Items.Item(i).SubItems(3).Text = appclass.cSub.TotalMarkCode(1)

            Case 2
                appclass.cNowDoc.SetSortId(id, 2, i, 2)
                lv.Items.Item(i).SubItems(3).Text = appclass.cSub.TotalMarkCode(2)

            End Select
        Next i
    End Sub


    'グルーピングセパレートのリスト設定
    Private Sub AttributePackageGroupSapuresu(ByVal id As Integer)

        Dim lv As ListView

        '次元数０
        If (appclass.cNowDoc.GetJigenSuu(id) < 1) Then
            Exit Sub
        End If

        'コントロールの設定
        Select Case id
            Case 1
                lv = ListView1
            Case 2
                lv = ListView2
            Case Else
                lv = ListView3
        End Select

        Dim sw As Integer           '切り替えSWの設定（項目表示）
        ' The grouping flag lives in slot 4. The mark index is the inverse of the stored flag:
        ' stored 0 shows SuppMarkCode(1), and stored 1 shows SuppMarkCode(0).
        If appclass.cNowDoc.GetSortId(id, 4, 0) = 0 Then
            sw = 1
        Else
            sw = 0
        End If

        For i = 0 To appclass.cNowDoc.GetJigenSuu(id) - 1
            'KEY文字の表示
            If sw = 0 Then
                appclass.cNowDoc.SetSortId(id, 4, i, 0)
                lv.Items.Item(i).SubItems(4).Text = appclass.cSub.SuppMarkCode(1)
            Else
                appclass.cNowDoc.SetSortId(id, 4, i, 1)
                lv.Items.Item(i).SubItems(4).Text = appclass.cSub.SuppMarkCode(0)
            End If
        Next i
    End Sub


    '集計の区分の初期処理
    Private Sub AttributePackageSumTotalDivision(ByVal id As Integer)

        '次元数０
        If (appclass.cNowDoc.GetJigenSuu(id) < 1) Then
            Exit Sub
        End If

        'コントロールの設定
        Dim lv As ListView
        Select Case id
            Case 1
                lv = ListView1
            Case 2
                lv = ListView2
            Case Else
                lv = ListView3
        End Select

        Dim exceptColumn As Integer
        Dim selectId As Integer
        Dim i As Integer

        'エクセプト以外の項目は何か？
        exceptColumn = -1
        ' The reference row is the first dimension for which CheckExItem returns False. If every
        ' dimension is excepted, nothing is changed.
        For i = 0 To appclass.cNowDoc.GetJigenSuu(id) - 1
            If (appclass.frmUtility.CheckExItem(appclass.cNowDoc.GetJigenId(id, i)) = False) Then
                exceptColumn = i
                Exit For
            End If
        Next i
        If (exceptColumn < 0) Then
            Exit Sub
        End If

        'その項目の集計処理は何か？
        For i = 0 To 11
            If lv.Items.Item(exceptColumn).SubItems(2).Text.Equals(appclass.cSub.GetDrsumString("PMENU_0" & CStr(32 + i))) Then
                selectId = i
                Exit For
            End If
        Next i

        'すべての次元数に設定する
        For i = 0 To appclass.cNowDoc.GetJigenSuu(id) - 1
            ' Excepted dimensions are skipped and keep their current text and setting.
            If appclass.frmUtility.CheckExItem(appclass.cNowDoc.GetJigenId(id, i)) = False Then

                '文字・日付などの型の判定
                If appclass.cNowDoc.GetJigenKata(id, i).Equals("VARCHAR") Or appclass.cNowDoc.GetJigenKata(id, i).Equals("CHAR") Or appclass.cNowDoc.GetJigenKata(id, i).Equals("DATE") Or appclass.cNowDoc.GetJigenKata(id, i).Equals("TIME") Or appclass.cNowDoc.GetJigenKata(id, i).Equals("TIMESTAMP") Or appclass.cNowDoc.GetJigenKata(id, i).Equals("OBJECT") Or appclass.cNowDoc.GetJigenKata(id, i).Equals("INTERVAL") Then
                    If selectId = 4 Or selectId = 11 Then
                        lv.Items.Item(i).SubItems(2).Text = appclass.cSub.GetDrsumString("PMENU_0" & CStr(32 + selectId))
                        ' The stored value is selectId converted with a one-based index, so choice
                        ' 4 passes 5 to SyuukeiDispIdConvert. It is written under group 3, slot 1,
                        ' at position i, whatever id was passed in.
                        appclass.cNowDoc.SetSortId(3, 1, i, appclass.cSub.SyuukeiDispIdConvert(1, selectId + 1))
                    End If
                Else
                    lv.Items.Item(i).SubItems(2).Text = appclass.cSub.GetDrsumString("PMENU_0" & CStr(32 + selectId))
                    appclass.cNowDoc.SetSortId(3, 1, i, appclass.cSub.SyuukeiDispIdConvert(1, selectId + 1))
                End If
            End If
        Next i
    End Sub

#End Region

    '左辺（メニュー）を全てOFFにする
    Private Sub SplitContainer_Left_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A left click switches an open property dialog back to its first tab, refreshing
        ' PropertyGrid0 first, but only when another tab is selected. A right click does nothing.
        If e.Button = MouseButtons.Left Then
            If Not appclass.frmPropertyDialog Is Nothing Then
                If appclass.frmPropertyDialog.TabControl1.SelectedIndex > 0 Then
                    appclass.frmPropertyDialog.PropertyGrid0.Refresh()
                    appclass.frmPropertyDialog.TabControl1.SelectedTab = appclass.frmPropertyDialog.TabPage0
                End If
            End If
        ElseIf e.Button = MouseButtons.Right Then
        End If
    End Sub


#Region "リストアイテムをリグレディに必要な処理"

    '必ずFalseにする変数
    '最後の更新に必要

#End Region


#Region "リスト編集時の操作"

    'listitemの削除
    Public Sub MyRemove(ByVal lvi As ListViewItem)
        ' boolSelected stays True only while the item is removed, and is reset to False right
        ' after.
        boolSelected = True
        lvi.Remove()
        boolSelected = False
    End Sub

    'listitemの削除
    Private Sub MyRemoveAt(ByVal lv As ListView, ByVal index As Integer)
        ' This uses the same boolSelected bracket as MyRemove, but removes by index. An index
        ' outside the item range makes RemoveAt throw.
        boolSelected = True
        lv.Items.RemoveAt(index)
        boolSelected = False
    End Sub

    'listitemのセレクトイベント処理
    Private Sub MySelected(ByVal lvi As ListViewItem, ByVal bool As Boolean)
        ' Selection changes made here run with boolSelected True, so any selection event raised
        ' during the assignment sees the flag set.
        boolSelected = True
        lvi.Selected = bool
        boolSelected = False
    End Sub

#End Region

#Region "フォーム座標生成処理"

    ''' <summary>
    ''' Returns a two-element array {x, y} for placing frm. The position is built from the layout
    ''' dialog location plus pt, plus the offsets of TableLayoutPanel1 and ListView3 on the active
    ''' layout form. It is then pulled back inside the primary screen. frm is used only for its
    ''' Width and Height.
    ''' </summary>
    Private Function GetFormLocation(ByVal frm As System.Windows.Forms.Form, ByVal pt As System.Drawing.Point) As Integer()

        Dim posx As Integer
        Dim posy As Integer
        Dim offsetX As Integer
        Dim offsetY As Integer

        'psotionの座標取得
        posx = appclass.frmLayoutDialog.Location.X
        posy = appclass.frmLayoutDialog.Location.Y

        'エクセル上の座標に変更
        posx = posx + pt.X
        posy = posy + pt.Y

        '左上基準座標 - テーブルレイアウトパネル
        posx = posx + appclass.frmActiveLayoutBase.TableLayoutPanel1.Location.X
        posy = posy + appclass.frmActiveLayoutBase.TableLayoutPanel1.Location.Y

        '左上基準座標 - リストビュー3
        posx = posx + appclass.frmActiveLayoutBase.ListView3.Location.X
        posy = posy + appclass.frmActiveLayoutBase.ListView3.Location.Y

        'x座標の調整
        offsetX = appclass.cSub.PrimaryScreenWidth - (posx + frm.Width)
        If offsetX > 0 Then
            offsetX = 0
        End If

        'y座標の調整
        offsetY = appclass.cSub.PrimaryScreenHeight - (posy + frm.Height)
        If offsetY > 0 Then
            offsetY = 70
        Else
            offsetY = offsetY - 35
        End If

        Dim point(1) As Integer
        point(0) = posx + offsetX
        point(1) = posy + offsetY

        Return point
    End Function

#End Region


#Region "フィルター設定実行"

    ''' <summary>
    ''' Index 0 clears the filter by passing an empty pattern with mode 0. Any other index runs a
    ''' stored pattern with mode 1.
    ''' </summary>
    Private Sub ComboBox_Filter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Filter.SelectedIndexChanged

        Dim selectId As Integer
        Dim leng As String()

        'インデックス取得
        selectId = ComboBox_Filter.SelectedIndex

        '解除ならば
        If selectId = 0 Then
            appclass.cNowDoc.SelectFilterPattern("", 0)
            Exit Sub
        End If

        'フィルター定義につっこんだフィルター文字列を取り出す
        leng = ComboBox_Filter.Tag(selectId)

        'フィルターを実行する
        appclass.cNowDoc.SelectFilterPattern(leng(0), 1)
    End Sub

#End Region


#Region "マスタ参照"

    'マスタの原票参照
    Private Sub MasterReference(ByVal lv As ListView)
        If (lv Is Nothing) Then
            Exit Sub
        End If

        '最終行かのチェック
        If (lv.SelectedItems.Count < 1) Then
            Exit Sub
        End If

        Dim jigenId As Integer
        Dim cId As Integer

        ' The dimension id is the last character of the list view's name, so "ListView3" gives 3.
        ' A name not ending in a digit makes CInt throw here.
        jigenId = CInt(VBStrings.Right(lv.Name, 1))

        'cIdの取得
        cId = lv.SelectedItems(0).Index
        ' The selected row index is translated into the document's column id for that dimension
        ' before being handed to the dialog.
        cId = appclass.cNowDoc.GetJigenId(jigenId, cId)

        ' The Using block disposes the master dialog once ShowDialog returns.
        Using form As New OutsideMasterDialog(appclass)

            'マスタcIdを指定する
            form.comCId = cId

            'ファイル選択ダイアログを表示する
            form.ShowDialog()

        End Using
    End Sub

    'ランキング表示設定
    Private Sub DataDisplayRank(ByVal lv As ListView)
        Try
            If (lv Is Nothing) Then
                Exit Sub
            End If

            '最終行かのチェック
            If (lv.SelectedItems.Count < 1) Then
                Exit Sub
            End If

            Dim jigenId As Integer
            Dim cId As Integer

            ' The dimension is found from the name's last digit and the selected row is mapped to
            ' a column id, in the same way as MasterReference.
            jigenId = CInt(VBStrings.Right(lv.Name, 1))

            'cIdの取得
            cId = lv.SelectedItems(0).Index
            cId = appclass.cNowDoc.GetJigenId(jigenId, cId)

            'ランキング設定の変更
            Dim showData As String
            ' The current ranking data is passed through GuideDataPattern, and whatever it returns
            ' is stored back for the same dimension and column.
            showData = appclass.cmdutil.GuideDataPattern(False, 0, appclass.cNowDoc.GetDisplayRankingData(jigenId, cId))
            appclass.cNowDoc.SetDisplayRankingData(jigenId, cId, showData)

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "動的にコンテキストメニューを編集する"

    'コンテキストメニューの設定
    Private Sub ContextFormatDev(ByVal id As Integer)

        ' In base-image mode only the Basic entry is checked, and every package and total menu is
        ' disabled together with its dropdown.
        If appclass.cNowDoc.GetBaseEdit() = True Then   '素のイメージならば

            '素のイメージ
            ContextStrip_Format_Dev_Basic.Checked = True

            ContextStrip_Format_Dev_Pakage.Enabled = False
            ContextStrip_Format_Dev_SumTotal.Enabled = False

            ContextStrip_Format_ColPakage.Enabled = False
            ContextStrip_Format_ColPakage.DropDown.Enabled = False

            ContextStrip_Format_RowPakage.Enabled = False
            ContextStrip_Format_RowPakage.DropDown.Enabled = False

            ContextStrip_Format_TotalPakage.Enabled = False
            ContextStrip_Format_TotalPakage.DropDown.Enabled = False

            ContextStrip_Format_SumTotal.Enabled = False
            ContextStrip_Format_SumTotal.DropDown.Enabled = False

            ContextStrip_Format_GSumTotal.Enabled = False
            ContextStrip_Format_GSumTotal.DropDown.Enabled = False

        Else    '編集モードならば

            '素のイメージ
            ContextStrip_Format_Dev_Basic.Checked = False
            ' In edit mode, id 1 controls the column package menu, id 2 the row package menu and
            ' id 3 the total package menu. Each menu is enabled only when the matching "all" flag
            ' from the document is True, and Dev_Pakage's check mirrors that flag. For any other
            ' id, only the Basic check and Dev_Pakage enablement change.
            ContextStrip_Format_Dev_Pakage.Enabled = True

            Select Case id
                Case 1
                    If appclass.cNowDoc.GetJSyoshikiAll() = True Then

                        ContextStrip_Format_Dev_Pakage.Checked = True

                        ContextStrip_Format_ColPakage.Enabled = True
                        ContextStrip_Format_ColPakage.DropDown.Enabled = True

                    Else

                        ContextStrip_Format_Dev_Pakage.Checked = False

                        ContextStrip_Format_ColPakage.Enabled = False
                        ContextStrip_Format_ColPakage.DropDown.Enabled = False

                    End If

                    ' For id 1, Dev_SumTotal is disabled but its check mark is not updated here.
                    ContextStrip_Format_Dev_SumTotal.Enabled = False


                    ContextStrip_Format_RowPakage.Enabled = False
                    ContextStrip_Format_RowPakage.DropDown.Enabled = False

                    ContextStrip_Format_TotalPakage.Enabled = False
                    ContextStrip_Format_TotalPakage.DropDown.Enabled = False

                    ContextStrip_Format_SumTotal.Enabled = False
                    ContextStrip_Format_SumTotal.DropDown.Enabled = False

                    ContextStrip_Format_GSumTotal.Enabled = False
                    ContextStrip_Format_GSumTotal.DropDown.Enabled = False

                Case 2
                    If appclass.cNowDoc.GetCSyoshikiAll() = True Then

                        ContextStrip_Format_Dev_Pakage.Checked = True

                        ContextStrip_Format_RowPakage.Enabled = True
                        ContextStrip_Format_RowPakage.DropDown.Enabled = True

                    Else

                        ContextStrip_Format_Dev_Pakage.Checked = False

                        ContextStrip_Format_RowPakage.Enabled = False
                        ContextStrip_Format_RowPakage.DropDown.Enabled = False

                    End If

                    ' For id 2, Dev_SumTotal shows the GetGSyoshiki state as a check mark but
                    ' stays disabled. The sum menus stay off.
                    ContextStrip_Format_Dev_SumTotal.Enabled = False

                    If appclass.cNowDoc.GetGSyoshiki() = True Then

                        ContextStrip_Format_Dev_SumTotal.Checked = True

                    Else
                        ContextStrip_Format_Dev_SumTotal.Checked = False
                    End If

                    ContextStrip_Format_ColPakage.Enabled = False
                    ContextStrip_Format_ColPakage.DropDown.Enabled = False

                    ContextStrip_Format_TotalPakage.Enabled = False
                    ContextStrip_Format_TotalPakage.DropDown.Enabled = False

                    ContextStrip_Format_SumTotal.Enabled = False
                    ContextStrip_Format_SumTotal.DropDown.Enabled = False

                    ContextStrip_Format_GSumTotal.Enabled = False
                    ContextStrip_Format_GSumTotal.DropDown.Enabled = False

                Case 3

                    ContextStrip_Format_ColPakage.Enabled = False
                    ContextStrip_Format_ColPakage.DropDown.Enabled = False

                    ContextStrip_Format_RowPakage.Enabled = False
                    ContextStrip_Format_RowPakage.DropDown.Enabled = False

                    If appclass.cNowDoc.GetSSyoshikiAll() = True Then

                        ContextStrip_Format_Dev_Pakage.Checked = True

                        ContextStrip_Format_TotalPakage.Enabled = True
                        ContextStrip_Format_TotalPakage.DropDown.Enabled = True

                    Else

                        ContextStrip_Format_Dev_Pakage.Checked = False

                        ContextStrip_Format_TotalPakage.Enabled = False
                        ContextStrip_Format_TotalPakage.DropDown.Enabled = False

                    End If


                    ' Only id 3 enables Dev_SumTotal. The SumTotal and GSumTotal menus, with their
                    ' dropdowns, follow GetGSyoshiki.
                    ContextStrip_Format_Dev_SumTotal.Enabled = True

                    If appclass.cNowDoc.GetGSyoshiki() = True Then

                        ContextStrip_Format_Dev_SumTotal.Checked = True

                        ContextStrip_Format_SumTotal.Enabled = True
                        ContextStrip_Format_SumTotal.DropDown.Enabled = True

                        ContextStrip_Format_GSumTotal.Enabled = True
                        ContextStrip_Format_GSumTotal.DropDown.Enabled = True

                    Else
                        ContextStrip_Format_Dev_SumTotal.Checked = False

                        ContextStrip_Format_SumTotal.Enabled = False
                        ContextStrip_Format_SumTotal.DropDown.Enabled = False

                        ContextStrip_Format_GSumTotal.Enabled = False
                        ContextStrip_Format_GSumTotal.DropDown.Enabled = False
                    End If


            End Select

        End If
    End Sub

#End Region

#Region "リストフォーカス処理"

    'リストフォーカス消失
    Private Sub ListView3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.LostFocus, ListView2.LostFocus, ListView3.LostFocus
        ' Losing focus on any of the three list views forgets the last tracked item.
        lastListViewItem = Nothing
    End Sub

#End Region

#Region "明細表示制御"

    ''' <summary>
    ''' The detail columns of ListView1 are switched according to the document's run check. The
    ''' change is skipped in the express mode and while the header is hidden.
    ''' </summary>
    Public Sub DiplayChange_Meisai()
        'データ連携ならば終了
        If appclass.cSub.IsDatalizerExpress() = True Then
            Exit Sub
        End If

        'ヘッダが見えていなかったら終了
        If ListView1.HeaderStyle = ColumnHeaderStyle.None Then
            Exit Sub
        End If

        ' BeginUpdate and EndUpdate bracket the width changes so the list is repainted once rather
        ' than after each column.
        ListView1.BeginUpdate()
        ' When RunCheck(0) returns 2, columns 1 to 4 are collapsed to width 0 and column 5 is
        ' shown at 40. ListView1 must have at least six columns.
        If appclass.cNowDoc.RunCheck(0) = 2 Then
            With ListView1
                .Columns(1).Width = 0
                .Columns(2).Width = 0
                .Columns(3).Width = 0
                .Columns(4).Width = 0
                If appclass.cSub.IsDatalizerExpress() = False Then
                    .Columns(5).Width = 40
                End If
            End With
        Else
            With ListView1
                ' A width of -2 makes a WinForms column size itself to fit its header text. Column
                ' 2 gets a fixed 42 and column 5 is hidden.
                .Columns(1).Width = -2
                .Columns(2).Width = 42
                .Columns(3).Width = -2
                .Columns(4).Width = -2
                If appclass.cSub.IsDatalizerExpress() = False Then
                    .Columns(5).Width = 0
                End If
            End With
        End If
        ListView1.EndUpdate()

    End Sub

#End Region

End Class
