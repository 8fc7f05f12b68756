' Lets the user build a calculation formula from numbered item tokens and arithmetic keys, then
' saves it in one of two stores chosen by commonId. When commonId is 0 the formula goes to an
' extended post record through cNowDoc; otherwise it goes to a join field plus a post-calc record
' through cMDoc. The caller sets commonId, commonType and commonCalcId before the form loads,
' because Load fills the item list and then rebuilds the text of an existing formula from its
' stored form. On both paths each list row carries a Tag of five fields joined by "*@/-*-*". The
' formula text refers to rows by their 1-based list position, as in "[2-:A]", and paired
' converters translate these tokens to and from the stored form. OK validates, converts and saves,
' then closes the form.
Imports System.Windows.Forms
Imports System
Imports System.Drawing
Imports System.Collections


Public Class AfterCalcExpansionDialog

    ''' <summary>
    ''' Host object that gives access to the current document (cNowDoc), the multi-file document
    ''' (cMDoc), resource strings (cSub) and form helpers. It is set once in the constructor and
    ''' used by nearly every method below.
    ''' </summary>
    Dim appclass As AddinDatalizerClass

    ''' <summary>
    ''' Backing fields of the commonId, commonType and commonCalcId properties. Load reads them, so
    ''' they must be assigned after construction and before the form is shown.
    ''' </summary>
    Dim comId As Integer
    Dim comType As Integer
    Dim comCalcId As String

    ''' <summary>
    ''' Tag id marker for the extra last list row, which stands for the record being edited itself.
    ''' It is compared against Tag field 1 to tell that row apart from real item ids. On the join
    ''' path it is swapped for the edited join field's own Id when saving.
    ''' </summary>
    Const JIKOUMOKU As String = "@666@"

    Public Sub New(ByVal app As AddinDatalizerClass)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Stored before any event can fire, since Load and every handler reach the documents
        ' through appclass.
        appclass = app
        appclass.frmUtility.FormOpacity(Me)

    End Sub

    ''' <summary>
    ''' Order matters: controls are reset and coloured first, then the list is filled and, for an
    ''' existing record, the formula text is rebuilt from it.
    ''' </summary>
    Private Sub AfterCalcExpansionDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'コントロール初期化
        Call InitializeCtrl()

        '初期表示
        Call InitializeLoad()

    End Sub

    Private Sub AfterCalcExpansionDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'コントロール+Z
        If e.Control And e.KeyCode = Keys.Z Then
            If TextBox_Calc.CanUndo Then
                TextBox_Calc.Undo()
                ' A TextBox keeps only one undo level, and a second Undo would redo it. Clearing
                ' the buffer right after undoing makes Ctrl+Z a single undo step that does not
                ' toggle back.
                TextBox_Calc.ClearUndo()
            End If
        End If
      
    End Sub

    ''' <summary>
    ''' commonId picks the storage path: 0 saves through the extended post records, and any other
    ''' value through the join field and post-calc records.
    ''' </summary>
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click

        If comId = 0 Then
            Call CreateDsiData()
        Else
            Call CreatePostCalc()

        End If

    End Sub


    ''' <summary>
    ''' The five add buttons map to token variants 0 to 4: plain, "-", "+", "G", and the combined
    ''' form with the self row. Which ones are enabled depends on the selected row.
    ''' </summary>
    Private Sub Button_Add_Normal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Add_Normal.Click
        Call SetCalcItem(0)
    End Sub

    Private Sub Button_Add_Minus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Add_Minus.Click
        Call SetCalcItem(1)
    End Sub

    Private Sub Button_Add_Plus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Add_Plus.Click
        Call SetCalcItem(2)
    End Sub

    Private Sub Button_Add_Sum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Add_Sum.Click
        Call SetCalcItem(3)
    End Sub

    Private Sub Button_Add_Total_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Add_Total.Click
        Call SetCalcItem(4)
    End Sub


    Private Sub Button_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Clear.Click
        TextBox_Calc.Clear()

    End Sub

    ''' <summary>
    ''' Keypad buttons insert their literal text at the caret through SetTextBoxItem. Only bracketed
    ''' text is later treated as an item token; operators, digits and parentheses are copied into
    ''' the stored formula unchanged.
    ''' </summary>
    Private Sub Button_Period_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Period.Click
        Call SetTextBoxItem(".")
    End Sub

    Private Sub Button_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_0.Click
        Call SetTextBoxItem("0")
    End Sub

    Private Sub Button_00_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_00.Click
        Call SetTextBoxItem("00")
    End Sub

    Private Sub Button_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_1.Click
        Call SetTextBoxItem("1")
    End Sub

    Private Sub Button_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_2.Click
        Call SetTextBoxItem("2")
    End Sub

    Private Sub Button_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_3.Click
        Call SetTextBoxItem("3")
    End Sub

    Private Sub Button_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_4.Click
        Call SetTextBoxItem("4")
    End Sub

    Private Sub Button_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_5.Click
        Call SetTextBoxItem("5")
    End Sub

    Private Sub Button_6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_6.Click
        Call SetTextBoxItem("6")
    End Sub

    Private Sub Button_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_7.Click
        Call SetTextBoxItem("7")
    End Sub

    Private Sub Button_8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_8.Click
        Call SetTextBoxItem("8")
    End Sub

    Private Sub Button_9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_9.Click
        Call SetTextBoxItem("9")
    End Sub

    Private Sub Button_Plus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Plus.Click
        Call SetTextBoxItem("+")
    End Sub

    Private Sub Button_Minus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Minus.Click
        Call SetTextBoxItem("-")
    End Sub

    Private Sub Button_Kakeru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Kakeru.Click
        Call SetTextBoxItem("*")
    End Sub

    Private Sub Button_Waru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Waru.Click
        Call SetTextBoxItem("/")
    End Sub

    ''' <summary>
    ''' A "[" typed from this key starts a token like any other, so CheckPostCalc expects it to be
    ''' followed by a valid "n:name" and "]".
    ''' </summary>
    Private Sub Button_LeftKakko2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_LeftKakko2.Click
        Call SetTextBoxItem("[")
    End Sub
    Private Sub Button_RigthKakko2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_RigthKakko2.Click
        Call SetTextBoxItem("]")
    End Sub

    Private Sub Button_LeftKakko_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_LeftKakko.Click
        Call SetTextBoxItem("(")
    End Sub
    Private Sub Button_RigthKakko_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_RigthKakko.Click
        Call SetTextBoxItem(")")
    End Sub

    Private Sub ListView_Item_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_Item.DoubleClick
        Dim p As Point
        Dim l As ListViewItem
        ' Cursor.Position is in screen coordinates, so it is converted to list coordinates before
        ' hit-testing. A double-click on empty space yields Nothing.
        p = ListView_Item.PointToClient(Cursor.Position)
        l = ListView_Item.GetItemAt(p.X, p.Y)

        ' Only a double-click that lands on an item adds it, as a plain reference to the current
        ' selection when that variant is allowed.
        If Not l Is Nothing AndAlso Button_Add_Normal.Enabled Then
            Call SetCalcItem(0)
        End If

    End Sub

    ''' <summary>
    ''' A selection change only toggles the add buttons; nothing is inserted until an add button is
    ''' pressed or a row is double-clicked.
    ''' </summary>
    Private Sub ListView_Item_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView_Item.SelectedIndexChanged
        If comId = 0 Then
            'DSI用
            Call SelectedItem()
        Else
            'postCalcEx
            Call SelectedItem_postCalcExJoin()

        End If
    End Sub


#Region " 初期表示処理 "
    Private Sub InitializeCtrl()

        'カラー設定
        appclass.frmColorSetting.ColorSetting(Me)

        ' All add buttons start disabled and are enabled only once a list row is selected.
        Button_Add_Normal.Enabled = False
        Button_Add_Minus.Enabled = False
        Button_Add_Plus.Enabled = False
        Button_Add_Sum.Enabled = False
        Button_Add_Total.Enabled = False

        ' When an existing record is edited (commonType 1) the name cannot be typed over. On the
        ' extended-post path, title generation and the duplicate check are also skipped for edits.
        If commonType = 1 Then
            TextBox_Name.ReadOnly = True
        End If

    End Sub

    ''' <summary>
    ''' The list must be filled before the rebuild, because both rebuild converters look up list
    ''' rows to find the positions shown in the text.
    ''' </summary>
    Private Sub InitializeLoad()
        'UI整理
        If comId = 0 Then
            'DSI用
            Call InitializeLoad_PostEx()

            '再構築
            Call Reconstruction()
        Else
            'postCalcEx
            Call InitializeLoad_postExJoin()

            '再構築
            Call Reconstruction_postCalcExJoin()

        End If


    End Sub

    ''' <summary>
    ''' Routes an add-button variant (0 to 4) to the formatter of the active path; both formatters
    ''' insert the same token shapes.
    ''' </summary>
    Private Sub SetCalcItem(ByVal id As Integer)
        If comId = 0 Then
            Call SetPostExText(id)
        Else
            Call SetPostExText_Join(id)

        End If
    End Sub


#End Region

#Region " コントロール制御 "
    ''' <summary>
    ''' Inserts the text at the caret, but a caret at position 0 is treated as "append". With text
    ''' "1+2" and the caret at 0, pressing 3 gives "1+23", not "31+2". Selected text is not
    ''' replaced, because only SelectionStart is used and the whole Text is reassigned.
    ''' </summary>
    Private Sub SetTextBoxItem(ByVal data As String)
        Dim s As String
        Dim i As Integer

        s = TextBox_Calc.Text

        If TextBox_Calc.SelectionStart <> 0 Then
            'ポジション
            i = TextBox_Calc.SelectionStart
        Else
            '末尾に追加
            i = TextBox_Calc.TextLength
        End If

        s = s.Insert(i, data)

        TextBox_Calc.Text = s

    End Sub

    ''' <summary>
    ''' Builds the first free default title by appending 1, 2, ... up to 999 to a resource prefix
    ''' and testing each candidate against the titles of the extended post records. With prefix1 and
    ''' prefix2 taken it returns prefix3. If all 999 are taken, the last candidate is returned
    ''' anyway.
    ''' </summary>
    Private Function CreateTitle() As String
        Dim title As String
        Dim flag As Boolean
        Dim list() As String
        Dim data() As String
        Dim t As String
        Dim i As Integer

        title = appclass.cSub.GetDrsumString("COMMON_105")

        t = String.Empty

        For i = 1 To 999

            t = title & i

            flag = False
            ' Records are separated by "*@/-*". Element 0, before the first separator, is skipped,
            ' and empty records are ignored. Tab field 1 of each record is its title. The whole
            ' list is re-read for every candidate number.
            list = Split(appclass.cNowDoc.GetExtPostInfo, "*@/-*")
            If list.Length > 1 Then
                For l = 1 To UBound(list)
                    If list(l).Length < 1 Then Continue For
                    data = Split(list(l), vbTab)
                    If t.Equals(data(1)) Then
                        flag = True
                        Exit For
                    End If
                Next
            End If

            If Not flag Then
                Exit For
            End If
            Continue For

        Next

        CreateTitle = t

    End Function

    ''' <summary>
    ''' Returns True and shows a warning when the name exactly matches (case-sensitive) the title of
    ''' any extended post record.
    ''' </summary>
    Private Function RepetitionCheck_Title(ByVal value As String) As Boolean
        Dim list() As String
        Dim data() As String
        Dim f As Boolean

        list = Split(appclass.cNowDoc.GetExtPostInfo, "*@/-*")
        If list.Length > 1 Then
            For l = 1 To UBound(list)
                If list(l).Length < 1 Then Continue For
                data = Split(list(l), vbTab)
                If value.Equals(data(1)) Then
                    f = True
                    Exit For
                End If
            Next
        End If

        If f Then
            MsgBox("'" & value & "' " & appclass.cSub.GetDrsumString("MSG_120"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))

        End If

        RepetitionCheck_Title = f

    End Function

