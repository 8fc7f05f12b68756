''' <summary>
''' Dialog for viewing and changing the current document's freeze-pane setting, kept as a
''' "flag,cell" string. On load, GetFreezePanes is split on commas: flag "0" checks RadioButton1 and
''' shows the cell, while any other flag checks RadioButton2 and clears the box. OK checks any
''' entered cell, then writes "0,cell" or "1,cell" back through SetFreezePanes and closes. Cancel
''' closes without writing.
''' </summary>
Public Class WindowFrameDialog
    Private appclass As AddinDatalizerClass

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app    ' 親アプリケーション情報取得
        '透明
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub WindowFrameDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '前景色・背景色設定
        appclass.frmColorSetting.ColorSetting(Me)

        ' An empty ContextMenu replaces the text box's default right-click menu, so it shows no
        ' items.
        TextBox_Cell.ContextMenu = New ContextMenu

        '初期表示
        Dim fp As String = appclass.cNowDoc.GetFreezePanes
        Dim sp() As String = fp.Split(","c)
        ' For example, a stored "0,B3" checks RadioButton1 and puts "B3" in the box.
        If sp(0).Equals("0") Then
            RadioButton1.Checked = True  '先頭表示
            TextBox_Cell.Text = sp(1)
        Else
            RadioButton2.Checked = True  '固定なし
            TextBox_Cell.Text = ""
        End If
    End Sub

    ' OKボタン
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        ' Empty text skips the check, so "0," can be saved with no cell.
        If TextBox_Cell.Text.Length > 0 Then
            If appclass.cSub.CellNoInputCheck(1, TextBox_Cell.Text) = False Then
                Exit Sub
            End If
        End If

        Dim selResult As String
        If RadioButton1.Checked Then
            selResult = "0," & TextBox_Cell.Text  ' 先頭表示
        Else
            ' RadioButton2 clears and disables the box, so this normally writes "1,".
            selResult = "1," & TextBox_Cell.Text  ' 固定なし
        End If

        appclass.cNowDoc.SetFreezePanes(selResult)

        Me.Close()
    End Sub

    ' キャンセルボタン
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    ' セル参照
    Private Sub Button_Cell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cell.Click
        Dim selCell As String = appclass.cSub.GetCellNo(2)
        ' An empty reference result leaves the current text as it was.
        If selCell.Length > 0 Then
            TextBox_Cell.Text = selCell
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        TextBox_Cell.Enabled = True
        Button_Cell.Enabled = True
        Dim fp As String = appclass.cNowDoc.GetFreezePanes
        Dim sp() As String = fp.Split(","c)
        ' Reloads the saved cell, so switching back restores the stored value, not earlier typing.
        If sp(1) IsNot Nothing Then
            TextBox_Cell.Text = sp(1)
        Else
            TextBox_Cell.Text = ""
        End If

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        TextBox_Cell.Enabled = False
        Button_Cell.Enabled = False
        TextBox_Cell.Text = ""
    End Sub
End Class
