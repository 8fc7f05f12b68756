' Lists calculation entries for the current document and copies the one the user picks into text
' boxes supplied by the caller, or shows its computed value. The caller sets CommonType and the
' text boxes before the form loads. On load the list is built from tab-separated lines in
' appclass.cSub.CalcList, which is filled by an API call first if it is empty. Selecting a row
' records it in comlvi, and the buttons and context menu act on that row. The API object made in
' the constructor lasts until the form closes.
Imports office = Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel
Imports ExcelUtility = Microsoft.Office.Interop.Excel

Public Class AutoCalcListDialog

    Private appclass As AddinDatalizerClass
    Private cApi As DatalizerApi
    Private lastListViewItem As ListViewItem = Nothing
    Private comtype As Integer
    Private comtext_Start As TextBox
    Private comtext_End As TextBox
    Private comlvi As ListViewItem


    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        appclass = app
        ' One API instance serves the whole dialog and is disposed in FormClosed.
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)

        ' UserDialog Opacity
        appclass.frmUtility.FormOpacity(Me)

        ' 初期化を InitializeComponent() 呼び出しの後で追加します。

    End Sub

    Private Sub AutoCalcList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeCtrl()
        InitializeLoad()
    End Sub

    Private Sub AutoCalcListDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        cApi.Dispose()
    End Sub

    Private Sub AutoCalcListDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' A width of -2 makes the ListView size the column to fit, so it stays right after
        ' resizing.
        Column_Format.Width = -2
    End Sub

#Region " ボタン、コンテキストメニュー "

    Private Sub Button_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Start.Click
        CreateData(0)
    End Sub

    Private Sub Button_End_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_End.Click
        CreateData(1)
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub ContextMenu_SetStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_SetStart.Click
        CreateData(0)
    End Sub

    Private Sub ContextMenu_SetEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_SetEnd.Click
        CreateData(1)
    End Sub

    Private Sub ContextMenu_CalcDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_CalcDisplay.Click
        ' comlvi is the last selected row; it is not cleared when the selection empties.
        If comlvi Is Nothing Then Exit Sub
        Dim res As String = String.Empty
        Dim retcode As Integer
        Dim calcname As String = comlvi.SubItems(0).Text
        Dim calcstr As String
        ' SubItems(1) holds the first tab field of the list line, which is the value passed to the
        ' API.
        calcstr = comlvi.SubItems(1).Text
        If (calcstr.Length < 1) Then
            Exit Sub
        End If
        retcode = cApi.RsCALCINF(calcstr)
        Try
            ' The return code P0040 closes the whole dialog instead of showing a result.
            If cApi.RsApiReturn.Equals("P0040") Then
                Me.Close()
                Exit Sub
            End If
            If retcode < 0 Then
                ' On a negative return res is still empty, so the box shows only "name = ".
                MsgBox(calcname + " = " + res, MsgBoxStyle.OkOnly, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Sub
            End If
            ' The result text is read from shared state the API call has just set, not from
            ' retcode.
            res = appclass.cSub.CalcStrData
            If res.Length > 0 Then
                MsgBox(calcname + " = " + res, MsgBoxStyle.OkOnly, appclass.cSub.GetDrsumString("MSG_000"))
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

#End Region

#Region " リストビュー "

    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        'コンテキストメニューを表示する
        If e.Button = MouseButtons.Right Then ContextMenuShow()
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ContextMenuShow()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count < 1 Then Exit Sub
        ' Only the first selected row is used, even when several are selected.
        comlvi = ListView1.SelectedItems(0)
    End Sub

    Private Sub InitializeCtrl()
        ' Types 0 and 2 only fill the start box, so the end button and menu item are hidden.
        ' InitializeCtrl runs at Load, so CommonType must be set before the form is shown.
        If comtype = 0 Or comtype = 2 Then
            Button_Start.Text = appclass.cSub.GetDrsumString("COMMON_104")
            Button_End.Visible = False
            ContextMenu_SetStart.Text = appclass.cSub.GetDrsumString("COMMON_104")
            ContextMenu_SetEnd.Visible = False
        End If
    End Sub

    Private Sub InitializeLoad()
        Dim lvi As ListViewItem
        Dim cols() As String
        Dim ary() As String
        Dim flg As Boolean

        If appclass.cSub.CalcList.Length < 1 Then
            Try
                ' An empty list is filled by calling the API with an empty string; CalcList is
                ' then read again below.
                cApi.RsCALCINF("")
                If cApi.RsApiReturn.Equals("P0040") Then
                    Me.Close()
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, appclass.cSub.GetDrsumString("MSG_000"))
            End Try
        End If
        ary = Split(appclass.cSub.CalcList, System.Environment.NewLine) '改行で分割し配列に格納
        ListView1.Items.Clear()
        For i As Integer = 0 To UBound(ary)
            If ary(i).Length < 1 Then Continue For
            cols = Split(ary(i), vbTab)

            'ListViewItem を作成する。
            lvi = New ListViewItem(cols(1))
            lvi.SubItems.Add(cols(0))

            ' flg flips per added row, so the first row is GhostWhite, the second Lavender, and so
            ' on. Skipped blank lines do not break the pattern.
            flg = Not flg
            lvi.BackColor = CreateStripColor(flg)
            ListView1.Items.Add(lvi)
        Next
    End Sub

    Private Function GetCalcList() As String()
        Dim ary() As String
        If appclass.cSub.CalcList.Length < 1 Then
            ' A new API instance replaces cApi before the empty list is filled.
            cApi = New DatalizerApi(appclass, appclass.cNowDoc)
            Try
                cApi.RsCALCINF("")
                If cApi.RsApiReturn.Equals("P0040") Then
                    Me.Close()
                End If
            Catch ex As Exception
            End Try
        End If
        ary = Split(appclass.cSub.CalcList, System.Environment.NewLine) '改行で分割し配列に格納
        Return ary
    End Function

    Private Function CreateStripColor(ByVal f As Boolean) As Color
        If Not f Then
            Return Color.Lavender
        Else
            Return Color.GhostWhite
        End If
    End Function

    Private Sub ContextMenuShow()
        Dim clientp As Point
        ' クリックされたときメニューを表示する
        clientp = ListView1.PointToClient(Cursor.Position)
        ContextMenuStrip1.Show(ListView1, clientp)
    End Sub

