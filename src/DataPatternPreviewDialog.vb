''' <summary>
''' Shows the values of a data pattern: comID is the pattern's name and comData its values, one
''' per row. Callers set both before showing it.
''' </summary>
Public Class DataPatternPreviewDialog
    Private appclass As AddinDatalizerClass
    Private comidx As String = String.Empty
    Private comdatax() As String = New String() {}

    Public Sub New(ByVal app As AddinDatalizerClass)
        InitializeComponent()
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Public Property comID() As String
        Get
            Return comidx
        End Get
        Set(ByVal Value As String)
            comidx = Value
        End Set
    End Property

    Public Property comData() As String()
        Get
            Return comdatax
        End Get
        Set(ByVal Value As String())
            comdatax = Value
        End Set
    End Property

    Private Sub DataPatternPreviewDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ItemX As ListViewItem

        ListView1.BeginUpdate()
        For lp As Integer = 0 To UBound(comData)
            ItemX = New ListViewItem(CStr(lp + 1))
            ItemX.SubItems.Add(comData(lp))
            ' Rows alternate GhostWhite and Lavender, starting with GhostWhite, as in
            ' DataGroupPreviewdialog.
            If lp Mod 2 = 0 Then
                ItemX.BackColor = Color.GhostWhite
            Else
                ItemX.BackColor = Color.Lavender
            End If
            ListView1.Items.Add(ItemX)
        Next
        ListView1.EndUpdate()
        ListView1.Columns(1).Width = ListView1.Width - (ListView1.Columns(0).Width + 22)

        ' The pattern name and the row count follow the designer title.
        Me.Text = Me.Text & " [" & comID & "] " & ListView1.Items.Count
    End Sub

    ' Closed, it leaves its owner at once: callers show it modal and never dispose it, and Mono's
    ' finalizer would leave the owner later, laying it out when its images may be freed already.
    Private Sub DataPatternPreviewDialog_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Owner = Nothing
    End Sub
End Class
