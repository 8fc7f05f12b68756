''' <summary>
''' A dialog form that lets the user enter a condition value for each row or column item, pick a
''' summary item and a sort order, and packs all of this into the CommonData string. The constructor
''' stores the app object, type and id, which must be set before Load fires. The caller may set
''' CommonData first; Load then builds the grid and combos from cNowDoc and calls Reconstruction to
''' restore the saved values. The Guide cell fills ListView1 through DatalizerApi, a double click
''' copies a value into the grid, and Apply rebuilds comData in the same format.
''' </summary>
Public Class FilterTargetSetting
    ''' <summary>
    ''' プロパティ
    ''' </summary>
    ''' <remarks></remarks>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Type 0 hides the sort controls, and Application then writes FSELECT as the sort type; type 1
    ''' writes the chosen sort.
    ''' </summary>
    Private comType As Integer
    ''' <summary>
    ''' An id of 1 reads item list 2 and uses the COMMON_147 label; any other value reads list 1 and
    ''' uses COMMON_146.
    ''' </summary>
    Private comId As Integer
    ''' <summary>
    ''' Holds the serialized condition string. Reconstruction reads it on load and Application
    ''' overwrites it.
    ''' </summary>
    Private comData As String


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="app">Datalzierクラス</param>
    ''' <param name="type">0:条件を未設定にする　1:条件を設定する</param>
    ''' <param name="id">1:行 2:列</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal app As AddinDatalizerClass, ByVal type As Integer, ByVal id As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()


        ' These fields must be set before Load, because InitializeCtrl and CreateItemList branch
        ' on them.
        Me.appclass = app
        Me.comType = type
        Me.comId = id

    End Sub


    ''' <summary>
    ''' ユーザーフォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FilterTargetSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters: the grid rows and combo items must exist before Reconstruction can match
        ' saved values to row Tags and combo indexes.
        InitializeCtrl()
        InitializeLoad()
    End Sub

    ''' <summary>
    ''' 適用ボタン クリック時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button_Appli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Appli.Click
        ' Application always returns True, so Apply always closes the form after storing comData.
        If Application() = True Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' ガイドボタンið ガイド一覧表示式作成
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Dim gridView As DataGridView = DirectCast(sender, DataGridView)

        ' Only the column named "Guide" in InitializeCtrl reacts, and header clicks (RowIndex -1)
        ' are ignored.
        If Not (gridView.Columns(e.ColumnIndex).Name = "Guide" AndAlso _
        e.RowIndex >= 0) Then
            Return
        End If

        ' The row Tag holds the item id from GetJigenId. A missing or empty Tag loads no value
        ' list.
        If Not (gridView.Rows(e.RowIndex).Tag Is Nothing) Then
            If gridView.Rows(e.RowIndex).Tag.ToString.Length > 0 Then
                CreateDetailsList(Integer.Parse(gridView.Rows(e.RowIndex).Tag))
            End If

        End If

    End Sub


    ''' <summary>
    ''' 選択したガイド一覧の項目をデータグルビューに設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        If ListView1.SelectedItems.Count < 1 Then
            Return
        End If

        Dim targetGuide As String = String.Empty

        ' Each list item's Tag holds the same text as its caption, set in CreateDetailsList.
        targetGuide = ListView1.SelectedItems.Item(0).Tag

        ' Writes into column 1 of the first selected row. Nothing happens if no row is selected or
        ' the text is empty.
        If DataGridView1.SelectedRows.Count > 0 AndAlso targetGuide.Length > 0 Then
            DataGridView1.SelectedRows.Item(0).Cells(1).Value = targetGuide
        End If

    End Sub

    ''' <summary>
    ''' 初期化 コントロール
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeCtrl()

        ' Type 0 hides the sort label, line and combo, so the sort combo stays at index 0.
        If Me.comType = 0 Then
            '7.5 解除処理の見出し及び項目一覧を変更 start
            Me.Label_Sort.Visible = False
            Me.Panel_Sort_Line.Visible = False
            Me.ComboBox_Sort.Visible = False
            Me.Text = appclass.cSub.GetDrsumString("COMMON_144")

        Else
            Me.Text = appclass.cSub.GetDrsumString("COMMON_145")
        End If

        If Me.comId = 1 Then
            Me.Label1.Text = "     " & appclass.cSub.GetDrsumString("COMMON_147")
            Label1.Image = My.Resources.send_retsu
        Else
            Me.Label1.Text = "     " & appclass.cSub.GetDrsumString("COMMON_146")
            Label1.Image = My.Resources.send_gyo
        End If

        '項目一覧作成
        CreateItemList()

        '集計項目作成
        CreateSummaryItem()

        'ソート
        CreateSort()

        'テキスト
        DataGridView1.Columns(2).Name = "Guide"
        ' Column 2 must carry the name "Guide", because DataGridView1_CellContentClick checks for
        ' that name.
        DataGridView1.Columns(2).HeaderText = appclass.cSub.GetDrsumString("COMMON_110")

    End Sub

    ''' <summary>
    ''' 初期化 ロード
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeLoad()
        Reconstruction()
    End Sub

    ''' <summary>
    ''' 再構成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Reconstruction()
        Dim BigsIdSerchTarget As String
        Dim ret As String()
        Dim retLine As String()
        Dim BigsIdSerchTargetInputLineStr As String = String.Empty
        Dim SummaryItemInputLineStr As String = String.Empty
        Dim SerchTargetInputData As String()
        Dim SummaryItemInputData As String()

        ' An empty string means nothing was saved, so the defaults set in InitializeCtrl stay.
        If CommonData.Length < 1 Then
            Exit Sub
        End If

        ret = Split(CommonData, "*@:/-*")

        BigsIdSerchTargetInputLineStr = ret(0)
        SummaryItemInputLineStr = ret(1)

        If BigsIdSerchTargetInputLineStr.Length > 0 Then
            retLine = Split(BigsIdSerchTargetInputLineStr, "*@-*/-*")
            For i As Integer = 0 To UBound(retLine)

                ' Blank entries, such as those between doubled separators, are skipped.
                If retLine(i).Length >= 1 Then
                    SerchTargetInputData = Split(retLine(i), "*-/@*")

                    For Each row As DataGridViewRow In DataGridView1.Rows
                        BigsIdSerchTarget = row.Tag

                        ' The id is compared as a string with the row Tag. Only the first matching
                        ' row gets the value, and then the scan stops.
                        If BigsIdSerchTarget.Equals(SerchTargetInputData(0)) Then
                            row.Cells(1).Value = SerchTargetInputData(1)
                            Exit For
                        End If
                    Next row
                End If
            Next
        End If

        If SummaryItemInputLineStr.Length > 0 Then

            retLine = Split(SummaryItemInputLineStr, "*@-*/-*")


            For i As Integer = 0 To UBound(retLine)

                If retLine(i).Length >= 1 Then
                    SummaryItemInputData = Split(retLine(i), "*-/@*")
                    If "sortTarget.sumIndex".Equals(SummaryItemInputData(0)) Then
                        ' The saved index is used only when it is within range. For example, a
                        ' saved 5 with 3 items, or a saved -1, falls back to index 0 if the combo
                        ' has any items.
                        If Integer.Parse(SummaryItemInputData(1)) >= 0 AndAlso ComboBox_SummaryItem.Items.Count > Integer.Parse(SummaryItemInputData(1)) Then
                            ComboBox_SummaryItem.SelectedIndex = Integer.Parse(SummaryItemInputData(1))
                        ElseIf ComboBox_SummaryItem.Items.Count > 0 Then
                            ComboBox_SummaryItem.SelectedIndex = 0
                        End If

                    ElseIf "sortTarget.type".Equals(SummaryItemInputData(0)) Then
                        ' Maps the sort text back to the item order set by CreateSort. FSELECT,
                        ' written for type 0, and any other text fall to index 0.
                        Select Case SummaryItemInputData(1)
                            Case ""
                                ComboBox_Sort.SelectedIndex = 0
                            Case "ASC"
                                ComboBox_Sort.SelectedIndex = 1
                            Case "DESC"
                                ComboBox_Sort.SelectedIndex = 2
                            Case Else
                                ComboBox_Sort.SelectedIndex = 0
                        End Select

                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' 項目一覧データ グリッド作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateItemList()
        Dim itemId As Integer

        If comId = 1 Then
            itemId = 2
        Else
            itemId = 1
        End If


        ' The rows are cleared first, so each Rows(num) refers to the row just added in the same
        ' pass.
        DataGridView1.Rows.Clear()

        For num As Integer = 0 To appclass.cNowDoc.GetJigenSuu(itemId) - 1
            DataGridView1.Rows.Add()
            DataGridView1.Rows(num).Cells(0).Value = appclass.cNowDoc.GetJigen(itemId, num)
            DataGridView1.Rows(num).Tag = appclass.cNowDoc.GetJigenId(itemId, num)
        Next
        ' Clears the current cell so that no cell starts out selected.
        DataGridView1.CurrentCell = Nothing

    End Sub

    ''' <summary>
    ''' 集計項目 コンボ作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateSummaryItem()
        ' With no type-3 items, the combo is left as designed, and Application then writes
        ' whatever SelectedIndex it holds.
        If appclass.cNowDoc.GetJigenSuu(3) < 1 Then
            Exit Sub
        End If

        ComboBox_SummaryItem.Items.Clear()
        For num As Integer = 0 To appclass.cNowDoc.GetJigenSuu(3) - 1
            ComboBox_SummaryItem.Items.Add(appclass.cNowDoc.GetJigen(3, num))
        Next
        ComboBox_SummaryItem.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' ソート コンボボックス作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateSort()
        ' The order of these three items sets the index mapping that Application and
        ' Reconstruction use: 0 gives an empty sort text, 1 gives ASC and 2 gives DESC.
        ComboBox_Sort.Items.Clear()
        ComboBox_Sort.Items.Add(appclass.cSub.GetDrsumString("COMMON_117"))
        ComboBox_Sort.Items.Add(appclass.cSub.GetDrsumString("COMMON_035"))
        ComboBox_Sort.Items.Add(appclass.cSub.GetDrsumString("COMMON_036"))
        ComboBox_Sort.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' データ一覧作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateDetailsList(ByVal cId As Integer)
        Dim appApi As DatalizerApi = Nothing
        Dim searchId As String
        Dim rsLike As String
        Dim retApi As Integer
        Dim retBigen As Integer

        Try
            retBigen = 0
            rsLike = String.Empty
            searchId = String.Empty
            ' The request parameters are stored on cNowDoc, which is then passed to DatalizerApi,
            ' so they must be set before RsColumnData runs.
            appclass.cNowDoc.SetJDataBigenLow(retBigen)
            appclass.cNowDoc.SetJDataJigenId(cId)
            appclass.cNowDoc.SetJDataSearchId(searchId)
            appclass.cNowDoc.SetJDataRSLike(rsLike)

            appApi = New DatalizerApi(appclass, appclass.cNowDoc)
            retApi = appApi.RsColumnData()

            ' A return of "P0040" leaves the list untouched. Otherwise the list is refreshed only
            ' when RsColumnData returns 0.
            If appApi.RsApiReturn.Equals("P0040") Then
                Exit Sub
            Else
                If retApi = 0 Then

                    Dim itm As ListViewItem


                    ' BeginUpdate and EndUpdate suppress redrawing while the list is refilled.
                    ListView1.BeginUpdate()

                    ListView1.Items.Clear()

                    For num As Integer = 0 To appclass.cNowDoc.GetJDataSuu() - 1
                        itm = New ListViewItem(appclass.cNowDoc.GetJDataList(num))
                        itm.Tag = appclass.cNowDoc.GetJDataList(num)
                        ListView1.Items.Add(itm)
                    Next

                    ' A width of -1 sizes the column to its longest item.
                    ListView_Column_Value.Width = -1

                    ListView1.EndUpdate()

                End If
            End If

        Catch ex As Exception
            ' Any error is swallowed, and the list keeps its previous contents.
            Return
        Finally
            appApi = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' OKボタンクリック
    ''' 選択した範囲の処理
    ''' 「絞込み入力」ボックスに条件を設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Application() As Boolean
        Dim targetId As Integer
        Dim targetName As String
        Dim ret As Boolean
        Dim BigsIdSerchTargetInputStrLine As String = String.Empty
        Dim SummaryItemInputStrLine As String
        Dim SummaryItemSortInputStrLine As String

        For Each row As DataGridViewRow In DataGridView1.Rows

            ' Tag is converted to Integer implicitly. An empty cell value concatenates as empty
            ' text, giving an entry such as "9*-/@*".
            targetId = row.Tag
            targetName = row.Cells(1).Value

            If BigsIdSerchTargetInputStrLine.Length > 0 Then
                BigsIdSerchTargetInputStrLine = BigsIdSerchTargetInputStrLine & "*@-*/-*"
            End If
            BigsIdSerchTargetInputStrLine = BigsIdSerchTargetInputStrLine & targetId & "*-/@*" & targetName
        Next

        ' SelectedIndex is -1 when nothing is selected, and Reconstruction maps that back to index
        ' 0.
        SummaryItemInputStrLine = "sortTarget.sumIndex*-/@*" & ComboBox_SummaryItem.SelectedIndex

        ' Only type 1 records the chosen sort order. Every other type writes FSELECT, whatever the
        ' sort combo shows.
        If Me.comType = 1 Then
            SummaryItemSortInputStrLine = "sortTarget.type*-/@*"
            Select Case ComboBox_Sort.SelectedIndex
                Case 0
                    SummaryItemSortInputStrLine = SummaryItemSortInputStrLine & ""

                Case 1
                    SummaryItemSortInputStrLine = SummaryItemSortInputStrLine & "ASC"

                Case 2
                    SummaryItemSortInputStrLine = SummaryItemSortInputStrLine & "DESC"

            End Select
        Else
            SummaryItemSortInputStrLine = "sortTarget.type*-/@*FSELECT"

        End If

        Dim TotalSummaryItemInputData As String = SummaryItemInputStrLine & "*@-*/-*" & SummaryItemSortInputStrLine

        ' The result has the same two-section layout that Reconstruction parses, so it can be
        ' passed back through CommonData when the form next opens.
        comData = BigsIdSerchTargetInputStrLine & "*@:/-*" & TotalSummaryItemInputData

        ret = True
        Return ret

    End Function

    ''' <summary>
    ''' コモンデータ プロパティ
    ''' </summary>
    ''' <value>設定した内容</value>
    ''' <returns>設定する内容</returns>
    ''' <remarks></remarks>
    Public Property CommonData() As String
        Get
            ' The caller sets this before showing the form to restore values, and reads it after
            ' Apply to get the new conditions.
            Return comData
        End Get
        Set(ByVal Value As String)
            comData = Value
        End Set
    End Property

End Class
