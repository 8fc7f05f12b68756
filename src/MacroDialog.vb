''' <summary>
''' Property editor for the macro run after the sheet is displayed (SheetDisplay.UserMacroRun).
''' The name is a macro of the active book, or "Book.xlsm!Macro" with or without a path.
''' </summary>
Public Class MacroDialog
    Private appclass As AddinDatalizerClass

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app    ' 親アプリケーション情報取得
        '透明
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub MacroDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '前景色・背景色設定
        appclass.frmColorSetting.ColorSetting(Me)

        '初期表示
        TextBox_Macro.Text = appclass.cNowDoc.GetMacroName
        CheckBox_Run.Checked = appclass.cNowDoc.GetMacroRun
        TextBox_Macro.Enabled = CheckBox_Run.Checked
    End Sub

    Private Sub CheckBox_Run_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Run.CheckedChanged
        TextBox_Macro.Enabled = CheckBox_Run.Checked
    End Sub

    ' OKボタン
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        appclass.cNowDoc.SetMacroName(TextBox_Macro.Text)
        appclass.cNowDoc.SetMacroRun(CheckBox_Run.Checked)
        Me.Close()
    End Sub

    ' キャンセルボタン
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub
End Class
