' Builds a form of editable extraction conditions from the current document's two condition lists:
' main data with id 0 and summary data with id 1. Each eligible delimited record gets one bordered
' panel holding a name label, one or two text boxes, an operator label and a lookup button. Each
' panel's Tag records the list id, the record's list index, a single-or-range status and the text
' box names. Run reads those Tags, writes the edited values back into fields 4 and 5 of the
' records, rebuilds each list through a hidden TreeView and returns it to the document. Numbered
' control names with fixed prefixes let the clear, save and resize passes find controls.
#Region " Imports "

Imports Microsoft.Office.Interop

Imports System.Runtime.InteropServices
Imports System.Web
Imports System.ComponentModel.Design.Serialization
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D
Imports System.Web.Mail
Imports System.Windows.Forms.DragEventArgs
Imports System.Windows.Forms.Design
Imports System.Windows.Forms.ListViewItem
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices.ComTypes

Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Win32
Imports System.Management
Imports System.Net.Mail

Imports System.Web.Services.Protocols

#End Region

Public Class ExtractionConditionInput

#Region " 変数 "

    Private appclass As AddinDatalizerClass             '基本クラス
    ''' <summary>
    ''' Each item is one delimited condition record; the second value in a panel's Tag is an index
    ''' into this list, not a panel position.
    ''' </summary>
    Private arrCondition As New ArrayList               '本データ抽出条件リスト格納用
    Private arrSumCondition As New ArrayList            '集計データ抽出条件リスト格納用
    ''' <summary>
    ''' During saving this is pointed at one of the two lists above, so edits made through it land
    ''' in that list, and it is then refilled with the rebuilt records.
    ''' </summary>
    Private arrConditionWork As New ArrayList           'データ抽出条件リスト格納用
    ''' <summary>
    ''' Set only by the Run button, just before closing; FormClosed reads it to decide whether the
    ''' caller sees Abort.
    ''' </summary>
    Private bool_Exce As Boolean                        '実行判定
    ''' <summary>
    ''' Besides numbering panel names, the final value is shown as the item count after loading,
    ''' because exactly one panel is created per displayed condition.
    ''' </summary>
    Private panel_cnt As Integer                        'panel採番用
    Private flpanel_cnt As Integer                      'flpanel採番用
    Private txtbox_cnt As Integer                       'textbox採番用
    Private btn_cnt As Integer                          'button採番用
    ''' <summary>
    ''' Filled by GetMaxLabelSize and applied by SetLabelSize, so every item-name label gets the
    ''' widest label's width and that label's height.
    ''' </summary>
    Private label_max_width As Integer                  'lbael最大サイズ(Width)
    Private label_max_Height As Integer                 'lbael最大サイズ(Height)

#End Region

