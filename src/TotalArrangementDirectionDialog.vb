''' <summary>
''' Property editor for how summary blocks are laid out: a count of blocks along the rows or
''' along the columns. The count goes to SyuukeiGyoSuu or SyuukeiRetuSuu and the other is set to
''' 0, as the server's default settings do.
''' </summary>
Public Class TotalArrangementDirectionDialog
    Private appclass As AddinDatalizerClass

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app    ' 親アプリケーション情報取得
        '透明
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub TotalArrangementDirectionDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim cnt As Integer
        '前景色・背景色設定
        appclass.frmColorSetting.ColorSetting(Me)

        ' The option texts are the ones the property grid shows for the two directions.
        RadioButton_Row.Text = appclass.cSub.GetDrsumString("PROP_042")
        RadioButton_Column.Text = appclass.cSub.GetDrsumString("PROP_043")

        '初期表示: a row count above 0 wins, as in the property getter.
        If appclass.cNowDoc.GetSyuukeiGyoSuu > 0 Then
            RadioButton_Row.Checked = True
            cnt = appclass.cNowDoc.GetSyuukeiGyoSuu
        Else
            RadioButton_Column.Checked = True
            cnt = appclass.cNowDoc.GetSyuukeiRetuSuu
        End If
        NumericUpDown_Count.Value = Math.Max(NumericUpDown_Count.Minimum, Math.Min(NumericUpDown_Count.Maximum, cnt))
    End Sub

    ' OKボタン
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim cnt As Integer = CInt(NumericUpDown_Count.Value)
        If RadioButton_Row.Checked Then
            appclass.cNowDoc.SetSyuukeiGyoSuu(cnt)
            appclass.cNowDoc.SetSyuukeiRetuSuu(0)
        Else
            appclass.cNowDoc.SetSyuukeiRetuSuu(cnt)
            appclass.cNowDoc.SetSyuukeiGyoSuu(0)
        End If
        Me.Close()
    End Sub

    ' キャンセルボタン
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub
End Class
