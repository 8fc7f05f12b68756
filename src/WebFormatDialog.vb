''' <summary>
''' Lets the user set a column's display format, either by entering a custom format or by leaving it
''' unset. The caller fills ID, ColumnId, ColumnType, Format and DefaultFormat before showing the
''' dialog. On load, the guide format list is fetched if it is empty, the radio buttons and text box
''' are filled from Format, and the category combo box is built. Choosing a category fills the list
''' view of suggested formats, and picking a row copies its format into the text box. OK writes the
''' result back to Format and closes; Cancel closes and leaves Format as the caller set it. Category
''' and guide entries are single strings split on the "*@/-*" delimiter.
''' </summary>
Public Class WebFormatDialog

    '*************************************
    ' Property
    '*************************************
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Backing fields for the properties at the end of the class. Of these, only cmFormat is ever
    ''' written by the dialog itself.
    ''' </summary>
    Private cmId As String = ""        ' ＩＤ
    Private cmCId As String = ""       ' 列番号
    Private cmType As String = ""      ' Guideデータの一覧
    Private cmFormat As String = ""     ' 表示形式
    Private cmDefFormat As String = ""  ' 初期の表示形式

    ''' <summary>
    ''' The add-in object kept here supplies the cSub lists and cNowDoc that every other method
    ''' reads.
    ''' </summary>
    Public Sub New(ByVal app As Datalizer.AddinDatalizerClass)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        appclass = app
    End Sub

    Private Sub WebFormatDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '****************************************
        ' 初期設定
        '****************************************
        InitializeCtrl()
        ' InitializeCtrl must run first so the guide format list is filled before InitializeLoad
        ' selects a category. That selection makes CreateFormatListView read the list.
        InitializeLoad()
    End Sub

    '*********************************************
    ' ボタンイベント
    '*********************************************
    '-------------------------------
    ' 初期表示形式
    '-------------------------------
    Private Sub ToolStripButton_Defalt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Defalt.Click
        '初期フォーマットを設定
        TextBox_Input.Text = GetDefaltformat()
    End Sub

    '-------------------------------
    ' クリア
    '-------------------------------
    Private Sub ToolStripButton_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Clear.Click
        ' Only the text box is emptied. If Input mode is checked when OK is pressed, an empty
        ' string is saved as Format.
        TextBox_Input.Clear()
    End Sub

    '*********************************************
    ' 更新
    '*********************************************
    Private Sub Button_Apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        '変更した内容を保存する
        SetWebFormat()
        ' Format is saved before closing so the caller can read the new value once the dialog
        ' returns.
        Close()
    End Sub

    '*********************************************
    ' キャンセル
    '*********************************************
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Close()
    End Sub

    '*********************************************
    ' チェック型
    '*********************************************
    '-------------------------------
    ' Input
    '-------------------------------
    Private Sub RadioButton_Input_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_Input.CheckedChanged
        ' Only the radio button that becomes checked does any work; the unchecking event of the
        ' other button is ignored. HideSelection False keeps the chosen guide row highlighted when
        ' the list loses focus.
        If RadioButton_Input.Checked = True Then
            TextBox_Input.Enabled = True
            ToolStripButton_Defalt.Enabled = True
            ToolStripButton_Clear.Enabled = True
            ComboBox_Category.Enabled = True
            ListView_Guide.Enabled = True
            ListView_Guide.HideSelection = False
        End If
    End Sub
    '-------------------------------
    ' Init
    '-------------------------------
    Private Sub RadioButton_Init_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_Init.CheckedChanged
        ' The text box keeps its contents while disabled, but SetWebFormat ignores them in this
        ' mode and stores an empty string.
        If RadioButton_Init.Checked = True Then
            TextBox_Input.Enabled = False
            ToolStripButton_Defalt.Enabled = False
            ToolStripButton_Clear.Enabled = False
            ComboBox_Category.Enabled = False
            ListView_Guide.Enabled = False
            ListView_Guide.HideSelection = True
        End If
    End Sub

    '*********************************************
    ' ComboBox 変更イベント
    '*********************************************
    '-------------------------------
    ' 分類
    '-------------------------------
    Private Sub ComboBox_Category_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Category.SelectedIndexChanged
        ' The combo box shows category names. GetCategoryKey maps the name back to its ID, and
        ' CreateFormatListView matches that ID against the first field of each guide entry.
        CreateFormatListView(GetCategoryKey(ComboBox_Category.SelectedItem.ToString))
    End Sub

    '*********************************************
    ' ListView 選択イベント
    '*********************************************
    '-------------------------------
    ' 推奨形式
    '-------------------------------
    Private Sub ListView_Guide_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView_Guide.SelectedIndexChanged
        ' Selection also changes when a row is deselected, hence the count check. Sub-item 1 holds
        ' the format field of the guide entry.
        If ListView_Guide.SelectedItems.Count > 0 Then
            TextBox_Input.Text = ListView_Guide.SelectedItems(0).SubItems(1).Text
        End If
    End Sub

    '*************************************
    ' 初期設定
    '*************************************
    Private Sub InitializeCtrl()

        '*****************************
        ' リストが空の場合リストデータを取得
        '*****************************
        If appclass.cSub.GuideFormatList.Count < 1 Then
            ' The fetch happens only while the list is empty. The API object is disposed in
            ' Finally even if the fetch throws; the exception then reaches the Load handler, and
            ' InitializeLoad is skipped.
            Dim objApi As New DatalizerApi(appclass, appclass.cNowDoc)
            Try
                objApi.RsGetGuideDataAllList(1)
            Finally
                objApi.Dispose()
            End Try
        End If

    End Sub

    '*************************************
    ' 表示時の初期設定
    '*************************************
    Private Sub InitializeLoad()
        ' Any exception is swallowed here, so the dialog can be left partly filled.
        Try
            '表示形式設定ボタン
            If Format.Length > 0 Then
                ' A Format equal to the delimiter string acts as a marker: the default format is
                ' shown instead, still in Input mode. An empty Format selects Init mode.
                If "*@/-*".Equals(Format) = True Then
                    TextBox_Input.Text = GetDefaltformat()
                Else
                    TextBox_Input.Text = Format
                End If
                RadioButton_Input.Checked = True
            Else
                RadioButton_Init.Checked = True
            End If

            'Guideデータの種類のコンボボックス
            CreateCategoryComboBox()
            If ComboBox_Category.Items.Count > 0 Then
                ' Changing SelectedIndex from -1 to 0 raises SelectedIndexChanged, which fills the
                ' list view for the first category.
                ComboBox_Category.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try
    End Sub

    '*************************************
    ' Guideデータの種類のコンボボックス
    '*************************************
    Private Sub CreateCategoryComboBox()
        Try
            Dim args() As String
            ComboBox_Category.Items.Clear()
            For n As Integer = 0 To appclass.cSub.GuideDataCategoryIdList.Count - 1
                ' Each category entry has the form "id*@/-*name". For example, "A*@/-*Dates" adds
                ' "Dates". Entries without a name part are skipped.
                args = Split(CStr(appclass.cSub.GuideDataCategoryIdList.Item(n)), "*@/-*")
                If args.Length > 1 Then
                    ComboBox_Category.Items.Add(args(1))
                End If
            Next
        Catch ex As Exception
            ' On error the combo box is emptied rather than left half built.
            ComboBox_Category.Items.Clear()
        End Try
    End Sub

    '*************************************
    ' 表示形式
    '*************************************
    Private Sub CreateFormatListView(ByVal key As String)
        Try
            Dim args() As String
            Dim objListViewItem As ListViewItem
            ListView_Guide.Items.Clear()

            For n As Integer = 0 To appclass.cSub.GuideFormatList.Count - 1
                ' Guide entries have the form "categoryId*@/-*label*@/-*format". Entries with
                ' fewer than three fields are skipped, and any extra fields are ignored.
                args = Split(CStr(appclass.cSub.GuideFormatList.Item(n)), "*@/-*")
                If args.Length >= 3 Then
                    If key.Equals(args(0)) = True Then
                        objListViewItem = New ListViewItem(args(1))
                        objListViewItem.SubItems.Add(args(2))
                        ' The Tag keeps the entry's category ID.
                        objListViewItem.Tag = args(0)
                        objListViewItem.ToolTipText = args(1) & Environment.NewLine & args(2)
                        ListView_Guide.Items.Add(objListViewItem)
                    End If
                End If
            Next

            ' Row shading is applied after all rows are added, so the alternation follows the
            ' final order.
            SetListViewItemBackColor()
        Catch ex As Exception
            ' On error the list is cleared so that no partial results remain.
            ListView_Guide.Items.Clear()
        End Try
    End Sub

    '*************************************
    ' Guideデータの種類からIDを取得
    '*************************************
    Private Function GetCategoryKey(ByVal key As String) As String
        Dim args() As String
        ' Returns the ID of the first entry whose name matches, so duplicate names resolve to the
        ' earlier entry. An unknown name yields an empty string.
        GetCategoryKey = ""
        For n As Integer = 0 To appclass.cSub.GuideDataCategoryIdList.Count - 1
            args = Split(CStr(appclass.cSub.GuideDataCategoryIdList.Item(n)), "*@/-*")
            If args.Length > 1 AndAlso key.Equals(args(1)) = True Then
                GetCategoryKey = args(0)
                Exit For
            End If
        Next
    End Function

    '*************************************
    ' Web形式 保存
    '*************************************
    Private Sub SetWebFormat()
        ' Init mode stores an empty string, and on the next opening InitializeLoad selects Init
        ' mode again.
        If RadioButton_Input.Checked = True Then
            Format = TextBox_Input.Text
        Else
            Format = ""
        End If
    End Sub

    '***********************************************************************
    ' 初期の表示形式を取得
    ' (初期表示形式＝初期表示形式（未設定）＝Guideデータのデフォルトデータ)
    '***********************************************************************
    Private Function GetDefaltformat() As String
        GetDefaltformat = ""
        ' Only when ID is "1" is the default looked up in the guide data by the column's item
        ' kind. Otherwise the caller-supplied DefaultFormat is returned.
        If "1".Equals(ID) = True Then
            ' 変換データの場合、GUIDEデータのデフォルト値を取得
            Select Case appclass.cSub.IsItemListId(Integer.Parse(ColumnId))
                ' Kinds 1 and 3 to 6 have no default. Kind 2 reads guide list 10 and any other
                ' kind reads list 9, both keyed by ColumnType.
                Case 1
                    GetDefaltformat = ""
                Case 2
                    GetDefaltformat = appclass.cSub.GetGuideListData(10, ColumnType)
                Case 3
                    GetDefaltformat = ""
                Case 4
                    GetDefaltformat = ""
                Case 5
                    GetDefaltformat = ""
                Case 6
                    GetDefaltformat = ""

                Case Else
                    GetDefaltformat = appclass.cSub.GetGuideListData(9, ColumnType)
            End Select
        Else
            ' 変換データ以外の場合
            GetDefaltformat = DefaultFormat
        End If
    End Function

    '*************************************
    ' 背景色
    '*************************************
    Private Sub SetListViewItemBackColor()
        ' flag starts False, so rows alternate GhostWhite, Lavender, GhostWhite, and so on from
        ' the first row.
        Dim flag As Boolean
        For Each lvi As ListViewItem In ListView_Guide.Items
            If flag = True Then
                lvi.BackColor = Color.Lavender
                flag = False
            Else
                lvi.BackColor = Color.GhostWhite
                flag = True
            End If
        Next
    End Sub

    '*************************************
    ' Properties
    '*************************************
    '-------------------------------
    ' ID
    '-------------------------------
    Public Property ID() As String
        Get
            Return cmId
        End Get
        Set(ByVal vNewValue As String)
            cmId = vNewValue
        End Set
    End Property
    '-------------------------------
    ' Id
    '-------------------------------
    Public Property ColumnId() As String
        Get
            Return cmCId
        End Get
        Set(ByVal vNewValue As String)
            cmCId = vNewValue
        End Set
    End Property
    '-------------------------------
    ' Type
    '-------------------------------
    Public Property ColumnType() As String
        Get
            Return cmType
        End Get
        Set(ByVal vNewValue As String)
            cmType = vNewValue
        End Set
    End Property
    '-------------------------------
    ' Format
    '-------------------------------
    Public Property Format() As String
        Get
            ' Read by InitializeLoad when the dialog opens and replaced by SetWebFormat on OK. The
            ' caller reads the result here after the dialog closes.
            Return cmFormat
        End Get
        Set(ByVal vNewValue As String)
            cmFormat = vNewValue
        End Set
    End Property
    '-------------------------------
    ' DefaultFormat
    '-------------------------------
    Public Property DefaultFormat() As String
        Get
            ' Used only when ID is not "1". It is also what the default button puts in the text
            ' box in that case.
            Return cmDefFormat
        End Get
        Set(ByVal vNewValue As String)
            cmDefFormat = vNewValue
        End Set
    End Property
End Class