#Region " DSI用 "
    ''' <summary>
    ''' Returns the sum type (tab field 5) of the item info record whose field 0 equals cid, or 0
    ''' when no record matches. Integer.Parse throws on a non-numeric id field.
    ''' </summary>
    Private Function GetOutItemSumType(ByVal cid As Integer) As Integer
        Dim list() As String
        Dim data() As String
        Dim i As Integer

        list = Split(appclass.cNowDoc.GetExtItemInfo, "*@/-*")

        If list.Length > 1 Then
            For l = 1 To UBound(list)
                If list(l).Length < 1 Then Continue For

                data = Split(list(l), vbTab)

                If cid = Integer.Parse(data(0)) Then
                    i = Integer.Parse(data(5))
                    Exit For
                End If

            Next
        End If

        GetOutItemSumType = i

    End Function

    ''' <summary>
    ''' Fills the list with one row per dimension-3 entry of the current document, then appends the
    ''' self row. When editing, the entry whose id equals commonCalcId is left out; it is
    ''' represented only by the self row. Any exception stops the fill without a message.
    ''' </summary>
    Private Sub InitializeLoad_PostEx()
        Dim lvi As ListViewItem
        Dim i As Integer

        Try

            '一覧クリア
            ListView_Item.BeginUpdate()
            ListView_Item.Items.Clear()

            For i = 0 To appclass.cNowDoc.GetJigenSuu(3) - 1
                If commonType = 1 Then
                    '編集中の行
                    If Integer.Parse(commonCalcId) <> appclass.cNowDoc.GetJigenId(3, i) Then
                        '一覧に追加
                        lvi = CreateListviewItem(0, i)
                        ListView_Item.Items.Add(lvi)
                    End If

                Else
                    '一覧に追加
                    lvi = CreateListviewItem(0, i)
                    ListView_Item.Items.Add(lvi)
                End If

            Next

            ' The self row is added last, so its position equals Items.Count; variant 4 of
            ' SetPostExText relies on that.
            lvi = CreateListviewItem(1, 0)
            ListView_Item.Items.Add(lvi)

            ListView_Item.EndUpdate()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds a list row and its Tag. Field 0 is the 1-based position, taken as Items.Count + 1, so
    ''' each row must be added before the next one is created. Field 1 holds the item id or
    ''' JIKOUMOKU, fields 2 and 3 hold names, and field 4 holds a type number used when matching
    ''' stored tokens. The visible text is "[position：name]" with a full-width colon, while formula
    ''' tokens use a half-width colon.
    ''' </summary>
    Private Function CreateListviewItem(ByVal type As Integer, ByVal ps As Integer) As ListViewItem
        Dim pid As String
        Dim s(4) As String
        Dim i As Integer

        If type = 0 Then

            '通常のアイテム
            pid = CStr(appclass.cNowDoc.GetJigenId(3, ps))

            ' Ids above 2000 take their type from the sum type in the item info records; other ids
            ' use the dimension entry's sort id.
            If pid > 2000 Then
                '集計の結果
                i = GetOutItemSumType(pid)
            Else
                'その他のアイテム
                i = appclass.cNowDoc.GetSortId(3, 1, ps)
            End If

            s(0) = ListView_Item.Items.Count + 1
            s(1) = pid
            s(2) = appclass.cNowDoc.GetJigen3(3, ps, 0)
            s(3) = appclass.cNowDoc.GetJigen3(3, ps, 1)
            s(4) = CStr(i)

            CreateListviewItem = New ListViewItem("[" & s(0) & "：" & s(3) & "]")
            ' Fields are joined with "*@/-*-*", and every reader splits Tags on exactly that
            ' separator.
            CreateListviewItem.Tag = String.Join("*@/-*-*", s)

        Else
            '計算項目
            pid = JIKOUMOKU
            s(0) = ListView_Item.Items.Count + 1
            s(1) = pid
            s(2) = appclass.cSub.GetDrsumString("COMMON_106")
            s(3) = appclass.cSub.GetDrsumString("COMMON_106")
            ' The self row uses the resource caption as its name and "0" as its type.
            s(4) = "0"

            CreateListviewItem = New ListViewItem("[" & s(0) & "：" & s(3) & "]")
            CreateListviewItem.Tag = String.Join("*@/-*-*", s)

        End If

    End Function

    ''' <summary>
    ''' Formats the selected row as a token. Variants 0 to 3 give "[n:name]", "[n-:name]",
    ''' "[n+:name]" and "[nG:name]". Variant 4 pairs the self row with the selection: with 5 rows
    ''' and row 2 named A it inserts "([5-:self]+[2:A])". Nothing happens when no row is selected.
    ''' </summary>
    Private Sub SetPostExText(ByVal id As Integer)
        Dim item As ListViewItem
        Dim ary As String()
        Dim str As String

        str = String.Empty

        If ListView_Item.SelectedItems.Count < 1 Then Exit Sub

        item = ListView_Item.SelectedItems(0)
        ary = Split(item.Tag, "*@/-*-*")

        Select Case id
            Case 0
                str = "[" & ary(0) & ":" & ary(3) & "]"
            Case 1
                str = "[" & ary(0) & "-:" & ary(3) & "]"
            Case 2
                str = "[" & ary(0) & "+:" & ary(3) & "]"
            Case 3
                str = "[" & ary(0) & "G:" & ary(3) & "]"
            Case 4
                str = "([" & ListView_Item.Items.Count & "-:" & appclass.cSub.GetDrsumString("COMMON_106") & "]+[" & ary(0) & ":" & ary(3) & "])"
        End Select

        Call SetTextBoxItem(str)

    End Sub

    ''' <summary>
    ''' Enables the add variants allowed for the selected row. The self row allows only "-". An item
    ''' whose IsItemListId result is 5 allows plain and "-". Any other item allows all five.
    ''' </summary>
    Private Sub SelectedItem()
        If ListView_Item.SelectedItems.Count < 1 Then Exit Sub

        Dim item As ListViewItem
        Dim ary() As String
        Dim i As Integer

        item = ListView_Item.SelectedItems(0)
        ary = Split(item.Tag, "*@/-*-*")

        If ary(1).Equals(JIKOUMOKU) Then
            '計算項目
            Button_Add_Normal.Enabled = False
            Button_Add_Minus.Enabled = True
            Button_Add_Plus.Enabled = False
            Button_Add_Sum.Enabled = False
            Button_Add_Total.Enabled = False

        Else
            i = appclass.cSub.IsItemListId(Integer.Parse(ary(1)))
            If i = 5 Then
                Button_Add_Normal.Enabled = True
                Button_Add_Minus.Enabled = True
                Button_Add_Plus.Enabled = False
                Button_Add_Sum.Enabled = False
                Button_Add_Total.Enabled = False
            Else
                Button_Add_Normal.Enabled = True
                Button_Add_Minus.Enabled = True
                Button_Add_Plus.Enabled = True
                Button_Add_Sum.Enabled = True
                Button_Add_Total.Enabled = True

            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks the name and formula, fills in or checks the title, converts each "[...]" token to
    ''' the stored form and writes the record. Any failed check returns before saving, so the dialog
    ''' stays open.
    ''' </summary>
    Private Sub CreateDsiData()
        Dim calc As String
        Dim title As String
        Dim post As String
        Dim ns As String
        Dim s1 As String
        Dim p As Integer
        Dim pp As Integer

        calc = String.Empty

        title = TextBox_Name.Text
        post = TextBox_Calc.Text

        ' A True result from CheckInputString2 stops the save.
        If appclass.frmUtility.CheckInputString2(1, title) Then Exit Sub

        If Not CheckPostCalc(1, 0, post) Then
            Exit Sub
        End If

        'タイトルチェック
        If commonType = 0 Then
            If title.Length < 1 Then
                'タイトルが空の場合、自動登録
                title = CreateTitle()
            Else
                '重複チェック
                If RepetitionCheck_Title(title) Then
                    Exit Sub
                End If
            End If
        End If

        ' Characters outside tokens are copied as they are. For a "[" with a later "]", the token
        ' is converted and l jumps to the "]", so Next resumes after it. A "[" with no "]" after
        ' it is copied literally. A token that fails conversion becomes an empty string and
        ' disappears from the result.
        For l = 0 To post.Length - 1

            ns = post.Substring(l, 1)

            If ns.Equals("[") Then
                '検索
                p = post.IndexOf("]", l)
                pp = p - l + 1
                If p > 0 Then
                    ns = post.Substring(l, pp)
                    '中身整理
                    ns = ChangeItemName_UItoDSI(ns)
                    l = p
                End If

            End If

            calc += ns

        Next

        '完成
        s1 = "9999" & vbTab & title & vbTab & calc

        '更新
        appclass.cNowDoc.SetExtPostInfoUpdate(1, comCalcId, s1)


        ' Reached only after the record "9999<TAB>title<TAB>formula" has been handed to
        ' SetExtPostInfoUpdate with commonCalcId; Reconstruction reads the same three tab fields
        ' back.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Reverse of CreateDsiData. It reads the stored record of commonCalcId, puts its title (tab
    ''' field 1) in the name box and turns each stored token in the formula (field 2) back into
    ''' "[n:name]" form. An empty record leaves the formula box untouched, and any exception empties
    ''' it.
    ''' </summary>
    Private Sub Reconstruction()
        Dim d As String
        Dim o As String

        Dim s As String
        Dim ns As String
        Dim p As Integer
        Dim pp As Integer
        Dim n As Integer

        Dim sl() As String
        Dim info As String

        d = String.Empty
        o = String.Empty
        s = String.Empty

        Try

            info = appclass.cNowDoc.GetExtPostInfo(CInt(commonCalcId))
            If info.Length < 1 Then
                Exit Sub
            End If

            sl = Split(info, vbTab)

            n = Integer.Parse(sl(0))
            d = sl(1)
            o = sl(2)

            TextBox_Name.Text = d

            For l = 0 To o.Length - 1

                ns = o.Substring(l, 1)

                ' Same scan as in CreateDsiData: l moves to the "]", so the converted token
                ' replaces the whole bracketed part.
                If ns.Equals("[") Then
                    '検索
                    p = o.IndexOf("]", l)
                    pp = p - l + 1
                    If p > 0 Then
                        ns = o.Substring(l, pp)
                        '中身整理
                        ns = ChangeItemName_DSItoUI(ns)
                        l = p
                    End If

                End If

                s += ns

            Next

        Catch ex As Exception
            s = String.Empty
        End Try

        TextBox_Calc.Text = s

    End Sub

    ''' <summary>
    ''' Returns False for an empty formula or for any malformed "[...]" token. Each token needs a
    ''' ":" inside, a leading position of at least 1, and a list row at that position whose name
    ''' (Tag field 3) equals the text after the ":". For example, "[2-:A]" passes only if row 2 is
    ''' named A. Text outside brackets is not checked, and the warning is shown only when id is 1.
    ''' </summary>
    Private Function CheckPostCalc(ByVal id As Integer, ByVal type As Integer, ByVal calc As String) As Boolean
        Dim bCheck As Boolean

        bCheck = True

        Try

            Dim s1 As String
            Dim s() As String
            Dim p As Integer
            Dim pp As Integer
            Dim pid As Integer

            If calc.Length > 0 Then
                For l = 0 To calc.Length - 1
                    s1 = calc.Substring(l, 1)
                    If s1.Equals("[") Then
                        p = calc.IndexOf("]", l)
                        pp = p - l + 1
                        If p > 0 Then
                            s1 = calc.Substring(l, pp)
                            '中身整理
                            s1 = Mid(s1, 2, s1.Length - 2)
                            s = Split(s1, ":")
                            ' The split is on every ":", so a name that itself contains ":" is
                            ' compared only up to its first colon and then fails the match.
                            If s.Length > 1 Then
                                s1 = s(1)
                            Else
                                bCheck = False
                                Exit For
                            End If

                            pid = GetUIPostExItem_Position(s(0))
                            If pid < 1 Then
                                bCheck = False
                                Exit For
                            End If

                            Dim bExist As Boolean
                            Dim ss() As String
                            bExist = False

                            For Each item As ListViewItem In ListView_Item.Items
                                ss = Split(item.Tag, "*@/-*-*")
                                If pid = Integer.Parse(ss(0)) Then
                                    If s1.Equals(ss(3)) Then
                                        bExist = True
                                        Exit For
                                    End If
                                End If
                            Next

                            If Not bExist Then
                                bCheck = False
                                Exit For
                            End If

                            l = p
                        End If
                    End If
                Next
            Else
                bCheck = False
            End If

        Catch ex As Exception
            bCheck = False
        End Try

        If Not bCheck AndAlso id = 1 Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_250"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))

        End If

        CheckPostCalc = bCheck

    End Function

    '書式
    '　→[**:**]]の形
    Private Function ChangeItemName_UItoDSI(ByVal value As String) As String
        ' Converts a UI token to stored form: "[2-:A]" finds row 2 and yields
        ' "[id*-/@*A*-/@*type-]", where id and type are that row's Tag fields 1 and 4. Any "(...)"
        ' part and the mark follow the type. Returns an empty string when the token has no ":", no
        ' valid position, or no row at that position.
        Dim s As String
        Dim ss() As String
        Dim outid As String
        Dim markId As String
        Dim pid As Integer
        Dim ret As String

        outid = String.Empty
        markId = String.Empty
        ret = String.Empty

        Try

            value = Mid(value, 2, value.Length - 2)
            ss = Split(value, ":")
            If ss.Length > 1 Then
                pid = GetUIPostExItem_Position(ss(0))
            Else
                pid = -1
            End If

            If pid < 1 Then
                Return ret
            End If

            ' Both parts come from the text before the ":": "2(x)+" gives "(x)" and "+".
            outid = GetDSIPostExItem_ExPtn(ss(0))
            markId = GetDSIPostExItem_Mark(ss(0))

            Dim sss() As String

            For Each item As ListViewItem In ListView_Item.Items
                sss = Split(item.Tag, "*@/-*-*")
                If pid = Integer.Parse(sss(0)) Then
                    ret = "[" & sss(1) & "*-/@*" & sss(3) & "*-/@*" & sss(4) & outid & markId & "]"
                    Exit For
                End If
            Next

        Catch ex As Exception
            ret = String.Empty
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Converts a stored token back to UI form. "[id*-/@*A*-/@*3-]" splits into id, name and a type
    ''' part, and the type part yields type 3, any "(...)" part and the mark "-". The row named A
    ''' whose Tag field 4 is 3 supplies the position, producing for example "[2-:A]". Fewer than
    ''' three parts give an empty string, and no matching row gives position 0.
    ''' </summary>
    Private Function ChangeItemName_DSItoUI(ByVal value As String) As String
        Dim s As String
        Dim ss() As String
        Dim sc As Integer
        Dim ps As Integer
        Dim sn As String
        Dim out As String
        Dim mark As String
        Dim ret As String

        ret = String.Empty
        sn = String.Empty
        out = String.Empty
        mark = String.Empty

        value = Mid(value, 2, value.Length - 2)
        ss = Split(value, "*-/@*")

        If ss.Length > 2 Then

            If commonCalcId = Integer.Parse(ss(0)) Then
                s = JIKOUMOKU
            Else
                s = ss(0)
            End If

            sn = ss(1)

            ps = GetDSIPostExItem_Method(ss(2)) 'クロス軸
            out = GetDSIPostExItem_ExPtn(ss(2))
            mark = GetDSIPostExItem_Mark(ss(2))

            ' With no dimension entries there is nothing to match against, so the token is
            ' dropped.
            If appclass.cNowDoc.GetJigenSuu(3) < 1 Then
                Return ret
            End If

            Dim sst() As String

            For Each item As ListViewItem In ListView_Item.Items
                sst = Split(item.Tag, "*@/-*-*")
                If sn.Equals(sst(3)) AndAlso ps = Integer.Parse(sst(4)) Then
                    sc = Integer.Parse(sst(0))
                    Exit For
                End If
            Next

            ret = "[" & sc & out & mark & ":" & sn & "]"

        End If

        Return ret

    End Function

    '書式
    '　→[**:**]]の形
    Private Function GetUIPostExItem_Position(ByVal value As String) As Integer
        ' Reads the position from the leading two characters, or from one if two do not parse.
        ' "12-" gives 12; "2-" gives 2 because "2-" fails TryParse; "G" gives -1. Only two
        ' characters are read, so "123" gives 12.
        Dim i As Integer

        If value.Length < 2 Then
            If Not Integer.TryParse(Microsoft.VisualBasic.Left(value, 1), i) Then
                i = -1
            End If
        Else
            If Not Integer.TryParse(Microsoft.VisualBasic.Left(value, 2), i) Then
                If Not Integer.TryParse(Microsoft.VisualBasic.Left(value, 1), i) Then
                    i = -1
                End If
            End If
        End If

        GetUIPostExItem_Position = i

    End Function

    '書式
    '　→(PartsID)区分部署
    '　→PartsID区分部署
    Private Function GetDSIPostExItem_Method(ByVal value As String) As Integer
        ' Same digit rule as GetUIPostExItem_Position but with Integer.Parse, so a part that
        ' starts with a non-digit throws, and the exception reaches the caller.
        Dim i As Integer

        If value.Length < 2 Then
            i = Integer.Parse(value)
        Else
            If Not Integer.TryParse(Microsoft.VisualBasic.Left(value, 2), i) Then
                i = Integer.Parse(Microsoft.VisualBasic.Left(value, 1))
            End If
        End If

        GetDSIPostExItem_Method = i

    End Function

    '書式
    '　→"+","-","(計算項目)"
    Private Function GetDSIPostExItem_Mark(ByVal value As String) As String
        ' Looks only at the last character, and only when the value has at least two characters.
        ' "2-" gives "-" and "2G" gives "G", while a lone "-" or "2(x)" gives an empty mark.
        Dim s As String

        If value.Length > 1 Then
            If Microsoft.VisualBasic.Right(value, 1).IndexOf("+") > -1 Then
                s = "+"
            ElseIf Microsoft.VisualBasic.Right(value, 1).IndexOf("-") > -1 Then
                s = "-"
            ElseIf Microsoft.VisualBasic.Right(value, 1).IndexOf("G") > -1 Then
                s = "G"
            Else
                s = ""
            End If
        Else
            s = ""
        End If

        GetDSIPostExItem_Mark = s
    End Function

    '書式
    '　→"(~~~)"
    Private Function GetDSIPostExItem_ExPtn(ByVal value As String) As String
        ' Returns the text from the first "(" through the first ")" inclusive. Mid is 1-based, so
        ' a start of f + 1 and a length of e - f + 1 cover both parentheses: for "2(ab)-", f = 1
        ' and e = 4 give "(ab)". If either parenthesis is missing the result is empty.
        Dim f As Integer
        Dim e As Integer
        Dim s As String

        f = value.IndexOf("(")
        e = value.IndexOf(")")
        If f > -1 AndAlso e > -1 Then

            s = Microsoft.VisualBasic.Mid(value, f + 1, e - f + 1)

        Else
            s = ""
        End If
        GetDSIPostExItem_ExPtn = s
    End Function
