''' <summary>
''' Shows a Windows Forms input for a condition that points at a field, holding an operator combo
''' box, a position text box and a column ID text box. The constructor stores the add-in object and
''' the column ID, then fills the operator list. The guide button opens GuideFieldListDialog and
''' parses its commonData string into the two text boxes. Callers use RelationalOperator to select
''' an operator by its Tag code. Data packs the column ID behind the "/@*column*-/" prefix, and
''' setting Data unpacks it and fills the position box through cNowDoc.GetJigen2.
''' </summary>
Public Class ConditionInput_ItemAppointment
    Private appclass As AddinDatalizerClass
    Private comType As Integer
    ''' <summary>
    ''' Column ID passed to the field guide dialog when it opens.
    ''' </summary>
    Private columnId As Integer

    '========================================================================================
    ' 機能：コンストラクタ
    '
    ' 戻値：なし
    '
    ' 機能説明：
    '
    ' 備考：
    '========================================================================================
    Public Sub New(ByVal app As AddinDatalizerClass, ByVal type As Integer, ByVal cid As Integer)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.appclass = app
        Me.comType = type
        Me.columnId = cid

        ' Runs after appclass is set, because filling the combo box goes through
        ' appclass.comboutil.
        CreateComboBoxOperator()

    End Sub

    Private Sub Button_Guide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Guide.Click

        '項目ガイドダイアログを表示
        Me.GuideDialogShow()

    End Sub


    '========================================================================================
    ' 機能：コンボボックス生成
    '
    ' 戻値：なし
    '       
    '
    ' 機能説明：比較演算子
    '
    ' 備考：
    '========================================================================================
    Private Sub CreateComboBoxOperator()

        Me.appclass.comboutil.CreateRelationalOperator(Me.ComboBox_Operator, 2)
        Me.ComboBox_Operator.SelectedIndex = 0

    End Sub


    '========================================================================================
    ' 機能：項目(フィールド)ガイドダイアログ表示
    '
    ' 戻値：なし
    '       
    '
    ' 機能説明：
    '
    ' 備考：
    '========================================================================================
    Private Sub GuideDialogShow()


        Dim Guide As GuideFieldListDialog
        Guide = New GuideFieldListDialog(appclass, False, columnId)

        Try

            ' The dialog is modal, so commonData is read only after it closes.
            Guide.ShowDialog()
            Dim dt() As String = Nothing
            Dim dc() As String = Nothing


            ' Splits on the record delimiter first. It begins with the field delimiter, so
            ' splitting on fields first would cut records apart.
            dt = Split(Guide.commonData, "*@/-*-*")

            ' Only the last non-empty record is kept in dc. Example: "A1*@/-*12" gives dc = {"A1",
            ' "12"}.
            For i As Integer = 0 To dt.Length - 1
                If dt(i).Length >= 1 Then
                    dc = Split(dt(i), "*@/-*", , vbBinaryCompare)
                End If
            Next
            ' If no record was non-empty, dc is still Nothing. The exception that raises is caught
            ' below, and both boxes stay unchanged.
            If dc.Length > 1 Then

                Me.TextBox_Data.Text = dc(0) '行・列
                Me.TextBox_ColumnId.Text = dc(1) 'Column ID
            End If

        Catch ex As Exception

        Finally
            ' Disposes the dialog whether or not reading its result succeeded.
            Guide.Dispose()
        End Try

    End Sub

    '========================================================================================
    ' 機能：比較コンボボックスの選択ﾃｷｽﾄを返す
    '
    ' 戻値：選択ﾃｷｽﾄ
    '       
    '
    ' 機能説明：
    '
    ' 備考：プロパティ
    '========================================================================================
    Public Property RelationalOperator() As String     '比較演算子
        Get
            Return CStr(Me.ComboBox_Operator.Tag(Me.ComboBox_Operator.SelectedIndex))
        End Get
        Set(ByVal Value As String)
            Dim select_index As Integer

            ' Picks the first Tag entry equal to Value. With no match, select_index keeps its
            ' default of 0.
            For i As Integer = 0 To UBound(Me.ComboBox_Operator.Tag)
                If Me.ComboBox_Operator.Tag(i).Equals(Value) Then
                    select_index = i
                    Exit For
                End If
            Next

            Me.ComboBox_Operator.SelectedIndex = select_index
        End Set
    End Property

    '========================================================================================
    ' 機能：項目値指定テキストを返す
    '
    ' 戻値：含んでいないテキスト
    '       ""：設定テキスト無し
    '
    ' 機能説明：
    '
    ' 備考：プロパティ
    '========================================================================================
    Public Property Data() As String
        Get

            Dim pattern As String = String.Empty
            ' Emptiness is judged on the position box, but the result carries the ID box. For
            ' example, "12" gives "/@*column*-/12".
            If (Me.TextBox_Data.Text.Length > 0) Then
                pattern = "/@*column*-/" & Me.TextBox_ColumnId.Text
            End If
            Return pattern
        End Get

        Set(ByVal Value As String)

            Value = Replace(Value, "/@*column*-/", "", 1, -1, CompareMethod.Text)
            '値よりカラムIDを取得
            Dim colid As Integer = Integer.Parse(Value)
            '値よりのセル位置を取得する
            Dim pos As String = appclass.cNowDoc.GetJigen2(colid)
            Me.TextBox_Data.Text = pos
            ' The ID box is rewritten from the parsed number, so the getter returns it in
            ' normalized form.
            Me.TextBox_ColumnId.Text = CStr(colid)

        End Set
    End Property


End Class
