''' <summary>
''' A small tree-list popup that lets the user pick a summary method for one dimension, shown by a
''' caller who has set CommonID and CommonPS before it loads. Load reads the dimension's current
''' sort id, maps it to a zero-based list index and fills the tree with either two entries or
''' twelve, depending on the dimension's data type. A double-click maps the chosen node's Tag back
''' and writes it with SetSortId. The form closes itself on double-click or as soon as it loses
''' activation.
''' </summary>
Public Class TotalClassificationDialog

    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Losing focus closes the dialog, so clicking elsewhere cancels without writing a sort id; any
    ''' exception from Close is swallowed.
    ''' </summary>
    Private Sub fTotalClassification_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate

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

    Private Sub fTotalClassification_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim k As Integer
        ' Converts the stored sort id with mode 0 and subtracts one to get a zero-based list
        ' index; the double-click handler undoes this with mode 1 on Tag + 1. CommonPs resolves to
        ' CommonPS, since VB names are case-insensitive.
        k = appclass.cSub.SyuukeiDispIdConvert(0, appclass.cNowDoc.GetSortId(CommonID, 1, CommonPs)) - 1
        Me.TreeView1.Nodes.Clear()

        ' For character, date/time, object and interval types, only two choices are offered.
        If appclass.cNowDoc.GetJigenKata(CommonID, CommonPs).Equals("VARCHAR") Or _
            appclass.cNowDoc.GetJigenKata(CommonID, CommonPs).Equals("CHAR") Or _
            appclass.cNowDoc.GetJigenKata(CommonID, CommonPs).Equals("DATE") Or _
            appclass.cNowDoc.GetJigenKata(CommonID, CommonPs).Equals("TIME") Or _
            appclass.cNowDoc.GetJigenKata(CommonID, CommonPs).Equals("TIMESTAMP") Or _
            appclass.cNowDoc.GetJigenKata(CommonID, CommonPs).Equals("OBJECT") Or _
            appclass.cNowDoc.GetJigenKata(CommonID, CommonPs).Equals("INTERVAL") Then
            Me.Size = New Size(150, 73)

            ' Tags 4 and 11 match the positions of PMENU_036 and PMENU_043 in the twelve-entry
            ' list (32 + 4 and 32 + 11), so both branches store the same ids.
            Dim tn1 As New TreeNode(appclass.cSub.GetDrsumString("PMENU_036"))
            tn1.Tag = 4
            Me.TreeView1.Nodes.Add(tn1)

            Dim tn2 As New TreeNode(appclass.cSub.GetDrsumString("PMENU_043"))
            tn2.Tag = 11
            Me.TreeView1.Nodes.Add(tn2)
            ' A current index other than 4 or 11 falls back to the first entry.
            If k = 4 Then
                Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(0)
            ElseIf k = 11 Then
                Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(1)
            Else
                Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(0)

            End If
        Else
            Me.Size = New Size(206, 233)
            Dim i As Integer
            ' Builds keys PMENU_032 through PMENU_043 with Tag = i; Nodes(k) below then needs k
            ' between 0 and 11.
            For i = 0 To 11
                Dim tn As New TreeNode(appclass.cSub.GetDrsumString("PMENU_0" & CStr(32 + i)))
                tn.Tag = i
                Me.TreeView1.Nodes.Add(tn)
            Next
            Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(k)

        End If

    End Sub

    Private Sub TreeView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        If Me.TreeView1.SelectedNode Is Nothing Then
            Exit Sub
        End If
        Dim tag As Integer
        Dim tn As TreeNode = Me.TreeView1.SelectedNode

        tag = CInt(tn.Tag)
        ' Tag 4 sends 5 to the mode-1 conversion, the inverse of the "- 1" done in Load.
        appclass.cNowDoc.SetSortId(CommonID, 1, CommonPs, appclass.cSub.SyuukeiDispIdConvert(1, (tag + 1)))
        Me.Close()
    End Sub

    Private comId As Integer
    Private comPs As Integer
    ''' <summary>
    ''' Must be set before the form loads, because Load and the double-click pass it to GetSortId,
    ''' GetJigenKata and SetSortId.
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
