''' <summary>
''' Picks how a summary item is shown: 0 shown, 1 hidden, 2 to 4 the filters PMENU_120 to
''' PMENU_122, the values the layout list and the item menu use. Double-clicking a choice stores it
''' with SetSortId(CommonID, 2, CommonPS, value); losing focus closes the dialog without a change.
''' </summary>
Public Class TotalClassdisplayDialog

    Private appclass As AddinDatalizerClass

    Private Sub TotalClassdisplayDialog_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Try
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub New(ByVal app As AddinDatalizerClass)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        appclass.frmUtility.FormOpacity(Me)

    End Sub

    Private Sub TotalClassdisplayDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim names() As String = New String() {appclass.cSub.GetDrsumString("COMMON_165"), appclass.cSub.GetDrsumString("COMMON_166"), _
            appclass.cSub.GetDrsumString("PMENU_120"), appclass.cSub.GetDrsumString("PMENU_121"), appclass.cSub.GetDrsumString("PMENU_122")}
        Dim k As Integer = appclass.cNowDoc.GetSortId(CommonID, 2, CommonPS)

        Me.TreeView1.Nodes.Clear()
        For i As Integer = 0 To UBound(names)
            Dim tn As New TreeNode(names(i))
            tn.Tag = i
            Me.TreeView1.Nodes.Add(tn)
        Next
        ' An unknown current value selects the first choice.
        If k < 0 Or k > UBound(names) Then k = 0
        Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(k)
    End Sub

    Private Sub TreeView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        If Me.TreeView1.SelectedNode Is Nothing Then
            Exit Sub
        End If
        appclass.cNowDoc.SetSortId(CommonID, 2, CommonPS, CInt(Me.TreeView1.SelectedNode.Tag))
        Me.Close()
    End Sub

    Private comId As Integer
    Private comPs As Integer
    ''' <summary>
    ''' CommonID and CommonPS must be set before the form loads, because Load reads them.
    ''' </summary>
    Public Property CommonID() As Integer
        Get
            Return Me.comId
        End Get
        Set(ByVal Value As Integer)
            Me.comId = Value
        End Set
    End Property

    Public Property CommonPS() As Integer
        Get
            Return Me.comPs
        End Get
        Set(ByVal Value As Integer)
            Me.comPs = Value
        End Set
    End Property

End Class
