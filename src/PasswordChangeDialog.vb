''' <summary>
''' Changes the logged-in user's password on the server through DatalizerApi.RsChangePassword.
''' cSub.OutPara1 is 1 after a successful change; callers reset it to 0 before showing the dialog.
''' </summary>
Public Class PasswordChangeDialog
    Private appclass As AddinDatalizerClass
    Private cApi As DatalizerApi

    Public Sub New(ByVal app As AddinDatalizerClass)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub PasswordChangeDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        appclass.frmColorSetting.ColorSetting(Me)
        TextBox_User.Text = appclass.cSub.PassUserID
        ' An empty menu replaces the default one, so the password boxes offer no copy.
        TextBox_NewPass.ContextMenu = New ContextMenu
        TextBox_Confirm.ContextMenu = New ContextMenu
    End Sub

    Private Sub PasswordChangeDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        cApi.Dispose()
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        If Not TextBox_NewPass.Text.Equals(TextBox_Confirm.Text) Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_296"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            TextBox_Confirm.Focus()
            Exit Sub
        End If
        ' The server checks the password rules; RsChangePassword shows its messages and returns an
        ' empty string once the password is changed. On failure the dialog stays open.
        If cApi.RsChangePassword(TextBox_NewPass.Text).Length = 0 Then
            appclass.cSub.OutPara1 = 1
            Me.Close()
        End If
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub
End Class
