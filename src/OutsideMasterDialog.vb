' Lets the user edit the external master setting that the current document stores under the index
' in comcidx. The caller must set that index through comCId before the form loads. On load,
' InitializeCtrl resets the controls and Reconstruction refills them from the stored tab-separated
' string. SetDSI checks the input with InputCheck, joins the controls back into an eleven-field
' string and stores it, while the cancellation button stores an empty string instead. Helper
' dialogs for tables, items, conditions and patterns receive this form, and the item list can be
' reordered through a context menu or Ctrl+Up/Down.
Option Explicit On
Option Strict On

Imports Microsoft.Office.Interop

Public Class OutsideMasterDialog

    ''' <summary>
    ''' Supplies the current document, the colour and opacity helpers and the message strings used
    ''' throughout the form.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Created in the constructor against the current document and disposed in FormClosed.
    ''' </summary>
    Private cApi As DatalizerApi

    ''' <summary>
    ''' Key for both the stored setting and the title text; it is read during Load, so it must be
    ''' assigned via comCId before the form is shown.
    ''' </summary>
    Private comcidx As Integer


    Public Sub New(ByVal app As AddinDatalizerClass)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
    End Sub

#Region " イベント "

    Private Sub OutsideMasterDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters: InitializeCtrl clears every field and selects the first output option,
        ' then Reconstruction overwrites them with any stored values.
        InitializeCtrl()
        Reconstruction()
    End Sub

    Private Sub OutsideMasterDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        cApi.Dispose()
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Anapplication.Click
        Call SetDSI()
    End Sub

    Private Sub Button_Cancellation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancellation.Click
        Call InitializeCtrl()
        ' Storing an empty string removes the setting for this index; Reconstruction treats an
        ' empty value as nothing to restore.
        appclass.cNowDoc.SetExtMasterSee(comCId, String.Empty)

        'ダイアログを閉じる
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub Button_GuideTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_GuideTable.Click
        Call GuideTable()
    End Sub

    Private Sub Button_Item_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_GuideItem.Click
        Call GuideItem()
    End Sub

    Private Sub Button_Item_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Item_Clear.Click
        ' An empty list makes InputCheck reject the apply button until at least one item is added
        ' again.
        ListView_Item.Items.Clear()
    End Sub

    Private Sub Button_Shibori_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_GuideShibori.Click
        Call GuideShibori()
    End Sub

    Private Sub Button_Shibori_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Shibori_Clear.Click
        TextBox_Shibori.Clear()
    End Sub

    Private Sub ContextStrip_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Up.Click
        Call ItemUp(0)
    End Sub

    Private Sub ContextStrip_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Down.Click
        Call ItemDown(0)
    End Sub

    Private Sub ContextStrip_DisplayNameChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_DisplayNameChange.Click
        If ListView_Item.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        ' Starts in-place editing of the row's text, which SetDSI later stores in the display-name
        ' field.
        ListView_Item.SelectedItems.Item(0).BeginEdit()
    End Sub

    Private Sub ToolStrip1_PatternList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStrip1_PatternList.Click
        Dim oPatternListDlg As New OutsideMasterPatternListDialog(appclass, Me)
        oPatternListDlg.ShowDialog()
    End Sub

    Private Sub ToolStrip1_Clear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStrip1_Clear.Click
        ClearText()
    End Sub

    Private Sub ListView_Item_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView_Item.KeyDown

        If ListView_Item.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        ' Ctrl+Up/Down passes 1, so after the swap the selection stays at the original index
        ' instead of following the moved row.
        If e.Control And e.KeyCode = Keys.Up Then
            Call ItemUp(1)
        ElseIf e.Control And e.KeyCode = Keys.Down Then
            Call ItemDown(1)
        End If
    End Sub

    Private Sub ListView_Item_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView_Item.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim vMousePosition As Point = ListView_Item.PointToClient(Cursor.Position)
            Dim oListViewitem As ListViewItem = ListView_Item.GetItemAt(vMousePosition.X, vMousePosition.Y)

            If Not oListViewitem Is Nothing Then

                'Item上であればメニューアイテムは全て有効
                ContextStrip_Up.Enabled = True
                ContextStrip_Down.Enabled = True

                ' Up is disabled on the first row and Down on the last; with a single row both end
                ' up disabled.
                If oListViewitem.Index = 0 Then
                    ContextStrip_Up.Enabled = False
                End If

                If oListViewitem.Index >= ListView_Item.Items.Count - 1 Then
                    ContextStrip_Down.Enabled = False
                End If

                ' The menu opens only when the right-click lands on a row, since a miss leaves
                ' oListViewitem as Nothing.
                ContextMenuStrip1.Show(ListView_Item, vMousePosition)

            End If
        End If
    End Sub
