' Shows the data patterns stored in the current document as a list of names with a type label, and
' lets the user create list, link or common-part patterns, or preview, edit and delete the
' selected one. Each item's Tag keeps the whole raw record, and every action splits it again:
' records are separated by "*@/-*-*", the header from the body by "*@/-*" plus a tab, and header
' fields by "*@/-*". Field 0 is the name, field 1 an optional subtitle and field 2 the type code.
' DocumentLoad rebuilds the list on load, after each child dialog closes and after a delete.
Imports System.Windows.Forms
Public Class DataPatternListDialog

    ''' <summary>
    ''' The add-in object is handed on to every child dialog; it supplies the current document
    ''' (cNowDoc) and the resource strings (cSub).
    ''' </summary>
    Private appclass As AddinDatalizerClass '' アドインクラス
    ''' <summary>
    ''' Used only by the preview of link-type patterns, to turn the stored link fields into data.
    ''' </summary>
    Private dataUtility As DataPatternUtility

    '-----------------------------------------------------------------------
    '	新規作成
    '-----------------------------------------------------------------------
    Public Sub New(ByVal app As AddinDatalizerClass)

        MyBase.New()

        ' The controls exist before the fields are set, and the fields are set before the form can
        ' raise Load, which reads from appclass.
        Me.InitializeComponent()

        '' クラスをコピー
        Me.appclass = app

        '' データユーティリティクラスの生成
        dataUtility = New DataPatternUtility(appclass)
    End Sub
    '-----------------------------------------------------------------------
    '	フォームが読み込まれる
    '-----------------------------------------------------------------------
    Private Sub DataPatternDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' InitializeCtrl is empty, so loading amounts to filling the list from the document.
        Call InitializeCtrl()
        Call InitializeLoad()

    End Sub
    ''' <summary>
    ''' Passes id 1 with no record, whereas the edit path passes id 2 with the selected record.
    ''' </summary>
    Private Sub ToolStripButton_Data_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Data.Click
        ' 一覧

        Call DataListShow(1, "")

    End Sub
    Private Sub ToolStripButton_Link_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Link.Click
        ' リンク

        Call DataLinkShow(1, "")

    End Sub
    ''' <summary>
    ''' Opens the common-part dialog with id 0, then reloads the list once it closes.
    ''' </summary>
    Private Sub ToolStripButton_Public_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Common.Click
        ' データの組部品を登録する

        Call DataCommonShow()

    End Sub
    Private Sub ToolStripButton_Preview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Reference.Click
        '  プレビュー

        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        ' Only the first selected item is used; its Tag is the full record string built in
        ' DocumentLoad.
        Call DataPatternReference(CStr(ListView1.SelectedItems(0).Tag))

    End Sub
    Private Sub ToolStripButton_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Edit.Click
        '  編集

        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        Call DatapatternEdit(CStr(ListView1.SelectedItems(0).Tag))

    End Sub
    Private Sub ToolStripButton_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Delete.Click
        '  削除

        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        Call DataPatternDelete(CStr(ListView1.SelectedItems(0).Tag))

    End Sub
    Private Sub ContextMenuStrip_Reference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStrip_Reference.Click
        ' プレビュー

        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        Call DataPatternReference(CStr(ListView1.SelectedItems(0).Tag))

    End Sub
    Private Sub ContextMenuStrip_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStrip_Edit.Click
        ' サブメニュー 編集　クリック

        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        '   編集を行う
        Call DatapatternEdit(CStr(ListView1.SelectedItems(0).Tag))

    End Sub
    Private Sub ContextMenuStrip_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStrip_Delete.Click
        ' サブメニュー 削除クリック

        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        Call DataPatternDelete(CStr(ListView1.SelectedItems(0).Tag))

    End Sub
    ''' <summary>
    ''' ItemCheck fires before the new state is applied, so CheckedItems still holds the previous
    ''' check. Clearing it keeps at most one item checked. The nested ItemCheck that this raises is
    ''' an Unchecked event, so it returns at once.
    ''' </summary>
    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        ' チェックを一つ以上つけないようにする

        If e.NewValue = CheckState.Unchecked Then Exit Sub

        If ListView1.CheckedItems.Count > 0 Then
            ListView1.CheckedItems(0).Checked = False
        End If

    End Sub
    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseUp
        ' マウスボタンが上がったとき

        Dim cp As Point					' クリックされたカーソル位置
        Dim lvi As ListViewItem         ' リストから取得したアイテム
        Dim tArrow() As String          ' データを分解したもの
        Dim ddlist() As String          ' 左の部分を分解したもの

        If (e.Button = MouseButtons.Right) Then
            ' The menu position comes from the cursor position at release, converted to list
            ' coordinates.
            cp = ListView1.PointToClient(System.Windows.Forms.Cursor.Position)

            '	リストの取得
            lvi = ListView1.GetItemAt(cp.X, cp.Y)

            '   nullのときは抜ける
            If lvi Is Nothing Then
                ' A right click on empty space shows no menu.
                Exit Sub
            End If

            '   分割実行
            tArrow = Split(CStr(lvi.Tag), "*@/-*" & vbTab)
            ' The header must have at least three fields, since field 2 (the type code) is read
            ' next.
            ddlist = Split(tArrow(0), "*@/-*")

            ' Types 8 and 9 have no editor in DatapatternEdit, so the menu item is disabled for
            ' them.
            If "8".Equals(ddlist(2)) Or "9".Equals(ddlist(2)) Then
                ContextMenuStrip_Edit.Enabled = False
            Else
                ContextMenuStrip_Edit.Enabled = True
            End If

            ContextMenuStrip1.Show(ListView1, cp)
        End If

    End Sub
    '-----------------------------------------------------------------------
    '	コントロールを初期化する
    '-----------------------------------------------------------------------
    Private Sub InitializeCtrl()

    End Sub
    '-----------------------------------------------------------------------
    '	情報を受け取った後で行う設定
    '-----------------------------------------------------------------------
    Private Sub InitializeLoad()

        Call DocumentLoad()

    End Sub
    '-----------------------------------------------------------------------
    '	ドキュメントから再読み込み
    '-----------------------------------------------------------------------
    Private Sub DocumentLoad()

        Dim datalist() As String
        Dim dtlist() As String
        Dim tArrow As String

        With ListView1
            Dim ddlist() As String
            Dim lvi As ListViewItem

            '   一旦クリア
            .Items.Clear()

            '   取得
            tArrow = appclass.cNowDoc.GetDataPatternList()
            ' An empty list string means no patterns. The list stays cleared, and BeginUpdate has
            ' not yet been called.
            If tArrow.Length < 1 Then
                Exit Sub
            End If

            .BeginUpdate()
            ' Empty pieces, such as one after a trailing separator, are skipped below.
            dtlist = Split(tArrow, "*@/-*-*")

            For i As Integer = 0 To UBound(dtlist)
                If dtlist(i).Length >= 1 Then
                    datalist = Split(dtlist(i), "*@/-*" & vbTab)
                    ddlist = Split(datalist(0), "*@/-*")
                    Dim dName As String = String.Empty
                    Dim sStr As String = String.Empty

                    ' For example, the header "Sales*@/-*Q1*@/-*0" is shown as "Sales(Q1)"; with
                    ' an empty subtitle it is shown as just "Sales".
                    If ddlist(1).Length < 1 Then
                        dName = ddlist(0)
                    Else
                        dName = ddlist(0) & "(" & ddlist(1) & ")"
                    End If

                    lvi = New ListViewItem(dName)

                    ' 0 gives icon 0 with COMMON_118, and 1 gives icon 1 with COMMON_119. 8 and 9
                    ' share the COMMON_120 label but differ in icon. Any other code leaves the
                    ' type column empty and the icon unset.
                    Select Case (CStr(ddlist(2)))
                        Case "0"
                            lvi.ImageIndex = 0
                            sStr = appclass.cSub.GetDrsumString("COMMON_118")
                        Case "1"
                            lvi.ImageIndex = 1
                            sStr = appclass.cSub.GetDrsumString("COMMON_119")
                        Case "8"
                            lvi.ImageIndex = 0
                            sStr = appclass.cSub.GetDrsumString("COMMON_120")
                        Case "9"
                            lvi.ImageIndex = 1
                            sStr = appclass.cSub.GetDrsumString("COMMON_120")
                    End Select

                    lvi.SubItems.Add(sStr)              '   種類

                    ' The whole record, body included, is stored so that preview, edit and delete
                    ' need no further lookup.
                    lvi.Tag = CStr(dtlist(i))              '   タグへ格納

                    .Items.Add(lvi)                     '   アイテムの追加
                End If
            Next i

            .EndUpdate()

        End With

    End Sub

    '-----------------------------------------------------------------------
    '	情報を編集する
    '-----------------------------------------------------------------------
    Private Sub DatapatternEdit(ByVal data As String)

        Dim strs() As String        ' 分解したデータの格納場所
        Dim datalist() As String
        Dim tArrow As String

        ' Only the header is inspected; the whole record is passed on unchanged.
        datalist = Split(data, "*@/-*" & vbTab)

        '   一覧
        strs = Split(datalist(0), "*@/-*")
        If strs.Length > 1 Then

            ' Only codes 0 and 1 open an editor, with id 2. Any other code does nothing.
            Select Case (CStr(strs(2)))
                Case "0"
                    Call DataListShow(2, data)

                Case "1"
                    Call DataLinkShow(2, data)

            End Select
        End If

    End Sub
    Private Sub DataListShow(ByVal id As Integer, ByVal data As String)
        '- データ呼び出し  一覧 ·-------------------------·

        Dim mForm As DataListDialog

        ' The dialog is modal. The list is reloaded after it closes, whatever the result.
        ' Exceptions from the dialog or the reload are swallowed, and the form is always disposed.
        mForm = New DataListDialog(appclass, id, data)

        Try
            mForm.ShowDialog()
            Call DocumentLoad()

        Catch ex As Exception

        Finally
            If (Not mForm Is Nothing) Then mForm.Dispose()

        End Try
    End Sub
    Private Sub DataLinkShow(ByVal id As Integer, ByVal data As String)
        ' データ リンク
        Dim mForm As DataLinkDialog

        ' Same flow as DataListShow, but for link patterns.
        mForm = New DataLinkDialog(appclass, id, data)

        Try
            mForm.ShowDialog()
            Call DocumentLoad()

        Catch ex As Exception

        Finally
            If (Not mForm Is Nothing) Then mForm.Dispose()

        End Try
    End Sub
    Private Sub DataCommonShow()
        ' データ 組部品

        Dim mForm As DataCommonPatternDialog

        ' Same flow again, for the common-part dialog.
        mForm = New DataCommonPatternDialog(appclass, 0)

        Try
            mForm.ShowDialog()
            Call DocumentLoad()

        Catch ex As Exception

        Finally
            If (Not mForm Is Nothing) Then mForm.Dispose()

        End Try
    End Sub
    '-----------------------------------------------------------------------
    '	プレビュー
    '-----------------------------------------------------------------------
    Private Sub DataPatternReference(ByVal value As String)
        Dim tArrow() As String
        Dim tArrow2() As String
        Dim sData() As String
        Dim comID As String
        Dim res As String

        Dim str As String = String.Empty
        Dim mForm As DataPatternPreviewDialog
        Dim itm() As String

        tArrow = Split(value, "*@/-*" & vbTab)

        '   一覧
        tArrow2 = Split(tArrow(0), "*@/-*")

        '   タイトルを取得
        comID = CStr(tArrow2(0))


        ' Builds the preview rows by type. Code 0 uses the body fields as they are. Code 1
        ' resolves the link fields through GetDataLink. Codes 8 and 9 ask the document API for the
        ' pattern by its name and split the returned text into lines.
        Select Case (CStr(tArrow2(2)))
            Case "0"
                itm = Split(tArrow(1), "*@/-*")
                sData = itm
            Case "1"
                itm = Split(tArrow(1), "*@/-*")
                ' The body needs at least 11 fields. Fields 0–6, 7 and 10 are passed, 7 and 10 as
                ' integers; fields 8 and 9 are not used.
                sData = dataUtility.GetDataLink(itm(0), itm(1), itm(2), itm(3), itm(4), itm(5), itm(6), CInt(itm(7)), "", CInt(itm(10)))
            Case "8", "9"
                '"パターンID", rowNo, colNo
                Dim api As New DatalizerApi(appclass, appclass.cNowDoc)
                res = api.RsDataPattern(1, comID, 0, 0)
                api.Dispose()

                '改行を分割単位として使用して、配列に変換する
                sData = Split(res, System.Environment.NewLine)
                ' The returned text ends with a newline, so Split leaves an empty last element
                ' that is dropped here. For example, "a", newline, "b", newline gives
                ' {"a","b",""}, which becomes {"a","b"}. An empty result gives {""}, which becomes
                ' an empty array, and no preview is shown.
                ReDim Preserve sData(sData.Length - 2)

            Case Else
                '' 何もしない
                ReDim sData(-1)

        End Select

        ' The preview opens offset 250 by 80 pixels from this form's position.
        If sData.Length > 0 Then
            mForm = New DataPatternPreviewDialog(appclass)

            mForm.comID = comID
            mForm.comData = sData

            '''ハンディプレビュー
            mForm.Location = New Point(Me.Location.X + 250, Me.Location.Y + 80)

            ' With Owner set, the modal preview belongs to this form; the list is not reloaded
            ' afterwards, since preview changes nothing.
            mForm.Owner = Me
            Try
                mForm.ShowDialog()

            Catch ex As Exception

            Finally
                If (Not mForm Is Nothing) Then mForm.Dispose()

            End Try
        End If
    End Sub
    '-----------------------------------------------------------------------
    '	削除
    '-----------------------------------------------------------------------
    Private Sub DataPatternDelete(ByVal data As String)

        Dim tArrow() As String
        Dim tArrow2() As String

        Dim iRtn As Integer

        tArrow = Split(data, "*@/-*" & vbTab)

        '   一覧
        tArrow2 = Split(tArrow(0), "*@/-*")

        ' The prompt is the pattern name followed by the MSG_056 text. Cancel is the default
        ' button, so pressing Enter does not delete.
        iRtn = MsgBox(tArrow2(0) & " " & appclass.cSub.GetDrsumString("MSG_056"), MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))

        '''    OK ?
        If iRtn = 1 Then
            ' A result of 1 is OK. Mode 2 with the pattern name removes it from the document's
            ' pattern list, and the list is then rebuilt.
            Call appclass.cNowDoc.SetDataPatternListUpdate(2, tArrow2(0), "")      '   パターンリスト

            Call DocumentLoad()
        End If


    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        ' Same parsing as the right-click handler, so the toolbar Edit button follows the same
        ' rule as the menu item. When the selection is cleared, the button keeps its last state.
        Dim tArrow() As String = Split(CStr(ListView1.SelectedItems(0).Tag), "*@/-*" & vbTab)
        Dim ddlist() As String = Split(tArrow(0), "*@/-*")

        If "8".Equals(ddlist(2)) Or "9".Equals(ddlist(2)) Then
            ToolStripButton_Edit.Enabled = False
        Else
            ToolStripButton_Edit.Enabled = True
        End If

    End Sub
End Class