#Region " イベント "

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.appclass = app

    End Sub

    ''' <summary>
    ''' Runs the whole build once, when the form loads; no panels exist before this.
    ''' </summary>
    Private Sub ExtractionConditionInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call ConditionLoad()

    End Sub

    Private Sub ExtractionConditionInput_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Any close other than through Run leaves the flag False, so the caller receives Abort and
        ' can tell that nothing was saved.
        If (bool_Exce = False) Then
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If

    End Sub

    Private Sub ToolStripButton_Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Run.Click

        ' The save must finish before the flag is set and Close runs, because FormClosed checks
        ' the flag while the form is closing.
        Call Condition_Generation()
        bool_Exce = True
        Me.Close()

    End Sub

    Private Sub ToolStripButton_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Clear.Click

        ' Walks exactly three levels: outer panels, then their flow panels, then text boxes,
        ' matched by the name prefixes from GetControlName. Only the visible text is emptied; the
        ' stored lists keep their values until Run writes the text back.
        For Each panel As Control In FlowLayoutPanel1.Controls
            ' Flow panel names begin with "flpan", not "panel", so the five-character check
            ' matches only the outer panels.
            If Strings.Left(panel.Name, 5).Equals("panel") Then
                For Each flpanel As Control In panel.Controls
                    If Strings.Left(flpanel.Name, 7).Equals("flpanel") Then
                        For Each ctrl As Control In flpanel.Controls
                            If Strings.Left(ctrl.Name, 7).Equals("textbox") Then
                                ctrl.Text = String.Empty
                            End If
                        Next ctrl
                    End If
                Next flpanel
            End If
        Next panel

    End Sub

#End Region

#Region " 抽出条件マスタロード "

    ''' <summary>
    ''' マスタを取得
    ''' </summary>
    Private Sub ConditionLoad()

        ' Appends the document's file name to the form title.
        Me.Text = Me.Text & " - " & appclass.cNowDoc.GetTeiFileName()

        ' Both lists are built before the size pass, so main and summary labels share a single
        ' common width.
        Call ExtractionCondition_Load()             '本データ 抽出条件初期化処理
        Call SummaryResultDataExtractionConditions_Load()   '集計データ 抽出条件初期化処理
        Call GetMaxLabelSize(FlowLayoutPanel1)
        ' SetLabelSize depends on the maximum that GetMaxLabelSize has just stored, so the two
        ' calls must stay in this order.
        Call SetLabelSize(FlowLayoutPanel1)

        ' For example, three displayed conditions give "3" followed by the shared resource string.
        Me.ToolStripLabel_ItemCount.Text = panel_cnt & appclass.cSub.GetDrsumString("COMMON_111")

    End Sub

    ''' <summary>
    ''' ユーザー設定:抽出(本データ)条件編集ロード
    ''' </summary>
    Private Sub ExtractionCondition_Load()

        ' Used both as the list id written to panel Tags and as the colour type for the name
        ' label; 0 marks the main-data list.
        Const CST_SP As Integer = 0

        Dim strArr() As String               '仮 格納用配列
        Dim cnt As Integer

        '抽出条件リスト
        arrCondition.Clear()
        ' The list is replaced by the document's main-data condition records; the Clear above acts
        ' on the list held before this assignment.
        arrCondition = appclass.cNowDoc.GetSearchDataList()

        '件数分ループ
        For cnt = CST_SP To arrCondition.Count - 1

            ' Each record needs at least twelve fields, because fields 2, 3, 4, 5, 7, 9 and 11 are
            ' read below.
            strArr = Split(arrCondition.Item(cnt), appclass.cSub.GetSystemCondDelmit)

            '項目型による判定
            Select Case appclass.frmUtility.SearchConditionDataJudgmentInputType(strArr(4))
                ' Records whose input type comes back as 3 to 8 get no panel, so they pass through
                ' to saving unchanged.
                Case 3, 4, 5, 6, 7, 8
                    '入力ガイド(リスト入力,日付範囲指定,時間範囲指定)は除外
                Case Else
                    ' Only records with field 7 equal to "1" and field 11 equal to "0" are
                    ' displayed. The record's list index cnt is passed as "no", so if record 1 is
                    ' skipped, the panels still carry indexes 0 and 2 and map back correctly.
                    If ((strArr(7).Equals("1")) And (strArr(11).Equals("0"))) Then
                        'GUIDEパターン指定されている場合の判定
                        If InStr(strArr(4), "/@*ptn*-/") > 0 Then
                            '項目パターン
                            Call CreateItemPattern3(CST_SP, cnt, CST_SP, strArr)
                        ElseIf (strArr(3).Equals("7") Or strArr(3).Equals("8")) Then
                            '常に範囲指定
                            Call CreateItemPattern2(CST_SP, cnt, CST_SP, strArr)
                        Else
                            '項目指定
                            Call CreateItemPattern1(CST_SP, cnt, CST_SP, strArr)
                        End If
                    End If
            End Select
        Next

    End Sub

    ''' <summary>
    ''' ユーザー設定:抽出(集計データ)条件編集ロード
    ''' </summary>
    Private Sub SummaryResultDataExtractionConditions_Load()

        ' Id and colour type 1 mark the summary-data list, and CreateLabel_ItemName gives these
        ' labels the second background colour.
        Const CST_SP As Integer = 1

        Dim strArr() As String               '仮 格納用配列
        Dim cnt As Integer

        '抽出条件リスト
        arrSumCondition.Clear()
        ' The summary records pass through the same filters and layout choice as the main-data
        ' records above.
        arrSumCondition = appclass.cNowDoc.GetSumSearchDataList()

        '件数分ループ
        For cnt = 0 To arrSumCondition.Count - 1

            ' The order of checks matters: a value containing the pattern marker takes the pattern
            ' layout even if its operator is "7" or "8".
            strArr = Split(arrSumCondition.Item(cnt), appclass.cSub.GetSystemCondDelmit)
            '項目型による判定
            Select Case appclass.frmUtility.SearchConditionDataJudgmentInputType(strArr(4))
                Case 3, 4, 5, 6, 7, 8
                    '入力ガイド(リスト入力,日付範囲指定,時間範囲指定)は除外
                Case Else
                    If ((strArr(7).Equals("1")) And (strArr(11).Equals("0"))) Then
                        'GUIDEパターン指定されている場合の判定
                        If InStr(strArr(4), "/@*ptn*-/") > 0 Then
                            '項目パターン
                            Call CreateItemPattern3(CST_SP, cnt, CST_SP, strArr)
                        ElseIf (strArr(3).Equals("7") Or strArr(3).Equals("8")) Then
                            '常に範囲指定
                            Call CreateItemPattern2(CST_SP, cnt, CST_SP, strArr)
                        Else
                            '項目指定
                            Call CreateItemPattern1(CST_SP, cnt, CST_SP, strArr)
                        End If
                    End If
            End Select
        Next

    End Sub

    ''' <summary>
    ''' パターン1 コントロール作成(項目指定)
    ''' </summary>
    Private Sub CreateItemPattern1(ByVal id As Integer, ByVal no As Integer, ByVal type As Integer, ByVal data() As String)

        ' Single-value layout: the name label, one text box, the operator label and the lookup
        ' button on one row, with an optional comment line below.
        Dim buf_label_name As Label
        Dim buf_label_comment As Label
        Dim buf_label_ope As Label
        Dim buf_textbox As TextBox
        Dim buf_flowpanel As FlowLayoutPanel
        Dim buf_panel As Panel
        Dim buf_button As Button
        Dim buf_tag(3) As String

        '格納パネル作成
        buf_panel = CreatePanel(type)
        '配置用
        buf_flowpanel = CreateFlowLayoutPanel()
        'ラベル(項目名)配置
        buf_label_name = CreateLabel_ItemName(Integer.Parse(data(2)), type)
        ' Field 2 must parse as an integer; it is passed to the document to get the label text.
        buf_flowpanel.Controls.Add(buf_label_name)
        'テキストボックス
        buf_textbox = CreateTextBox(data(4))
        ' The text box starts with field 4, and CreateTextBox turns the stored empty marker into
        ' blank text.
        buf_flowpanel.Controls.Add(buf_textbox)
        'ラベル(演算子[]内)
        buf_label_ope = CreateLabel_Operator(Integer.Parse(data(3)))
        ' Field 3 is the operator index and must parse as an integer.
        buf_flowpanel.Controls.Add(buf_label_ope)
        'データリストボタン
        buf_button = CreateButton(0, data)
        'それぞれのコントロール名をボタンのTAGに保持させる
        buf_button.Tag += buf_textbox.Name
        ' After this append, the button Tag splits on its marker into the record, "DATA_LIST" and
        ' the text box name, which is the layout ActionButton_Click expects.
        buf_flowpanel.Controls.Add(buf_button)
        buf_panel.Controls.Add(buf_flowpanel)
        'コメントラベル追加
        If data(9).Length > 0 Then
            buf_label_comment = CreateLabel_Comment(data(9))
            buf_panel.Controls.Add(buf_label_comment)
        Else
            ' With no comment label, the row fills the whole panel.
            buf_flowpanel.Dock = DockStyle.Fill
        End If
        'パネル タグ挿入（フローパネル、カラム、ステータス、テキストボックス名）
        buf_tag(0) = id                                     'パネル内 ID
        ' The Tag is comma-joined, so for list 0, record 5, single value and text box 3 it reads
        ' "0,5,0,textbox3". Saving splits it on commas and uses these positions.
        buf_tag(1) = no                                     'パネル内 項目seq
        buf_tag(2) = "0"                                    'パネル内 ステータス(0:指定,1:範囲)
        buf_tag(3) = buf_textbox.Name                       'パネル内 テキストボックス名
        buf_panel.Tag = String.Join(",", buf_tag)
        'パネルに配置
        FlowLayoutPanel1.Controls.Add(buf_panel)

    End Sub

    ''' <summary>
    ''' パターン2 コントロール作成(常に範囲指定)
    ''' </summary>
    Private Sub CreateItemPattern2(ByVal id As Integer, ByVal no As Integer, ByVal type As Integer, ByVal data() As String)

        ' Range layout: start and end text boxes separated by a tilde label, filled from fields 4
        ' and 5.
        Dim buf_label_name As Label
        Dim buf_label_comment As Label
        Dim buf_label_kara As Label
        Dim buf_label_ope As Label
        Dim buf_textbox1 As TextBox
        Dim buf_textbox2 As TextBox
        Dim buf_flowpanel As FlowLayoutPanel
        Dim buf_panel As Panel
        Dim buf_button As Button
        Dim buf_tag(4) As String

        '格納パネル作成
        buf_panel = CreatePanel(type)
        '配置用
        buf_flowpanel = CreateFlowLayoutPanel()
        'ラベル(項目名)配置
        buf_label_name = CreateLabel_ItemName(Integer.Parse(data(2)), type)
        buf_flowpanel.Controls.Add(buf_label_name)
        'テキストボックス
        buf_textbox1 = CreateTextBox(data(4))
        buf_flowpanel.Controls.Add(buf_textbox1)
        buf_label_kara = CreateLabel("～")
        buf_flowpanel.Controls.Add(buf_label_kara)
        ' The end box is created after the start box, so its number from GetControlName is one
        ' higher.
        buf_textbox2 = CreateTextBox(data(5))
        buf_flowpanel.Controls.Add(buf_textbox2)
        'ラベル(演算子[]内)
        buf_label_ope = CreateLabel_Operator(Integer.Parse(data(3)))
        buf_flowpanel.Controls.Add(buf_label_ope)
        'データリストボタン
        buf_button = CreateButton(0, data)
        'それぞれのコントロール名をボタンのTAGに保持させる
        buf_button.Tag += (buf_textbox1.Name & "*@/-*-*" & buf_textbox2.Name)
        ' Both names are joined with the same marker the button Tag already uses, so splitting
        ' gives four parts: the record, "DATA_LIST", the start box name and the end box name.
        buf_flowpanel.Controls.Add(buf_button)
        buf_panel.Controls.Add(buf_flowpanel)
        'コメントラベル追加
        If data(9).Length > 0 Then
            buf_label_comment = CreateLabel_Comment(data(9))
            buf_panel.Controls.Add(buf_label_comment)
        Else
            buf_flowpanel.Dock = DockStyle.Fill
        End If
        'パネル タグ挿入（フローパネル、カラム、ステータス、テキストボックス名）
        buf_tag(0) = id                                         'パネル内 ID
        buf_tag(1) = no                                         'パネル内 項目seq
        ' Status "1" tells saving to read a second text box name from the fifth Tag position and
        ' write its text to field 5.
        buf_tag(2) = "1"                                        'パネル内 ステータス(0:指定,1:範囲)
        buf_tag(3) = buf_textbox1.Name                          'パネル内 テキストボックス1 名
        buf_tag(4) = buf_textbox2.Name                          'パネル内 テキストボックス2 名
        buf_panel.Tag = String.Join(",", buf_tag)
        'パネルに配置
        FlowLayoutPanel1.Controls.Add(buf_panel)

    End Sub

    ''' <summary>
    ''' パターン3 コントロール作成(項目パターン)
    ''' </summary>
    Private Sub CreateItemPattern3(ByVal id As Integer, ByVal no As Integer, ByVal type As Integer, ByVal data() As String)

        ' Pattern layout: one text box holding only the part of field 4 after the pattern marker,
        ' with a button that opens the pattern guide.
        Dim buf_label_name As Label
        Dim buf_label_comment As Label
        Dim buf_label_ope As Label
        Dim buf_textbox As TextBox
        Dim buf_flowpanel As FlowLayoutPanel
        Dim buf_panel As Panel
        Dim buf_button As Button
        Dim buf_tag(3) As String
        Dim strSplit() As String

        '格納パネル作成
        buf_panel = CreatePanel(type)
        '配置用
        buf_flowpanel = CreateFlowLayoutPanel()
        'ラベル(項目名)配置
        buf_label_name = CreateLabel_ItemName(Integer.Parse(data(2)), type)
        buf_flowpanel.Controls.Add(buf_label_name)
        'テキストボックス
        strSplit = Split(data(4), "/@*ptn*-/")
        If (strSplit.Length > 1) Then
            buf_textbox = CreateTextBox(strSplit(1))
        Else
            buf_textbox = CreateTextBox("")
        End If
        ' This Tag makes saving put the marker back in front of the text, so the field keeps its
        ' pattern form.
        buf_textbox.Tag = "DATA_PATTERN"
        buf_flowpanel.Controls.Add(buf_textbox)
        'ラベル(演算子[]内)
        buf_label_ope = CreateLabel_Operator(Integer.Parse(data(3)))
        buf_flowpanel.Controls.Add(buf_label_ope)
        'データリストボタン
        buf_button = CreateButton(1, data)
        'それぞれのコントロール名をボタンのTAGに保持させる
        buf_button.Tag += buf_textbox.Name
        buf_flowpanel.Controls.Add(buf_button)
        buf_panel.Controls.Add(buf_flowpanel)
        'コメントラベル追加
        If data(9).Length > 0 Then
            buf_label_comment = CreateLabel_Comment(data(9))
            buf_panel.Controls.Add(buf_label_comment)
        Else
            buf_flowpanel.Dock = DockStyle.Fill
        End If
        'パネル タグ挿入（フローパネル、カラム、ステータス、テキストボックス名）
        buf_tag(0) = id                                     'パネル内 ID
        buf_tag(1) = no                                     'パネル内 項目seq
        ' Status is "0" as for a single value; the pattern case is recognised from the text box
        ' Tag instead.
        buf_tag(2) = "0"                                    'パネル内 ステータス(0:指定,1:範囲)
        buf_tag(3) = buf_textbox.Name                       'パネル内 テキストボックス名
        buf_panel.Tag = String.Join(",", buf_tag)
        'パネルに配置
        FlowLayoutPanel1.Controls.Add(buf_panel)

    End Sub

    ''' <summary>
    ''' パネル作成
    ''' </summary>
    Private Function CreatePanel(ByVal type As Integer) As Control

        ' The type argument is not used here; colour differences come only from the name label.
        Dim panel As New Panel

        panel.AutoSize = True
        ' Auto-sizing with GrowAndShrink lets the panel fit its flow row plus the optional comment
        ' label below it.
        panel.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
        panel.BackColor = Color.White
        panel.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        ' Each call advances the panel counter, so panels are named panel1, panel2 and so on in
        ' creation order.
        panel.Name = GetControlName(0)

        Return panel

    End Function

    ''' <summary>
    ''' FlowLayoutPanel作成
    ''' </summary>
    Private Function CreateFlowLayoutPanel() As Control

        Dim flowpanel As New FlowLayoutPanel

        flowpanel.AutoSize = True
        flowpanel.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
        flowpanel.Name = GetControlName(3)

        Return flowpanel

    End Function

    ''' <summary>
    ''' ラベル作成(Item名)
    ''' </summary>
    Private Function CreateLabel_ItemName(ByVal cid As Integer, ByVal type As Integer) As Control

        Dim label As New Label

        ' Every item-name label shares this fixed name, which is the only way the resize pass
        ' identifies them; it is not unique, unlike the numbered controls.
        label.Name = "namelabel"
        label.AutoSize = True
        label.Anchor = AnchorStyles.Left
        label.Font = New Font(label.Font.Name, label.Font.Size, FontStyle.Bold)
        label.TextAlign = ContentAlignment.MiddleLeft
        label.Text = appclass.cNowDoc.GetJigen2(cid)
        ' Type 0 (main data) and any other type (summary) get different background colours, which
        ' marks in the shared list which set a condition belongs to.
        If type = 0 Then
            label.BackColor = ColorTranslator.FromHtml("#D1D1D1")
        Else
            label.BackColor = ColorTranslator.FromHtml("#ECE9D8")
        End If

        Return label

    End Function

    ''' <summary>
    ''' ラベル作成(Operator)
    ''' </summary>
    Private Function CreateLabel_Operator(ByVal ope As Integer) As Control

        Dim label As New Label

        label.AutoSize = True
        label.Anchor = AnchorStyles.Left
        label.TextAlign = ContentAlignment.MiddleLeft
        ' The operator text comes from the utility by index and is shown in square brackets.
        label.Text = "[" & appclass.frmUtility.GetOperatorToIndex(ope) & "]"

        Return label

    End Function

    ''' <summary>
    ''' ラベル作成(コメント)
    ''' </summary>
    Private Function CreateLabel_Comment(ByVal str As String) As Control

        Dim label As New Label

        label.AutoSize = True
        label.Text = str
        label.ForeColor = Color.Blue
        ' One point smaller than the default font.
        label.Font = New Font(label.Font.Name, label.Font.Size - 1, FontStyle.Regular)
        label.TextAlign = ContentAlignment.MiddleLeft
        ' A fixed position places the comment at the left, below the flow row, inside the
        ' auto-sized panel.
        label.Location = New Point(5, 28)

        Return label

    End Function

    ''' <summary>
    ''' ラベル作成
    ''' </summary>
    Private Function CreateLabel(ByVal str As String) As Control

        Dim label As New Label

        label.AutoSize = True
        label.Anchor = AnchorStyles.Left
        label.TextAlign = ContentAlignment.MiddleLeft
        label.Text = str

        Return label

    End Function


    ''' <summary>
    ''' テキストボックス作成
    ''' </summary>
    Private Function CreateTextBox(ByVal data As String) As Control

        Dim textbox As New TextBox

        ' A fixed width keeps all value boxes the same size; the resize pass adjusts only the
        ' labels.
        textbox.Size = New System.Drawing.Size(150, 20)
        textbox.Name = GetControlName(1)
        ' An empty Tag marks a plain value box; pattern boxes get "DATA_PATTERN" afterwards.
        textbox.Tag = String.Empty
        ' The comparison is with a two-character string of two double quotes. CreateSearchData
        ' writes that same marker for empty fields, so it shows here as an empty box.
        If data.Equals("""""") Then
            textbox.Text = String.Empty
        Else
            textbox.Text = data
        End If

        Return textbox

    End Function

    ''' <summary>
    ''' ボタン作成
    ''' </summary>
    Private Function CreateButton(ByVal type As Integer, ByVal data() As String) As Control

        Dim button As New Button

        button.Size = New System.Drawing.Size(60, 24)
        button.Text = appclass.cSub.GetDrsumString("COMMON_110")
        button.Name = GetControlName(2)
        button.UseVisualStyleBackColor = True
        If type = 0 Then
            ' The whole record is embedded again with its own delimiter, followed by the marker,
            ' the action kind and a trailing marker; the caller then appends the text box name or
            ' names. The record must therefore not contain the marker itself.
            button.Tag = String.Join(appclass.cSub.GetSystemCondDelmit(), data) & "*@/-*-*DATA_LIST*@/-*-*"
        Else
            button.Tag = String.Join(appclass.cSub.GetSystemCondDelmit(), data) & "*@/-*-*DATA_PATTERN*@/-*-*"
        End If

        ' Every lookup button shares one handler, which tells the buttons apart only by their Tag.
        AddHandler button.Click, AddressOf ActionButton_Click

        Return button

    End Function

    ''' <summary>
    ''' コントロール名 取得(採番)
    ''' </summary>
    Private Function GetControlName(ByVal id As Integer) As String

        ' An id outside 0 to 3 falls through the Select and returns this empty string without
        ' advancing any counter.
        GetControlName = String.Empty

        Select Case id
            Case 0  'panel
                ' The counters are never reset, so names keep rising for the life of the form and
                ' stay unique within it.
                panel_cnt += 1
                Return "panel" & panel_cnt
            Case 1  'textbox
                txtbox_cnt += 1
                Return "textbox" & txtbox_cnt
            Case 2  'button
                btn_cnt += 1
                Return "button" & btn_cnt
            Case 3  'flowlayoutpanel2
                flpanel_cnt += 1
                Return "flpanel" & flpanel_cnt
        End Select

    End Function

    ''' <summary>
    ''' パラメータに条件に一致するコントロールを返す function
    ''' </summary>
    Private Function FindControl(ByVal hParent As Control, ByVal stName As String) As Control
        ' Depth-first search: a control's children are searched before its own name is compared,
        ' and the first match is returned. Nothing is returned when no control anywhere below the
        ' parent has the name.
        For Each ctrl As Control In hParent.Controls
            If ctrl.HasChildren Then
                Dim rc As Control
                rc = FindControl(ctrl, stName)
                If Not rc Is Nothing Then Return rc
            End If
            If ctrl.Name = stName Then Return ctrl
        Next ctrl
        Return Nothing
    End Function

#End Region

#Region " 抽出条件設定ファイル生成 "

    ''' <summary>
    ''' 抽出条件設定ファイル生成
    ''' </summary>
    Private Sub Condition_Generation()

        '抽出条件(本データ)設定ファイル生成
        Call ExtractionCondition_Generation(0)
        '抽出条件(集計データ)設定ファイル生成
        Call ExtractionCondition_Generation(1)

    End Sub

    ''' <summary>
    ''' 抽出条件設定ファイル生成
    ''' </summary>
    Private Sub ExtractionCondition_Generation(ByVal id As Integer)

        ' Saving one list: for each panel whose Tag carries this list id, copy the box text into
        ' the record at the stored index, then rebuild the list and return it to the document.
        Dim buf_control As Control
        Dim strArr() As String
        Dim strArr2() As String

        ' Any exception, such as a missing control or a Tag with too few parts, leaves the Try
        ' without a message, and the list is then not passed back to the document.
        Try
            '作業用条件リスト
            arrConditionWork.Clear()
            If id = 0 Then
                ' This assignment shares the list object, so the updates below also change
                ' arrCondition or arrSumCondition directly.
                arrConditionWork = arrCondition
            Else
                arrConditionWork = arrSumCondition
            End If

            For Each panel As Control In FlowLayoutPanel1.Controls
                If Strings.Left(panel.Name, 5).Equals("panel") Then
                    strArr = Split(panel.Tag, ",")
                    ' Panels from the other list are skipped, because both sets live in the same
                    ' container.
                    If (id = Integer.Parse(strArr(0))) Then
                        Select Case strArr(2)
                            Case "0"    '項目指定
                                buf_control = FindControl(panel, strArr(3))
                                ' The record at the panel's stored index is split again, so only
                                ' fields 4 and 5 change; every other field is kept as loaded.
                                strArr2 = Split(arrConditionWork(Integer.Parse(strArr(1))), appclass.cSub.GetSystemCondDelmit)
                                ' Only pattern boxes carry this Tag; their text gets the marker
                                ' put back in front, reversing the split done at load.
                                If buf_control.Tag.Equals("DATA_PATTERN") Then
                                    strArr2(4) = "/@*ptn*-/" & buf_control.Text
                                Else
                                    strArr2(4) = buf_control.Text
                                End If
                                arrConditionWork(Integer.Parse(strArr(1))) = String.Join(appclass.cSub.GetSystemCondDelmit, strArr2)
                            Case "1"    '常に範囲指定
                                strArr2 = Split(arrConditionWork(Integer.Parse(strArr(1))), appclass.cSub.GetSystemCondDelmit)
                                buf_control = FindControl(panel, strArr(3))
                                If buf_control.Tag.Equals("DATA_PATTERN") Then
                                    strArr2(4) = "/@*ptn*-/" & buf_control.Text
                                Else
                                    strArr2(4) = buf_control.Text
                                End If
                                ' Range panels always have a fifth Tag part holding the end box
                                ' name.
                                buf_control = FindControl(panel, strArr(4))
                                If buf_control.Tag.Equals("DATA_PATTERN") Then
                                    strArr2(5) = "/@*ptn*-/" & buf_control.Text
                                Else
                                    strArr2(5) = buf_control.Text
                                End If
                                arrConditionWork(Integer.Parse(strArr(1))) = String.Join(appclass.cSub.GetSystemCondDelmit, strArr2)
                        End Select
                    End If
                End If
            Next

            ' An empty list is not rebuilt and is not sent back to the document.
            If arrConditionWork.Count > 0 Then
                'ダミーツリービュー　作成
                Call CreateDummyTreeView(arrConditionWork)
                '抽出条件再生成
                arrConditionWork.Clear()
                ' The rebuilt list comes from a pre-order walk starting at the root's first child,
                ' so the records are re-emitted in tree order with fresh levels.
                Call CreateSearchData(TreeView1.Nodes(0).FirstNode)
                '再生成された抽出条件を戻す
                If id = 0 Then
                    ' Code 1 stores the main-data list and code 21 the summary list, matching the
                    ' id checked above.
                    appclass.cNowDoc.SetSearchDataList(1, arrConditionWork)
                Else
                    appclass.cNowDoc.SetSearchDataList(21, arrConditionWork)
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' 抽出条件　ダミーツリービュー　生成
    ''' </summary>
    Private Sub CreateDummyTreeView(ByVal searchData As ArrayList)

        ' Rebuilds the flat records as a tree: the root is a synthetic SEARCH node, and each
        ' record's field 1 gives its depth below that root.
        Dim strArrValue(12) As String
        Dim strArr() As String
        Dim cnt As Integer

        'ツリービュークリア
        TreeView1.Nodes.Clear()
        'ルートノード生成
        Dim newNode As New TreeNode("SEARCH")
        ' The root's thirteen fields are all empty except the kind and level; SetDummyTreeViewTag
        ' reads this "SEARCH" to spot top-level nodes.
        strArrValue(0) = "SEARCH"
        strArrValue(1) = "0"
        strArrValue(2) = ""
        strArrValue(3) = ""
        strArrValue(4) = ""
        strArrValue(5) = ""
        strArrValue(6) = ""
        strArrValue(7) = ""
        strArrValue(8) = ""
        strArrValue(9) = ""
        strArrValue(10) = ""
        strArrValue(11) = ""
        strArrValue(12) = ""
        newNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, strArrValue)
        TreeView1.Nodes.Add(newNode)

        '取得データを１件ずつ読込みノードを生成する
        Dim childNode As TreeNode = TreeView1.Nodes(0)

        ' Worked example with levels 1, 2, 2, 1: the first record is added under the root; at
        ' level 2 the last added node becomes the parent; the next level 2 stays there; the final
        ' 1 steps up once (cnt runs from 1 to 1) back to the root.
        Dim oldLevel As Integer = 1
        For idx As Integer = 0 To searchData.Count - 1
            strArr = Split(searchData(idx), appclass.cSub.GetSystemCondDelmit)

            'レベルが下がった場合は、直前に追加したノードの下に追加
            If oldLevel < Integer.Parse(strArr(1)) Then
                ' newNode is the node added most recently, so a deeper record becomes its child.
                ' This assumes a level rises by only one step at a time.
                childNode = newNode
            End If
            'レベルが上がった場合は、その分だけ親ノードへ戻る
            If oldLevel > Integer.Parse(strArr(1)) Then
                ' One Parent step is taken for each level dropped; going from level 3 to 1 takes
                ' two steps.
                For cnt = oldLevel - 1 To Integer.Parse(strArr(1)) Step -1
                    childNode = childNode.Parent
                Next cnt
            End If
            '新しいノードの追加
            If (strArr(0).Equals("AND") _
                    Or strArr(0).Equals("OR")) Then
                ' Group nodes (AND and OR) are labelled with their kind, and the full record is
                ' kept in the Tag.
                newNode = New TreeNode(strArr(0))
                newNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, strArr)
                'ノードを追加
                childNode.Nodes.Add(newNode)
            End If
            If strArr(0).Equals("FIELD") Then
                newNode = New TreeNode("FIELD")
                ' The node text joins fields 3, 4 and 5 with slashes; only the Tag is used later.
                newNode.Text = strArr(3) & " / " & strArr(4) & " / " & strArr(5)
                newNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, strArr)
                'ノードを追加
                If (childNode Is Nothing) Then
                    TreeView1.Nodes.Add(newNode)
                Else
                    childNode.Nodes.Add(newNode)
                End If
            End If

            ' Updated for every record, including kinds that create no node.
            oldLevel = Integer.Parse(strArr(1))

        Next idx

        '追加データのTag付け替え
        Call SetDummyTreeViewTag(TreeView1.Nodes(0).FirstNode)

    End Sub

    ''' <summary>
    ''' ダミーツリービュー Tag情報設定
    ''' </summary>
    Private Sub SetDummyTreeViewTag(ByVal nd1 As TreeNode)

        Dim strArr() As String
        Dim strPadr() As String
        Dim nd2 As Windows.Forms.TreeNode

        Try

            ' The depth is the node's level in the tree. For example, "SEARCH\AND\A / B / C" is a
            ' node two below the root, so level 2, whatever text the nodes hold.
            strArr = Split(nd1.Tag, appclass.cSub.GetSystemCondDelmit)
            strPadr = Split(nd1.Parent.Tag, appclass.cSub.GetSystemCondDelmit)

            If strPadr(0).Equals("SEARCH") Then
                ' Level counts from the root, so a node directly under SEARCH gets 1. This makes
                ' field 1 match the tree structure, whatever the loaded records said.
                strArr(1) = nd1.Level
                ' Field 6 holds the parent's kind. A top-level node takes its own kind instead of
                ' "SEARCH"; a FIELD node under AND gets "AND".
                strArr(6) = strArr(0)
                nd1.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, strArr)
            Else
                strArr(1) = nd1.Level
                strArr(6) = strPadr(0)
                nd1.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, strArr)
            End If

            ' The recursion visits children only; siblings of the starting node are handled only
            ' as children of their parent's call.
            For Each nd2 In nd1.Nodes
                SetDummyTreeViewTag(nd2)
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' 抽出条件再作成
    ''' </summary>
    Private Sub CreateSearchData(ByVal nd1 As TreeNode)

        Dim strArr() As String
        Dim nd2 As Windows.Forms.TreeNode

        Try
            strArr = Split(nd1.Tag, appclass.cSub.GetSystemCondDelmit)

            '空白の場合は""を挿入
            If (strArr(4).Length < 1) Then
                ' Empty start and end values are stored as two double-quote characters;
                ' CreateTextBox turns this back into an empty box on the next load.
                strArr(4) = """"""
            End If
            If (strArr(5).Length < 1) Then
                strArr(5) = """"""
            End If

            nd1.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, strArr)
            ' Pre-order: a parent is added before its children, so the flat list keeps the order
            ' CreateDummyTreeView needs to rebuild the tree.
            arrConditionWork.Add(nd1.Tag)

            For Each nd2 In nd1.Nodes
                CreateSearchData(nd2)
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

