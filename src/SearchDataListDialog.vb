''' <summary>
''' A dialog that lists the values of one axis of the current document and copies a chosen value
''' into a text box owned by the caller. The caller sets CommonTAG, CommonType and the target text
''' boxes before the form loads. On load, and on each re-display, ListViewReLoad stores the start
''' position, the axis id from comTAG(2), a filter condition and the re-search text into
''' appclass.cNowDoc, runs cApi.RsColumnData, and fills ListView1 from GetJDataList. When comTAG(3)
''' is "9" or "10" the list uses check boxes and picks are joined with commas; otherwise the single
''' selected item is used. SetConditionType writes the pick into the start or end box, and with
''' comtype 0 it also closes the dialog.
''' </summary>
Public Class SearchDataListDialog

    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Built in the constructor over appclass.cNowDoc and disposed in FormClosed.
    ''' </summary>
    Private cApi As DatalizerApi

    ''' <summary>
    ''' Must be set before Load, because Load reads it. Index 2 is the axis id, read with CInt.
    ''' Index 3 "9" or "10" selects check box mode. Index 4 holds comma-separated values that are
    ''' re-checked after the first load.
    ''' </summary>
    Private comTAG() As String
    ''' <summary>
    ''' 0 means one button and ContextStrip1, and the dialog closes after a pick; any other value
    ''' shows both the start and end buttons and uses ContextStrip2.
    ''' </summary>
    Private comtype As Integer
    ''' <summary>
    ''' Caller-owned targets written by SetConditionType; the one for the chosen type must be set.
    ''' </summary>
    Private comtext_Start As TextBox
    Private comtext_End As TextBox
    ''' <summary>
    ''' True only until the first ListViewReLoad, which skips the start-position range check.
    ''' </summary>
    Private boolInit As Boolean = True
    ''' <summary>
    ''' True while InitializeCtrl runs, so that setting the sort radio button there does not trigger
    ''' a reload.
    ''' </summary>
    Private initializeFlg As Boolean
    ''' <summary>
    ''' Holds the last non-empty selection; reloading the list does not reset it.
    ''' </summary>
    Private comlvi As ListViewItem

    Public Sub New(ByVal app As AddinDatalizerClass)

        InitializeComponent()
        appclass = app
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        appclass.frmUtility.FormOpacity(Me)
    End Sub

#Region "イベント"
    ''' <summary>
    ''' InitializeCtrl must run first, because the reload reads the filter controls and the sort
    ''' order that it sets up.
    ''' </summary>
    Private Sub SearchDataListDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call InitializeCtrl()                       'フォーム初期化
        Call InitializeLoad()                       'フォームロード時
    End Sub
    Private Sub SearchDataListDialog_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        cApi.Dispose()
    End Sub
    Private Sub fConditionDataList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the single column as wide as the list minus 22 pixels.
        ListView1.Columns(0).Width = ListView1.Width - 22
    End Sub

    '再表示
    Private Sub Button1_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Find.Click
        Call ListViewReLoad()
    End Sub


    Private Sub Button_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Start.Click
        Call SetConditionType(0)
    End Sub
    Private Sub Button_End_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_End.Click
        Call SetConditionType(1)
    End Sub
    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub ToolStripButton_AllCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_AllCheck.Click
        Call ListViewItemAllSelect()
    End Sub
    Private Sub ToolStripButton_unAllCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_unAllCheck.Click
        Call ListViewItemAllRelease()
    End Sub
    Private Sub ToolStripButton_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Search.Click
        Call SearcchSettingShow()
    End Sub
    Private Sub ContextStrip1_Set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip1_Set.Click
        Call SetConditionType(0)
    End Sub
    Private Sub ContextStrip2_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip2_Start.Click
        Call SetConditionType(0)
    End Sub
    Private Sub ContextStrip2_End_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip2_End.Click
        Call SetConditionType(1)
    End Sub

    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        If e.Control = True And e.KeyCode = Keys.A Then
            ListViewItemAllSelect()
            Exit Sub
        End If
        If e.Control = True And e.KeyCode = Keys.R Then
            ListViewItemAllRelease()
            Exit Sub
        End If
        If e.Control = True And e.KeyCode = Keys.I Then
            ListViewItemAllReversal()
            Exit Sub
        End If
    End Sub
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Call ContextMenuShow()                  '一覧上でコンテキストメニュー表示 
    End Sub
    Private Sub ListView1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        If e.Button = MouseButtons.Right Then
            ContextMenuShow()                  '一覧上でコンテキストメニュー表示 
        End If
    End Sub
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If
        comlvi = ListView1.SelectedItems(0)
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            ' The sort order is stored in the document (0 when RadioButton1 is checked), and the
            ' next query uses it.
            appclass.cNowDoc.SetJDataSort(0)
        Else
            appclass.cNowDoc.SetJDataSort(1)
        End If
        If initializeFlg = False Then
            Call ListViewReLoad()
        End If
    End Sub
    Private Sub ComboBox_Shibori_Item_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Shibori_Item.SelectedIndexChanged
        ' Index 0 is the blank entry meaning no filter item; clearing the operator makes
        ' ListViewReLoad build no filter.
        If ComboBox_Shibori_Item.SelectedIndex = 0 Then
            ComboBox_Shibori_Ope.SelectedIndex = -1         '項目未選択なら演算子クリア
            TextBox_Shibori_String.Text = String.Empty      '項目未選択なら文字クリア
            TextBox_Shibori_String2.Text = String.Empty     '項目未選択なら文字クリア
        End If
    End Sub
    Private Sub ComboBox_Shibori_Ope_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Shibori_Ope.SelectedIndexChanged
        ' Indexes 6 and 7 become opNo 7 and 8 in ListViewReLoad, the only operators that read the
        ' second text box.
        If ComboBox_Shibori_Ope.SelectedIndex = 6 Or ComboBox_Shibori_Ope.SelectedIndex = 7 Then
            'あいまい一致・範囲一致なら文字入力選択
            TextBox_Shibori_String2.Visible = True
        Else
            TextBox_Shibori_String2.Visible = False
        End If
    End Sub

#End Region

#Region "初期フォーム"
    '初期フォーム
    Private Sub InitializeCtrl()

        initializeFlg = True

        'フォーム色設定
        Call appclass.frmColorSetting.ColorSetting(Me)
        ' With comtype 0 the start button is relabelled, and it becomes the only pick button.
        If comtype = 0 Then
            Button_Start.Text = appclass.cSub.GetDrsumString("SearchButton_001")
            Button_End.Visible = False
        End If

        ' Toggles the filter row, so its starting visibility is the opposite of the designer
        ' height.
        Call SearcchSettingShow()

        '再検索欄コントロール
        TextBox_Find.ContextMenu = New System.Windows.Forms.ContextMenu
        NumericUpDown1.ContextMenu = New System.Windows.Forms.ContextMenu

        '昇順・降順
        If appclass.cNowDoc.GetJDataSort() = 0 Then
            RadioButton1.Checked = True
        Else
            RadioButton2.Checked = True
        End If

        Dim kata As String
        ' Re-search text is enabled only when the axis type maps to image index 0, the string
        ' case.
        kata = appclass.cNowDoc.GetJigenKata2(CInt(comTAG(2)))
        If appclass.frmUtility.GetTypeImageIndex(kata) = 0 Then
            '文字列の場合
            TextBox_Find.Enabled = True
        Else
            TextBox_Find.Enabled = False
        End If


        '絞込み設定
        TextBox_Shibori_String2.Visible = False
        ComboBox_Shibori_Item.Items.Clear()
        ' Because of this blank first entry, combo index i refers to GetJigen(0, i - 1);
        ' ListViewReLoad applies the same offset.
        ComboBox_Shibori_Item.Items.Add(String.Empty)

        Dim i As Integer
        For i = 0 To appclass.cNowDoc.GetJigenSuu(0) - 1
            ComboBox_Shibori_Item.Items.Add(appclass.cNowDoc.GetJigen(0, i))
        Next
        ComboBox_Shibori_Item.SelectedIndex = 0

        Dim cnt As Integer
        ' String axes get 18 operators and all others get 10. The keys come from Format(i, "0#");
        ' for example, i = 7 gives "Condition_007".
        Select Case kata                            '1:VARCHAR 2:CHAR 3:DATE 4:NUMERIC 5:INT 6:FLOAT 
            Case "VARCHAR", "CHAR" : cnt = 18
            Case Else : cnt = 10
        End Select

        ComboBox_Shibori_Ope.Items.Clear()
        For i = 1 To cnt
            ComboBox_Shibori_Ope.Items.Add(appclass.cSub.GetDrsumString("Condition_0" & Format(i, "0#")))
        Next
        ' No operator is selected, so the first load is unfiltered.
        ComboBox_Shibori_Ope.SelectedIndex = -1

        TextBox_Shibori_String.Text = ""
        TextBox_Shibori_String2.Text = ""

        initializeFlg = False

    End Sub

    Private Sub InitializeLoad()
        ' Returns True only when the dialog was closed on P0040. The early exit on an out-of-range
        ' start and a caught exception both return the default False.
        Dim errFlg As Boolean = ListViewReLoad()
        If errFlg = False Then
            ListView1.HeaderStyle = ColumnHeaderStyle.None
            ListView1.Columns(0).Width = ListView1.Width - 22

            ' In check box mode, re-checks the caller's earlier picks from comTAG(4).
            If comTAG(3).Equals("9") Or comTAG(3).Equals("10") Then
                If comTAG(4).Length > 0 Then
                    Call SelectItemRestoration(comTAG(4))
                End If
            End If
        End If
    End Sub

    Private Sub SetConditionType(ByVal type As Integer)

        Dim selectText As String = String.Empty

        ' Joins checked texts in list order; for example, checked "A" and "C" give "A,C", the
        ' format SelectItemRestoration splits.
        If comTAG(3).Equals("9") Or comTAG(3).Equals("10") Then
            For Each lvi As ListViewItem In ListView1.CheckedItems()
                If selectText.Length > 0 Then
                    selectText &= ","
                End If
                selectText &= lvi.Text
            Next
        Else
            If comlvi Is Nothing Then
                selectText = String.Empty
            Else
                selectText = comlvi.Text
            End If
        End If

        ' An empty pick leaves the target box unchanged, but a comtype 0 dialog still closes.
        If selectText.Length > 0 Then
            If type = 0 Then
                comtext_Start.Text = selectText
            Else
                comtext_End.Text = selectText
            End If
        End If
        If comtype = 0 Then
            Me.Close()
        End If
    End Sub


    '再表示
    Private Function ListViewReLoad() As Boolean
        Dim k As Integer
        Dim bigen As Integer
        Dim jsuu As Integer
        Dim JsuuStr As String
        Dim lvi As ListViewItem

        Dim sSearchId As String = ""

        '検索設定
        If ComboBox_Shibori_Ope.SelectedIndex <> -1 And ComboBox_Shibori_Item.SelectedIndex > 0 Then

            ' opNo is 1-based, so the first operator entry is 1.
            Dim opNo As Integer = ComboBox_Shibori_Ope.SelectedIndex + 1
            Dim KeyStr As String
            Dim KeyStr2 As String

            ' For operators 7 and 8 the boxes swap roles: the second text box becomes KeyStr.
            If opNo = 7 Or opNo = 8 Then
                KeyStr = TextBox_Shibori_String2.Text
                KeyStr2 = TextBox_Shibori_String.Text
            Else
                KeyStr = TextBox_Shibori_String.Text
                KeyStr2 = TextBox_Shibori_String2.Text
            End If

            Dim Scode As Integer


            ' Subtracts 1 to skip the blank first combo entry.
            Scode = appclass.cNowDoc.GetJigenId(0, ComboBox_Shibori_Item.SelectedIndex - 1)
            ' OR指定に対応
            sSearchId = appclass.cSub.SearchWhereLinkMake(3, CStr(Scode), opNo, KeyStr, KeyStr2)

        End If

        '表示件数
        bigen = CInt(NumericUpDown1.Text)
        ' After the first load, a start position beyond the previous total shows a message and
        ' leaves the list as it was. For example, a total of 500 and a start of 600 are refused.
        ' The first call has no earlier total, so it skips the check.
        If boolInit = False Then
            If bigen > appclass.cNowDoc.GetJDataTotalSuu Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_183"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Function
            End If
        Else
            boolInit = False
        End If


        ListView1.Items.Clear()

        ' The list's mode and the check-all buttons follow comTAG(3) on every reload.
        If comTAG(3).Equals("9") Or comTAG(3).Equals("10") Then
            ListView1.CheckBoxes = True
            ListView1.MultiSelect = True
            ToolStripButton_AllCheck.Enabled = True
            ToolStripButton_unAllCheck.Enabled = True
        Else
            ListView1.CheckBoxes = False
            ListView1.MultiSelect = False
            ToolStripButton_AllCheck.Enabled = False
            ToolStripButton_unAllCheck.Enabled = False
        End If

        '件数指定
        appclass.cNowDoc.SetJDataBigenLow(bigen)
        '軸設定
        appclass.cNowDoc.SetJDataJigenId(CInt(comTAG(2)))
        '絞込み条件作成
        appclass.cNowDoc.SetJDataSearchId(sSearchId)
        '再検索条件

        appclass.cNowDoc.SetJDataRSLike(TextBox_Find.Text)

        Try
            ' Runs the query with the settings just stored in cNowDoc; 0 means rows can be read
            ' with GetJDataList.
            Dim ret As Integer = cApi.RsColumnData
            ' On this return code the dialog closes, and True tells InitializeLoad to skip the
            ' layout steps.
            If cApi.RsApiReturn.Equals("P0040") Then
                Me.Close()
                Return True
            End If

            If ret = 0 Then
                jsuu = appclass.cNowDoc.GetJDataSuu()
                For k = 0 To jsuu - 1
                    lvi = New ListViewItem(appclass.cNowDoc.GetJDataList(k))
                    ListView1.Items.Add(lvi)
                Next
            End If

            ' The total is formatted with thousands separators, so 12345 becomes "12,345". The
            ' title shows the loaded count, then the total in parentheses.
            JsuuStr = Format(appclass.cNowDoc.GetJDataTotalSuu(), "#,##0")

            Me.Text = appclass.cSub.GetDrsumString("FORM_006") & " [" & appclass.cNowDoc.GetJigen2(CInt(comTAG(2))) & "] " & Format(appclass.cNowDoc.GetJDataSuu(), "#,##0") & " (" & JsuuStr & ")"
            Return False
        Catch ex As Exception
        End Try
    End Function

    Private Sub ListViewItemAllSelect()
        For Each lvi As ListViewItem In ListView1.Items
            lvi.Checked = True
        Next
    End Sub
    Private Sub ListViewItemAllRelease()
        For Each lvi As ListViewItem In ListView1.Items
            lvi.Checked = False
        Next
    End Sub
    Private Sub ListViewItemAllReversal()
        For Each lvi As ListViewItem In ListView1.Items
            If lvi.Checked Then
                lvi.Checked = False
            Else
                lvi.Checked = True
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each value is compared with every item, and all exact text matches are checked; values with
    ''' no matching item are ignored.
    ''' </summary>
    Private Sub SelectItemRestoration(ByVal sdata As String)
        Dim WorkArr() As String
        WorkArr = Split(sdata, ",")
        Dim i As Integer
        For i = 0 To WorkArr.Length - 1
            For Each lvi As ListViewItem In ListView1.Items
                If WorkArr(i).Equals(lvi.Text) Then
                    lvi.Checked = True
                End If
            Next
        Next

    End Sub



    Private Sub SearcchSettingShow()
        ' Switches the filter row between 0 and 105 points.
        If Me.TableLayoutPanel1.RowStyles(1).Height = 0 Then
            Me.TableLayoutPanel1.RowStyles(1).Height = 105.0F
        Else
            Me.TableLayoutPanel1.RowStyles(1).Height = 0.0F
        End If
        ' Re-fits the column after the layout change.
        ListView1.Columns(0).Width = ListView1.Width - 22
    End Sub
    Private Sub ContextMenuShow()
        ' Converts the cursor position to list coordinates, so the menu opens at the pointer for
        ' both a double-click and a right-click.
        Dim posClient As Point = ListView1.PointToClient(System.Windows.Forms.Cursor.Position)
        If comtype = 0 Then
            ContextStrip1.Show(ListView1, posClient)
        Else
            ContextStrip2.Show(ListView1, posClient)
        End If
    End Sub
    '数値のみ(IntegerOnly)
    Private Sub NumericUpDown1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.Leave
        Dim sNew As New System.Text.StringBuilder(Text.Length)
        For Each c As Char In NumericUpDown1.Text
            If Char.IsDigit(c) Then
                sNew.Append(c)
            End If
        Next c
        ' Only digits are kept. More than six digits become "9999999"; for example, "12a34567"
        ' keeps 1234567 and becomes 9999999. "1,000" becomes "1000", and no digits at all gives
        ' "1".
        If sNew.Length > 6 Then
            NumericUpDown1.Text = "9999999"
        Else
            If sNew.Length < 1 Then
                NumericUpDown1.Text = "1"
            Else
                NumericUpDown1.Text = sNew.ToString
            End If
        End If
    End Sub


#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Read in Load, so it must be assigned before the form is shown.
    ''' </summary>
    Public Property CommonTAG() As String()
        Set(ByVal value As String())
            comTAG = value
        End Set
        Get
            Return comTAG
        End Get
    End Property
    Public Property CommonType() As Integer
        Set(ByVal value As Integer)
            comtype = value
        End Set
        Get
            Return comtype
        End Get
    End Property
    Public Property CommonTextBox_Start() As TextBox
        Set(ByVal value As TextBox)
            comtext_Start = value
        End Set
        Get
            Return comtext_Start
        End Get
    End Property
    Public Property CommonTextBox_End() As TextBox
        Set(ByVal value As TextBox)
            comtext_End = value
        End Set
        Get
            Return comtext_End
        End Get
    End Property

#End Region

End Class
