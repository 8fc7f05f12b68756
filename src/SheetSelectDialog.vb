''' <summary>
''' Property editor for the sheet the definition is displayed on. It lists the active workbook's
''' sheets and also takes a new name; OK stores the name on the current document.
''' </summary>
Public Class SheetSelectDialog
    Private appclass As AddinDatalizerClass

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app    ' 親アプリケーション情報取得
        '透明
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub SheetSelectDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '前景色・背景色設定
        appclass.frmColorSetting.ColorSetting(Me)

        ComboBox_Sheet.Items.Clear()
        For i As Integer = 1 To appclass.ThisApplication.ActiveWorkbook.Worksheets.Count
            ComboBox_Sheet.Items.Add(CStr(appclass.ThisApplication.ActiveWorkbook.Worksheets(i).Name))
        Next
        '初期表示
        ComboBox_Sheet.Text = appclass.cNowDoc.GetDspSheetName
    End Sub

    ' OKボタン
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim name As String = ComboBox_Sheet.Text
        ' SheetNameCheck shows its message for a bad or empty name; the dialog then stays open.
        If Not appclass.cSub.SheetNameCheck(1, name) OrElse name.Length = 0 Then
            Exit Sub
        End If
        appclass.cNowDoc.SetDspSheetName(name)
        Me.Close()
    End Sub

    ' キャンセルボタン
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub
End Class
