''' <summary>
''' Shows the current document's fields as a checkbox list and returns the checked ones as one
''' string in commonData. Fields that CheckExItem flags are left out, as is the field whose id
''' equals the cid passed in. On load, InitializeCtrl sets MultiSelect and InitializeLoad fills the
''' list. OK builds commonData before the form closes. Cancel closes without touching commonData, so
''' the caller should read it only after OK.
''' </summary>
Public Class GuideFieldListDialog
    Private appclass As AddinDatalizerClass
    Private comMulti As Boolean
    Private comData As String
    Private comCid As Integer

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal multi As Boolean, ByVal cid As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        comMulti = multi
        comCid = cid
    End Sub

    Private Sub GuideFieldListDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call InitializeCtrl()
        Call InitializeLoad()
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Call CreateData()
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' In single mode, checking an item unchecks the one checked before. ItemCheck fires before the
    ''' new state applies, so CheckedItems still holds only the old check.
    ''' </summary>
    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        If ListView1.MultiSelect = False Then
            If e.NewValue <> 0 Then
                If ListView1.CheckedItems.Count > 0 Then
                    ListView1.CheckedItems(0).Checked = False
                End If
            End If
        End If
    End Sub

    Private Sub InitializeCtrl()
        appclass.frmUtility.FormOpacity(Me)
        appclass.frmColorSetting.ColorSetting(Me)
        ' MultiSelect also serves as the single-check switch that ListView1_ItemCheck reads.
        ListView1.MultiSelect = comMulti
    End Sub

    Private Sub InitializeLoad()
        ListView1.BeginUpdate()
        ListView1.Items.Clear()

        Dim i As Integer
        Dim kid As Integer
        Dim lvx As ListViewItem
        For i = 0 To appclass.cNowDoc.GetJigenTotalEx(3) - 1
            kid = appclass.cNowDoc.GetJigenId(0, i)
            If Not appclass.frmUtility.CheckExItem(kid) Then
                '除外アイテムではない
                If kid <> comCid Then
                    lvx = New ListViewItem(appclass.cNowDoc.GetJigen2(kid))
                    lvx.SubItems.Add(appclass.cNowDoc.GetJigenKata2(kid))
                    ' The id kept in Tag is what CreateData writes after each name.
                    lvx.Tag = kid
                    ListView1.Items.Add(lvx)
                End If
            End If
        Next
        ListView1.EndUpdate()

    End Sub

    ''' <summary>
    ''' Joins the checked items in list order as name and id pairs. For example, A with id 5 and B
    ''' with id 7 give "A*@/-*5*@/-*-*B*@/-*7". With nothing checked, the result is an empty string.
    ''' </summary>
    Private Sub CreateData()
        Dim strLine As String = String.Empty
        Dim lvx As ListViewItem
        For Each lvx In ListView1.CheckedItems
            If strLine.Length < 1 Then
                strLine += lvx.Text & "*@/-*" & lvx.Tag
            Else
                strLine += "*@/-*" & "-*" & lvx.Text & "*@/-*" & lvx.Tag
            End If
        Next
        commonData = strLine
    End Sub


    Public Property commonData() As String
        Get
            Return comData
        End Get
        Set(ByVal sdata As String)
            comData = sdata
        End Set
    End Property
End Class