#End Region

    ''' <summary>
    ''' id 0 targets the start box and 1 the end box. The matching text box must already be
    ''' assigned.
    ''' </summary>
    Private Sub CreateData(ByVal id As Integer)
        If comlvi Is Nothing Then Exit Sub
        Select Case comtype
            Case 0
                If id = 0 Then
                    comtext_Start.Text = comlvi.SubItems(1).Text
                Else
                    comtext_End.Text = comlvi.SubItems(1).Text
                End If
                ' Type 0 closes after one pick, while type 1 stays open so both start and end can
                ' be set.
                Me.Close()
            Case 1
                If id = 0 Then
                    comtext_Start.Text = comlvi.SubItems(1).Text
                Else
                    comtext_End.Text = comlvi.SubItems(1).Text
                End If
            Case 2
                ' Type 2 ignores id and appends each pick on its own line, so repeated picks build
                ' a list.
                comtext_Start.Text &= comlvi.SubItems(1).Text + System.Environment.NewLine
        End Select
    End Sub

    Public Property CommonType() As Integer
        Get
            Return Me.comtype
        End Get
        Set(ByVal value As Integer)
            Me.comtype = value
        End Set
    End Property

    Public Property CommonTextBox_Start() As TextBox
        Get
            Return Me.comtext_Start
        End Get
        Set(ByVal value As TextBox)
            Me.comtext_Start = value
        End Set
    End Property

    Public Property CommonTextBox_End() As TextBox
        Get
            Return Me.comtext_End
        End Get
        Set(ByVal value As TextBox)
            Me.comtext_End = value
        End Set
    End Property
End Class