#End Region

    ''' <summary>コントロールを初期化します</summary>
    Private Sub InitializeCtrl()

        Dim ShiboName As String = String.Empty

        appclass.frmColorSetting.ColorSetting(Me)

        ' The value GetJigen2 returns for this index is appended to the existing title text.
        ShiboName = appclass.cNowDoc.GetJigen2(comcidx)

        'フォームのタイトルバー表示をセット
        Me.Text = Me.Text & " - [" & ShiboName & "]"

        TextBox_Server.Clear()
        TextBox_Table.Clear()
        ListView_Item.Items.Clear()
        TextBox_SQL.Clear()
        TextBox_Shibori.Clear()
        Radio_Output1.Checked = True
    End Sub

    ''' <summary>テーブルガイドダイアログ(外部マスタ参照)を呼び出す</summary>
    ''' <remarks>外部マスタテーブルガイドダイアログ(ExtListDialog)を呼び出してサーバー名、テーブル名を取得します。</remarks>
    Private Sub GuideTable()

        ' Disposed in Finally because a form shown with ShowDialog is not disposed when it closes.
        Dim frmExtDlg As New ExtlistDialog(appclass, Me)

        Try
            frmExtDlg.ShowDialog()
        Finally
            If Not frmExtDlg Is Nothing Then
                frmExtDlg.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>項目選択ガイドダイアログ(外部マスタ参照)を呼び出す</summary>
    ''' <remarks>外部マスタ用項目選択ガイドダイアログ(GuideItemDialog)を呼び出し<see cref="TextBox_Server"/>と<see cref="TextBox_Table"/>に設定されたテーブルの項目情報を表示します。</remarks>
    Private Sub GuideItem()

        ' Unlike GuideShibori, this also requires a database name; with any of the three boxes
        ' empty the click does nothing.
        If TextBox_Server.Text.Length > 0 And TextBox_DataBase.Text.Length > 0 And TextBox_Table.Text.Length > 0 Then
            Dim frmDlg As New GuideItemDialog(appclass, Me)

            frmDlg.comType = 2

            Try
                frmDlg.ShowDialog()
            Finally
                If Not frmDlg Is Nothing Then
                    frmDlg.Dispose()
                End If
            End Try
        End If
    End Sub

    ''' <summary>絞込み条件の作成ダイアログを呼び出す</summary>
    ''' <remarks>外部マスタダイアログで選択された項目を使用して絞込み条件作成ダイアログ(GuideItemDialog)を呼び出し、絞込み欄に絞込み条件を設定します。</remarks>
    Private Sub GuideShibori()

        If TextBox_Server.Text.Length > 0 And TextBox_Table.Text.Length > 0 Then
            Dim frmDlg As New GuideItemDialog(appclass, Me)

            frmDlg.comType = 0

            Try
                frmDlg.ShowDialog()
            Finally
                If Not frmDlg Is Nothing Then
                    frmDlg.Dispose()
                End If
            End Try
        End If
    End Sub

    ''' <summary>入力内容をDocumentに格納します</summary>
    Private Sub SetDSI()
        ' Eleven fields, indexes 0 to 10, joined by tabs in this order: server, database, table,
        ' comma-joined second-column values, display names, SQL, condition, limit flag, two
        ' per-item flag lists, output flag; Reconstruction reads them back by the same indexes.
        Dim s(10) As String

        'テキストエリア入力チェック
        If InputCheck() = True Then
            Exit Sub
        End If

        Dim lvi As ListViewItem
        '入力内容を文字列形式で格納
        s(0) = TextBox_Server.Text
        s(1) = TextBox_DataBase.Text
        s(2) = TextBox_Table.Text
        s(3) = String.Empty
        ' Example: rows A/x and B/y give s(3) "x,y", s(4) "A*-/@*B", and s(8) and s(9) "1,1". The
        ' first row is recognised by s(3) still being empty.
        For Each lvi In ListView_Item.Items
            If s(3).Length < 1 Then
                s(3) = lvi.SubItems(1).Text
                s(4) = lvi.Text
                s(8) = "1"
                s(9) = "1"
            Else
                s(3) = s(3) & "," & lvi.SubItems(1).Text
                s(4) = s(4) & "*-/@*" & lvi.Text
                s(8) = s(8) & ",1"
                s(9) = s(9) & ",1"
            End If
        Next
        ' Tabs are the field separator, so any tab in the free text becomes a space to keep the
        ' eleven fields aligned.
        s(5) = TextBox_SQL.Text.Replace(vbTab, " ")
        s(6) = TextBox_Shibori.Text.Replace(vbTab, " ")
        If RadioButton_Limit1.Checked = True Then
            s(7) = "1"
        Else
            s(7) = "0"
        End If
        If Radio_Output1.Checked Then
            s(10) = "1"
        Else
            s(10) = "0"
        End If
        appclass.cNowDoc.SetExtMasterSee(comCId, String.Join(vbTab, s))
        Me.Close()
    End Sub

    '''<summary>保存されていた設定を再構成します</summary>
    Private Sub Reconstruction()

        Dim dsi As String
        Dim sItem() As String
        Dim sDispname() As String
        Dim col() As String
        Dim lvi As ListViewItem

        Try
            ' Any failure below, such as a stored string with fewer than eleven fields, lands in
            ' the Catch and shows a message; controls filled before the failure keep their values.
            dsi = appclass.cNowDoc.GetExtMasterSee(comCId)
            If dsi.Length < 1 Then
                Exit Sub
            End If
            col = Split(dsi, vbTab)
            TextBox_Server.Text = col(0)
            TextBox_DataBase.Text = col(1)
            TextBox_Table.Text = col(2)
            ' Names and display names are split separately and paired by position; entries with an
            ' empty name are skipped, so they add no row.
            If col(3).Length > 0 Then
                sItem = Split(col(3), ",")
                sDispname = Split(col(4), "*-/@*")
                ListView_Item.Items.Clear()
                Dim j As Integer
                For j = 0 To UBound(sItem)
                    If sItem(j).Length >= 1 Then
                        lvi = New ListViewItem(sDispname(j))
                        lvi.SubItems.Add(sItem(j))
                        ListView_Item.Items.Add(lvi)
                    End If
                Next
            End If
            TextBox_SQL.Text = col(5)
            TextBox_Shibori.Text = col(6)
            ' Only the exact string "1" selects the first option; anything else, including an
            ' empty field, selects the second.
            If "1".Equals(col(7)) Then
                RadioButton_Limit1.Checked = True
            Else
                RadioButton_Limit2.Checked = True
            End If
            '出力形式の判定を追加
            If col(10).Equals("1") Then
                Radio_Output1.Checked = True
            Else
                Radio_Output2.Checked = True
            End If
        Catch ex As Exception
            MsgBox("dsi Error")
        End Try
    End Sub

    '''<summary>入力チェック</summary>
    '''<remarks>未入力欄があればメッセージを表示する</remarks>
    Private Function InputCheck() As Boolean
        ' Collects the label of each missing required field, separated by spaces, so one message
        ' lists them all; the database name is not checked here.
        Dim buff As String = String.Empty

        If TextBox_Server.Text.Length < 1 Then
            'サーバー名
            buff = buff & appclass.cSub.GetDrsumString("OutsideMaster_001") & " "
        End If
        If TextBox_Table.Text.Length < 1 Then
            'テーブル名
            buff = buff & appclass.cSub.GetDrsumString("OutsideMaster_002") & " "
        End If
        If ListView_Item.Items.Count < 1 Then
            '出力項目
            buff = buff & appclass.cSub.GetDrsumString("OutsideMaster_003") & " "
        End If
        If buff.Length > 0 Then
            MsgBox(buff & appclass.cSub.GetDrsumString("MSG_258"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
            Return True
        End If

        Return False
    End Function

    ''' <summary>テキストフィールドをクリアーします</summary>
    Private Sub ClearText()
        ' Unlike InitializeCtrl, this also clears the database box, leaves the title and limit
        ' options alone and stores nothing; the stored setting changes only when SetDSI runs.
        TextBox_Server.Clear()
        TextBox_DataBase.Clear()
        TextBox_Table.Clear()
        TextBox_Shibori.Clear()
        ListView_Item.Items.Clear()
        TextBox_SQL.Clear()
        Radio_Output1.Checked = True
    End Sub

    ''' <summary>複製判定を表す値を取得／設定します</summary>
    ''' <value>複製判定を表す値を設定します</value>
    ''' <returns>複製判定を表す値を返します</returns>
    Public Property comCId() As Integer
        Get
            ' Plain accessor for comcidx with no range check; the value is used as-is as the
            ' document key.
            Return comcidx
        End Get
        Set(ByVal Value As Integer)
            comcidx = Value
        End Set
    End Property

#Region " 項目上下移動 "
    ''' <summary>
    ''' Swaps the first selected row with the one above it and does nothing with no selection or at
    ''' the top. With id 0 (context menu) the moved row is selected in its new place; any other id
    ''' selects the row now at the old index. Example: A,B,C with B selected becomes B,A,C, and id 0
    ''' selects B at index 0 while id 1 selects A at index 1.
    ''' </summary>
    Private Sub ItemUp(ByVal id As Integer)
        If ListView_Item.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        Dim iSelect As Integer = ListView_Item.SelectedItems(0).Index
        If iSelect = 0 Then
            Exit Sub
        End If

        ' Clones are assigned rather than the rows themselves, because a ListViewItem still owned
        ' by the list cannot be placed into it a second time.
        Dim lItemSelect As ListViewItem = CType(ListView_Item.Items(iSelect).Clone, ListViewItem)

        Dim lItemUp As ListViewItem = CType(ListView_Item.Items(iSelect - 1).Clone, ListViewItem)

        ListView_Item.Items(iSelect) = lItemUp
        ListView_Item.Items(iSelect - 1) = lItemSelect
        If (id = 0) Then
            ListView_Item.Items(iSelect - 1).Selected = True
            ListView_Item.Items(iSelect - 1).Focused = True
        Else
            ListView_Item.Items(iSelect).Selected = True
            ListView_Item.Items(iSelect).Focused = True
        End If
    End Sub

    ''' <summary>
    ''' Mirror of ItemUp: swaps with the row below and does nothing at the last row. With id 0 the
    ''' moved row is selected at iSelect + 1; otherwise the row now at iSelect is selected.
    ''' </summary>
    Private Sub ItemDown(ByVal id As Integer)
        If ListView_Item.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        Dim iSelect As Integer = ListView_Item.SelectedItems(0).Index
        If iSelect = ListView_Item.Items.Count - 1 Then
            Exit Sub
        End If

        Dim lItemSelect As ListViewItem = CType(ListView_Item.Items(iSelect).Clone, ListViewItem)

        Dim lItemDown As ListViewItem = CType(ListView_Item.Items(iSelect + 1).Clone, ListViewItem)

        ListView_Item.Items(iSelect) = lItemDown
        ListView_Item.Items(iSelect + 1) = lItemSelect
        If (id = 0) Then
            ListView_Item.Items(iSelect + 1).Selected = True
            ListView_Item.Items(iSelect + 1).Focused = True
        Else
            ListView_Item.Items(iSelect).Selected = True
            ListView_Item.Items(iSelect).Focused = True
        End If
    End Sub
#End Region


    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub
End Class
