''' <summary>
''' Condition input form for a null test, where the user only picks a relational operator and the
''' condition text is a fixed marker rather than typed data. The constructor fills the operator
''' combo box and selects its first entry, and the RelationalOperator getter relies on that
''' selection.
''' </summary>
Public Class ConditionInput_Null
    Private appclass As AddinDatalizerClass
    Private columnId As Integer

    Public Sub New(app As AddinDatalizerClass, cid As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        columnId = cid

        CreateComboBoxOperator()
    End Sub

#Region "初期化"
    ' コンボボックスの初期化
    Private Sub CreateComboBoxOperator()
        appclass.comboutil.CreateRelationalOperator(ComboBox_Operator, 5)
        ComboBox_Operator.SelectedIndex = 0 ' 先頭を初期選択状態とする
    End Sub
#End Region

#Region "データ管理"
    ' 関係演算子
    Public Property RelationalOperator() As String
        Set(ByVal value As String)
            Dim i, index As Integer
            index = 0
            ' Tag is read as an array of operator strings parallel to the combo items, and a value
            ' that matches none of them leaves index 0.
            For i = 0 To UBound(ComboBox_Operator.Tag)
                If ComboBox_Operator.Tag(i).Equals(value) Then
                    index = i
                    Exit For
                End If
            Next
            ComboBox_Operator.SelectedIndex = index
        End Set
        Get
            Dim ope As String = ComboBox_Operator.Tag(ComboBox_Operator.SelectedIndex)
            Return ope
        End Get
    End Property

    ' 条件文字列取得
    Public Function Data() As String
        ' The same marker comes back whichever operator is selected.
        Return "/@*null*-/"
    End Function

#End Region

End Class
