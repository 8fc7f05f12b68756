''' <summary>
''' Builds and edits a named calculation expression in TextBox2 through keypad buttons, typed keys,
''' and double-clicks on four list views. List-view entries are inserted as [..] tokens and function
''' names as &lt;..&gt; tokens. Caret movement, backspace, delete and ListDataInputCheck treat each
''' token as one unit, and no text can be inserted inside a token. On load, calcCtl.scrpara1 gives
''' the index of the entry to edit, with -1 meaning a new entry, and is then reset to 0. OK saves
''' through calcCtl and sets scrpara1 to 1 and scrpara2 to the name; Cancel sets scrpara1 to 0.
''' </summary>
Public Class AfterCalcManualDialog

    ''' <summary>
    ''' Host object assigned once in the constructor; every calculation store, document query,
    ''' resource string and form utility used here goes through it.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Read after AfterCalcMoveDialog, which receives this form, has closed; only the value 1
    ''' causes an offset token to be inserted in ListView4_DoubleClick.
    ''' </summary>
    Public scrpospara1 As Integer
    ''' <summary>
    ''' Offset appended inside the token after the move dialog closes: 3 gives "[name+3]", and -2
    ''' gives "[name-2]" because the integer's own minus sign is concatenated.
    ''' </summary>
    Public scrpospara2 As Integer
    ''' <summary>
    ''' Set before the move dialog opens: 2 when the token contains the SCRIPTS_001 string, or 1
    ''' when it also contains the SCRIPTP_001 string.
    ''' </summary>
    Public scrpospara3 As Integer
    ''' <summary>
    ''' Snapshot of calcCtl.scrpara1 taken at load. -1 means a new entry is added on OK; any other
    ''' value is the index passed to PostListDataGet, PostListDataSet and PostCalcNameCheck.
    ''' </summary>
    Private wscrpara1 As Integer

    ''' <summary>
    ''' Item most recently under the mouse in ListView2 to ListView4, shared by all three, so the
    ''' tooltip is rebuilt only when the hovered item changes.
    ''' </summary>
    Private lastListViewItem As ListViewItem = Nothing

    ''' <summary>
    ''' appclass must be assigned before FormOpacity, because that call and the Load handler both
    ''' reach the host through it.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app

        '透過設定
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    ' 画面ロード
    Private Sub fAfterCalculation3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '体系色設定
        appclass.frmColorSetting.ColorSetting(Me)

        'ボタン使用不可
        Me.Button_Left.Visible = False
        Me.Button_Rigth.Visible = False
        ' The BS and DEL buttons are hidden, but their handlers still run from TextBox2_KeyUp on
        ' the Back and Delete keys, so their token-aware deletion stays in use.
        Me.Button_BS.Visible = False
        Me.Button_DEL.Visible = False

        '右クリックメニュー非表示

        Me.TextBox1.ContextMenu = New ContextMenu()
        ' An empty context menu replaces the TextBox default one, so right-click paste cannot
        ' insert text that bypasses the keypad handlers and ListDataInputCheck.
        Me.TextBox2.ContextMenu = New ContextMenu()

        ' Runs after colouring and button hiding, so the list views are filled on a fully prepared
        ' form.
        FormLoad()

    End Sub

    ' フォーム初期データ設定
    Private Sub FormLoad()

        Dim Litem As ListViewItem
        Dim ListNum As Integer
        Dim CalData2 As CommonTypeDef.PostExpressList   '計算式追加
        Dim num As Integer
        Dim Str1 As String
        Dim Str2 As String
        Dim Str3 As String

        ' All four list views hide their headers and share ImageList1; each item's ImageIndex
        ' comes from GetTypeImageIndex for its GetJigenKata value.
        With Me.ListView1
            .HeaderStyle = ColumnHeaderStyle.None
            .SmallImageList = ImageList1
        End With

        With Me.ListView2
            .HeaderStyle = ColumnHeaderStyle.None
            .SmallImageList = ImageList1
        End With

        With Me.ListView3
            .HeaderStyle = ColumnHeaderStyle.None
            .SmallImageList = ImageList1
        End With

        With Me.ListView4
            .HeaderStyle = ColumnHeaderStyle.None
            .SmallImageList = ImageList1
        End With

        ' The shared value is copied and then reset to 0 at once, so any close other than OK,
        ' including the window's close box, leaves 0 for the caller.
        Me.wscrpara1 = appclass.calcCtl.scrpara1
        appclass.calcCtl.scrpara1 = 0
        If Me.wscrpara1 <> -1 Then
            ' In edit mode the stored ListShiki is converted to display text, and function names
            ' are wrapped in angle brackets so they behave as tokens; OK strips those brackets
            ' again before DisplayToShiki.
            CalData2 = appclass.calcCtl.PostListDataGet(Me.wscrpara1)
            Str3 = appclass.calcCtl.ShikiToDisplay(CalData2.ListShiki)
            Str3 = Me.ShikiDataKansuKigoAdd(Str3)
            Me.TextBox1.Text = CalData2.ListName
            Me.TextBox2.Text = Str3

            ' If the entry's name equals the GetJigen3(3, num, 1) value of any category-3 item,
            ' the name box is locked and both ratio buttons are hidden. The loop stops at the
            ' first match.
            For num = 0 To appclass.cNowDoc.GetJigenSuu(3) - 1
                If appclass.cNowDoc.GetJigen3(3, num, 1).Equals(CalData2.ListName) Then
                    Me.TextBox1.Enabled = False
                    Button1.Visible = False
                    Button2.Visible = False
                    Exit For
                End If
            Next
        End If

        ' ListView2 lists category-3 items whose GetJigenId is below 3000. ListNum counts only the
        ' items kept, so ids 100, 3500, 200 produce the labels prefix1(name) and prefix2(name)
        ' with no gap.
        Me.ListView2.Items.Clear()
        Str1 = appclass.cSub.GetDrsumString("SCRIPTS_002")
        ListNum = 0
        For num = 0 To appclass.cNowDoc.GetJigenSuu(3) - 1
            If appclass.cNowDoc.GetJigenId(3, num) < 3000 Then
                ' The label format is prefix & number & "(" & name & ")"; ListView2_DoubleClick
                ' cuts at the first "(", so only prefix and number reach the expression.
                Litem = New ListViewItem(Str1 & CStr(ListNum + 1) & "(" & appclass.cNowDoc.GetJigen3(3, num, 1) & ")")
                Litem.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(3, num))
                Me.ListView2.Items.Add(Litem)
                ListNum = ListNum + 1
            End If

        Next
        Me.ListView3.Items.Clear()
        Str1 = appclass.cSub.GetDrsumString("SCRIPTS_003")
        Str2 = appclass.cSub.GetDrsumString("SCRIPTS_004")
        ' Category 1 and then category 2 are listed here without their last item (loops run to
        ' count-2). A count of 0 or 1 adds no numbered items for that category.
        For num = 0 To appclass.cNowDoc.GetJigenSuu(1) - 2
            Litem = New ListViewItem(Str1 & CStr(num + 1) & Str2 & "(" & appclass.cNowDoc.GetJigen3(1, num, 1) & ")")

            Litem.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(1, num))

            Me.ListView3.Items.Add(Litem)
        Next
        Str1 = appclass.cSub.GetDrsumString("SCRIPTS_005")
        Str2 = appclass.cSub.GetDrsumString("SCRIPTS_006")
        For num = 0 To appclass.cNowDoc.GetJigenSuu(2) - 2
            Litem = New ListViewItem(Str1 & CStr(num + 1) & Str2 & "(" & appclass.cNowDoc.GetJigen3(2, num, 1) & ")")
            Litem.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(2, num))
            Me.ListView3.Items.Add(Litem)
        Next
        ' One extra entry per non-empty category, without a "(" in its text; ListView3_DoubleClick
        ' checks for that and inserts the whole text.
        If appclass.cNowDoc.GetJigenSuu(1) <> 0 Then
            Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_007"))
            Me.ListView3.Items.Add(Litem)
        End If
        If appclass.cNowDoc.GetJigenSuu(2) <> 0 Then
            Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_008"))
            Me.ListView3.Items.Add(Litem)
        End If

        ' ListView4 holds four groups: all category-1 items and all category-2 items with an empty
        ' Tag, then both categories again under other prefixes with the GetJigenKata value as Tag.
        Me.ListView4.Items.Clear()
        Str1 = appclass.cSub.GetDrsumString("SCRIPTS_009")
        Str2 = appclass.cSub.GetDrsumString("SCRIPTS_010")
        For num = 0 To appclass.cNowDoc.GetJigenSuu(1) - 1
            Litem = New ListViewItem(Str1 & CStr(num + 1) & Str2 & "(" & appclass.cNowDoc.GetJigen3(1, num, 1) & ")")
            Litem.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(1, num))
            Litem.Tag = String.Empty
            Me.ListView4.Items.Add(Litem)
        Next
        Str1 = appclass.cSub.GetDrsumString("SCRIPTS_011")
        Str2 = appclass.cSub.GetDrsumString("SCRIPTS_012")
        For num = 0 To appclass.cNowDoc.GetJigenSuu(2) - 1
            Litem = New ListViewItem(Str1 & CStr(num + 1) & Str2 & "(" & appclass.cNowDoc.GetJigen3(2, num, 1) & ")")
            Litem.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(2, num))
            Litem.Tag = String.Empty
            Me.ListView4.Items.Add(Litem)
        Next
        Str1 = appclass.cSub.GetDrsumString("SCRIPTS_013")
        Str2 = appclass.cSub.GetDrsumString("SCRIPTS_014")
        For num = 0 To appclass.cNowDoc.GetJigenSuu(1) - 1
            Litem = New ListViewItem(Str1 & CStr(num + 1) & Str2 & "(" & appclass.cNowDoc.GetJigen3(1, num, 1) & ")")
            Litem.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(1, num))
            Litem.Tag = appclass.cNowDoc.GetJigenKata(1, num)
            Me.ListView4.Items.Add(Litem)
        Next
        Str1 = appclass.cSub.GetDrsumString("SCRIPTS_015")
        Str2 = appclass.cSub.GetDrsumString("SCRIPTS_016")
        For num = 0 To appclass.cNowDoc.GetJigenSuu(2) - 1
            Litem = New ListViewItem(Str1 & CStr(num + 1) & Str2 & "(" & appclass.cNowDoc.GetJigen3(2, num, 1) & ")")
            Litem.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(2, num))
            Litem.Tag = appclass.cNowDoc.GetJigenKata(2, num)
            Me.ListView4.Items.Add(Litem)
        Next

        ' Twelve function rows, each with a description subitem. The row order matters:
        ' ListView1_DoubleClick chooses the argument template by Index 0 to 11, and
        ' SelectedIndexChanged maps Index to key SCRIPTS_041 onwards.
        Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_017"))
        Litem.SubItems.Add(appclass.cSub.GetDrsumString("SCRIPTS_029"))
        Me.ListView1.Items.Add(Litem)
        Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_018"))
        Litem.SubItems.Add(appclass.cSub.GetDrsumString("SCRIPTS_030"))
        Me.ListView1.Items.Add(Litem)
        Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_019"))
        Litem.SubItems.Add(appclass.cSub.GetDrsumString("SCRIPTS_031"))
        Me.ListView1.Items.Add(Litem)
        Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_020"))
        Litem.SubItems.Add(appclass.cSub.GetDrsumString("SCRIPTS_032"))
        Me.ListView1.Items.Add(Litem)
        Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_021"))
        Litem.SubItems.Add(appclass.cSub.GetDrsumString("SCRIPTS_033"))
        Me.ListView1.Items.Add(Litem)
        Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_022"))
        Litem.SubItems.Add(appclass.cSub.GetDrsumString("SCRIPTS_034"))
        Me.ListView1.Items.Add(Litem)
        Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_023"))
        Litem.SubItems.Add(appclass.cSub.GetDrsumString("SCRIPTS_035"))
        Me.ListView1.Items.Add(Litem)
        Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_024"))
        Litem.SubItems.Add(appclass.cSub.GetDrsumString("SCRIPTS_036"))
        Me.ListView1.Items.Add(Litem)
        Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_025"))
        Litem.SubItems.Add(appclass.cSub.GetDrsumString("SCRIPTS_037"))
        Me.ListView1.Items.Add(Litem)
        Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_026"))
        Litem.SubItems.Add(appclass.cSub.GetDrsumString("SCRIPTS_038"))
        Me.ListView1.Items.Add(Litem)
        Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_027"))
        Litem.SubItems.Add(appclass.cSub.GetDrsumString("SCRIPTS_039"))
        Me.ListView1.Items.Add(Litem)
        Litem = New ListViewItem(appclass.cSub.GetDrsumString("SCRIPTS_028"))
        Litem.SubItems.Add(appclass.cSub.GetDrsumString("SCRIPTS_040"))
        Me.ListView1.Items.Add(Litem)

    End Sub

    ' OKボタン
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim CalData As CommonTypeDef.PostExpressList
        Dim insflg As Boolean
        Dim Strw As String

        ' Both name and expression must be non-empty; otherwise MSG_088 is shown and nothing is
        ' saved.
        If Me.TextBox1.Text.Length > 0 And Me.TextBox2.Text.Length > 0 Then
            insflg = True
            ' The name is checked together with the index being edited (-1 when adding). On True
            ' nothing is saved, the dialog stays open, and this method shows no message.
            If appclass.calcCtl.PostCalcNameCheck(1, Me.TextBox1.Text, Me.wscrpara1, -1) Then
                insflg = False
            End If

            If insflg Then
                '計算式チェック
                If Me.CalShikiCheck Then
                    '計算確定時処理
                    If Me.wscrpara1 = -1 Then
                        '確定時の処理
                        CalData.ListId = 0
                        CalData.ListName = Me.TextBox1.Text
                        CalData.ListUseJId = String.Empty
                        Strw = Me.TextBox2.Text
                        Strw = Replace(Strw, "<", "", 1, -1, CompareMethod.Text)
                        Strw = Replace(Strw, ">", "", 1, -1, CompareMethod.Text)
                        CalData.ListShiki = appclass.calcCtl.DisplayToShiki(Strw)
                        CalData.ListCal = String.Empty
                        CalData.ListScript = String.Empty
                        appclass.calcCtl.PostListDataAdd(CalData)

                    Else
                        ' Edit: the stored entry is reloaded so its other fields survive; only the
                        ' name and ListShiki are replaced, and the entry is written back at the
                        ' same index.
                        CalData = appclass.calcCtl.PostListDataGet(Me.wscrpara1)
                        CalData.ListName = Me.TextBox1.Text
                        Strw = Me.TextBox2.Text
                        Strw = Replace(Strw, "<", "", 1, -1, CompareMethod.Text)
                        Strw = Replace(Strw, ">", "", 1, -1, CompareMethod.Text)
                        CalData.ListShiki = appclass.calcCtl.DisplayToShiki(Strw)
                        appclass.calcCtl.PostListDataSet(Me.wscrpara1, CalData)
                    End If
                    ' scrpara1 = 1 marks a successful save and scrpara2 carries the saved name;
                    ' these are the only places in this form that set those values to a success
                    ' result.
                    appclass.calcCtl.scrpara1 = 1
                    appclass.calcCtl.scrpara2 = Me.TextBox1.Text
                    Me.Close()
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_084") & System.Environment.NewLine & appclass.cSub.GetDrsumString("MSG_085"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_088"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    ' キャンセルボタン
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        ' 0 tells the caller nothing was saved, matching the value already set at load.
        appclass.calcCtl.scrpara1 = 0
        Me.Close()
    End Sub

    ' ←ボタン
    Private Sub Button_Left_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Left.Click
        ' Focus comes first so the Left key sent through the host lands in TextBox2, where
        ' TextBox2_KeyUp moves the caret out of any token.
        Me.TextBox2.Focus()
        Call appclass.ThisApplication.SendKeys("{LEFT}")

    End Sub

    ' →ボタン
    Private Sub Button_Rigth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Rigth.Click
        Me.TextBox2.Focus()
        Call appclass.ThisApplication.SendKeys("{RIGHT}")

    End Sub

    ' ←BSボタン
    Private Sub Button_BS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_BS.Click
        Dim bstr1 As String
        Dim Str2 As String
        Dim bstr As Boolean
        Dim num1 As Integer
        Dim num2 As Integer

        Dim pos As Integer
        Dim Str1 As String


        ' The text is split at the caret: Str2 is everything before it, and bstr1 is everything
        ' after it (Mid is 1-based, so pos + 1 starts at the caret).
        pos = Me.TextBox2.SelectionStart
        Str1 = Me.TextBox2.Text
        Str2 = Microsoft.VisualBasic.Left(Str1, pos)
        bstr1 = Microsoft.VisualBasic.Mid(Str1, pos + 1)

        ' With the caret at the start there is nothing to delete; only focus is restored.
        If Str2.Length > 0 Then
            ' A "]" just before the caret removes the whole token back to the last "[":
            ' "1+[A2]|*3" becomes "1+|*3" with the caret at 2.
            If Microsoft.VisualBasic.Right(Str2, 1) = "]" Then
                pos = InStrRev(Str2, "[")
                Str2 = Microsoft.VisualBasic.Left(Str2, pos - 1)
                Me.TextBox2.Text = Str2 & bstr1
                pos = Str2.Length
            ElseIf Microsoft.VisualBasic.Right(Str2, 1) = ">" Then
                pos = InStrRev(Str2, "<")
                Str2 = Microsoft.VisualBasic.Left(Str2, pos - 1)
                Me.TextBox2.Text = Str2 & bstr1
                pos = Str2.Length
            Else
                ' The caret is inside a [..] token when there is a "[" before it and either no "]"
                ' before it or the last "]" comes before the last "[".
                bstr = False
                num1 = InStrRev(Str2, "]")
                num2 = InStrRev(Str2, "[")
                If num1 = 0 And num2 <> 0 Then
                    bstr = True
                ElseIf num1 <> 0 And num2 <> 0 Then
                    If num2 > num1 Then
                        bstr = True
                    End If
                End If
                If bstr Then
                    ' Removes from the opening "[" through the first "]" after the caret:
                    ' "1+[A|B]*3" becomes "1+|*3".
                    pos = InStrRev(Str2, "[")
                    Str2 = Microsoft.VisualBasic.Left(Str2, pos - 1)
                    pos = InStr(bstr1, "]")
                    bstr1 = Microsoft.VisualBasic.Mid(bstr1, pos + 1)
                    Me.TextBox2.Text = Str2 & bstr1
                    pos = Str2.Length
                Else
                    ' The same inside-token test and removal is done for <..> function names.
                    num1 = InStrRev(Str2, ">")
                    num2 = InStrRev(Str2, "<")
                    If num1 = 0 And num2 <> 0 Then
                        bstr = True
                    ElseIf num1 <> 0 And num2 <> 0 Then
                        If num2 > num1 Then
                            bstr = True
                        End If
                    End If

                    If bstr Then
                        pos = InStrRev(Str2, "<")
                        Str2 = Microsoft.VisualBasic.Left(Str2, pos - 1)
                        pos = InStr(bstr1, ">")
                        bstr1 = Microsoft.VisualBasic.Mid(bstr1, pos + 1)
                        Me.TextBox2.Text = Str2 & bstr1
                        pos = Str2.Length
                    Else
                        ' Plain character: one character before the caret is removed and the caret
                        ' moves back by one.
                        Me.TextBox2.Text = Microsoft.VisualBasic.Left(Str2, Str2.Length - 1) & bstr1
                        pos = pos - 1
                    End If
                End If

            End If
            ' Assigning Text moves the caret, so it is restored to the computed position.
            Me.TextBox2.SelectionStart = pos
        End If
        Me.TextBox2.Focus()

    End Sub

    ' DELボタン
    Private Sub Button_DEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_DEL.Click
        Dim bstr1 As String
        Dim Str2 As String
        Dim bstr As Boolean
        Dim num1 As Integer
        Dim num2 As Integer

        Dim pos As Integer
        Dim Str1 As String


        ' Mirror of Button_BS_Click, working on the text after the caret instead of before it.
        pos = Me.TextBox2.SelectionStart
        Str1 = Me.TextBox2.Text
        Str2 = Microsoft.VisualBasic.Left(Str1, pos)
        bstr1 = Microsoft.VisualBasic.Mid(Str1, pos + 1)

        ' With the caret at the end there is nothing to delete.
        If bstr1.Length > 0 Then
            ' A "[" right after the caret removes through the first "]": "1+|[A2]*3" becomes
            ' "1+|*3".
            If Microsoft.VisualBasic.Left(bstr1, 1) = "[" Then
                pos = InStr(bstr1, "]")
                bstr1 = Microsoft.VisualBasic.Mid(bstr1, pos + 1)
                Me.TextBox2.Text = Str2 & bstr1
                pos = Str2.Length
            ElseIf Microsoft.VisualBasic.Left(bstr1, 1) = "<" Then
                pos = InStr(bstr1, ">")
                bstr1 = Microsoft.VisualBasic.Mid(bstr1, pos + 1)
                Me.TextBox2.Text = Str2 & bstr1
                pos = Str2.Length
            Else
                ' The caret is inside a [..] token when a "]" follows it with no "[" before that
                ' "]". The token is then cut from the preceding "[" to that "]", so "[A|B]+1"
                ' becomes "|+1".
                bstr = False
                num1 = InStr(bstr1, "[")
                num2 = InStr(bstr1, "]")
                If num1 = 0 And num2 <> 0 Then
                    bstr = True
                ElseIf num1 <> 0 And num2 <> 0 Then
                    If num2 < num1 Then
                        bstr = True
                    End If
                End If
                If bstr Then
                    pos = InStr(bstr1, "]")
                    bstr1 = Microsoft.VisualBasic.Mid(bstr1, pos + 1)
                    pos = InStrRev(Str2, "[")
                    Str2 = Microsoft.VisualBasic.Left(Str2, pos - 1)
                    Me.TextBox2.Text = Str2 & bstr1
                    pos = Str2.Length
                Else
                    ' The same inside-token test and removal for <..> names.
                    num1 = InStr(bstr1, "<")
                    num2 = InStr(bstr1, ">")
                    If num1 = 0 And num2 <> 0 Then
                        bstr = True
                    ElseIf num1 <> 0 And num2 <> 0 Then
                        If num2 < num1 Then
                            bstr = True
                        End If
                    End If
                    If bstr Then
                        pos = InStr(bstr1, ">")
                        bstr1 = Microsoft.VisualBasic.Mid(bstr1, pos + 1)
                        pos = InStrRev(Str2, "<")
                        Str2 = Microsoft.VisualBasic.Left(Str2, pos - 1)
                        Me.TextBox2.Text = Str2 & bstr1
                        pos = Str2.Length
                    Else
                        ' Plain character: the single character after the caret is removed and pos
                        ' is left unchanged, so the caret stays put.
                        Me.TextBox2.Text = Str2 & Microsoft.VisualBasic.Mid(bstr1, 2)
                    End If
                End If

            End If
            Me.TextBox2.SelectionStart = pos
        End If
        Me.TextBox2.Focus()

    End Sub

    ''' <summary>
    ''' Clears the whole expression; the name box is left alone.
    ''' </summary>
    Private Sub Button_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Clear.Click

        Me.TextBox2.Text = ""
        Me.TextBox2.Focus()

    End Sub


    ''' <summary>
    ''' Same effect as Button_Clear_Click.
    ''' </summary>
    Private Sub Button_C_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_C.Click
        Me.TextBox2.Text = ""
        Me.TextBox2.Focus()
    End Sub

    ' スクリプト入力 ボタン 00
    Private Sub Button_00_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_00.Click
        ' Every keypad handler follows this pattern: insert at the caret only when
        ' ListDataInputCheck is 0, meaning the caret is not inside a token, otherwise show
        ' MSG_083. The caret is placed after the inserted text, here +2 for "00".
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String

            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "00"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 2
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    ''' <summary>
    ''' Like Button_00_Click but with one character, so the caret advances by one; TextBox2_KeyPress
    ''' also routes the typed "0" here.
    ''' </summary>
    Private Sub Button_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_0.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "0"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_1.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "1"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_2.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "2"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_3.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "3"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_4.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "4"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_5.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "5"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_6.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "6"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_7.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "7"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_8.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "8"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_9.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "9"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    ''' <summary>
    ''' Operators are inserted as plain characters; CalShikiCheck does not check where operators are
    ''' placed.
    ''' </summary>
    Private Sub Button_Plus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Plus.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "+"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_Minus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Minus.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "-"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_Kakeru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Kakeru.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "*"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_Waru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Waru.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "/"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    ''' <summary>
    ''' Parentheses are checked on OK only by comparing their total counts, so an unbalanced order
    ''' such as ")(" still passes.
    ''' </summary>
    Private Sub Button_LeftKakko_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_LeftKakko.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "("
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_RigthKakko_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_RigthKakko.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & ")"
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    Private Sub Button_Period_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Period.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & "."
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    ''' <summary>
    ''' The comma separates arguments in the templates ListView1_DoubleClick inserts, such as "( ,
    ''' )".
    ''' </summary>
    Private Sub Button_Comma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Comma.Click
        Dim bstr As String
        If Me.ListDataInputCheck = 0 Then
            Dim pos As Integer
            Dim Str1 As String
            pos = Me.TextBox2.SelectionStart
            Str1 = Me.TextBox2.Text
            bstr = Microsoft.VisualBasic.Left(Str1, pos)
            bstr = bstr & ","
            bstr = bstr & Microsoft.VisualBasic.Mid(Str1, pos + 1)
            Me.TextBox2.Text = bstr
            Me.TextBox2.SelectionStart = pos + 1
            Me.TextBox2.Focus()
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

    ''' <summary>
    ''' When the caret is inside a token (mode 1 or 2), it is moved just before the opening bracket:
    ''' with "1+[AB]" and the caret at 4, Left gives "1+[A", InStrRev finds "[" at 3, and the caret
    ''' goes to 2.
    ''' </summary>
    Private Sub TextBox2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox2.MouseDown

        Dim pos As Integer
        Dim Str1 As String

        If Me.TextBox2.Text.Length > 0 Then
            Select Case Me.ListDataInputCheck
                Case 1
                    Str1 = Me.TextBox2.Text
                    pos = Me.TextBox2.SelectionStart
                    Str1 = Microsoft.VisualBasic.Left(Str1, pos)
                    pos = InStrRev(Str1, "[")
                    Me.TextBox2.SelectionStart = pos - 1
                Case 2
                    Str1 = Me.TextBox2.Text
                    pos = Me.TextBox2.SelectionStart
                    Str1 = Microsoft.VisualBasic.Left(Str1, pos)
                    pos = InStrRev(Str1, "<")
                    Me.TextBox2.SelectionStart = pos - 1
                Case Else
            End Select
        End If

    End Sub
    ' ダブルクリック（スクリプト入力時のマウス位置設定）
    Private Sub TextBox2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.DoubleClick
        ' After a double-click, one Left key is sent through the host; if the caret then lies in a
        ' token, the Left case in TextBox2_KeyUp moves it out.
        Call appclass.ThisApplication.SendKeys("{LEFT}")

    End Sub
    ' 入力項目 キー入力後　文字設定
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        ' Each allowed character goes to its button handler, which does the insertion with the
        ' token check.
        Select Case e.KeyChar
            Case "0"c
                Button_0_Click(sender, e)
            Case "1"c
                Button_1_Click(sender, e)
            Case "2"c
                Button_2_Click(sender, e)
            Case "3"c
                Button_3_Click(sender, e)
            Case "4"c
                Button_4_Click(sender, e)
            Case "5"c
                Button_5_Click(sender, e)
            Case "6"c
                Button_6_Click(sender, e)
            Case "7"c
                Button_7_Click(sender, e)
            Case "8"c
                Button_8_Click(sender, e)
            Case "9"c
                Button_9_Click(sender, e)
            Case "/"c
                Button_Waru_Click(sender, e)
            Case "*"c
                Button_Kakeru_Click(sender, e)
            Case "."c
                Button_Period_Click(sender, e)
            Case ","c
                Button_Comma_Click(sender, e)
            Case "-"c
                Button_Minus_Click(sender, e)
            Case "+"c
                Button_Plus_Click(sender, e)
            Case "("c
                Button_LeftKakko_Click(sender, e)
            Case ")"c
                Button_RigthKakko_Click(sender, e)
            Case Else

        End Select

        ' Handled is set for every character, so the TextBox never inserts a typed character
        ' itself; letters and any character not listed above are dropped.
        e.Handled = True
    End Sub

    Private Sub TextBox2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp

        Dim Keyval As String
        Dim Str1 As String
        Dim num1 As Integer
        Dim num2 As Integer
        Dim pos As Integer

        ' KeyData includes modifiers, so only bare keys match: Shift+Left gives "Left, Shift" and
        ' falls to Case Else.
        Keyval = e.KeyData.ToString()
        Select Case Keyval
            Case "Left"
                ' After a Left press has moved the caret into a token, it is placed before the "["
                ' or "<" of that token.
                If Me.TextBox2.Text.Length <> 0 Then
                    num1 = Me.ListDataInputCheck
                    If num1 = 1 Then
                        Str1 = Me.TextBox2.Text
                        pos = Me.TextBox2.SelectionStart
                        Str1 = Microsoft.VisualBasic.Left(Str1, pos)
                        pos = InStrRev(Str1, "[") - 1
                        Me.TextBox2.SelectionStart = pos
                    ElseIf num1 = 2 Then
                        Str1 = Me.TextBox2.Text
                        pos = Me.TextBox2.SelectionStart
                        Str1 = Microsoft.VisualBasic.Left(Str1, pos)
                        pos = InStrRev(Str1, "<") - 1
                        Me.TextBox2.SelectionStart = pos
                    End If
                End If
            Case "Right"
                If Me.TextBox2.Text.Length <> 0 Then
                    num1 = Me.ListDataInputCheck
                    ' Mid starts one character left of the caret, so pos + InStr - 1 lands just
                    ' after the closing bracket: with "[AB]+1" and the caret at 2, Mid gives
                    ' "AB]+1", "]" is at 3, and the caret goes to 4.
                    If num1 = 1 Then
                        Str1 = Me.TextBox2.Text
                        pos = Me.TextBox2.SelectionStart
                        Str1 = Microsoft.VisualBasic.Mid(Str1, pos)
                        pos = pos + InStr(Str1, "]") - 1
                        Me.TextBox2.SelectionStart = pos
                    ElseIf num1 = 2 Then
                        Str1 = Me.TextBox2.Text
                        pos = Me.TextBox2.SelectionStart
                        Str1 = Microsoft.VisualBasic.Mid(Str1, pos)
                        pos = pos + InStr(Str1, ">") - 1
                        Me.TextBox2.SelectionStart = pos
                    End If
                End If

            ' Undo is called first; the deletion then follows the same token rules as the BS
            ' button.
            Case "Back"
                Me.TextBox2.Undo()
                Button_BS_Click(sender, e)

            ' Undo is called first; Button_DEL_Click then deletes with token handling.
            Case "Delete"
                Me.TextBox2.Undo()
                Button_DEL_Click(sender, e)

            Case Else

        End Select

    End Sub


    ' リストビュー１表示
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Shows the selected function's name in Label6 and its description in Label7. The key is
        ' "SCRIPTS_0" & (Index + 41), so row 0 reads SCRIPTS_041 and row 11 reads SCRIPTS_052.
        Dim Strw As String
        Dim numw As Integer

        If Me.ListView1.SelectedItems.Count <> 0 Then

            Strw = Me.ListView1.SelectedItems.Item(0).Text
            Me.Label6.Text = Strw
            numw = Me.ListView1.SelectedItems.Item(0).Index
            Strw = appclass.cSub.GetDrsumString("SCRIPTS_0" & CStr(numw + 41))
            Me.Label7.Text = Strw
        End If
    End Sub
    ' リストビュー１　ダブルクリック
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' Inserts "<name>" followed by an argument template chosen by row index, then puts the
        ' caret after the whole insert. With "1+" and the caret at 2, row 7 named F gives
        ' "1+<F>()" and the caret at 7.
        Dim Strw As String
        Dim Str2 As String
        Dim Str1 As String
        Dim pos As Integer

        If Me.ListView1.SelectedItems.Count <> 0 Then
            If Me.ListDataInputCheck = 0 Then
                Str1 = Me.ListView1.SelectedItems.Item(0).Text
                Str2 = "<" & Str1 & ">"
                Select Case Me.ListView1.SelectedItems.Item(0).Index
                    ' Rows 0, 1 and 8 get two slots, row 2 gets three, row 7 gets none, and the
                    ' rest get one. Reordering ListView1 rows in FormLoad shifts these templates.
                    Case 0, 1, 8
                        Str2 = Str2 & "( , )"
                    Case 3, 4, 5, 6, 9, 10, 11
                        Str2 = Str2 & "(  )"
                    Case 2
                        Str2 = Str2 & "( , , )"
                    Case 7
                        Str2 = Str2 & "()"
                End Select

                pos = Me.TextBox2.SelectionStart
                Str1 = Me.TextBox2.Text
                Strw = Microsoft.VisualBasic.Left(Str1, pos)
                Strw = Strw & Str2
                Strw = Strw & Microsoft.VisualBasic.Mid(Str1, pos + 1)
                Me.TextBox2.Text = Strw
                Me.TextBox2.SelectionStart = pos + Str2.Length
                Me.TextBox2.Focus()

            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            End If

        End If
    End Sub

    ' リストビュー２　ダブルクリック
    Private Sub ListView2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.DoubleClick
        ' Only the text before the first "(" is used, which is the numbered prefix and not the
        ' display name: an item "X3(name)" inserts "[X3]".
        Dim Strw As String
        Dim pos As Integer
        Dim num As Integer
        Dim Str1 As String
        Dim Str2 As String

        If Me.ListView2.SelectedItems.Count <> 0 Then
            If Me.ListDataInputCheck = 0 Then
                Strw = Me.ListView2.SelectedItems.Item(0).Text
                num = InStr(Strw, "(")
                Strw = Microsoft.VisualBasic.Left(Strw, num - 1)
                pos = Me.TextBox2.SelectionStart
                Str1 = Me.TextBox2.Text
                Str2 = Microsoft.VisualBasic.Left(Str1, pos)
                Str2 = Str2 & "[" & Strw & "]"
                num = Str2.Length
                Str2 = Str2 & Microsoft.VisualBasic.Mid(Str1, pos + 1)
                Me.TextBox2.Text = Str2
                ' The caret goes right after "]", outside the new token, so the next input is not
                ' blocked by ListDataInputCheck.
                Me.TextBox2.SelectionStart = num
            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            End If
            ' Focus is returned even when insertion was refused.
            Me.TextBox2.Focus()

        End If
    End Sub

    ' リストビュー３　ダブルクリック
    Private Sub ListView3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView3.DoubleClick
        ' Same as ListView2_DoubleClick, except that the extra entries, whose text has no "(", are
        ' inserted whole.
        Dim Strw As String
        Dim pos As Integer
        Dim num As Integer
        Dim Str1 As String
        Dim Str2 As String

        If Me.ListView3.SelectedItems.Count <> 0 Then
            If Me.ListDataInputCheck = 0 Then
                Strw = Me.ListView3.SelectedItems.Item(0).Text
                num = InStr(Strw, "(")
                If num <> 0 Then
                    Strw = Microsoft.VisualBasic.Left(Strw, num - 1)
                End If
                pos = Me.TextBox2.SelectionStart
                Str1 = Me.TextBox2.Text
                Str2 = Microsoft.VisualBasic.Left(Str1, pos)
                Str2 = Str2 & "[" & Strw & "]"
                num = Str2.Length
                Str2 = Str2 & Microsoft.VisualBasic.Mid(Str1, pos + 1)
                Me.TextBox2.Text = Str2
                Me.TextBox2.SelectionStart = num
            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            End If
            Me.TextBox2.Focus()
        End If

    End Sub

    ' リストビュー４　ダブルクリック
    Private Sub ListView4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView4.DoubleClick
        Dim Strw As String
        Dim pos As Integer
        Dim num As Integer
        Dim Str1 As String
        Dim Str2 As String
        Dim Form As AfterCalcMoveDialog
        Dim poss As System.Drawing.Point

        If Me.ListView4.SelectedItems.Count <> 0 Then
            If Me.ListDataInputCheck = 0 Then
                Strw = Me.ListView4.SelectedItems.Item(0).Text

                num = InStr(Strw, "(")
                Strw = Microsoft.VisualBasic.Left(Strw, num - 1)
                '基準月調整
                If InStr(Strw, appclass.cSub.GetDrsumString("SCRIPTS_001")) <> 0 Then
                    scrpospara3 = 2
                    If InStr(Strw, appclass.cSub.GetDrsumString("SCRIPTP_001")) <> 0 Then
                        scrpospara3 = 1
                    End If
                    Form = New AfterCalcMoveDialog(appclass, Me)
                    'フォームの位置を手動で設定
                    Form.StartPosition = FormStartPosition.Manual
                    ' PointToClient gives the cursor relative to this form's client area; adding
                    ' the form's Location and 20 pixels places the dialog just below the cursor.
                    poss = Me.PointToClient(Windows.Forms.Cursor.Position)
                    '取得した位置の座標にオフセットを加えて、位置を決定する
                    Form.Location = New System.Drawing.Point(Me.Location.X + poss.X, Me.Location.Y + poss.Y + 20)
                    ' Using disposes the modal dialog once ShowDialog returns, after which its
                    ' results are read from the public scrpos fields.
                    Using Form
                        Form.ShowDialog()
                    End Using
                    ' Only when scrpospara1 is 1 is a token inserted; any other value leaves the
                    ' text unchanged.
                    If scrpospara1 = 1 Then
                        Strw = Me.ListView4.SelectedItems.Item(0).Text
                        num = InStr(Strw, "(")
                        Strw = Microsoft.VisualBasic.Left(Strw, num - 1)
                        pos = Me.TextBox2.SelectionStart
                        Str1 = Me.TextBox2.Text
                        Str2 = Microsoft.VisualBasic.Left(Str1, pos)
                        ' Positive offsets need an explicit "+"; negative ones already carry "-"
                        ' when the integer is concatenated.
                        If scrpospara2 >= 1 Then
                            Strw = Strw & "+" & scrpospara2
                        Else
                            Strw = Strw & scrpospara2
                        End If
                        Str2 = Str2 & "[" & Strw & "]"
                        num = Str2.Length
                        Str2 = Str2 & Microsoft.VisualBasic.Mid(Str1, pos + 1)
                        Me.TextBox2.Text = Str2
                        Me.TextBox2.SelectionStart = num
                    End If
                Else
                    Strw = Me.ListView4.SelectedItems.Item(0).Text
                    num = InStr(Strw, "(")
                    If num <> 0 Then
                        Strw = Microsoft.VisualBasic.Left(Strw, num - 1)
                    End If
                    pos = Me.TextBox2.SelectionStart
                    Str1 = Me.TextBox2.Text
                    Str2 = Microsoft.VisualBasic.Left(Str1, pos)
                    Str2 = Str2 & "[" & Strw & "]"
                    num = Str2.Length
                    Str2 = Str2 & Microsoft.VisualBasic.Mid(Str1, pos + 1)
                    Me.TextBox2.Text = Str2
                    Me.TextBox2.SelectionStart = num
                End If
                Me.TextBox2.Focus()

            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_083"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            End If
        End If

    End Sub
    ' 計算式チェック
    Private Function CalShikiCheck() As Boolean
        ' Two checks on the expression text. First, the counts of "(" and ")" must match, though
        ' their order is not checked. Second, every ">" must be immediately followed by "(". With
        ' no ">" at all, the result is True once the counts match.
        Dim rtnVal As Boolean
        Dim num As Integer
        Dim num1 As Integer
        Dim num2 As Integer
        Dim istr As String
        Dim Str1 As String

        rtnVal = False
        Str1 = Me.TextBox2.Text
        num1 = 0
        ' Counts "(" by repeatedly cutting the string after each one found; the loop below counts
        ' ")" the same way.
        Do
            num = InStr(Str1, "(")
            If num = 0 Then
                Exit Do
            End If
            Str1 = Microsoft.VisualBasic.Mid(Str1, num + 1)
            num1 = num1 + 1
        Loop
        num2 = 0
        Str1 = Me.TextBox2.Text
        Do
            num = InStr(Str1, ")")
            If num = 0 Then
                Exit Do
            End If
            Str1 = Microsoft.VisualBasic.Mid(Str1, num + 1)
            num2 = num2 + 1
        Loop
        If num1 = num2 Then
            rtnVal = True
            Str1 = Me.TextBox2.Text
            ' Walks each ">" in turn: "<F>(1)" passes, while "<F>1" fails, and so does a ">" as
            ' the last character, because the loop exits with rtnVal already False.
            num1 = 1
            Do
                num = InStr(num1, Str1, ">")
                If num = 0 Then
                    Exit Do
                End If
                num1 = num + 1
                rtnVal = False
                If num >= Str1.Length Then
                    Exit Do
                End If
                istr = Microsoft.VisualBasic.Mid(Str1, num + 1, 1)
                If istr <> "(" Then
                    Exit Do
                End If
                rtnVal = True
            Loop
        End If
        Return rtnVal
    End Function


    ''' <summary>
    ''' Looks only at the text after the caret. A "]" that appears before any "[" means the caret is
    ''' inside a [..] token (1); otherwise the same test on "&gt;" and "&lt;" gives 2. Square
    ''' brackets are checked first.
    ''' </summary>
    Private Function ListDataInputCheck() As Integer
        'ListDataInputCheck   0:変数入力可  1:以外入力可（[]内）  2:以外入力可（<>内）
        Dim rtnVal As Integer
        Dim Str1 As String
        Dim Str2 As String
        Dim num As Integer
        Dim num1 As Integer
        Dim num2 As Integer
        rtnVal = 0
        Str1 = Me.TextBox2.Text
        num = Me.TextBox2.SelectionStart
        Str2 = Microsoft.VisualBasic.Mid(Str1, num + 1)
        ' Examples: "[AB|C]+1" gives 1 because "]" comes first; "1+|[A]" gives 0 because "[" comes
        ' first; "<F>|(" gives 0, so text can be typed between a name and its "(".
        If InStr(Str2, "]") <> 0 Then
            num1 = InStr(Str2, "[")
            num2 = InStr(Str2, "]")
            If num1 = 0 And num2 <> 0 Then
                rtnVal = 1
            ElseIf num1 <> 0 And num2 <> 0 Then
                If num1 > num2 Then
                    rtnVal = 1
                End If
            End If
        End If
        If rtnVal = 0 Then
            num = Me.TextBox2.SelectionStart
            Str2 = Microsoft.VisualBasic.Mid(Str1, num + 1)
            If InStr(Str2, ">") <> 0 Then
                num1 = InStr(Str2, "<")
                num2 = InStr(Str2, ">")
                If num1 = 0 And num2 <> 0 Then
                    rtnVal = 2
                ElseIf num1 <> 0 And num2 <> 0 Then
                    If num1 > num2 Then
                        rtnVal = 2
                    End If
                End If
            End If
        End If
        Return rtnVal

    End Function

    ' 計算式の関数名を <> で囲む
    Private Function ShikiDataKansuKigoAdd(ByVal Data As String) As String
        ' For each "(", collects the run of ASCII uppercase letters (codes 65 to 90) directly
        ' before it and wraps every occurrence of that run followed by "(" as "<run>(". For
        ' example, "1+SUM(2)" becomes "1+<SUM>(2)".
        Dim Str As String
        Dim List As String
        Dim pos As Integer
        Dim num As Integer
        Dim i As Integer

        pos = 1
        Do While True
            ' A "(" at position 1 has nothing before it and is skipped.
            num = InStr(pos, Data, "(")
            If num = 0 Then
                Exit Do
            ElseIf num = 1 Then
                pos = num + 1
                Continue Do
            End If
            Str = Microsoft.VisualBasic.Mid(Data, num - 1, 1)
            ' Names already wrapped are skipped on later passes, because the character before
            ' their "(" is ">", which is outside A to Z.
            If Asc(Str) >= 65 And Asc(Str) <= 90 Then
                List = ""
                For i = num - 1 To 1 Step -1
                    Str = Microsoft.VisualBasic.Mid(Data, i, 1)
                    If Not (Asc(Str) >= 65 And Asc(Str) <= 90) Then
                        Exit For
                    End If
                    List = Str & List
                Next
                If List.Length > 0 Then
                    ' Replace covers the whole string with text comparison, so later occurrences
                    ' of the same name, in any letter case, are wrapped at once.
                    Data = Replace(Data, List & "(", "<" & List & ">(", 1, -1, CompareMethod.Text)
                    ' The two inserted angle brackets shift this "(" right by two, so the next
                    ' search starts after it.
                    num = num + 2
                End If
                If num >= Data.Length Then
                    Exit Do
                End If
                pos = num + 1
            Else
                pos = num + 1
            End If
        Loop
        Return Data

    End Function

    ''' <summary>
    ''' Shared by ListView2 to ListView4 so item labels can be read in full as a tooltip. The
    ''' tooltip is deactivated and reassigned only when the item under the mouse changes. Empty
    ''' space yields Nothing, which leaves the tooltip off.
    ''' </summary>
    Private Sub ListView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseMove, ListView3.MouseMove, ListView4.MouseMove
        If ToolTip1 IsNot Nothing Then
            Dim listView As ListView = DirectCast(sender, ListView)
            Dim item As ListViewItem = listView.GetItemAt(e.X, e.Y)

            If item IsNot lastListViewItem Then
                If ToolTip1.Active Then
                    ToolTip1.Active = False
                End If

                If item IsNot Nothing Then
                    ' SubItems(0) of a ListViewItem is its own text, so the tooltip shows the full
                    ' label.
                    Dim tooltipText As String = item.SubItems(0).Text
                    ToolTip1.SetToolTip(listView, tooltipText)
                    ToolTip1.Active = True
                End If
                lastListViewItem = item
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the full name as a tooltip when it is not empty; ToolTip2 is shared with TextBox2, so
    ''' toggling Active here affects both boxes.
    ''' </summary>
    Private Sub TextBox1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.MouseHover
        If TextBox1.Text.Length > 0 Then
            ToolTip2.SetToolTip(TextBox1, TextBox1.Text)
            ToolTip2.Active = True
        Else
            ToolTip2.Active = False
        End If
    End Sub
    Private Sub TextBox2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.MouseHover
        If TextBox2.Text.Length > 0 Then
            ToolTip2.SetToolTip(TextBox2, TextBox2.Text)
            ToolTip2.Active = True
        Else
            ToolTip2.Active = False
        End If
    End Sub

    ''' <summary>
    ''' The expression comes from CalcItemRatio2_1 and the name from calcCtl.scrpara4. An empty
    ''' result leaves both boxes unchanged. This button is hidden when the edited name matches a
    ''' category-3 item.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Str1 As String

        Str1 = appclass.calcCtl.CalcItemRatio2_1()
        If Str1.Length <> 0 Then
            Me.TextBox1.Text = appclass.calcCtl.scrpara4
            Me.TextBox2.Text = Str1
        End If

    End Sub

    ''' <summary>
    ''' Same as Button1_Click_1 but uses CalcItemRatio1_1.
    ''' </summary>
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Str1 As String

        Str1 = appclass.calcCtl.CalcItemRatio1_1()
        If Str1.Length <> 0 Then
            Me.TextBox1.Text = appclass.calcCtl.scrpara4
            Me.TextBox2.Text = Str1
        End If

    End Sub

    Private Sub AfterCalcManualDialog_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' A width of -2 auto-sizes a ListView column to its header, and the last column stretches
        ' to fill the remaining width; it is reapplied on each resize so the description column
        ' keeps filling ListView1.
        Me.ListView1.Columns(1).Width = -2
    End Sub
End Class
