''' <summary>
''' Shows whether the current document has cached data and lets the user delete that cache. On load
''' it makes a short-lived DatalizerApi, calls RsCheckCache with the document's file id and disposes
''' it. A return of 0 shows COMMON_125 and disables Clear; any other value shows COMMON_124. Clear
''' makes another API instance, calls RsDeleteCache for the same file id and disposes it. It then
''' reports MSG_285 on 0 or MSG_286 otherwise, with MSG_000 as the caption.
''' </summary>
Public Class CacheClearDialog

    Private appclass As AddinDatalizerClass

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        appclass = app
        ' 初期化を InitializeComponent() 呼び出しの後で追加します。

    End Sub

    Private Sub CacheClearDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '状態を表示する
        Dim cApi As DatalizerApi
        Dim retcode As Integer
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        retcode = cApi.RsCheckCache(appclass.cNowDoc.GetFileId())
        cApi.Dispose()
        If retcode = 0 Then
            Me.Label_Cache.Text = appclass.cSub.GetDrsumString("COMMON_125")
            Me.Button_Clear.Enabled = False
        Else
            Me.Label_Cache.Text = appclass.cSub.GetDrsumString("COMMON_124")
        End If
    End Sub

    Private Sub Button_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Clear.Click
        Dim cApi As DatalizerApi
        Dim retcode As Integer
        'キャッシュクリア
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        retcode = cApi.RsDeleteCache(appclass.cNowDoc.GetFileId())
        cApi.Dispose()
        If retcode = 0 Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_285"), _
                MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        Else
            MsgBox(appclass.cSub.GetDrsumString("MSG_286"), _
                MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Sub

End Class