#End Region

#Region " ボタンイベントコール "

    Private Sub ActionButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The Tag is built by CreateButton and the pattern method that made the button. Splitting
        ' on the marker gives the record at index 0, the action kind at 1, and the text box name
        ' or names from index 2 on.
        Dim buf As String = CType(sender, System.Windows.Forms.Button).Tag
        Dim strArr() As String = (Split(buf, "*@/-*-*"))

        ' Any other kind, or a missing kind, does nothing.
        Select Case strArr(1)
            Case "DATA_LIST"
                Call ActionDataList(strArr)
            Case "DATA_PATTERN"
                Call ActionDataPattern(strArr)
        End Select

    End Sub

    ''' <summary>
    ''' データリストボタン押下処理(列、行検索での選択時)
    ''' </summary>
    Private Sub ActionDataList(ByVal data() As String)

        Const CST_YES As Integer = 1
        Const CST_NO As Integer = 0

        ' The record embedded in the button is split again to give the dialog its fields.
        Dim cond() As String = Split(data(0), appclass.cSub.GetSystemCondDelmit)
        Dim dialog As SearchDataListDialog
        Dim buf_text1 As TextBox
        Dim buf_text2 As TextBox
        Dim type As Integer

        ' Operator "7" or "8" means a range: both boxes are located and their current text
        ' replaces fields 4 and 5, so the dialog sees the values being edited rather than the
        ' loaded ones.
        If (cond(3).Equals("7") Or cond(3).Equals("8")) Then
            type = CST_YES
            buf_text1 = FindControl(FlowLayoutPanel1, data(2))
            buf_text2 = FindControl(FlowLayoutPanel1, data(3))
            cond(4) = buf_text1.Text
            cond(5) = buf_text2.Text
        Else
            type = CST_NO
            ' The single-value case passes no end box and an empty end value, with type 0.
            buf_text1 = FindControl(FlowLayoutPanel1, data(2))
            buf_text2 = Nothing
            cond(4) = buf_text1.Text
            cond(5) = ""
        End If

        dialog = New SearchDataListDialog(appclass)
        dialog.CommonTAG = cond
        dialog.CommonType = type
        dialog.CommonTextBox_Start = buf_text1
        dialog.CommonTextBox_End = buf_text2

        Try
            ' The dialog gets the text box controls themselves, not copies of their text. The
            ' Finally disposes it however ShowDialog ends.
            dialog.ShowDialog()
        Finally
            If (Not dialog Is Nothing) Then dialog.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' ボタン押下処理
    ''' </summary>
    Private Sub ActionDataPattern(ByVal data() As String)

        Dim dialog As GuideDataListDialog
        Dim textbox As TextBox

        ' Looked up by name across all panels; if no control is found, nothing happens.
        textbox = FindControl(FlowLayoutPanel1, data(2))
        If (Not textbox Is Nothing) Then

            dialog = New GuideDataListDialog(appclass)
            dialog.StartPosition = FormStartPosition.CenterScreen
            ' The current text, without the pattern marker, is handed to the guide dialog.
            dialog.commonType = 1
            dialog.commonData = textbox.Text
            dialog.commonMenu = False

            Try
                dialog.ShowDialog()
                ' The dialog's data is copied back after ShowDialog however the dialog was closed.
                textbox.Text = dialog.commonData
            Finally
                If (Not dialog Is Nothing) Then dialog.Dispose()
            End Try

        End If

    End Sub

