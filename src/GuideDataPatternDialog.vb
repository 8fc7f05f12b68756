''' <summary>
''' データパターンガイドのフォームクラス
''' </summary>
Public Class GuideDataPatternDialog
    ''' <summary>
    ''' Add-in object that supplies the opacity and color helpers, the current document's pattern
    ''' list, string lookups and the data pattern command.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Filter chosen by the caller for DocumentLoad: 1 keeps kind codes "0" and "1", 2 keeps "1"
    ''' and "9", and any other value keeps every pattern.
    ''' </summary>
    Private comType As Integer
    ''' <summary>
    ''' When True, CreateData puts the pattern's link expression into commonData; when False, only
    ''' the pattern name.
    ''' </summary>
    Private comValue As Boolean
    ''' <summary>
    ''' Backing field of commonData: DocumentLoad reads it to pre-check the matching pattern, and
    ''' CreateData writes the result into it.
    ''' </summary>
    Private comData As String


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="app">ライブラリクラスのインスタンス</param>
    ''' <param name="type">使用している関数のタイプ</param>
    ''' <param name="value">値取得するかどうか</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal app As AddinDatalizerClass, ByVal type As Integer, ByVal value As Boolean)

        InitializeComponent()

        appclass = app

        ' Stored before Load fires, so DocumentLoad can filter with it.
        comType = type
        comValue = value
    End Sub

    ''' <summary>
    ''' フォームロードイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GuideDataPatternDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初期処理
        Initializectrl()

        '初期表示
        InitializeLoad()

    End Sub

    ''' <summary>
    ''' OKボタンクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        ' CreateData runs before Close so the caller can read commonData after the dialog returns;
        ' Cancel skips it, so commonData keeps its earlier value.
        CreateData()
        Close()
    End Sub

    ''' <summary>
    ''' Cancelボタンクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' リストアイテムチェックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        ' Makes the checkboxes act as a single choice. ItemCheck fires before the state changes,
        ' so CheckedItems still holds the old item. If A is checked and B is then checked, A is
        ' unchecked first. That nested event has NewValue 0 and is ignored.
        If ListView1.MultiSelect = False Then
            If e.NewValue <> 0 Then '選択されたとき
                If ListView1.CheckedItems.Count > 0 Then '1個より多く選択されていたとき
                    ListView1.CheckedItems.Item(0).Checked = False
                End If
            End If

        End If
    End Sub
#Region "フォームの初期処理"
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Initializectrl()
        With appclass
            .frmUtility.FormOpacity(Me)             '透明化
            .frmColorSetting.ColorSetting(Me)       'カラー
        End With
        ' ListView1_ItemCheck reads this flag to decide whether to force a single check.
        ListView1.MultiSelect = False   '複数選択を禁止する
    End Sub


    ''' <summary>
    ''' 初期表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeLoad()

        'データパターン名で種別を絞って表示

        'ドキュメントのデータをロード
        DocumentLoad()
    End Sub


    ''' <summary>
    ''' ドキュメントのタグロード処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DocumentLoad()

        Dim stArray() As String
        Dim tagArray() As String
        With ListView1
            .Items.Clear()  '初期化
            ' An empty result leaves the list cleared and returns before BeginUpdate, so EndUpdate
            ' is never left without a match.
            Dim datapattern As String = appclass.cNowDoc.GetDataPatternList()
            If datapattern.Length < 1 Then
                Exit Sub
            End If
            .BeginUpdate()
            Dim sdArray() As String
            ' Records are separated by "*@/-*-*" and blank ones are skipped. Each record then
            ' splits on "*@/-*" plus a tab. Its first part holds name, suffix and kind code
            ' separated by "*@/-*", and its second part holds the detail fields.
            sdArray = Split(datapattern, "*@/-*-*")
            Dim li As ListViewItem

            For i As Integer = 0 To UBound(sdArray)
                If sdArray(i).Length < 1 Then
                    Continue For
                End If
                stArray = Split(sdArray(i), "*@/-*" & vbTab)
                'データ部分
                tagArray = Split(stArray(0), "*@/-*")
                Select Case comType
                    Case 1 'リスト設定:値と表示のみ(文字列か数値)
                        ' Every record must have at least three fields in its first part, because
                        ' tagArray(2) is read here and below.
                        If tagArray(2).Equals("0") = False And tagArray(2).Equals("1") = False Then
                            Continue For
                        End If
                    Case 2 'リスト設定:日付名・列名挿入のみ
                        If tagArray(2).Equals("1") = False And tagArray(2).Equals("9") = False Then
                            Continue For
                        End If

                    Case Else
                        '全てのとき

                End Select

                Dim tempstr1 As String = String.Empty
                Dim tempstr2 As String = String.Empty

                ' The label is the name alone, or the name with the suffix in brackets, e.g. "A"
                ' and "x" give "A(x)".
                If tagArray(1).Length < 1 Then
                    tempstr1 = tagArray(0)
                Else
                    tempstr1 = tagArray(0) & "(" & tagArray(1) & ")"
                End If

                li = New ListViewItem(tempstr1)
                ' Codes "0" and "8" use image 0 and codes "1" and "9" use image 1. Any other code
                ' keeps the default image and an empty description column.
                Select Case tagArray(2)
                    Case "0"
                        li.ImageIndex = 0
                        tempstr2 = appclass.cSub.GetDrsumString("COMMON_118")
                    Case "1"
                        li.ImageIndex = 1
                        tempstr2 = appclass.cSub.GetDrsumString("COMMON_119")
                    Case "8"
                        li.ImageIndex = 0
                        tempstr2 = appclass.cSub.GetDrsumString("COMMON_120")
                    Case "9"
                        li.ImageIndex = 1
                        tempstr2 = appclass.cSub.GetDrsumString("COMMON_120")
                End Select

                li.SubItems.Add(tempstr2)
                ' The whole split record is kept so CreateData can read both its parts again.
                li.Tag = stArray
                .Items.Add(li)
            Next

            'ここまでくれば追加完了

            '選択データの初期表示
            If commonData.Length > 0 Then
                ' Checks only the first item whose name equals commonData; this goes through
                ' ListView1_ItemCheck like a user click.
                Dim d() As String
                For Each item As ListViewItem In ListView1.Items
                    d = Split(item.Tag(0), "*@/-*")
                    If d(0).Equals(commonData) Then
                        item.Checked = True
                        Exit For
                    End If
                Next
            End If

            .EndUpdate()
        End With

    End Sub

