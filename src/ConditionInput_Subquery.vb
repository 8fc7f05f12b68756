' Condition input form for subquery conditions, where the constructor's type argument picks both
' the marker that prefixes the condition text and the operator list offered. The Data getter
' prepends that marker to the typed text and its setter strips it, so a stored condition can be
' loaded back into the text box. The guide button hands the current text to a helper dialog and
' writes its result back. Option Compare Text makes the Replace call below match the marker
' without regard to case.
Option Compare Text

Public Class ConditionInput_Subquery
    Private appclass As AddinDatalizerClass
    Private CND_PTN As String

    Public Sub New(app As AddinDatalizerClass, type As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        Select Case type
            Case 0
                CND_PTN = "/@*subquery*-/"
            Case 1
                CND_PTN = "/@*subqueryany*-/"
            Case 2
                CND_PTN = "/@*subqueryall*-/"
        End Select
        CreateComboBoxOperator(type)
    End Sub

#Region "コントロールのイベント処理"
    ' データ作成支援
    Private Sub Button_Guide_Click(sender As System.Object, e As System.EventArgs) Handles Button_Guide.Click
        GuideDialogShow()
    End Sub
#End Region

#Region "初期化"
    ' コンボボックスの初期化
    Private Sub CreateComboBoxOperator(type As Integer)
        ' Type 0 asks for operator list 4, while types 1 and 2 share list 2.
        Select Case type
            Case 0
                appclass.comboutil.CreateRelationalOperator(ComboBox_Operator, 4)
            Case 1
                appclass.comboutil.CreateRelationalOperator(ComboBox_Operator, 2)
            Case 2
                appclass.comboutil.CreateRelationalOperator(ComboBox_Operator, 2)
        End Select
        ComboBox_Operator.SelectedIndex = 0 ' 先頭を初期選択状態とする
    End Sub
#End Region

#Region "データ作成支援ダイアログの起動"
    ' データ作成支援ダイアログを開く
    Private Sub GuideDialogShow()
        Dim dst As String
        dst = appclass.cmdutil.GuideDataPattern(False, DETAIL_DIALOG_ID.KEY_GENERAL, TextBox_Data.Text)
        TextBox_Data.Text = dst
    End Sub
#End Region

#Region "データ管理"
    ' 関係演算子
    Public Property RelationalOperator() As String
        Set(ByVal value As String)
            Dim i, index As Integer
            index = 0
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

    ' 条件文字列
    Public Property Data() As String
        Set(ByVal value As String)
            ' Every occurrence of the marker is removed, not just a leading one, so
            ' "/@*subquery*-/SELECT a" becomes "SELECT a".
            value = Replace(value, CND_PTN, "")
            TextBox_Data.Text = value
        End Set
        Get
            Dim cnds As String = String.Empty
            ' Empty text yields an empty string rather than a bare marker.
            If TextBox_Data.Text.Length > 0 Then
                cnds = CND_PTN & TextBox_Data.Text
            End If
            Return cnds
        End Get
    End Property
#End Region

End Class
