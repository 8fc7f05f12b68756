''' <summary>
''' A dialog that edits a date data group: an ID, a title and rows that each hold a pattern name, a
''' start value and an end value. The form is created with comType, comId and comData. On Load,
''' InitializeCtrl sets the default ID and the window caption. LoadDataGroup then parses comData
''' into the controls, but only when comId is 2. The Add, Update and Delete buttons edit list rows
''' using the three pattern text boxes. Delete also renumbers the first column. For comId 1 or 2, OK
''' calls Decision, which serialises the same "*@/-*" format and passes it to
''' appclass.cNowDoc.SetDataGroupUpdate; the ID checks run only when adding.
''' </summary>
Public Class DataGroupDateDialog
    ''' <summary>
    ''' Shared by InitializeCtrl, LoadDataGroup and Decision, which all go through appclass for
    ''' colours, strings and the current document.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    Private dataUtility As DataPatternUtility
    ''' <summary>
    ''' 0 gives the year-month-day variant: date type "2", caption COMMON_149 and a visible
    ''' auto-calc button. Any other value gives the month-day variant with date type "3".
    ''' </summary>
    Private comType As Integer
    ''' <summary>
    ''' 1 means add and 2 means update. With any other value, OK only closes the form and the
    ''' caption gets no suffix.
    ''' </summary>
    Private comId As Integer
    ''' <summary>
    ''' Serialised group text that is read only when comId is 2.
    ''' </summary>
    Private comData As String

    ''' <summary>
    ''' Windows message number for WM_EXITSIZEMOVE, which WndProc compares against each incoming
    ''' message.
    ''' </summary>
    Private Const FormExitSizeMove As Integer = &H232

#Region "Constructor"

    '-------------------------------------------------------
    'Constructor
    '-------------------------------------------------------
    Public Sub New(ByVal app As AddinDatalizerClass, ByVal type As Integer, ByVal id As Integer, ByVal data As String)
        InitializeComponent()

        'メンバー設定
        appclass = app
        comType = type
        comId = id
        comData = data

        'フォーム透明度設定
        appclass.frmUtility.FormOpacity(Me)
        'データパターンユーティリティ生成
        dataUtility = New DataPatternUtility(appclass)

    End Sub

#End Region

#Region "Form Event"

    '-------------------------------------------------------
    'フォームロード
    '-------------------------------------------------------
    Private Sub DataGroupDateDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'コントロール初期化
        InitializeCtrl()
        'データグループロード
        LoadDataGroup()
    End Sub

    '-------------------------------------------------------
    'フォームクローズイベント
    '-------------------------------------------------------
    Private Sub DataGroupDateDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub

#End Region

    '-------------------------------------------------------
    '確定ボタン
    '-------------------------------------------------------
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        '設定処理
        If (comId = 1 Or comId = 2) Then
            ' Decision closes the form only after saving. If an ID check fails it returns early,
            ' so the dialog stays open for correction.
            Call Decision()
        Else
            ' No save happens in this mode, so any edits in the list are discarded.
            Me.Close()
        End If
    End Sub

    '-------------------------------------------------------
    'キャンセルボタン
    '-------------------------------------------------------
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    '-------------------------------------------------------
    '追加ボタン
    '-------------------------------------------------------
    Private Sub Button_Add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Add.Click
        Call ListviewitemAdd()
    End Sub

    '-------------------------------------------------------
    '更新ボタン
    '-------------------------------------------------------
    Private Sub Button_Update_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Update.Click
        ListviewitemUpdate()
    End Sub

    '-------------------------------------------------------
    '削除ボタン
    '-------------------------------------------------------
    Private Sub Button_Del_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Del.Click
        Call ListViewItemDel()
    End Sub

    '-------------------------------------------------------
    '自動計算ボタン
    '-------------------------------------------------------
    Private Sub Button_AutoCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_AutoCalc.Click
        ' Always passes type 1. The button is hidden unless comType is 0, so this only runs for
        ' the year-month-day variant.
        FormAutoCalcListShow(1)
    End Sub

    '-------------------------------------------------------
    'リストビュー選択イベント
    '-------------------------------------------------------
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Only the first selected row is copied. When the selection becomes empty, the text boxes
        ' keep their last values.
        If ListView1.SelectedItems.Count() >= 1 Then
            '選択されたリストビューを取得
            Dim item As ListViewItem = ListView1.SelectedItems(0)
            'パターン名セット
            TextBox_Pattern.Text = item.SubItems(1).Text
            '開始値セット
            TextBox_Start.Text = item.SubItems(2).Text
            '終了値セット
            TextBox_End.Text = item.SubItems(3).Text
        End If
    End Sub

    '-------------------------------------------------------
    'データグループデータ読込
    '-------------------------------------------------------
    Private Sub LoadDataGroup()
        ' tmp holds the header and the pattern part. tmp2 is reused for the fields of each part in
        ' turn.
        Dim tmp() As String, tmp2() As String,
            j As Integer
        Dim lvI As ListViewItem

        ' Row numbers restart at 1, matching the numbering that SetItemNumbar maintains.
        Dim Num As Integer = 1

        '更新なの場合のみ処理
        If comId = 2 Then
            ' BeginUpdate and EndUpdate bracket the row inserts so the list redraws once.
            ListView1.BeginUpdate()
            '更新不可
            TextBox_Id.ReadOnly = True

            'データグループデータを分割
            tmp = Split(comData, "*@/-*" & vbTab, , CompareMethod.Binary)
            '設定情報 タイトル情報 設定情報を分割
            tmp2 = Split(tmp(0), "*@/-*", , CompareMethod.Binary)
            '使用するID/TITLEをテキストボックスにセット
            TextBox_Id.Text = tmp2(0)
            ' Example: for "DG1*@/-*Sales*@/-*2*@/-*" followed by a tab and "P*@/-*1*@/-*5", this
            ' sets ID "DG1" and title "Sales". The third header field, the date type, is not read.
            ' This also overwrites the default ID that InitializeCtrl set just before.
            TextBox_Title.Text = tmp2(1)

            'パターン情報分割
            tmp2 = Split(tmp(1), "*@/-*", , CompareMethod.Binary)
            '要素数が2より大きい場合
            If tmp2.Length > 2 Then
                ' Reads the fields as triples of pattern, start and end, which assumes a multiple
                ' of three elements as Decision writes. An empty pattern part splits to one empty
                ' element, so no row is added.
                For j = 0 To UBound(tmp2) Step 3
                    'リストビューインスタンス生成
                    lvI = New ListViewItem(CStr(Num))
                    ' The column order pattern, start, end matches SubItems 1 to 3 as used by
                    ' Decision and the selection handler.
                    lvI.SubItems.Add(tmp2(j))
                    lvI.SubItems.Add(tmp2(j + 1))
                    lvI.SubItems.Add(tmp2(j + 2))
                    ListView1.Items.Add(lvI)
                    Num = Num + 1
                Next
            End If

            ListView1.EndUpdate()
        End If

    End Sub

    '-------------------------------------------------------
    'データグループ設定
    '-------------------------------------------------------
    Private Sub Decision()
        Dim dataGroupId As String
        Dim dataGroupName As String
        Dim dataGroupTitle As String
        Dim dataGroupListItem As ListViewItem
        Dim dataGroupDateType As String
        Dim dataDateSetting As String
        Dim itemValue As String

        ' The ID and title are taken as typed. Only the add path checks the ID.
        dataGroupId = TextBox_Id.Text
        dataGroupTitle = TextBox_Title.Text

        ' The type code is stored as the third header field.
        If (comType = 0) Then
            '年月日
            dataGroupDateType = "2"
        Else
            '月日
            dataGroupDateType = "3"
        End If

        '値
        itemValue = ""
        ' The separator goes only between rows, so three rows give nine fields joined by eight
        ' separators. No rows gives an empty value part.
        For Each dataGroupListItem In ListView1.Items
            If (itemValue.Length > 0) Then
                itemValue = itemValue & "*@/-*"
            End If

            itemValue = itemValue & dataGroupListItem.SubItems(1).Text & "*@/-*" & dataGroupListItem.SubItems(2).Text & "*@/-*" & dataGroupListItem.SubItems(3).Text
        Next

        ' The header ends with the separator plus a tab, which is the exact token that
        ' LoadDataGroup splits on first. Example: ID "DG1", empty title, type "2" and one row
        ' P/1/5 give "DG1*@/-**@/-*2*@/-*", then a tab, then "P*@/-*1*@/-*5".
        dataDateSetting = dataGroupId & "*@/-*" & _
                          dataGroupTitle & "*@/-*" & _
                          dataGroupDateType & "*@/-*" & vbTab & itemValue

        If (dataGroupTitle.Length() < 1) Then
            dataGroupName = dataGroupId
        Else
            dataGroupName = dataGroupId & "(" & dataGroupTitle & ")"
        End If

        If (comId = 1) Then
            ' A True result from either check ends without saving and without closing.
            If (dataUtility.DataPatternInputCheck(1, 1, TextBox_Id.Text)) Then
                '入力チェックに問題があれば処理終了
                Exit Sub
            End If

            'データグループIDが重複していないかチェック
            If (dataUtility.DataPatternRepetitionCheck(TextBox_Id.Text)) Then
                Exit Sub
            End If

            ' Both branches store with the same first argument 1. Adding differs from updating
            ' only in the checks above.
            Call appclass.cNowDoc.SetDataGroupUpdate(1, dataGroupId, dataDateSetting)
        Else
            Call appclass.cNowDoc.SetDataGroupUpdate(1, dataGroupId, dataDateSetting)
        End If

        Me.Close()
    End Sub

    '-------------------------------------------------------
    'リストビューアイテム追加処理
    '-------------------------------------------------------
    Private Sub ListviewitemAdd()
        Dim itemNum As Integer

        '要素数:59より大きい場合は中断
        If (ListView1.Items.Count > 59) Then
            ' Because new rows are refused once 60 exist, the button cannot push the list past 60.
            ' Rows loaded from comData are not limited here.
            Exit Sub
        End If

        'アイテムの数+1をセット
        itemNum = ListView1.Items.Count + 1
        'リストビューインスタンス生成
        Dim dataGroupItem As New ListViewItem(CStr(itemNum))
        ' The row is built from the current text box values even if they are empty.
        dataGroupItem.SubItems.Add(TextBox_Pattern.Text)
        dataGroupItem.SubItems.Add(TextBox_Start.Text)
        dataGroupItem.SubItems.Add(TextBox_End.Text)

        ListView1.Items.Add(dataGroupItem)

        ' Selecting the new row fires SelectedIndexChanged, which copies the same values back into
        ' the text boxes. EnsureVisible then scrolls the row into view.
        dataGroupItem.Selected = True
        ListView1.EnsureVisible(dataGroupItem.Index)
    End Sub

    '-------------------------------------------------------
    '更新処理
    '-------------------------------------------------------
    Private Sub ListviewitemUpdate()
        '選択リストビュー取得
        If (Me.ListView1.SelectedItems.Count() >= 1) Then
            ' The row's number in column 0 is left unchanged. Only the three value columns are
            ' rewritten.
            Dim item As ListViewItem = ListView1.SelectedItems(0)
            '対象のアイテムの列情報を更新
            item.SubItems(1).Text = TextBox_Pattern.Text
            item.SubItems(2).Text = TextBox_Start.Text
            item.SubItems(3).Text = TextBox_End.Text
        End If
    End Sub

    '-------------------------------------------------------
    '削除処理
    '-------------------------------------------------------
    Private Sub ListViewItemDel()
        '選択されている場合、選択行を削除
        If (ListView1.SelectedItems.Count > 0) Then
            ' The boxes are cleared first because they may still show the row being removed.
            TextBox_Pattern.Clear()
            TextBox_Start.Clear()
            TextBox_End.Clear()
            ListView1.SelectedItems(0).Remove()

            ' After removal the numbers have a gap, so all rows are renumbered from 1.
            Call SetItemNumbar()
        End If
    End Sub

    '-------------------------------------------------------
    'コントロール初期化
    '-------------------------------------------------------
    Private Sub InitializeCtrl()
        'コントロールカラー設定
        appclass.frmColorSetting.ColorSetting(Me)

        '入力コントロールのコンテキストメニュースタンプ
        TextBox_Id.ContextMenu = New ContextMenu
        ' Each input box gets an empty ContextMenu, which replaces the standard edit shortcut menu
        ' on right-click.
        TextBox_Title.ContextMenu = New ContextMenu
        TextBox_Pattern.ContextMenu = New ContextMenu
        TextBox_Start.ContextMenu = New ContextMenu
        TextBox_End.ContextMenu = New ContextMenu

        '年月日データグループの場合
        If comType = 0 Then
            ' Captions come from appclass.cSub.GetDrsumString by key. The mode suffix is appended
            ' below.
            Me.Text = appclass.cSub.GetDrsumString("COMMON_149")
        Else
            Me.Text = appclass.cSub.GetDrsumString("COMMON_150")
            '自動計算ボタン表示させない
            Button_AutoCalc.Visible = False
        End If
        '1:追加 2:更新
        If comId = 1 Then
            ' The caption suffix is COMMON_048 for add and COMMON_070 for update.
            Me.Text = Me.Text & " - [" & appclass.cSub.GetDrsumString("COMMON_048") & "]"
        ElseIf comId = 2 Then
            Me.Text = Me.Text & " - [" & appclass.cSub.GetDrsumString("COMMON_070") & "]"
        End If

        '初期値セット
        'ID
        TextBox_Id.Text = "DataGroup"
    End Sub

    '-------------------------------------------------------
    'リストビューナンバー振り直し処理
    '-------------------------------------------------------
    Private Sub SetItemNumbar()
        Dim itemNum As Integer = 1
        Dim item As ListViewItem
        ' Walks the rows in display order and rewrites column 0 as 1, 2, 3 and so on inside one
        ' BeginUpdate/EndUpdate pair.
        ListView1.BeginUpdate()
        For Each item In ListView1.Items
            item.SubItems(0).Text = CStr(itemNum)
            itemNum = itemNum + 1
        Next
        ListView1.EndUpdate()
    End Sub

    '-------------------------------------------------------
    '自動計算リスト表示処理
    '-------------------------------------------------------
    Private Sub FormAutoCalcListShow(ByVal type As Integer)
        ' Using disposes the auto-calc dialog once its modal ShowDialog returns.
        Using frmAutoCalcList As New AutoCalcListDialog(appclass)
            frmAutoCalcList.CommonType = type
            ' The text box controls themselves are handed over, not their text.
            frmAutoCalcList.CommonTextBox_Start = TextBox_Start
            frmAutoCalcList.CommonTextBox_End = TextBox_End
            frmAutoCalcList.ShowDialog()
        End Using
    End Sub

    '----------------------------------------------------------------------
    '機能      : フォームのリサイズ（サイズ）が起きたときに呼ばれる
    '戻り値    : なし 
    '機能説明  : なし
    '備考      : なし
    '----------------------------------------------------------------------
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
    End Sub
    '----------------------------------------------------------------------
    '機能      : ウインドウプロシージャのサブクラス化によってWM_xxxイベント
    '           (WM_PAINT,WM_SIZE,,,)を検知する。
    '           WM_EXITSIZEMOVEはイベントハンドラーではキャッチ出来ない為
    '           下記プロシージャを使用して再描画する。
    '戻り値    : なし
    '機能説明  : なし
    '備考      : なし
    '----------------------------------------------------------------------
    Protected Overrides Sub WndProc(ByRef md As Message)
        'マウスによるフォームのサイズ変更（移動）完了(WM_EXITSIZEMOVE）
        If md.Msg = FormExitSizeMove Then
            ' The form is repainted once a mouse move or resize finishes. Invalidate queues the
            ' repaint and PerformLayout re-lays out the child controls.
            Me.Invalidate()
            Me.PerformLayout()
            '上記+PerformLayoutで最新の表示状態となる
        End If
        ' Every message, including WM_EXITSIZEMOVE, still goes to the base window procedure after
        ' the check.
        MyBase.WndProc(md)
    End Sub
End Class
