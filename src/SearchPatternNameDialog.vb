''' <summary>
''' A dialog that saves the current search condition under a name the user types. The caller must
''' set comSearch before OK is pressed. OK turns that string into a where clause through cSub and
''' stores it with the DatalizerApi created in the constructor. That API object is disposed when the
''' form closes.
''' </summary>
Public Class SearchPatternNameDialog
    Dim appclass As AddinDatalizerClass
    Private cApi As DatalizerApi
    Private comsearchx As String
    Public Sub New(ByVal app As AddinDatalizerClass)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        ' The API object is tied to the document that is current when the dialog is built, and it
        ' lives until FormClosed.
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        appclass.frmUtility.FormOpacity(Me)
        appclass.frmColorSetting.ColorSetting(Me)
    End Sub
    '-----------------------------------------------------------------------------------------------
    Private Sub SearchPatternNameDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call InitializeCtrl()
        Call InitializeLoad()
    End Sub
    Private Sub SearchPatternNameDialog_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        cApi.Dispose()
    End Sub
    Private Sub Button_Ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim ret As String
        Dim Jyoutai As Integer
        Dim searchwher As String
        Dim sp() As String
        Dim val As String = TextBox1.Text

        ' An empty name shows a warning and leaves the dialog open.
        If val.Length < 1 Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_260"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            Exit Sub
        End If

        ' comSearch must hold at least six fields separated by "*@/-*". Fields 2 to 5 feed the
        ' where-clause builder, and field 3 must parse as an integer or CInt throws.
        sp = Split(comSearch, "*@/-*")
        searchwher = appclass.cSub.SearchWhereLinkMake(1, sp(2), CInt(sp(3)), sp(4), sp(5))

        ' System parameter 3 decides whether Jyoutai is passed as 1 or 0.
        If appclass.cSub.GetDatalizerSystemPara(3) Then
            Jyoutai = 1
        Else
            Jyoutai = 0
        End If
        ret = cApi.RsSearchPatternEx(3, "1", searchwher, val, Jyoutai, 0)
        ' Only an empty result shows the confirmation and closes the dialog. Any other result
        ' leaves it open with no message.
        If ret.Length < 1 Then
            MsgBox("'" & val & "'" & appclass.cSub.GetDrsumString("MSG_261"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            Me.Close()
        End If
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    Private Sub InitializeCtrl()

    End Sub

    Private Sub InitializeLoad()

    End Sub
    Public Property comSearch() As String
        Get
            Return comsearchx
        End Get
        Set(ByVal Value As String)
            comsearchx = Value
        End Set
    End Property
End Class
