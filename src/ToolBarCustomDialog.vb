''' <summary>
''' Lets the user choose which add-in toolbar buttons are shown, using a checkbox ListView backed by
''' the comma-separated string in cClientSettings.Instance.SysToolBarCustom. On load, CreateListview
''' splits that string into dict, keyed by each item's Tag. It adds a checkable row for each button
''' unless an OperationControlGroup check hides it, and ResetListview then sets each checkbox from
''' dict. Button_Effectively runs EffectivelyListview, which copies the checkboxes back into dict,
''' sets Visible on each ExcelCommandBar button and rebuilds the string in the same positional order
''' it was read. dict is the state all three methods share, so CreateListview must run before the
''' other two.
''' </summary>
Public Class ToolBarCustomDialog

    ''' <summary>
    ''' Supplies the helpers (frmUtility, frmColorSetting, cSub) and the ExcelCommandBar buttons. It
    ''' is set in the constructor and used by every other method.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Maps each button key, which is the ListViewItem Tag such as "login", to its text value. It
    ''' also holds keys of buttons that have no row, so EffectivelyListview can look up every key
    ''' without a KeyNotFoundException.
    ''' </summary>
    Private dict As New Dictionary(Of String, String)

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        appclass = app
        ' appclass must be assigned before this call, because the opacity helper is reached
        ' through it.
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    ' フォームの初期化を InitializeComponent() 呼び出しの後に追加します。

    Private Sub ToolBarCustomDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'ユーザフォームの配色設定
        appclass.frmColorSetting.ColorSetting(Me)
        ' ResetListview sets checkboxes from the rows and dict entries that CreateListview builds,
        ' so this order is required.
        CreateListview()
        ResetListview()
    End Sub

    Private Sub Button_Effectively_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Effectively.Click
        ' Applies and stores the current checkbox states; the dialog stays open afterwards.
        EffectivelyListview()
    End Sub

    Private Sub Button_Reset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Reset.Click
        ' Reverts the checkboxes to dict, that is, to the values loaded at open or last applied
        ' through Button_Effectively, dropping unapplied changes.
        ResetListview()
    End Sub

    Private Sub Button_Close_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Close.Click
        ' Closing does not call EffectivelyListview, so checkbox changes made since the last apply
        ' are discarded.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Position i of the saved string always belongs to the same button. List order differs from
    ''' position order: multilayout at 23 follows layout, and multirun at 24 follows run2. Position
    ''' 18 is never read. A button whose OperationControlGroup check is True gets only a dict entry,
    ''' not a row.
    ''' </summary>
    Private Sub CreateListview()
        Dim lvi As ListViewItem

        ListView1.BeginUpdate()
        ListView1.Items.Clear()

        ' The string needs at least 25 comma-separated fields, since positions up to 24 are
        ' indexed; a shorter string throws IndexOutOfRangeException at the first missing position.
        Dim strList() As String = Split(cClientSettings.Instance.SysToolBarCustom, ",")

        'ユーザーログインのカスタマイズボタンを表示するかしないか
        lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_003"))
        lvi.ImageIndex = 0
        lvi.Tag = "login"
        ListView1.Items.Add(lvi)
        ' Assigning by key adds or overwrites, so each Tag string is also the dict key and must
        ' match the literal keys EffectivelyListview reads.
        dict(lvi.Tag.ToString()) = strList(0)

        '新規レイアウトのカスタマイズボタンを添付するかを決定するかしないか
        If appclass.cSub.OperationControlGroup(1) = True Then
            ' The hidden button still gets its saved value in dict, so EffectivelyListview applies
            ' and writes back that stored value instead of failing on a missing key.
            dict("layout") = strList(1)
        Else
            lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_004"))
            lvi.ImageIndex = 1
            lvi.Tag = "layout"
            ListView1.Items.Add(lvi)
            dict(lvi.Tag.ToString()) = strList(1)
        End If

        '新規複数レイアウトのカスタマイズボタンを添付するかを決定するかしないか
        If appclass.cSub.OperationControlGroup(1) = True Then
            ' Reads position 23, not 2: storage order is fixed by the order EffectivelyListview
            ' writes, while rows appear in display order.
            dict("multilayout") = strList(23)
        Else
            lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_030"))
            lvi.ImageIndex = 21
            lvi.Tag = "multilayout"
            ListView1.Items.Add(lvi)
            dict(lvi.Tag.ToString()) = strList(23)
        End If

        '編集対象ファイルを開くのカスタマイズボタンを表示するかしないか
        lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_005"))
        lvi.ImageIndex = 2
        lvi.Tag = "fileopen"
        ListView1.Items.Add(lvi)
        dict(lvi.Tag.ToString()) = strList(2)

        '編集対象ファイルを開き実行するのカスタマイズボタンを表示するかしないか
        lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_006"))
        lvi.ImageIndex = 3
        lvi.Tag = "fileopenrun"
        ListView1.Items.Add(lvi)
        dict(lvi.Tag.ToString()) = strList(3)

        'データパターン名を付けて保存を行うかを決定するかしないか
        If appclass.cSub.OperationControlGroup(1) = True Then
            dict("filesave") = strList(4)
        Else
            lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_007"))
            lvi.ImageIndex = 4
            lvi.Tag = "filesave"
            ListView1.Items.Add(lvi)
            dict(lvi.Tag.ToString()) = strList(4)
        End If

        'Excelブックに名前をつけて保存のカスタマイズボタンを表示するかしないか
        If appclass.cSub.OperationControlGroup(1) = True Then
            dict("filebooksave") = strList(5)
        Else
            lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_008"))
            lvi.ImageIndex = 5
            lvi.Tag = "filebooksave"
            ListView1.Items.Add(lvi)
            dict(lvi.Tag.ToString()) = strList(5)
        End If

        '開いているファイル一覧のカスタマイズボタンを表示するかしないか
        lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_009"))
        ' No ImageIndex is set, so this row keeps the default of -1 and shows no icon.
        lvi.Tag = "filecombo"
        ListView1.Items.Add(lvi)
        dict(lvi.Tag.ToString()) = strList(6)

        '集計実行アイコンのカスタマイズボタンを表示するかしないか
        lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_010"))
        lvi.ImageIndex = 6
        lvi.Tag = "run"
        ListView1.Items.Add(lvi)
        dict(lvi.Tag.ToString()) = strList(7)

        '通計実行アイコンのカスタマイズボタンを表示するかしないか
        lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_011"))
        lvi.ImageIndex = 7
        lvi.Tag = "run2"
        ListView1.Items.Add(lvi)
        dict(lvi.Tag.ToString()) = strList(8)

        '複数集計実行アイコンのカスタマイズボタンを表示するかしないか
        lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_031"))
        lvi.ImageIndex = 22
        lvi.Tag = "multirun"
        ListView1.Items.Add(lvi)
        dict(lvi.Tag.ToString()) = strList(24)

        '全てのファイルを閉じる
        lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_012"))
        lvi.ImageIndex = 8
        lvi.Tag = "fileclose"
        ListView1.Items.Add(lvi)
        dict(lvi.Tag.ToString()) = strList(9)

        '実行状況確認のカスタマイズボタンを表示するかしないか
        lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_013"))
        lvi.ImageIndex = 9
        lvi.Tag = "runinfo"
        ListView1.Items.Add(lvi)
        dict(lvi.Tag.ToString()) = strList(10)

        'シートをクリアするのカスタマイズボタンを表示するかしないか
        lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_014"))
        lvi.ImageIndex = 10
        lvi.Tag = "sheetclear"
        ListView1.Items.Add(lvi)
        dict(lvi.Tag.ToString()) = strList(11)

        '実行モードを変更するのカスタマイズボタンを表示するかしないか
        lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_015"))
        lvi.ImageIndex = 11
        lvi.Tag = "mode"
        ListView1.Items.Add(lvi)
        dict(lvi.Tag.ToString()) = strList(12)

        'プロパティのカスタマイズボタンを表示するかしないか
        If appclass.cSub.OperationControlGroup(1) = True Then
            dict("property") = strList(13)
        Else
            lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_018"))
            lvi.ImageIndex = 12
            lvi.Tag = "property"
            ListView1.Items.Add(lvi)
            dict(lvi.Tag.ToString()) = strList(13)
        End If

        '項目一覧のカスタマイズボタンを表示するかしないか
        If appclass.cSub.OperationControlGroup(1) = True Then
            dict("itemlist") = strList(14)
        Else
            lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_019"))
            lvi.ImageIndex = 13
            lvi.Tag = "itemlist"
            ListView1.Items.Add(lvi)
            dict(lvi.Tag.ToString()) = strList(14)
        End If

        '数式入力候補検索のカスタマイズボタンを表示するかしないか
        If appclass.cSub.OperationControlGroup(1) = True Or _
        appclass.cSub.OperationControlGroup(6) = True Then
            dict("condition") = strList(15)
        Else
            lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_020"))
            lvi.ImageIndex = 14
            lvi.Tag = "condition"
            ListView1.Items.Add(lvi)
            dict(lvi.Tag.ToString()) = strList(15)
        End If

        '自由入力項目設定のカスタマイズボタンを表示するかしないか
        If appclass.cSub.OperationControlGroup(1) = True Or _
        appclass.cSub.OperationControlGroup(4) = True Then
            dict("expansionitem") = strList(16)
        Else
            lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_029"))
            lvi.ImageIndex = 15
            lvi.Tag = "expansionitem"
            ListView1.Items.Add(lvi)
            dict(lvi.Tag.ToString()) = strList(16)
        End If


        'フィルタ設定のカスタマイズボタンを表示するかしないか
        If appclass.cSub.OperationControlGroup(1) = True Or _
        appclass.cSub.OperationControlGroup(7) = True Then
            dict("filter") = strList(17)
        Else
            lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_022"))
            lvi.ImageIndex = 16
            lvi.Tag = "filter"
            ListView1.Items.Add(lvi)
            dict(lvi.Tag.ToString()) = strList(17)
        End If

        '集計項目ソート順指定シートを追加するをかしないか
        If appclass.cSub.OperationControlGroup(1) = True Then
            ' Position 18 is skipped; EffectivelyListview writes a constant "1" there.
            dict("sorttotal") = strList(19)
        Else

            lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_025"))
            lvi.ImageIndex = 17
            lvi.Tag = "sorttotal"
            ListView1.Items.Add(lvi)
            dict(lvi.Tag.ToString()) = strList(19)

        End If

        'ドリルダウンパターン設定のカスタマイズボタンの表示をするかしないか
        If appclass.cSub.OperationControlGroup(1) = True Or _
        appclass.cSub.OperationControlGroup(8) = True Then
            dict("drillpattern") = strList(20)
        Else
            lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_026"))
            lvi.ImageIndex = 18
            lvi.Tag = "drillpattern"
            ListView1.Items.Add(lvi)
            dict(lvi.Tag.ToString()) = strList(20)
        End If

        'データパターン管理のカスタマイズボタンの表示をするかしないか
        If appclass.cSub.OperationControlGroup(1) = True Or _
        appclass.cSub.OperationControlGroup(8) = True Then
            dict("datamanagement") = strList(21)
        Else
            lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_027"))
            lvi.ImageIndex = 19
            lvi.Tag = "datamanagement"
            ListView1.Items.Add(lvi)
            dict(lvi.Tag.ToString()) = strList(21)
        End If

        'システムのカスタマイズボタンの表示をするかしないか
        lvi = New ListViewItem(appclass.cSub.GetDrsumString("ToolBar_028"))
        lvi.ImageIndex = 20
        lvi.Tag = "system"
        ListView1.Items.Add(lvi)
        dict(lvi.Tag.ToString()) = strList(22)

        ' Pairs with BeginUpdate, so the list redraws once after all rows are added instead of
        ' after each one.
        ListView1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Visits only rows in the list; dict keys for hidden buttons are left untouched.
    ''' </summary>
    Private Sub ResetListview()
        Dim lvi As ListViewItem
        For Each lvi In ListView1.Items
            ' Only an exact "1" checks the box; any other stored text, such as "0" or a blank
            ' field, leaves it unchecked.
            If dict(lvi.Tag.ToString()).Equals("1") Then
                lvi.Checked = True
            Else
                lvi.Checked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Buttons without a row keep the dict value loaded from the string. The rebuilt string follows
    ''' the positions CreateListview reads, which are not the list order.
    ''' </summary>
    Private Sub EffectivelyListview()
        Dim buff As String = ""
        Dim lvi As ListViewItem

        ' Only listed rows overwrite dict, and always with "1" or "0".
        For Each lvi In ListView1.Items
            If lvi.Checked = True Then
                dict(lvi.Tag.ToString()) = "1"
            Else
                dict(lvi.Tag.ToString()) = "0"
            End If
        Next

        '値の保存
        If dict.Item("login").Equals("0") Then
            ' The first field has no leading comma; each later field is appended with one, so
            ' commas fall only between fields.
            appclass.ExcelCommandBar.TBLogin().Visible = False
            buff = "0"
        Else
            appclass.ExcelCommandBar.TBLogin().Visible = True
            buff = "1"
        End If

        ' Any value other than "0" counts as visible. A hidden button whose stored field is blank
        ' is therefore shown and saved as "1".
        If dict.Item("layout").Equals("0") Then
            appclass.ExcelCommandBar.TBLayout().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBLayout().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("fileopen").Equals("0") Then
            appclass.ExcelCommandBar.TBFileOpen().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBFileOpen().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("fileopenrun").Equals("0") Then
            appclass.ExcelCommandBar.TBFileOpenrun().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBFileOpenrun().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("filesave").Equals("0") Then
            appclass.ExcelCommandBar.TBFileSave().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBFileSave().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("filebooksave").Equals("0") Then
            appclass.ExcelCommandBar.TBBookSave().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBBookSave().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("filecombo").Equals("0") Then
            appclass.ExcelCommandBar.TBFileNameCombo().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBFileNameCombo().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("run").Equals("0") Then
            appclass.ExcelCommandBar.TBTotal().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBTotal().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("run2").Equals("0") Then
            appclass.ExcelCommandBar.TBSumTotal().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBSumTotal().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("fileclose").Equals("0") Then
            appclass.ExcelCommandBar.TBFileClose().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBFileClose().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("runinfo").Equals("0") Then
            appclass.ExcelCommandBar.TBExeInfo().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBExeInfo().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("sheetclear").Equals("0") Then
            appclass.ExcelCommandBar.TBSheetClear().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBSheetClear().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("mode").Equals("0") Then
            appclass.ExcelCommandBar.TBExcelMode().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBExcelMode().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("property").Equals("0") Then
            appclass.ExcelCommandBar.TBProperty().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBProperty().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("itemlist").Equals("0") Then
            appclass.ExcelCommandBar.TBItemList().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBItemList().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("condition").Equals("0") Then
            appclass.ExcelCommandBar.TBConditionFormula().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBConditionFormula().Visible = True
            buff = buff & ",1"
        End If


        ' Appended as raw dict text, not normalised to "0" or "1", so a value loaded for a hidden
        ' row is written back exactly as read, at position 16.
        buff = buff & "," & dict.Item("expansionitem")

        If dict.Item("filter").Equals("0") Then
            appclass.ExcelCommandBar.TBFilter().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBFilter().Visible = True
            buff = buff & ",1"
        End If

        ' Position 18 always gets "1". CreateListview never reads it, but the field keeps
        ' sorttotal at 19 and the later buttons at the positions they are read from.
        buff = buff & ",1"

        If dict.Item("sorttotal").Equals("0") Then
            appclass.ExcelCommandBar.TBTotalSort().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBTotalSort().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("drillpattern").Equals("0") Then
            appclass.ExcelCommandBar.TBDrillPattern().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBDrillPattern().Visible = True
            buff = buff & ",1"
        End If

        ' ExcelCommandBar has no accessor for the data management button, so, as for the expansion
        ' items, only the choice is saved.
        buff = buff & "," & dict.Item("datamanagement")

        If dict.Item("system").Equals("0") Then
            appclass.ExcelCommandBar.TBSystem().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBSystem().Visible = True
            buff = buff & ",1"
        End If

        ' multilayout and multirun come last to match positions 23 and 24 in CreateListview, not
        ' their place in the list.
        If dict.Item("multilayout").Equals("0") Then
            appclass.ExcelCommandBar.TBMultiLayout().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBMultiLayout().Visible = True
            buff = buff & ",1"
        End If

        If dict.Item("multirun").Equals("0") Then
            appclass.ExcelCommandBar.TBMultiRun().Visible = False
            buff = buff & ",0"
        Else
            appclass.ExcelCommandBar.TBMultiRun().Visible = True
            buff = buff & ",1"
        End If

        ' The tail is padded with six zeros. With every toggle and constant field, the string has
        ' 31 fields, for example "1,1,…,0", which is more than the 25 that CreateListview reads.
        buff = buff & ",0,0,0,0,0,0"

        ' CreateListview reads this property when the dialog loads, so the next time it opens it
        ' shows these values.
        cClientSettings.Instance.SysToolBarCustom = buff
    End Sub

End Class