#End Region

#Region " postCalcEx用 "
    ''' <summary>
    ''' Same numbering scheme as CreateTitle, tested against the titles of all join fields in cMDoc.
    ''' </summary>
    Private Function CreateTitle_Join() As String
        Dim title As String
        Dim flag As Boolean
        Dim t As String
        Dim i As Integer

        title = appclass.cSub.GetDrsumString("COMMON_105")

        t = String.Empty

        For i = 1 To 999

            t = title & i

            flag = False

            For l = 0 To appclass.cMDoc.GetAllMultiJoinFieldCount - 1
                If t.Equals(appclass.cMDoc.GetMultiJoinFieldData(l).Title) Then
                    flag = True
                    Exit For
                End If
            Next

            If Not flag Then
                Exit For
            End If
            Continue For

        Next

        CreateTitle_Join = t

    End Function


    ''' <summary>
    ''' Join-path counterpart of InitializeLoad_PostEx. It adds one row per join field, skipping the
    ''' one whose Id equals commonCalcId when editing, then adds the self row. There is no Try here,
    ''' so an exception propagates out of Load.
    ''' </summary>
    Private Sub InitializeLoad_postExJoin()
        Dim lvi As ListViewItem
        Dim slist(3) As String
        Dim s(4) As String
        Dim i As Integer

        '一覧クリア
        ListView_Item.BeginUpdate()
        ListView_Item.Items.Clear()

        For i = 0 To appclass.cMDoc.GetAllMultiJoinFieldCount - 1

            If commonType = 1 Then
                '編集中の行
                If Not commonCalcId.Equals(appclass.cMDoc.GetMultiJoinFieldData(i).Id) Then
                    '一覧に追加
                    lvi = CreateLviItem_postExJoin(0, appclass.cMDoc.GetMultiJoinFieldData(i))
                    ListView_Item.Items.Add(lvi)
                End If

            Else
                '一覧に追加
                lvi = CreateLviItem_postExJoin(0, appclass.cMDoc.GetMultiJoinFieldData(i))
                ListView_Item.Items.Add(lvi)
            End If

        Next

        ' jf is left at its default value; CreateLviItem_postExJoin reads it only for type 0.
        Dim jf As CommonTypeDef.JoinFieldInfo
        lvi = CreateLviItem_postExJoin(1, jf)
        ListView_Item.Items.Add(lvi)

        ListView_Item.EndUpdate()

    End Sub

    ''' <summary>
    ''' Tag fields follow CreateListviewItem, with the join field Id in field 1 and its source sum
    ''' type in field 4. The self row gets an empty type.
    ''' </summary>
    Private Function CreateLviItem_postExJoin(ByVal type As Integer, ByVal joinInfo As CommonTypeDef.JoinFieldInfo) As ListViewItem
        Dim s(4) As String

        If type = 0 Then
            '通常のアイテム
            s(0) = ListView_Item.Items.Count + 1
            s(1) = joinInfo.Id
            s(2) = joinInfo.Title
            s(3) = joinInfo.Title
            s(4) = joinInfo.SrcSumtype
            CreateLviItem_postExJoin = New ListViewItem("[" & s(0) & "：" & s(3) & "]")
            CreateLviItem_postExJoin.Tag = String.Join("*@/-*-*", s)

        Else
            '計算項目
            s(0) = ListView_Item.Items.Count + 1
            s(1) = JIKOUMOKU
            s(2) = appclass.cSub.GetDrsumString("COMMON_106")
            s(3) = appclass.cSub.GetDrsumString("COMMON_106")
            s(4) = ""

            CreateLviItem_postExJoin = New ListViewItem("[" & s(0) & "：" & s(3) & "]")
            CreateLviItem_postExJoin.Tag = String.Join("*@/-*-*", s)

        End If

    End Function

    ''' <summary>
    ''' Builds "source title(file name)". The part of the join field Id before the first "_" is
    ''' taken as a file id and looked up in the multi-file list. The result is empty when no file
    ''' matches or on any error.
    ''' </summary>
    Private Function CreateToolTipText_Join(ByVal joinInfo As CommonTypeDef.JoinFieldInfo) As String
        Dim s As String()
        Dim tooltip As String
        Dim fileinfo As CommonTypeDef.MultiFileListInfo

        tooltip = String.Empty

        Try
            s = Split(joinInfo.Id, "_")

            If s.Length > 0 Then
                For l = 0 To appclass.cMDoc.GetMultiInfoFileListCount - 1
                    fileinfo = appclass.cMDoc.GetMultiInfoFileList(l)
                    If fileinfo.FileId.Equals(s(0)) Then
                        tooltip = joinInfo.SrcTitle & "(" & fileinfo.FileName & ")"
                        Exit For
                    End If
                Next

            Else
                tooltip = String.Empty

            End If

        Catch ex As Exception
            tooltip = String.Empty
        End Try

        CreateToolTipText_Join = tooltip

    End Function

    ''' <summary>
    ''' Produces the same token shapes as SetPostExText; variant 4 again relies on the self row
    ''' being last.
    ''' </summary>
    Private Sub SetPostExText_Join(ByVal id As Integer)
        Dim item As ListViewItem
        Dim ary As String()
        Dim str As String

        If ListView_Item.SelectedItems.Count < 1 Then Exit Sub

        item = ListView_Item.SelectedItems(0)
        ary = Split(item.Tag, "*@/-*-*")

        str = String.Empty

        Select Case id
            Case 0
                str = "[" & ary(0) & ":" & ary(3) & "]"
            Case 1
                str = "[" & ary(0) & "-:" & ary(3) & "]"
            Case 2
                str = "[" & ary(0) & "+:" & ary(3) & "]"
            Case 3
                str = "[" & ary(0) & "G:" & ary(3) & "]"
            Case 4
                str = "([" & ListView_Item.Items.Count & "-:" & appclass.cSub.GetDrsumString("COMMON_106") & "]+[" & ary(0) & ":" & ary(3) & "])"
        End Select

        Call SetTextBoxItem(str)

    End Sub

    ''' <summary>
    ''' Same enabling rules as SelectedItem, except that the restricted case is a source sum type
    ''' equal to "postCalcEx" rather than an IsItemListId result of 5.
    ''' </summary>
    Private Sub SelectedItem_postCalcExJoin()
        If ListView_Item.SelectedItems.Count < 1 Then Exit Sub

        Dim item As ListViewItem
        Dim ary() As String
        Dim i As Integer

        item = ListView_Item.SelectedItems(0)
        ary = Split(item.Tag, "*@/-*-*")

        If ary(1).Equals(JIKOUMOKU) Then
            '計算項目
            Button_Add_Normal.Enabled = False
            Button_Add_Minus.Enabled = True
            Button_Add_Plus.Enabled = False
            Button_Add_Sum.Enabled = False
            Button_Add_Total.Enabled = False

        Else
            If ary(4).Equals("postCalcEx") Then
                Button_Add_Normal.Enabled = True
                Button_Add_Minus.Enabled = True
                Button_Add_Plus.Enabled = False
                Button_Add_Sum.Enabled = False
                Button_Add_Total.Enabled = False

            Else
                Button_Add_Normal.Enabled = True
                Button_Add_Minus.Enabled = True
                Button_Add_Plus.Enabled = True
                Button_Add_Sum.Enabled = True
                Button_Add_Total.Enabled = True

            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves the formula as a join field plus a post-calc record. The stored text keeps only
    ''' "[position(...)mark]" for each token, and each position with its referenced id goes into a
    ''' Param entry. For example, "[2-:A]+[5:self]" becomes "[2-]+[5]" with params 2 to the id of A
    ''' and 5 to this join field's own Id.
    ''' </summary>
    Private Sub CreatePostCalc()
        Dim title As String
        Dim post As String
        Dim ns As String
        Dim s As String()
        Dim ps As Integer
        Dim pp As Integer
        Dim p As Integer
        Dim h As Integer
        Dim pf As Integer
        Dim calc As String
        Dim ParamAry As New ArrayList
        Dim captinfo As CommonTypeDef.ParamInfo

        calc = String.Empty
        Dim postcalc As CommonTypeDef.PostCalcInfo
        Dim jf As CommonTypeDef.JoinFieldInfo

        title = TextBox_Name.Text
        post = TextBox_Calc.Text

        ' An empty title is generated for edits as well as new records, and no duplicate check is
        ' made on this path.
        If title.Length < 1 Then
            'タイトルが空の場合、自動登録
            title = CreateTitle_Join()
        End If

        If appclass.frmUtility.CheckInputString2(1, title) Then Exit Sub

        If Not CheckPostCalc(1, 1, post) Then
            Exit Sub
        End If

        ' When editing, the stored join field and post-calc record are taken at the indexes
        ' returned by the lookups, which fall back to 0 when nothing matches. Their Param list is
        ' replaced below.
        If commonType = 1 Then
            '編集中の行を削除
            Dim i As Integer
            h = GetJoinFieldPosition(commonCalcId)
            jf = appclass.cMDoc.GetMultiJoinFieldData(h)

            '消すpostCalc
            pf = GetPostCalcPosition(jf.Id)

            postcalc = appclass.cMDoc.GetMultiPostCalcData(pf)

            For i = 0 To postcalc.Param.Count - 1
                postcalc.Param.Remove(0)
            Next

        Else
            appclass.cMDoc.DefultMultiJoinFieldInfo(0)
            appclass.cMDoc.DefultMultiPostCalcInfo()

            '新規
            jf = appclass.cMDoc.DefultMultiJoinFieldInfo(0)
            postcalc = appclass.cMDoc.DefultMultiPostCalcInfo()
            ' A new record gets fresh ids from cMDoc, and the join field's SrcField points at the
            ' post-calc Id. Reconstruction_postCalcExJoin and ChangeItemName_Join_UItoDSI follow
            ' that link to read the formula back.
            postcalc.Id = appclass.cMDoc.GetPostCalcID()

            jf.Id = appclass.cMDoc.GetPostCalcJoinFieldID()
            jf.SrcField = postcalc.Id

        End If

        jf.Title = title

        For l = 0 To post.Length - 1

            ns = post.Substring(l, 1)

            If ns.Equals("[") Then
                '検索
                p = post.IndexOf("]", l)
                pp = p - l + 1
                If p > 0 Then
                    ns = post.Substring(l, pp)

                    ' Field 0 is the position, field 1 is the row's Tag id and field 2 is the
                    ' shortened token that goes into the stored text.
                    s = Split(ChangeItemName_Join_DSItoUI(ns), "*@/-*-*")
                    If s.Length > 0 Then
                        'DSIID
                        ns = s(2)
                        'param
                        captinfo = appclass.cMDoc.DefultMultiParamInfo()
                        captinfo.Id = s(0)

                        ' The self row is stored under this join field's own Id, which
                        ' ChangeItemName_Join_UItoDSI later maps back to the self caption.
                        If s(1).Equals(JIKOUMOKU) Then
                            '計算項目
                            captinfo.ParamId = jf.Id
                        Else
                            captinfo.ParamId = s(1)
                        End If

                        ParamAry.Add(captinfo)
                    End If

                    l = p
                End If

            End If

            calc = calc & ns

        Next

        postcalc.Calc = calc
        ' The freshly built list replaces whatever Param list the record held before.
        postcalc.Param = ParamAry

        ' Edits are written back at the indexes found earlier; new records are passed index 999.
        If commonType = 1 Then
            appclass.cMDoc.SetMultiJoinFieldData(h, jf)
            appclass.cMDoc.SetMultiPostCalcData(pf, postcalc)
        Else
            appclass.cMDoc.SetMultiJoinFieldData(999, jf)
            appclass.cMDoc.SetMultiPostCalcData(999, postcalc)
            
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Converts a UI token into three fields joined by "*@/-*-*": the list position, the row's Tag
    ''' id, and the shortened token "[position(...)mark]". For example, "[2-:A]" gives "2", the id
    ''' of A and "[2-]". Returns an empty string when the token has no ":" or no valid position. A
    ''' valid position with no row gives empty fields.
    ''' </summary>
    Private Function ChangeItemName_Join_DSItoUI(ByVal value As String) As String
        Dim ss As String()
        Dim s As String()
        Dim pid As String
        Dim s1 As String
        Dim out As String
        Dim mark As String
        Dim p As Integer
        Dim sn As String
        Dim ret As String

        pid = String.Empty
        sn = String.Empty
        s1 = String.Empty
        ret = String.Empty

        Try
            value = Mid(value, 2, value.Length - 2)
            s = Split(value, ":")
            If s.Length > 1 Then
                p = GetUIPostExItem_Position(s(0))
            Else
                p = -1
            End If

            If p < 1 Then
                Return ret
            End If

            out = GetDSIPostExItem_ExPtn(s(0))
            mark = GetDSIPostExItem_Mark(s(0))

            Dim sss() As String

            For Each item As ListViewItem In ListView_Item.Items
                sss = Split(item.Tag, "*@/-*-*")
                If p = Integer.Parse(sss(0)) Then
                    pid = sss(0)
                    sn = sss(1)
                    s1 = "[" & pid & out & mark & "]"
                    Exit For
                End If
            Next

            ret = pid & "*@/-*-*" & sn & "*@/-*-*" & s1

        Catch ex As Exception

        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Expands a stored token such as "[2-]" back into "[seq-:caption]". It follows commonCalcId to
    ''' its join field, then SrcField to the post-calc record, then the Param whose Id equals the
    ''' stored position, which gives the referenced join field id. Positions may have shifted since
    ''' saving, so the current one is recomputed with GetListPosition_Join.
    ''' </summary>
    Private Function ChangeItemName_Join_UItoDSI(ByVal value As String) As String
        Dim s1 As String
        Dim joinID As String
        Dim captID As String
        Dim pos As Integer
        Dim out As String
        Dim mark As String
        Dim srcid As String
        Dim caption As String
        Dim seq As Integer

        Dim rList As ArrayList
        Dim param As CommonTypeDef.ParamInfo
        Dim postinfo As CommonTypeDef.PostCalcInfo
        Dim jf As CommonTypeDef.JoinFieldInfo

        Dim ret As String
        Dim joinResult As String

        srcid = String.Empty
        captID = String.Empty
        s1 = String.Empty
        joinResult = String.Empty

        Try
            value = Mid(value, 2, value.Length - 2)
            pos = GetUIPostExItem_Position(value)
            out = GetDSIPostExItem_ExPtn(value)
            mark = GetDSIPostExItem_Mark(value)

            ret = String.Empty

            For p1 = 0 To appclass.cMDoc.GetAllMultiJoinFieldCount - 1
                '計算ID
                If commonCalcId.Equals(appclass.cMDoc.GetMultiJoinFieldData(p1).Id) Then
                    jf = appclass.cMDoc.GetMultiJoinFieldData(p1)
                    ret = jf.SrcField
                    Exit For
                End If
            Next

            joinID = String.Empty
            For p2 = 0 To appclass.cMDoc.GetAllMultiPostCalcCount - 1
                If ret.Equals(appclass.cMDoc.GetMultiPostCalcData(p2).Id) Then
                    postinfo = appclass.cMDoc.GetMultiPostCalcData(p2)
                    rList = postinfo.Param
                    For p3 = 0 To rList.Count - 1
                        param = CType(rList.Item(p3), CommonTypeDef.ParamInfo)
                        If pos = Integer.Parse(param.Id) Then
                            joinID = param.ParamId
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next

            caption = String.Empty

            For p4 = 0 To appclass.cMDoc.GetAllMultiJoinFieldCount - 1
                If joinID.Equals(appclass.cMDoc.GetMultiJoinFieldData(p4).Id) Then
                    ' The shown position is the position of the matching item in the dialog list.
                    seq = GetListPosition_Join(joinID)

                    ' The record's own id stands for the self row, so the self caption is shown
                    ' instead of a title.
                    If commonCalcId.Equals(joinID) Then
                        caption = appclass.cSub.GetDrsumString("COMMON_106")
                        Exit For
                    Else
                        jf = appclass.cMDoc.GetMultiJoinFieldData(p4)
                        caption = jf.Title
                    End If

                    Exit For
                End If
            Next

            ' Without a matching Param the token part stays empty. seq is 0 when the referenced id
            ' has no join field in cMDoc or no row in the list.
            If joinID.Length > 0 Then
                captID = CStr(seq)
                srcid = joinID
                s1 = "[" & CStr(seq) & out & mark & ":" & caption & "]"
            End If

            joinResult = captID & "*@/-*-*" & srcid & "*@/-*-*" & s1

        Catch ex As Exception
        End Try

        Return joinResult

    End Function

    ''' <summary>
    ''' Maps a join field id to its list position, looking up the edited record's own id as the self
    ''' row. Returns 0 when no row carries the id.
    ''' </summary>
    Private Function GetListPosition_Join(ByVal id As String) As Integer
        Dim ss() As String
        If commonCalcId.Equals(id) Then id = JIKOUMOKU
        For Each item As ListViewItem In ListView_Item.Items
            ss = Split(item.Tag, "*@/-*-*")
            If id.Equals(ss(1)) Then
                Return Integer.Parse(ss(0))
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Index of the join field with this Id, or 0 when none matches.
    ''' </summary>
    Private Function GetJoinFieldPosition(ByVal id As String) As Integer
        Dim i As Integer
        For l = 0 To appclass.cMDoc.GetAllMultiJoinFieldCount - 1
            If id.Equals(appclass.cMDoc.GetMultiJoinFieldData(l).Id) Then
                i = l
                Exit For
            End If
        Next
        GetJoinFieldPosition = i
    End Function

    ''' <summary>
    ''' Index of the post-calc record with this Id, or 0 when none matches.
    ''' </summary>
    Private Function GetPostCalcPosition(ByVal id As String) As Integer
        Dim i As Integer
        For l = 0 To appclass.cMDoc.GetAllMultiPostCalcCount - 1
            If id.Equals(appclass.cMDoc.GetMultiPostCalcData(l).Id) Then
                i = l
                Exit For
            End If
        Next
        GetPostCalcPosition = i
    End Function


    ''' <summary>
    ''' Loads the title and formula of the edited join field. It finds the field by commonCalcId,
    ''' then its post-calc record through SrcField. When either is missing, cMDoc's default records
    ''' are used instead, which gives an empty starting point. Each stored token is expanded through
    ''' ChangeItemName_Join_UItoDSI.
    ''' </summary>
    Private Sub Reconstruction_postCalcExJoin()
        Dim d As String
        Dim o As String

        Dim s As String
        Dim ns As String
        Dim p As Integer
        Dim pp As Integer

        Dim sl() As String

        s = String.Empty

        Dim postinfo As CommonTypeDef.PostCalcInfo
        Dim jf As CommonTypeDef.JoinFieldInfo

        jf = appclass.cMDoc.DefultMultiJoinFieldInfo(0)
        postinfo = appclass.cMDoc.DefultMultiPostCalcInfo()

        For l = 0 To appclass.cMDoc.GetAllMultiJoinFieldCount - 1
            If commonCalcId.Equals(appclass.cMDoc.GetMultiJoinFieldData(l).Id) Then
                jf = appclass.cMDoc.GetMultiJoinFieldData(l)

                For m = 0 To appclass.cMDoc.GetAllMultiPostCalcCount - 1
                    If jf.SrcField.Equals(appclass.cMDoc.GetMultiPostCalcData(m).Id) Then
                        postinfo = appclass.cMDoc.GetMultiPostCalcData(m)
                        Exit For
                    End If
                Next
                Exit For
            End If
        Next

        Try

            d = jf.Title
            o = postinfo.Calc

            TextBox_Name.Text = d

            For l = 0 To o.Length - 1

                ns = o.Substring(l, 1)

                If ns.Equals("[") Then
                    '検索
                    p = o.IndexOf("]", l)
                    pp = p - l + 1
                    If p > 0 Then
                        '[**:**]]の形
                        ns = o.Substring(l, pp)
                        '中身整理
                        sl = Split(ChangeItemName_Join_UItoDSI(ns), "*@/-*-*")

                        ' Field 2 is the expanded token. An empty conversion result has only one
                        ' field, so reading field 2 throws and the Catch empties the whole formula
                        ' text.
                        If sl.Length > 0 Then
                            'DSIID
                            ns = sl(2)
                        End If

                        l = p
                    End If
                End If

                s += ns

            Next

        Catch ex As Exception
            s = String.Empty
        End Try

        TextBox_Calc.Text = s

    End Sub

#End Region

#End Region

#Region " プロパティー "
    ''' <summary>
    ''' Chooses the path: 0 for the extended post records of cNowDoc, anything else for the join
    ''' field records of cMDoc.
    ''' </summary>
    Public Property commonId() As Integer
        Get
            Return comId
        End Get
        Set(ByVal value As Integer)
            comId = value
        End Set
    End Property

    ''' <summary>
    ''' 1 means an existing record is edited: it is left out of the list, its name box is read-only,
    ''' and saving overwrites it. Any other value creates a new record.
    ''' </summary>
    Public Property commonType() As Integer
        Get
            Return comType
        End Get
        Set(value As Integer)
            comType = value
        End Set
    End Property

    ''' <summary>
    ''' Id of the edited record. On the extended-post path it is parsed as an integer; on the join
    ''' path it is compared with join field Ids as a string.
    ''' </summary>
    Public Property commonCalcId() As String
        Get
            Return comCalcId
        End Get
        Set(ByVal value As String)
            comCalcId = value
        End Set
    End Property

#End Region

End Class
