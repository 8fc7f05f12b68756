' A dialog that reads and writes one digit setting in the current document, at the position given
' by InpPara1 and InpPara2 of cSub. Load fills the checkbox and spinner from the stored value. OK
' writes the value back and sets OutPara3 to 1, while Cancel leaves it at 2. A stored value of -1
' is shown as the checked box.
Imports Microsoft.VisualBasic.ControlChars
Imports System.Text

Public Class CellWidthDialog

    '変数宣言
    Private appclass As AddinDatalizerClass

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '  この呼び出しが必要です。
        appclass = app
        appclass.frmUtility.FormOpacity(Me)

    End Sub

    '■フォームロード
    Private Sub fCellWidth_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '['14/06/02]アクティブ化
        appclass.frmColorSetting.ColorSetting(Me)
        ' An empty menu replaces the spinner's right-click menu.
        NumericUpDown1.ContextMenu = New ContextMenu

        '単数行はOK
        If appclass.cSub.InpPara1 <> 1 _
        And appclass.cSub.InpPara1 <> -1 _
        AndAlso appclass.cNowDoc.GetSyoShikiKetaId = 4 Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_178"), vbExclamation, appclass.cSub.GetDrsumString("MSG_000"))
            Me.Close()
            Exit Sub
        End If

        ' The result is preset to 2, so closing the window without OK reads the same as Cancel.
        appclass.cSub.OutPara3 = 2

        ' -1 means the checkbox is on, so the spinner is parked at 0 and disabled.
        If appclass.cNowDoc.GetSyoShikiKeta1(appclass.cSub.InpPara1, appclass.cSub.InpPara2) = -1 Then
            CheckBox1.Checked = True
            NumericUpDown1.Value = 0
            NumericUpDown1.Enabled = False
        Else
            NumericUpDown1.Value = appclass.cNowDoc.GetSyoShikiKeta1(appclass.cSub.InpPara1, appclass.cSub.InpPara2)
        End If

    End Sub

    '■Onチェックボックス
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            NumericUpDown1.Enabled = False
        Else
            NumericUpDown1.Enabled = True
        End If
    End Sub

    '■OKbutton
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click

        '数値セット
        Dim knum As Integer
        ' Writes -1 when checked, the same value that Load turns back into a checked box.
        If CheckBox1.Checked = True Then
            knum = -1
        Else
            knum = Convert.ToInt32(NumericUpDown1.Value)
        End If
        appclass.cNowDoc.SetSyoShikiKeta1(appclass.cSub.InpPara1, appclass.cSub.InpPara2, knum)

        appclass.cSub.OutPara3 = 1
        Me.Close()

    End Sub

    '■キャンセル
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        appclass.cSub.OutPara3 = 2
        Me.Close()

    End Sub

    '■フォーカス外れ
    Private Sub NumericUpDown1_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown1.Leave


        '数字以外を排除
        '桁数チェック
        '上下限チェック

        '数字以外を排除
        Dim str As New Text.StringBuilder(Me.Text.Length)
        Dim ch As Char
        ' Keeps only digit characters, so "1a2" becomes "12".
        For Each ch In NumericUpDown1.Text
            '半角の音節記号は対象外
            If Char.IsDigit(ch) Then str.Append(ch)
        Next ch
        '桁数が3より大きかったらMAX値をセット
        If (str.Length > 3) Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_177"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            NumericUpDown1.Text = 255

            '桁数が1より小さかったら0をセット
        ElseIf (str.Length < 1) Then
            NumericUpDown1.Text = 0

        Else
            ' "300" passes the length check, exceeds 255, and is set to 255 with a warning.
            If (CInt(str.ToString) > 255) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_177"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                NumericUpDown1.Text = 255
            Else
                NumericUpDown1.Text = str.ToString
            End If
        End If

    End Sub
End Class
