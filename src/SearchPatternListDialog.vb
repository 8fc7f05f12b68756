' Shows saved search conditions from the Datalizer API as a flat tree, lets the user edit, delete
' or copy them, and adds the chosen one as a FIELD condition to a caller-supplied tree. Node
' selection parses the record in the node Tag into the detail controls. The Select, Update, Delete
' and Copy actions then read those controls or the remembered node. comId picks which list is
' shown and is passed to every API call. The caller must set CommonTreeView and CommonType before
' Select can place the new condition.
Imports office = Microsoft.Office.Core
Imports xls = Microsoft.Office.Interop.Excel


Public Class SearchPatternListDialog

    '----------------------------
    '       クラス変数定義
    '----------------------------
    Dim appclass As AddinDatalizerClass       'AddinDatalizerClassのクラス変数
    ''' <summary>
    ''' Node remembered from the last click or selection; Delete and Copy work on its Tag, and a
    ''' list reload resets it to Nothing.
    ''' </summary>
    Dim comSelectedNode As TreeNode           'ノード位置を格納する
    ''' <summary>
    ''' Caller-owned condition tree that CreateData edits; it is set through CommonTreeView and is
    ''' Nothing until assigned.
    ''' </summary>
    Dim comTree As TreeView                   'MyMenu用TreeView
    ''' <summary>
    ''' Placement mode set through CommonType; CreateData acts only on 0 or 3 and builds nothing
    ''' into the tree for any other value.
    ''' </summary>
    Dim comType As Integer
    ''' <summary>
    ''' List selector passed to RsSearchPatternEx: 1 while RadioButton_User is checked, 0 otherwise.
    ''' </summary>
    Dim comId As Integer = 1

    ''' <summary>
    ''' appclass is stored before InitializeComponent, and the opacity and colour helpers run after
    ''' it, because they work on the built controls.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
        InitializeComponent()

        '不透明度設定
        appclass.frmUtility.FormOpacity(Me)
        '配色設定
        appclass.frmColorSetting.ColorSetting(Me)

    End Sub

    Private Sub SearchPatternListDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '初期表示処理
        Call InitializeCtrl()

        ' Load never calls SeachPatternList_Load directly; the list is filled by
        ' RadioButton_User_CheckedChanged when InitializeLoad changes the User button's checked
        ' state.
        Call InitializeLoad()

    End Sub

    '選択ボタンを押した際の動作
    Private Sub Button_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Select.Click
        Call CreateData()
    End Sub

    '閉じるボタンを押した際の動作
    Private Sub Button_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub Button_Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Update.Click
        Call SetSearchPatternUpdate()
    End Sub

    Private Sub ContextMenu_Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu_Copy.Click
        Call SearchPatternCopy()
    End Sub

    Private Sub ContextMenu_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Del.Click
        Call SearchPatternDelete()
    End Sub

    Private Sub RadioButton_User_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_User.CheckedChanged
        If RadioButton_User.Checked Then
            comId = 1
        Else
            comId = 0
        End If
        ' Each toggle reloads the list, which also clears the detail fields and the remembered
        ' node.
        Call SeachPatternList_Load(comId)
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Call AfterSelect()
    End Sub

    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        Dim selectedNode As TreeNode
        ' The cursor position is converted to tree coordinates so the node under the pointer is
        ' found whatever button was pressed.
        Dim nodePoint As Point = TreeView1.PointToClient(Cursor.Position)
        selectedNode = TreeView1.GetNodeAt(nodePoint.X, nodePoint.Y)
        '何もないところをクリックした場合
        If selectedNode Is Nothing Then
            Exit Sub
        End If
        'ノードを選択する
        TreeView1.SelectedNode = selectedNode

        'ノード番号を記録する
        comSelectedNode = selectedNode
    End Sub

    Private Sub TreeView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseUp
        Dim nodePoint As Point
        Dim selectedNode As TreeNode
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            nodePoint = TreeView1.PointToClient(Cursor.Position)
            selectedNode = TreeView1.GetNodeAt(nodePoint.X, nodePoint.Y)
            ' The menu opens only over a node, so Delete and Copy always have a node to act on.
            If Not IsNothing(selectedNode) Then
                ' Copy is hidden while the public list is shown, so it is offered only for the
                ' user list.
                If RadioButton_Public.Checked Then
                    ContextMenu_Copy.Visible = False
                Else
                    ContextMenu_Copy.Visible = True
                End If
                ContextMenuStrip1.Show(TreeView1, nodePoint)
            End If
        End If
    End Sub

    '-------------------------------------
    ' 初期表示設定
    '-------------------------------------
    Private Sub InitializeCtrl()

        ComboBox_Ope.Items.Clear()
        ' Format(i, "0#") pads to two digits, so i = 1 reads key "Condition_001" and i = 18 reads
        ' "Condition_018"; combo index k therefore holds condition k + 1, which AfterSelect and
        ' CreateData rely on.
        For i As Integer = 1 To 18
            ComboBox_Ope.Items.Add(appclass.cSub.GetDrsumString("Condition_0" & Format(i, "0#")))
        Next
        ComboBox_Ope.SelectedIndex = -1

    End Sub

    Private Sub InitializeLoad()

        ' Parameter 3 decides which list is reachable; without it the User button is disabled and
        ' only the public list, without Copy, is available.
        If appclass.cSub.GetDatalizerSystemPara(3) Then
            '管理者権限がある場合
            RadioButton_User.Enabled = True
            RadioButton_User.Checked = True
        Else
            '権限が無い場合
            RadioButton_User.Enabled = False
            RadioButton_Public.Checked = True

            'コピーの無効化
            ContextMenu_Copy.Visible = False
        End If

    End Sub

    '-------------------------------------
    ' 検索パターンリストロード処理
    '-------------------------------------
    Private Sub SeachPatternList_Load(ByVal id As Integer)

        Dim ptn_data As String
        Dim oneata() As String
        Dim chsp() As String
        Dim namechk As String
        Dim paturnNode As TreeNode

        Dim objdlapi As DatalizerApi

        ' BeginUpdate/EndUpdate bracket the rebuild so the tree repaints once instead of once per
        ' added node.
        Me.TreeView1.BeginUpdate()

        Me.TreeView1.Nodes.Clear()

        'リスト検索
        objdlapi = New DatalizerApi(appclass, appclass.cNowDoc)
        ' Mode 1 returns every record as one string, one record per line, fields separated by
        ' "*@/-*".
        ptn_data = objdlapi.RsSearchPatternEx(1, "", "", "", id, 0)

        If objdlapi.RsApiReturn.Equals("P0040") Then
            Me.Close()
        End If

        objdlapi.Dispose()
        oneata = Split(ptn_data, System.Environment.NewLine)

        For i As Integer = 0 To UBound(oneata)
            ' Blank lines, such as the one left by a trailing newline, are skipped.
            If oneata(i).Length < 1 Then
            Else
                chsp = Split(oneata(i), "*@/-*")

                namechk = Replace(chsp(2), ",", "", 1, 2)

                ' Field 1 becomes the visible text; the whole raw record goes into Tag so
                ' AfterSelect, Delete and Copy can split it again later.
                paturnNode = New TreeNode(chsp(1))
                paturnNode.Tag = oneata(i)

                Me.TreeView1.Nodes.Add(paturnNode)
            End If

        Next

        Me.TreeView1.EndUpdate()

        '選択解除
        comSelectedNode = Nothing

        '詳細初期化
        Me.GroupBox1.Tag = Nothing
        ' GroupBox1.Tag being Nothing is what makes CreateData and SetSearchPatternUpdate do
        ' nothing until a node is chosen again.
        Me.TextBox_ItemName.Clear()
        Me.TextBox_Title.Clear()
        Me.TextBox_Data1.Clear()
        Me.TextBox_Data2.Clear()
        Me.ComboBox_Ope.SelectedIndex = -1

    End Sub

    Private Sub AfterSelect()

        Dim aa() As String

        Try
            ' Any failure in the parsing below, such as no selected node, is swallowed by the
            ' Catch and leaves the fields as they were.
            comSelectedNode = Me.TreeView1.SelectedNode

            '選択した検索パターンの条件を分割し、表示
            aa = Split(AnalysisSearchdata(CStr(comSelectedNode.Tag)), "*@/-*")

            'オプションチェック
            If aa(4).Length < 1 Then
                '通常入力
                ComboBox_Ope.Enabled = True
                ' An empty aa(4) means no marker was found, so operator and values stay editable;
                ' with a marker they are locked and the marker is kept in the Tags.
                TextBox_Data1.Enabled = True
                TextBox_Data2.Enabled = True
            Else
                'オプション入力可
                ComboBox_Ope.Enabled = False
                TextBox_Data1.Enabled = False
                TextBox_Data2.Enabled = False
            End If

            '詳細情報表示
            Me.GroupBox1.Tag = aa(0)
            Me.TextBox_Title.Text = aa(1)
            ' Drops the first and last characters of the stored item name, e.g. "(Sales)" becomes
            ' "Sales".
            Me.TextBox_ItemName.Text = VBStrings.Mid(aa(2), 2, aa(2).Length - 2)
            ' Codes run from 1 and combo indexes from 0, e.g. code "7" selects index 6.
            Me.ComboBox_Ope.SelectedIndex = Integer.Parse(aa(3)) - 1
            Me.TextBox_Data1.Text = aa(5)
            Me.TextBox_Data2.Text = aa(6)

            ' Storing the marker in both Tags lets CreateData and SetSearchPatternUpdate put it
            ' back in front of the typed value.
            Me.TextBox_Data1.Tag = aa(4)
            Me.TextBox_Data2.Tag = aa(4)

        Catch ex As Exception
            '選択状態で取り消しした場合動作なし
        End Try

    End Sub

    '-------------------------------------
    ' 検索パターン作成
    '-------------------------------------
    Private Sub CreateData()

        Dim joken As String     '条件
        Dim data1 As String     '検索条件スタート
        Dim data2 As String     '検索条件エンド
        Dim cid As Integer
        Dim condData(12) As String
        Dim myJigen As String

        data1 = String.Empty
        data2 = String.Empty

        ' Nothing to add until AfterSelect has filled the details.
        If Me.GroupBox1.Tag Is Nothing Then
            Exit Sub
        End If

        Try

            'アイテムの存在チェック
            cid = GetItemnameToCID(Me.TextBox_ItemName.Text)
            ' GetItemnameToCID returns -1 when no item of the current document has this exact
            ' name.
            If cid < 0 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_242"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Sub
            End If
            myJigen = appclass.cNowDoc.GetJigenKata2(cid)

            joken = CStr(ComboBox_Ope.SelectedIndex + 1)
            ' Tag (the marker or empty) is placed before the text, e.g. an empty marker with "100"
            ' gives "100".
            data1 = CStr(Me.TextBox_Data1.Tag & Me.TextBox_Data1.Text)
            data2 = CStr(Me.TextBox_Data2.Tag & Me.TextBox_Data2.Text)

            ' Thirteen slots joined with the system delimiter form the FIELD condition record;
            ' slot 2 holds the item id, 3 the operator code and 4 and 5 the two values.
            condData(0) = "FIELD"
            condData(1) = ""
            condData(2) = CStr(cid)
            condData(3) = joken
            condData(4) = data1
            condData(5) = data2
            condData(6) = ""
            condData(7) = "0"
            condData(8) = "0"
            condData(9) = ""
            condData(10) = "0"
            condData(11) = "0"
            condData(12) = ""

            Dim newNode As New TreeNode("Nothing")

            newNode.ImageIndex = appclass.frmUtility.GetTypeImageIndex(myJigen)
            newNode.SelectedImageIndex = newNode.ImageIndex
            newNode.NodeFont = New Font(CommonTreeView.Font.Name, CommonTreeView.Font.Size, FontStyle.Regular)
            newNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit(), condData)
            '表示テキスト作成
            newNode.Text = appclass.frmUtility.SearchTextMaking(CStr(newNode.Tag))

            ' Mode 0 puts the new condition in the first group under the root; mode 3 always puts
            ' it directly under the root.
            If comType = 0 Then

                '画面表示
                If CommonTreeView.Nodes(0).GetNodeCount(True) < 2 Then
                    Dim setNode() As String
                    setNode = Split(CStr(CommonTreeView.Nodes(0).FirstNode.Tag), "*@/-*")
                    If setNode(0).Equals("NOTHING") Then
                        CommonTreeView.Nodes(0).FirstNode.Remove()
                        CommonTreeView.Nodes(0).Nodes.Add(newNode)
                    End If

                    If setNode(0).Equals("FIELD") Then
                        Dim temporaryNode As TreeNode
                        Dim firstNode As TreeNode = CommonTreeView.Nodes(0).FirstNode
                        ' A clone is moved under the AND node because a TreeNode can belong to
                        ' only one collection; the original is removed only after the clone is
                        ' attached.
                        temporaryNode = CType(firstNode.Clone(), TreeNode)
                        ' The AND node is inserted at position 0 of the root, so after the removal
                        ' the root holds one AND node with the old and new conditions under it.
                        Dim andNode As TreeNode = Me.TreeNodeInsert_AND(firstNode.Parent, 0)
                        andNode.Nodes.Add(temporaryNode)
                        andNode.Nodes.Add(newNode)
                        firstNode.Remove()

                    End If

                Else
                    ' With two or more descendants the first child of the root is taken as the
                    ' group receiving the condition.
                    CommonTreeView.Nodes(0).Nodes(0).Nodes.Add(newNode)
                End If

                CommonTreeView.Nodes(0).ExpandAll()

                '検索文字列再構築
                appclass.frmSearchCondition.ExtractionConditionsItemRebuilding(CommonTreeView.Nodes(0).FirstNode)

                '表示更新
                appclass.frmSearchCondition.ExtractionConditions_Display()

            ElseIf comType = 3 Then

                '画面表示
                If CommonTreeView.Nodes(0).GetNodeCount(True) < 2 Then
                    ' Here only the NOTHING placeholder is replaced; any other single node stays
                    ' and the new condition is added beside it.
                    Dim setNode() As String
                    setNode = Split(CStr(CommonTreeView.Nodes(0).FirstNode.Tag), "*@/-*")
                    If setNode(0).Equals("NOTHING") Then
                        CommonTreeView.Nodes(0).FirstNode.Remove()
                        CommonTreeView.Nodes(0).Nodes.Add(newNode)
                    Else
                        CommonTreeView.Nodes(0).Nodes.Add(newNode)
                    End If
                Else
                    CommonTreeView.Nodes(0).Nodes.Add(newNode)
                End If

                CommonTreeView.Nodes(0).ExpandAll()

                '検索文字列再構築
                appclass.frmSearchCondition.ExtractionConditionsItemRebuilding(CommonTreeView.Nodes(0).FirstNode)

                '表示更新
                appclass.frmSearchCondition.ExtractionConditions_Display()

            End If

        Catch ex As Exception
            '処理なし

        End Try

    End Sub

    '-------------------------------------
    ' 検索パターン更新
    '-------------------------------------
    Private Sub SetSearchPatternUpdate()

        Dim objdlapi As DatalizerApi

        Dim operand1 As String      '条件
        Dim operand2 As String      '条件
        Dim where As String
        Dim wherecomp As String
        Dim joken As Integer
        Dim titlename As String

        'オペランド初期化
        operand1 = String.Empty
        operand2 = String.Empty

        '選択がない場合は何もしない
        If Me.GroupBox1.Tag Is Nothing Then
            Exit Sub
        End If

        'アイテム名のチェック
        If appclass.frmUtility.CheckInputDisplayName(1, Me.TextBox_ItemName.Text) Then
            Exit Sub
        End If

        '選択のタグにデータがある
        Dim pcode As String = CStr(Me.GroupBox1.Tag)

        titlename = Me.TextBox_Title.Text
        where = Me.TextBox_ItemName.Text
        joken = Me.ComboBox_Ope.SelectedIndex + 1

        ' An operand with neither text nor marker is sent as two double-quote characters, i.e. ""
        ' rather than an empty string.
        If Me.TextBox_Data1.Text.Length < 1 And Me.TextBox_Data1.Tag.ToString.Length < 1 Then
            operand1 = """"""
        Else
            operand1 = CStr(Me.TextBox_Data1.Tag & Me.TextBox_Data1.Text)
        End If

        If Me.TextBox_Data2.Text.Length < 1 And Me.TextBox_Data2.Tag.ToString.Length < 1 Then
            operand2 = """"""
        Else
            operand2 = CStr(Me.TextBox_Data2.Tag & Me.TextBox_Data2.Text)
        End If

        ' The item name, operator code and operands are combined into one where string, which mode
        ' 4 stores under the code held in GroupBox1.Tag.
        wherecomp = appclass.cSub.SearchWhereLinkMake(2, where, joken, operand1, operand2)

        objdlapi = New DatalizerApi(appclass, appclass.cNowDoc)

        objdlapi.RsSearchPatternEx(4, pcode, wherecomp, titlename, comId, 0)

        objdlapi.Dispose()

        '再表示
        If RadioButton_User.Checked Then
            comId = 1
        Else
            comId = 0
        End If
        SeachPatternList_Load(comId)

    End Sub

    Private Sub SearchPatternDelete()

        Dim objdlapi As DatalizerApi
        Dim temp() As String
        Dim ReturnData As String

        If comSelectedNode Is Nothing Then
            Exit Sub
        End If

        ' Field 0 of the record is the key sent to the API; field 1 is the name shown in the
        ' message.
        temp = Split(CStr(comSelectedNode.Tag), "*@/-*")

        objdlapi = New DatalizerApi(appclass, appclass.cNowDoc)

        ReturnData = objdlapi.RsSearchPatternEx(5, temp(0), "", "", comId, 0)

        objdlapi.Dispose()

        ' The message and reload happen only when mode 5 returns an empty string; any other reply
        ' leaves the list unchanged.
        If ReturnData.Length < 1 Then
            MsgBox("'" & temp(1) & "'" & appclass.cSub.GetDrsumString("MSG_259"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            '再表示
            If RadioButton_User.Checked Then
                comId = 1
            Else
                comId = 0
            End If
            SeachPatternList_Load(comId)
        End If

    End Sub

    Private Sub SearchPatternCopy()
        '-------------------------------------
        ' 検索パターンコピー
        '-------------------------------------

        Dim objdlapi As DatalizerApi
        Dim temp() As String
        Dim ReturnData As String

        If comSelectedNode Is Nothing Then
            Exit Sub
        End If

        temp = Split(CStr(comSelectedNode.Tag), "*@/-*")

        objdlapi = New DatalizerApi(appclass, appclass.cNowDoc)

        ' Mode 6 is called with the selected key and current comId; its reply is not examined and
        ' the list is not reloaded here.
        ReturnData = objdlapi.RsSearchPatternEx(6, temp(0), "", "", comId, 0)

        objdlapi.Dispose()

    End Sub

    ''' <summary>
    ''' Scans the item ids of the current document in order and returns the first whose name equals
    ''' itemname exactly, or -1 when none does.
    ''' </summary>
    Private Function GetItemnameToCID(ByVal itemname As String) As Integer

        Dim ichigen As Integer
        Dim jigen As Integer
        Dim outData As Integer

        Dim curCid As Integer

        outData = -1

        For ichigen = 0 To appclass.cNowDoc.GetJigenSuu(99) - 1
            jigen = appclass.cNowDoc.GetJigenId(0, ichigen)
            If itemname.Equals(appclass.cNowDoc.GetJigen2(jigen)) Then
                outData = appclass.cNowDoc.GetJigenId(0, ichigen)
                Exit For
            End If
        Next

        curCid = outData
        Return curCid

    End Function

    ''' <summary>
    ''' Builds an AND group node, red and with image 7, whose Tag is a thirteen-slot record with
    ''' "AND" in slot 0, and inserts it into pnd at index ps.
    ''' </summary>
    Private Function TreeNodeInsert_AND(ByVal pnd As TreeNode, ByVal ps As Integer) As TreeNode
        Dim condData(12) As String

        Dim newNode As New TreeNode("AND")
        newNode.SelectedImageIndex = 7
        newNode.ImageIndex = 7
        newNode.ForeColor = Color.Red

        condData(0) = "AND"
        condData(1) = ""
        condData(2) = ""
        condData(3) = ""
        condData(4) = ""
        condData(5) = ""
        condData(6) = ""
        condData(7) = "0"
        condData(8) = "0"
        condData(9) = ""
        condData(10) = ""
        condData(11) = "0"
        condData(12) = ""

        newNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit(), condData)

        pnd.Nodes.Insert(ps, newNode)

        Return newNode

    End Function

    ''' <summary>
    ''' Turns a raw list record into the seven fields AfterSelect reads: key, title, item name,
    ''' operator code, marker, first value and second value.
    ''' </summary>
    Private Function AnalysisSearchdata(ByVal searchdata As String) As String

        Dim a() As String           '分割前データ
        Dim b(6) As String
        Dim c() As String
        Dim output As String

        'データ分割
        a = Split(searchdata, "*@/-*")

        b(0) = a(0)
        b(1) = a(1)
        b(2) = a(2)

        ' The stored operator is translated first; later branches replace a translated "1" with 7
        ' or 9 and any other value with 8 or 10.
        b(3) = appclass.cSub.EnzansiConvert(2, a(3))

        c = Split(JudgmentInputType(a(4)), "*@/-*")
        b(4) = c(0)

        ' Only the ptn and subquery markers take this branch; column, subqueryany, subqueryall and
        ' null markers are handled like records without a marker.
        If "/@*ptn*-/".Equals(b(4)) Or "/@*subquery*-/".Equals(b(4)) Then
            ' A value containing ":*@:/-*" is a range, e.g. "10:*@:/-*20" gives b(5) = "10" and
            ' b(6) = "20" with code 7 or 8.
            If VBStrings.InStr(c(1), ":*@:/-*") > 0 Then
                '範囲
                If b(3).Equals("1") Then
                    b(3) = "7"
                Else
                    b(3) = "8"
                End If
                Dim bbb() As String
                bbb = Split(c(1), ":*@:/-*")
                b(5) = bbb(0)
                b(6) = bbb(1)
            Else
                '単体一致
                If b(3).Equals("1") Then
                    b(3) = "9"
                Else
                    b(3) = "10"
                End If
                b(5) = c(1)
                b(6) = String.Empty
            End If

        Else
            'オプション無し
            If VBStrings.InStr(c(1), ":*@:/-*") > 0 Then
                '範囲
                If b(3).Equals("1") Then
                    b(3) = "7"
                Else
                    b(3) = "8"
                End If
                Dim bbb() As String
                bbb = Split(c(1), ":*@:/-*")
                b(5) = bbb(0)
                b(6) = bbb(1)
            ElseIf VBStrings.InStr(c(1), "*-/@*") > 0 Then
                'IN検索
                If b(3).Equals("1") Then
                    b(3) = "9"
                Else
                    b(3) = "10"
                End If
                ' A list split by "*-/@*" is shown comma-separated, e.g. "A*-/@*B" becomes "A,B"
                ' with code 9 or 10.
                b(5) = Replace(c(1), "*-/@*", ",", 1, -1, CompareMethod.Text)
                b(6) = String.Empty
            Else
                '単体一致
                b(5) = c(1)
                b(6) = String.Empty
            End If
        End If

        ' Joined with "*@/-*" so AfterSelect can split it back into exactly seven fields.
        output = String.Join("*@/-*", b)

        Return output

    End Function

    ''' <summary>
    ''' Returns "marker*@/-*rest" for the first marker found, testing in the order written; every
    ''' occurrence of that marker is removed from the rest, ignoring case.
    ''' </summary>
    Private Function JudgmentInputType(ByVal data As String) As String

        Dim output As String

        If VBStrings.InStr(data, "/@*ptn*-/") > 0 Then
            output = "/@*ptn*-/"                                    '種別取り出し
            output += "*@/-*"
            output += Replace(data, "/@*ptn*-/", "", 1, -1, CompareMethod.Text)                '種別を除いたデータを返す
        ElseIf VBStrings.InStr(data, "/@*column*-/") > 0 Then
            output = "/@*column*-/"                                 '種別取り出し
            output += "*@/-*"
            output += Replace(data, "/@*column*-/", "", 1, -1, CompareMethod.Text)             '種別を除いたデータを返す
        ElseIf VBStrings.InStr(data, "/@*subquery*-/") > 0 Then
            output = "/@*subquery*-/"                           '種別取り出し
            output += "*@/-*"
            output += Replace(data, "/@*subquery*-/", "", 1, -1, CompareMethod.Text)       '種別を除いたデータを返す
        ElseIf VBStrings.InStr(data, "/@*subqueryany*-/") > 0 Then
            output = "/@*subqueryany*-/"                           '種別取り出し
            output += "*@/-*"
            output += Replace(data, "/@*subqueryany*-/", "", 1, -1, CompareMethod.Text)       '種別を除いたデータを返す
        ElseIf VBStrings.InStr(data, "/@*subqueryall*-/") > 0 Then
            output = "/@*subqueryall*-/"                           '種別取り出し
            output += "*@/-*"
            output += Replace(data, "/@*subqueryall*-/", "", 1, -1, CompareMethod.Text)       '種別を除いたデータを返す
        ElseIf VBStrings.InStr(data, "/@*null*-/") > 0 Then
            output = "/@*null*-/"
            output += "*@/-*"
            output += Replace(data, "/@*null*-/", "", 1, -1, CompareMethod.Text)
        Else
            output = String.Empty
            output += "*@/-*"
            output += data
        End If

        Return output

    End Function

    ''' <summary>
    ''' Must be assigned before Select is used, because CreateData reads and edits this tree
    ''' directly.
    ''' </summary>
    Public Property CommonTreeView() As TreeView
        Get
            Return comTree
        End Get
        Set(ByVal value As TreeView)
            comTree = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses where CreateData places the condition: 0 in the first group, 3 directly under the
    ''' root; any other value changes nothing.
    ''' </summary>
    Public Property CommonType() As Integer
        Get
            Return comType
        End Get
        Set(ByVal value As Integer)
            comType = value
        End Set
    End Property

End Class