#End Region

#Region " Control サイズ調整 "

    ''' <summary>
    ''' Label(namelabel)の最大サイズ取得
    ''' </summary>
    Private Function GetMaxLabelSize(ByVal hParent As Control) As Control

        ' Recursive scan for the widest item-name label; the stored height is taken from that same
        ' label. Calls made inside the loop return Nothing, so the scan never stops early and
        ' covers the whole tree.
        For Each ctrl As Control In hParent.Controls
            If ctrl.HasChildren Then
                Dim rc As Control
                rc = GetMaxLabelSize(ctrl)
                If Not rc Is Nothing Then Return rc
            End If
            If ctrl.Name = "namelabel" Then
                ' Only a strictly greater width replaces the stored size, so when two labels have
                ' equal width the first one found keeps it.
                If ctrl.Width > label_max_width Then
                    label_max_width = ctrl.Width
                    label_max_Height = ctrl.Height
                End If
            End If
        Next ctrl
        Return Nothing

    End Function

    ''' <summary>
    ''' Label(namelabel)のサイズ設定
    ''' </summary>
    Private Function SetLabelSize(ByVal hParent As Control) As Control

        For Each ctrl As Control In hParent.Controls
            If ctrl.HasChildren Then
                Dim rc As Control
                rc = SetLabelSize(ctrl)
                If Not rc Is Nothing Then Return rc
            End If
            If ctrl.Name = "namelabel" Then
                Dim buf_label As Label = ctrl
                ' Auto-sizing is turned off so the fixed size holds, which lines up every value
                ' box after its label. With no labels the stored size stays at its initial zero.
                buf_label.AutoSize = False
                buf_label.Size = New Size(label_max_width, label_max_Height)
            End If
        Next ctrl
        Return Nothing

    End Function

#End Region

End Class
