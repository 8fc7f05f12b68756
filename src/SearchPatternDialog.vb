''' <summary>
''' Shows two lists of search patterns fetched through DatalizerApi, one list per grid. The
''' constructor applies the host's opacity and color settings. On load, InitializeLoad requests
''' pattern set 0 for DataGridView1 and set 1 for DataGridView2. Each result line is split on a
''' fixed delimiter: its second and third fields are shown, and the full line is kept in the row's
''' Tag.
''' </summary>
Public Class SearchPatternDialog

#Region "グローバル定数の宣言"

    Private appclass As AddinDatalizerClass


#End Region

#Region "グローバル変数の宣言"

    Private selnode As TreeNode
    Private comTree As TreeView
    Private comType As Integer


#End Region


    ''' <summary>
    ''' コンストラクタ - Constructor -
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' Stored first because the opacity and color calls below go through it.
        appclass = app

        '--------------------------------
        '不透明度の設定
        '--------------------------------
        appclass.frmUtility.FormOpacity(Me)

        '--------------------------------
        '全体カラー設定
        '--------------------------------
        appclass.frmColorSetting.ColorSetting(Me)

    End Sub

    Private Sub SearchPatternDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call InitializeCtrl()

        Call InitializeLoad()

    End Sub

#Region "メソッド"

    ''' <summary>
    ''' コントロールの初期化
    ''' </summary>
    Private Sub InitializeCtrl()

    End Sub

    ''' <summary>
    ''' データ読み込み処理
    ''' </summary>
    Private Sub InitializeLoad()

        Call SearchPatternlist_Load(0)
        Call SearchPatternlist_Load(1)

    End Sub

    ''' <summary>
    ''' 検索パターン一覧の読み込み処理
    ''' </summary>
    Private Sub SearchPatternlist_Load(ByVal id As Integer)

        Try

            Dim api As DatalizerApi = New DatalizerApi(appclass, appclass.cNowDoc)
            Dim result As String = api.RsSearchPatternEx(1, CStr(id), "", "", 0, 0)
            ' On result code P0040 the dialog closes and this grid stays empty.
            If api.RsApiReturn.Equals("P0040") Then
                Me.Close()
                Return
            End If

            Dim result_row() As String
            Dim dg As DataGridView

            If id = 0 Then
                dg = DataGridView1
            Else
                dg = DataGridView2
            End If
            Dim result_line() As String = Split(result, System.Environment.NewLine)
            For i As Integer = 0 To UBound(result_line)
                ' Empty lines, such as one after a trailing newline, add no row.
                If result_line(i).Length < 1 Then Continue For
                ' For "k*@/-*Name*@/-*Note" the row shows Name and Note; a line with fewer than
                ' three fields throws after its row is added, stopping this grid's loading.
                result_row = Split(result_line(i), "*@/-*")
                Dim rowIndex As Integer = dg.Rows.Add()
                dg.Rows(rowIndex).Cells(0).Value = result_row(1)
                dg.Rows(rowIndex).Cells(1).Value = result_row(2)
                dg.Rows(rowIndex).Tag = result_line(i)
            Next
            ' Leaves no cell selected after filling.
            dg.CurrentCell = Nothing

        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class