#End Region

    ''' <summary>
    ''' Builds commonData from the single checked item, or empties it when nothing is checked.
    ''' </summary>
    Private Sub CreateData()
        Dim stArray() As String = Nothing
        Dim tagArray() As String
        Dim tData As String
        Dim t As String() = New String(1) {}
        'チェックボックスに応じて内容を取得する
        If ListView1.CheckedItems.Count < 1 Then
            commonData = String.Empty
            Exit Sub
        End If

        For Each li As ListViewItem In ListView1.CheckedItems
            t = CType(li.Tag, String())
            Exit For
        Next

        ' The first part of the record is split again to get the name and kind code.
        stArray = Split(t(0), "*@/-*")

        'データ名
        tData = stArray(0)
        Dim dtype As String = stArray(2)

        If comValue Then 'リンク表現を取得
            ' For kinds "8" and "9" the details come from RsDataPattern as lines. The last element
            ' is dropped, e.g. "a", newline, "b", newline splits to "a", "b", "" and keeps "a",
            ' "b".
            If dtype.Equals("8") Or dtype.Equals("9") Then
                'RSの抽出データパターンの場合の詳細取得関数
                Dim api As New DatalizerApi(appclass, appclass.cNowDoc)
                Dim getData As String = api.RsDataPattern(1, tData, 0, 0)

                tagArray = Split(getData, Environment.NewLine)
                ReDim Preserve tagArray(CType(tagArray.Length - 2, Integer))
            Else
                'データパターンの場合の詳細取得関数
                Dim tempArray() As String = Split(t(1), "*@/-*")
                ' Kind "0" uses the stored detail fields as they are. Any other kind passes fields
                ' 0–7 and 10 to GetDataLink, so the detail part needs at least eleven fields.
                If dtype.Equals("0") Then
                    tagArray = tempArray
                Else
                    Dim dpu As New DataPatternUtility(appclass)
                    tagArray = dpu.GetDataLink(tempArray(0), tempArray(1), tempArray(2), tempArray(3), tempArray(4), tempArray(5), tempArray(6), tempArray(7), "", tempArray(10))
                End If
            End If
            ' The parts are joined with the same "*@/-*" separator used in the document data.
            commonData = String.Join("*@/-*", tagArray)

        Else
            commonData = tData
        End If

    End Sub

#Region "自作プロパティ"

    ''' <summary>
    ''' 返却値用名前プロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property commonData() As String
        Get
            ' Assigning to the property name sets the value the getter returns.
            commonData = comData
        End Get
        Set(ByVal value As String)
            comData = value
        End Set
    End Property
#End Region

    Private Sub ListView1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu opens at the cursor, converted into the list's client coordinates.
            Dim p As Point = ListView1.PointToClient(Windows.Forms.Cursor.Position)
            Me.ContextMenuStrip1.Show(Me.ListView1, p)
        End If

    End Sub

    Private Sub ToolStripMenuItem_Datapattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_Datapattern.Click
        With appclass
            .cmdutil.DataPattern()  'リスト登録＆データパターン定義クリックイベント
        End With
        ' Reloads the list so that patterns changed through the definition command appear.
        ' Items.Clear drops any unsaved check, and the pre-check from commonData is applied again.
        DocumentLoad()
    End Sub
End Class
