''' <summary>
''' Shows the first values of an item for the item list's preview. comData holds the values read
''' with RsColumnData2, which asks for one more than the data-list count; the extra value is shown
''' as "..." to tell that there are more.
''' </summary>
Public Class DataPreviewDialog
    Private appclass As AddinDatalizerClass
    Private comdatax() As String = New String() {}

    Public Sub New(ByVal app As AddinDatalizerClass)
        InitializeComponent()
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Public Property comData() As String()
        Get
            Return comdatax
        End Get
        Set(ByVal Value As String())
            comdatax = Value
        End Set
    End Property

    Private Sub DataPreviewDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListBox1.BeginUpdate()
        For lp As Integer = 0 To UBound(comData)
            If lp >= cClientSettings.Instance.SysDataListCount Then
                ListBox1.Items.Add("...")
                Exit For
            End If
            ListBox1.Items.Add(comData(lp))
        Next
        ListBox1.EndUpdate()
    End Sub
End Class
