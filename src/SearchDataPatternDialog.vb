''' <summary>
''' Presents saved data patterns in a list view, grouped into data lists and data links, and lets
''' the user apply one to text boxes supplied by the caller, or add, edit, preview and delete
''' patterns. The caller sets CommonType and the two text box properties before showing the form,
''' and SetConditionType later writes into those boxes. The list view's selection, right-click and
''' double-click handlers keep the chosen item in comlvi, which the context menu and the OK and
''' start commands read. Each item's Tag holds fields joined by "*@/-*", with a header part and a
''' data part separated by "*@/-*" plus a tab. Data list values are fetched by ID through the
''' DatalizerApi built in the constructor and released on close, while data link values come from
''' the Tag, sometimes passed through DataPatternUtility.GetDataLink.
''' </summary>
Public Class SearchDataPatternDialog

    Dim appclass As AddinDatalizerClass          'アプリケーションクラス
    Dim cApi As DatalizerApi                     'API
    Dim dataUtility As DataPatternUtility        'データパターンユーザーコントロール
    ''' <summary>
    ''' Chooses how SetConditionType fills the text boxes: 2 copies only the first header field, 1
    ''' puts the first two values into Start and End, and any other value joins every value with
    ''' commas into Start.
    ''' </summary>
    Dim comtype As Integer                       '参照タイプ
    ''' <summary>
    ''' Belongs to the caller and is written by SetConditionType, so it must be assigned before an
    ''' item is applied.
    ''' </summary>
    Dim comtext_Start As TextBox                 '文字列Start
    Dim comtext_End As TextBox                   '文字列End
    ''' <summary>
    ''' Item last chosen by selection or right-click; an empty selection does not clear it, but a
    ''' right-click on blank space sets it to Nothing.
    ''' </summary>
    Dim comlvi As ListViewItem                   '選択中のListViewItem

    ''' <summary>
    ''' コンストラクター
    ''' </summary>
    ''' <param name="app"></param>
    ''' <remarks></remarks>
    Sub New(ByVal app As AddinDatalizerClass)
        MyBase.New()
        InitializeComponent()
        appclass = app
        ' Bound to the document that is current when the dialog is built, and disposed in
        ' FormClosed.
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        ' Runs after InitializeComponent, so the form's controls exist when opacity and colours
        ' are applied.
        appclass.frmUtility.FormOpacity(Me)                '透過率設定
        appclass.frmColorSetting.ColorSetting(Me)
        dataUtility = New DataPatternUtility(appclass)
    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataPatternListDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeCtrl()
        ' Fills the list view, whose first group holds data lists; later code compares an item's
        ' group with Groups(0) to tell lists from links.
        dataUtility.CreateDataPatternList(ListView_Pattern, False)
    End Sub

    ''' <summary>
    ''' API開放
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SearchDataPatternDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Only the constructor's API instance is released here; the preview path creates and
        ' disposes its own instance.
        cApi.Dispose()
    End Sub

    ''' <summary>
    ''' ボタン「OK」
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        ' Applies the chosen pattern to the caller's boxes before closing; with no item chosen it
        ' just closes.
        SetConditionType()
        Me.Close()
    End Sub

    ''' <summary>
    ''' ボタン「Close」
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 検索開始
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStrip1_Start_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1_Start.Click
        SetConditionType()
    End Sub

    ''' <summary>
    ''' 検索開始
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStrip2_SetData_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        SetConditionType()
    End Sub

    ''' <summary>
    ''' 新規追加(データリスト)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStrip1_Add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1_Add.Click
        DataPatternShow(0, 1)
    End Sub

    ''' <summary>
    ''' 新規追加(データリンク)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStrip1_Add2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip1_Add2.Click
        DataPatternShow(1, 1)
    End Sub

    ''' <summary>
    ''' 参照
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStrip1_Reference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1_Reference.Click
        ' Outside registration the id argument is not used, so 9 is passed and the selected item's
        ' header decides the kind.
        DataPatternShow(9, 0)
    End Sub

    ''' <summary>
    ''' 編集
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStrip1_Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1_Edit.Click
        DataPatternShow(9, 2)
    End Sub

    ''' <summary>
    ''' 削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStrip1_Del_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1_Del.Click
        DataPatternDel()
    End Sub

    ''' <summary>
    ''' データパターンの表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView_Pattern_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_Pattern.DoubleClick
        ' A double-click opens the same context menu instead of acting directly.
        If comlvi IsNot Nothing Then ContextMenuShow()
    End Sub

    ''' <summary>
    ''' コンテクストメニュー表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView_Pattern_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView_Pattern.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cd As Point
            ' The hit test uses the cursor position converted to list coordinates, the same point
            ' where ContextMenuShow places the menu.
            cd = ListView_Pattern.PointToClient(Windows.Forms.Cursor.Position)
            comlvi = ListView_Pattern.GetItemAt(cd.X, cd.Y)
            ' GetItemAt returns Nothing on blank space, which clears comlvi and shows no menu.
            If IsNothing(comlvi) Then Exit Sub
            ContextMenuShow()
        End If
    End Sub

    ''' <summary>
    ''' 選択されているListViewItemの取得
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView_Pattern_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView_Pattern.SelectedIndexChanged
        ' Deselecting everything leaves comlvi on the previous item, so OK can still apply it.
        If ListView_Pattern.SelectedItems.Count < 1 Then Exit Sub
        comlvi = ListView_Pattern.SelectedItems(0)
    End Sub

    ''' <summary>
    ''' コントロールの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeCtrl()
        ' Title is built by joining two resource strings looked up by key.
        Me.Text = appclass.cSub.GetDrsumString("Datalist_002") + appclass.cSub.GetDrsumString("COMMON_023")
    End Sub

    ''' <summary>
    ''' 検索条件の設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetConditionType()
        Dim dtitem() As String
        Dim dtitem2() As String
        Dim dtitem3() As String
        Dim str As String = String.Empty
        If comlvi Is Nothing Then Exit Sub
        ' dLvi(0) is the header and dLvi(1) the data part; header field 0 is the ID passed to
        ' RsDataPattern and header field 2 marks the kind of link.
        Dim dLvi() As String = Split(comlvi.Tag, "*@/-*" & vbTab)
        dtitem = Split(dLvi(0), "*@/-*")
        If comtype = 2 Then
            'コピペプルダウンメニュー表示
            comtext_Start.Text = dtitem(0)
        Else
            If comlvi.Group Is ListView_Pattern.Groups(0) Then
                'データリストの場合
                str = cApi.RsDataPattern(1, dtitem(0), 0, 0)
                dtitem3 = Split(str, vbNewLine)
                ' Drops the empty element after the final newline: "A" & vbNewLine & "B" &
                ' vbNewLine splits into {"A","B",""}, and ReDim to upper bound 1 keeps {"A","B"};
                ' an empty reply splits into {""} and becomes an empty array.
                ReDim Preserve dtitem3(dtitem3.Length - 2)
            Else
                'データリンクの場合
                dtitem2 = Split(dLvi(1), "*@/-*")    'データ内容
                ' "0" means the data part already holds the values; any other value treats it as
                ' arguments for GetDataLink, which needs at least 11 fields (0–7 and 10 are read).
                If dtitem(2).Equals("0") Then
                    '通常のデータリンク
                    dtitem3 = dtitem2
                Else
                    '関数呼び出しの場合
                    dtitem3 = dataUtility.GetDataLink(dtitem2(0), dtitem2(1), dtitem2(2), dtitem2(3), dtitem2(4), dtitem2(5), dtitem2(6), dtitem2(7), "", dtitem2(10))
                End If
            End If
            ' An empty result leaves both text boxes unchanged.
            If dtitem3.Length > 0 Then
                ' With values {"10","20","30"}, type 1 gives Start "10" and End "20", while other
                ' types give Start "10,20,30" and End empty.
                If comtype = 1 Then
                    'データパターンダイアログの場合
                    comtext_Start.Text = dtitem3(0)
                    If dtitem3.Length > 1 Then
                        comtext_End.Text = dtitem3(1)
                    Else
                        comtext_End.Text = String.Empty
                    End If
                Else
                    'データパターン(カンマ区切り)の場合
                    comtext_Start.Text = String.Join(",", dtitem3)
                    comtext_End.Text = String.Empty
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' データパターンの登録
    ''' </summary>
    ''' <param name="id">[0:データリスト 1:データリンク]</param>
    ''' <param name="type">処理[0:参照 1:登録 2:編集]</param>
    ''' <remarks></remarks>
    Private Sub DataPatternShow(ByVal id As Integer, ByVal type As Integer)

        ' Registration opens an empty dialog: id 0 is a data list, any other id a data link.
        If type = 1 Then
            If id = 0 Then
                DataListShow(type, "")
            Else
                DataLinkShow(type, "")
            End If
            Exit Sub
        End If

        If type = 0 Or 2 Then

            'データパターンダイアログの表示
            If ListView_Pattern.SelectedItems.Count < 1 Then Exit Sub
            Dim sitem As ListViewItem = ListView_Pattern.SelectedItems(0)
            Dim dLvi() As String = Split(sitem.Tag, "*@/-*" & vbTab)
            ' For editing, header field 2 picks the dialog: "0" opens the data list dialog and
            ' anything else the data link dialog, each receiving the whole Tag.
            Dim dItem() As String = Split(dLvi(0), "*@/-*")
            If type = 2 Then
                If dItem(2).Equals("0") Then
                    DataListShow(type, sitem.Tag)
                Else
                    DataLinkShow(type, sitem.Tag)
                End If
            Else
                ' Other types show a preview, passing header field 2 as the kind together with
                ' both Tag parts.
                DataPatternPreviewShow(dItem(2), dLvi)
            End If
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' データリスト
    ''' </summary>
    ''' <param name="id">処理[0:参照 1:登録 2:編集 else:Preview]</param>
    ''' <param name="data">内容</param>
    ''' <remarks></remarks>
    Private Sub DataListShow(ByVal id As Integer, ByVal data As String)
        ' Modal, so control returns here only after the data list dialog closes.
        Dim sfrm As DataListDialog = New DataListDialog(appclass, id, data)
        sfrm.ShowDialog()
    End Sub

    ''' <summary>
    ''' データリンク
    ''' </summary>
    ''' <param name="id">処理[0:参照 1:登録 2:編集 else:Preview]</param>
    ''' <param name="data">内容</param>
    ''' <remarks></remarks>
    Private Sub DataLinkShow(ByVal id As Integer, ByVal data As String)
        Dim sfrm As DataLinkDialog = New DataLinkDialog(appclass, id, data)
        sfrm.ShowDialog()
    End Sub

    ''' <summary>
    ''' データパターンPreview
    ''' </summary>
    ''' <param name="type">[0:データリスト else:データリンク]</param>
    ''' <param name="str">選択されたListViewItemの内容</param>
    ''' <remarks></remarks>
    Private Sub DataPatternPreviewShow(ByVal type As String, ByVal str() As String)

        Dim dtitem() As String
        Dim dtitem3() As String
        Dim sID As String
        Dim sdata As String
        dtitem = Split(str(0), "*@/-*")
        sID = dtitem(0)

        ' A Tag with no data part is read back from the API by ID, using a short-lived API
        ' instance that is disposed at once, and trimmed the same way as in SetConditionType.
        If str.Length < 2 Then
            '念のため
            Dim previewApi As DatalizerApi = New DatalizerApi(appclass, appclass.cNowDoc)
            sdata = previewApi.RsDataPattern(1, sID, 0, 0)
            previewApi.Dispose()
            dtitem3 = Split(sdata, vbNewLine)
            ReDim Preserve dtitem3(dtitem3.Length - 2)
        Else
            dtitem = Split(str(1), "*@/-*")              'データ内容
            ' The string kind is converted for this comparison, so "0" uses the data part as the
            ' value list and anything else computes it through GetDataLink.
            If type = 0 Then
                'データリストの場合
                dtitem3 = dtitem
            Else
                'データリンクの場合
                dtitem3 = dataUtility.GetDataLink(dtitem(0), dtitem(1), dtitem(2), dtitem(3), dtitem(4), dtitem(5), dtitem(6), dtitem(7), "", dtitem(10))
            End If
        End If

        ' The preview opens only when there are values, 250 pixels right of and 80 below this
        ' dialog and owned by it.
        If dtitem3.Length > 0 Then
            Dim sfrm As DataPatternPreviewDialog = New DataPatternPreviewDialog(appclass)
            sfrm.comID = sID
            sfrm.comData = dtitem3
            sfrm.Location = New Point(Me.Location.X + 250, Me.Location.Y + 80)
            sfrm.Owner = Me
            sfrm.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' データパターンの削除
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DataPatternDel()
        ' Deletion is handled by DataPatternUtility, which is given the whole list view.
        dataUtility.DataPatternItemDel(ListView_Pattern)
    End Sub

    ''' <summary>
    ''' コンテキストメニュー表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ContextMenuShow()
        Dim cd As Point
        cd = ListView_Pattern.PointToClient(Windows.Forms.Cursor.Position)
        If comlvi IsNot Nothing Then
            ToolStrip1_Start.Enabled = True
            ToolStrip1_Reference.Enabled = True
            ' Data list items can be applied and previewed but not edited or deleted; data link
            ' items allow all four commands.
            If comlvi.Group Is ListView_Pattern.Groups(0) Then
                'データリストの場合
                ToolStrip1_Edit.Enabled = False
                ToolStrip1_Del.Enabled = False
            Else
                'データリンクの場合
                ToolStrip1_Edit.Enabled = True
                ToolStrip1_Del.Enabled = True
            End If
        Else
            ToolStrip1_Start.Enabled = False
            ToolStrip1_Reference.Enabled = False
            ToolStrip1_Edit.Enabled = False
            ToolStrip1_Del.Enabled = False
        End If
        ' Shown at the cursor in list coordinates, after the enabled states above are set.
        ContextMenuStrip1.Show(ListView_Pattern, cd)          'コンテキストメニュー設定
    End Sub

    ''' <summary>
    ''' 参照タイプの取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CommonType As Integer
        Get
            ' Read by SetConditionType each time a pattern is applied, so changing it while the
            ' dialog is open changes how the next pattern is written.
            Return comtype
        End Get
        Set(ByVal setpreview As Integer)
            comtype = setpreview
        End Set
    End Property

    ''' <summary>
    ''' 文字列Start
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CommonTextBox_Start As TextBox
        Get
            Return comtext_Start
        End Get
        Set(ByVal setpreview As TextBox)
            comtext_Start = setpreview
        End Set
    End Property

    ''' <summary>
    ''' 文字列End
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CommonTextBox_End As TextBox
        Get
            Return comtext_End
        End Get
        Set(ByVal setpreview As TextBox)
            comtext_End = setpreview
        End Set
    End Property

End Class
