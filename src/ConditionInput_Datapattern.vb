''' <summary>
''' Shows a Windows Forms input for a data-pattern condition, made of an operator combo box and a
''' pattern text box. The constructor stores the add-in object and a type code, then fills the combo
''' box with a list that depends on that code. The guide button sends the current text through
''' cmdutil.GuideDataPattern and writes the result back. Callers read and write the condition
''' through RelationalOperator and Data.
''' </summary>
Public Class ConditionInput_Datapattern

    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Type code from the constructor. A value of 1 selects a different operator list than any
    ''' other value.
    ''' </summary>
    Private comType As Integer

    '========================================================================================
    ' 機能：コンストラクタ
    '
    ' 戻値：なし
    '
    ' 機能説明：
    '
    ' 備考：
    '========================================================================================
    Public Sub New(ByVal app As AddinDatalizerClass, ByVal type As Integer)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.appclass = app
        Me.comType = type

        ' Must come after the assignments above, because filling the combo box reads both appclass
        ' and comType.
        CreateComboBoxOperator()

    End Sub

    Private Sub Button_Guide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Guide.Click

        'データパターン作成ダイアログを表示
        GuideDialogShow()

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

        If comType = 1 Then
            '項目値
            Me.appclass.comboutil.CreateRelationalOperator(Me.ComboBox_Operator, 7)
        Else
            'データ
            Me.appclass.comboutil.CreateRelationalOperator(Me.ComboBox_Operator, 3)
        End If
        ' Starts on the first operator so the getter has a valid index right after construction.
        Me.ComboBox_Operator.SelectedIndex = 0

    End Sub


    '========================================================================================
    ' 機能：データパターン ガイドダイアログ表示
    '
    ' 戻値：なし
    '       
    '
    ' 機能説明：
    '
    ' 備考：
    '========================================================================================
    Private Sub GuideDialogShow()

        'ガイドダイアログを表示し、ガイドデータに置き換える
        Dim pattern As String = Me.appclass.cmdutil.GuideDataPattern(False, 0, Me.TextBox_Data.Text)
        ' The returned pattern replaces the whole text box, including anything typed before the
        ' guide opened.
        Me.TextBox_Data.Text = pattern

    End Sub

    '========================================================================================
    ' 機能：比較コンボボックスの選択ﾃｷｽﾄを返す / 設定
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
            ' Tag is indexed by the selected position, so it must hold one entry per item, in item
            ' order.
            Return CStr(Me.ComboBox_Operator.Tag(Me.ComboBox_Operator.SelectedIndex))
        End Get
        Set(ByVal Value As String)
            Dim select_index As Integer = 0
            ' Codes 7 to 10 map to fixed positions 0 to 3, and any other code falls back to 0.
            ' Example: "9" selects position 2.
            Select Case Value
                Case "7"            '含む
                    select_index = 0
                Case "8"            '含まない
                    select_index = 1
                Case "9"            '正規表現
                    select_index = 2
                Case "10"           '参照
                    select_index = 3
                Case Else
                    select_index = 0
            End Select
            Me.ComboBox_Operator.SelectedIndex = select_index
        End Set
    End Property

    '========================================================================================
    ' 機能：データパターンテキストを返す
    '
    ' 戻値：データパターン
    '       
    ' 機能説明：
    '
    ' 備考：プロパティ
    '========================================================================================
    Public Property Data() As String
        Get

            Dim pattern As String = String.Empty
            ' An empty box yields an empty string, not a bare prefix. For example, "abc" yields
            ' "/@*ptn*-/abc".
            If (Me.TextBox_Data.Text.Length > 0) Then
                pattern = "/@*ptn*-/" & Me.TextBox_Data.Text
            End If
            Return pattern
        End Get
        Set(ByVal Value As String)
            ' Removes every occurrence of the prefix, matched case-insensitively, so a value with
            ' or without it shows the same text.
            Value = Replace(Value, "/@*ptn*-/", "", 1, -1, CompareMethod.Text)
            Me.TextBox_Data.Text = Value
        End Set
    End Property
End Class
