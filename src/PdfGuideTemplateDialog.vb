''' <summary>
''' Picks a PDF template from the server's guide lists: the templates for summaries
''' (GuidePtnPdfMdiList) and those for detail lists (GuidePtnPdfDbiList), whose entries are
''' "code*@/-*name". OK returns the chosen list in CommonId (0 summary, 1 detail list) and the
''' template's name in CommonData; Cancel leaves CommonData empty.
''' </summary>
Public Class PdfGuideTemplateDialog
    Private appclass As AddinDatalizerClass
    Private comId As Integer
    Private comData As String = String.Empty

    Public Sub New(ByVal app As AddinDatalizerClass)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub PdfGuideTemplateDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        appclass.frmColorSetting.ColorSetting(Me)
        RadioButton_Mdi.Checked = True
        CreateList()
    End Sub

    Private Sub RadioButton_Mdi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_Mdi.CheckedChanged
        CreateList()
    End Sub

    ''' <summary>
    ''' Lists the templates of the chosen kind; each item's Tag is {kind, code, name}.
    ''' </summary>
    Private Sub CreateList()
        Dim id As Integer = 0
        Dim list As ArrayList = appclass.cSub.GuidePtnPdfMdiList
        Dim strpara() As String
        Dim lvi As ListViewItem
        If RadioButton_Dbi.Checked Then
            id = 1
            list = appclass.cSub.GuidePtnPdfDbiList
        End If
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        For Each entry As Object In list
            ' Entries without the separator are left out.
            strpara = Split(CStr(entry), "*@/-*")
            If strpara.Length > 1 Then
                lvi = New ListViewItem(strpara(1))
                lvi.Tag = New String() {CStr(id), strpara(0), strpara(1)}
                ListView1.Items.Add(lvi)
            End If
        Next
        ListView1.EndUpdate()
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If
        Dim t() As String = CType(ListView1.SelectedItems(0).Tag, String())
        comId = CInt(t(0))
        comData = t(2)
        Me.Close()
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Button_Ok.PerformClick()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the chosen template's guide page, as the PDF settings dialog does (sheet 1 for
    ''' summaries, 2 for detail lists).
    ''' </summary>
    Private Sub Button_Preview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Preview.Click
        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If
        Dim t() As String = CType(ListView1.SelectedItems(0).Tag, String())
        appclass.cmdutil.PdfHtml(Me, CStr(CInt(t(0)) + 1), t(1), t(2))
    End Sub

    Public Property CommonId() As Integer
        Get
            Return comId
        End Get
        Set(ByVal Value As Integer)
            comId = Value
        End Set
    End Property

    Public Property CommonData() As String
        Get
            Return comData
        End Get
        Set(ByVal Value As String)
            comData = Value
        End Set
    End Property
End Class
