''' <summary>
''' Shows the details of one file in a dialog. The constructor keeps the add-in object, a directory
''' and a string array, and creates an API object for the current document. On Load, the code looks
''' up file info using comData(1) and splits the reply on "*@/-*". It then fills the labels and text
''' boxes from the array and the reply. The API object is disposed when the form closes.
''' </summary>
Public Class FileInfoDialog
    Private appclass As AddinDatalizerClass
    Private cApi As DatalizerApi
    Private comData() As String
    Private comDir As String

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal dir As String, ByVal data() As String)
        ' この呼び出しはデザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加してください。
        appclass = app
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        ' フォームのデフォルトの色の設定
        appclass.frmUtility.FormOpacity(Me)

        ' comData needs at least six entries: index 0 fills the name box, index 1 fills the title
        ' and is the lookup key, and index 5 is the file-type flag.
        comData = data
        comDir = dir
    End Sub

    Private Sub FileInfoDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim errText As String
        Dim fileInfo() As String
        Dim formatedFileType As String

        ' フォームのデフォルトの色の設定
        appclass.frmColorSetting.ColorSetting(Me)

        ' コンテキストメニュー解除
        TextBox_FileName.ContextMenu = New ContextMenu
        TextBox_Comment.ContextMenu = New ContextMenu

        ' Expressのみ分岐
        If appclass.cSub.IsDatalizerExpress Then
            Label_Comment.Visible = False
            TextBox_Comment.Visible = False
        End If

        ' ファイル情報の取得
        errText = cApi.RsFileInfoEx(comData(1))
        ' An empty reply closes the dialog before any field is filled, and Return skips the rest
        ' of Load.
        If errText.Length < 1 Then
            Me.Close()
            Return
        End If
        ' Parts 0, 2, 3 and 4 are read below, so the reply needs at least five parts. For example,
        ' "1*@/-*x*@/-*note*@/-*u*@/-*t" gives "for Web" and the comment "note".
        fileInfo = Split(errText, "*@/-*")

        ' データの書き込み
        TextBox_FileName.Text = comData(0)
        Label_Title.Text = comData(1)
        ' ファイルタイプの表示
        If "0".Equals(comData(5)) Then
            formatedFileType = "XML"
            PictureBox1.Image = My.Resources.teigiFile
        Else
            formatedFileType = "MSF"
            PictureBox1.Image = My.Resources.multiTeigiFile
        End If
        Label_Kind.Text = formatedFileType

        ' 種類
        Select Case True
            ' An empty code and an unknown code both leave the type label blank.
            Case fileInfo(0).Length < 1
                Label_Type.Text = String.Empty
            Case fileInfo(0) = "0"
                Label_Type.Text = "for Excel"
            Case fileInfo(0) = "1"
                Label_Type.Text = "for Web"
            Case fileInfo(0) = "2"
                Label_Type.Text = "Express"
            Case Else
                Label_Type.Text = String.Empty
        End Select

        ' ディレクトリ
        Label_Directory.Text = comDir

        ' 更新ユーザー
        Label_ModifiedUser.Text = fileInfo(3)

        ' 更新日
        Label_ModifiedTimeStamp.Text = fileInfo(4)

        ' コメント
        TextBox_Comment.Text = fileInfo(2)

    End Sub

    Private Sub FileInfoDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Disposes the API object created in the constructor.
        cApi.Dispose()
    End Sub

End Class
