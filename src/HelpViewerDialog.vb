''' <summary>
''' Help window. CmdUtility.Help creates it, points AxWebBrowser1 at the server's help page and
''' shows it modeless; AddinDatalizerClass.HelpViewer holds it while it is open.
''' </summary>
Public Class HelpViewerDialog
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Error flag, reset by the opener before it navigates.
    ''' </summary>
    Public errFlg As Boolean

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub HelpViewerDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Only the viewer still held by the application is released; a newer one stays.
        If appclass.HelpViewer Is Me Then
            appclass.HelpViewer = Nothing
        End If
    End Sub
End Class
