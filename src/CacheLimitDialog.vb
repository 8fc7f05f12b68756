''' <summary>
''' Edits a limit formula string kept in comData and previews what it works out to against the
''' current time. The caller assigns CommonData before the form loads. Load then copies it into
''' TextBox_Calc and starts Timer1, which keeps TextBox_SystemDate showing the clock. The unit
''' buttons insert tokens into the formula. Calc hands the formula and the shown time to
''' DatalizerApi.RsGetLimitCalc. Only OK copies the edited text back into comData, so closing any
''' other way leaves CommonData unchanged.
''' </summary>
Public Class CacheLimitDialog

    Private appclass As AddinDatalizerClass
    Private comData As String = String.Empty

    Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
    End Sub

    Private Sub CacheLimitDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' 初期化
        InitializeCtrl()

        ' This reads comData, so CommonData must already be set when the form loads.
        InitializeLoad()
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        ' 値をセット.
        SetDoucumt()

        Me.Close()
    End Sub

    Private Sub Button_HOUR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_HOUR.Click
        ' HOUR
        setCalcText("HOUR=+")
    End Sub

    Private Sub Button_MINUTE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_MINUTE.Click
        ' MINUTE
        setCalcText("MINUTE=+")
    End Sub

    Private Sub Button_SECOND_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_SECOND.Click
        ' SECOND
        setCalcText("SECOND=+")
    End Sub

    Private Sub Button_YEAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_YEAR.Click
        ' YEAR
        setCalcText("YEAR=+")
    End Sub

    Private Sub Button_MONTH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_MONTH.Click
        ' MONTH
        setCalcText("MONTH=+")
    End Sub

    Private Sub Button_DAY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_DAY.Click
        ' DAY
        setCalcText("DAY=+")
    End Sub

    Private Sub Button_Calc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Calc.Click
        ' 計算実行
        Preview()
    End Sub

    Private Sub InitializeCtrl()

        Timer1.Start()
    End Sub

    Private Sub InitializeLoad()
        ' 値を表示
        TextBox_Calc.Text = comData
    End Sub

    Private Sub setCalcText(ByVal value As String)
        Dim curtext As String = String.Empty
        curtext = TextBox_Calc.Text

        Dim place As Integer
        If curtext.Length > 0 Then
            ' A SelectionStart of 0 is treated as no cursor, so the token is appended instead of
            ' prepended. For example, "DAY=+" with the cursor at 0 plus HOUR gives "DAY=+HOUR=+".
            If TextBox_Calc.SelectionStart <> 0 Then
                place = TextBox_Calc.SelectionStart
            Else
                place = TextBox_Calc.TextLength
            End If

            curtext = curtext.Insert(place, value)
        Else
            curtext = value
        End If

        TextBox_Calc.Text = curtext
    End Sub

    Private Sub Preview()
        ' An empty formula skips the API call and leaves the previous result in TextBox_CalcDate.
        If (TextBox_Calc.Text.Length < 1) Then
            Exit Sub
        End If

        Dim fomulatext As String = String.Empty
        Dim api As DatalizerApi
        api = New DatalizerApi(appclass, appclass.cNowDoc)
        ' The base time is the text Timer1 last wrote, not a fresh clock read.
        fomulatext = api.RsGetLimitCalc(TextBox_Calc.Text, TextBox_SystemDate.Text)

        TextBox_CalcDate.Text = fomulatext
    End Sub

    Private Sub SetDoucumt()
        comData = TextBox_Calc.Text
    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' システム時間取得
        TextBox_SystemDate.Text = DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss")
    End Sub

    Public Property CommonData() As String
        Get
            Return comData
        End Get
        Set(ByVal Value As String)
            comData = Value
        End Set
    End Property
End Class
