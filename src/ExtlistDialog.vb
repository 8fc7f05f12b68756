' Lets the user pick a server, database and optionally a table, then writes the choice into the
' text boxes of the dialog that opened it. The constructor records that caller and a matching type
' code. On load, Extlst builds the server tree. Expanding a server node fills in its databases,
' and selecting a database fills the table list. The Select button, the context menu and a list
' double-click all run SelectTable, which copies the values back and closes the form. Node and
' item tags are strings split on "*@/-*", where field 0 tells a server ("0") from a database
' ("1").
Imports Microsoft.Office.Interop

Public Class ExtlistDialog
    Dim appclass As Datalizer.AddinDatalizerClass
    Dim comForm1 As OutsideMasterDialog
    Dim comForm2 As ExpansionItemDialog
    Dim comForm3 As DataReferenceDialog
    Dim comForm4 As DataLinkDialog
    Dim utilExtlst As Datalizer.Extlst
    ''' <summary>
    ''' Caller code from 0 to 3, matching the four caller fields. It is set in the constructor and
    ''' read by InitializeLoad and SelectTable.
    ''' </summary>
    Dim comType As Integer

    Public Sub New(ByVal app As Datalizer.AddinDatalizerClass, ByVal frm As Form)
        InitializeComponent()

        Me.appclass = app
        appclass.frmUtility.FormOpacity(Me)

        utilExtlst = New Extlst(appclass)

        ' Dispatch goes by the form's Name string, not its type. The reference and code are set
        ' only when the name exactly equals one of these four.
        Select Case frm.Name
            Case "OutsideMasterDialog"
                comForm1 = CType(frm, OutsideMasterDialog)
                comType = 0
            Case "ExpansionItemDialog"
                comForm2 = CType(frm, ExpansionItemDialog)
                comType = 1
            Case "DataReferenceDialog"
                comForm3 = CType(frm, DataReferenceDialog)
                comType = 2
            Case "DataLinkDialog"
                comForm4 = CType(frm, DataLinkDialog)
                comType = 3
        End Select

    End Sub

    Private Sub ExtlistDialog_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        InitializeCtrl()
        InitializeLoad()
    End Sub

    'ボタンの「選択」またはコンテキストメニューの「選択」
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        SelectTable()
    End Sub
    Private Sub ContextMenu_Select_Click(sender As System.Object, e As System.EventArgs) Handles ContextMenu_Select.Click
        SelectTable()
    End Sub

    'ツリーの選択時のイベント
    Private Sub TreeView1_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim server_str As String
        Dim db_str As String
        Dim tag As String
        Dim dbtag() As String

        tag = CType(e.Node.Tag, String)
        ' For example, the tag "1*@/-*SRV*@/-*DB" splits into {"1","SRV","DB"}. That is a database
        ' node, so the list is filled with the tables of database DB on server SRV.
        dbtag = Split(tag, "*@/-*")

        If dbtag(0).Equals("1") Then
            server_str = dbtag(1)
            db_str = dbtag(2)
            utilExtlst.CreateTableList(ListView1, server_str, db_str)
        End If
    End Sub

    'ツリー展開時のイベント
    Private Sub TreeView1_BeforeExpand(sender As Object, e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        Dim tabletag As String
        Dim tabletagData() As String

        tabletag = CType(e.Node.Tag, String)
        tabletagData = Split(tabletag, "*@/-*")

        ' Server nodes get their database children only when they are about to expand. Field 1 of
        ' the tag is the server name.
        If tabletagData(0).Equals("0") Then
            utilExtlst.CreateDataBaseTree(e.Node, tabletagData(1))
        End If
    End Sub

    'ツリー上マウスアップ（右クリック）
    Private Sub TreeView1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseUp
        Dim targetNode As TreeNode
        Dim targetPoint As Point
        Dim targetTag As String
        Dim tagParts() As String

        If e.Button <> Windows.Forms.MouseButtons.Right Then
            Exit Sub
        End If

        ' The node under the cursor becomes selected before the menu opens, so the menu's Select
        ' acts on the node that was right-clicked.
        targetPoint = TreeView1.PointToClient(Cursor.Position)
        targetNode = TreeView1.GetNodeAt(targetPoint.X, targetPoint.Y)

        If targetNode Is Nothing Then
            Exit Sub
        End If

        TreeView1.SelectedNode = targetNode
        targetTag = CType(targetNode.Tag, String)
        tagParts = Split(targetTag, "*@/-*")

        ' The context menu is offered only on database nodes. Server nodes get no menu.
        If Not tagParts(0).Equals("1") Then
            Exit Sub
        End If

        ContextMenuStrip1.Show(TreeView1, targetPoint)

    End Sub

    'リスト上ダブルクリック
    Private Sub ListView1_DoubleClick(sender As Object, e As System.EventArgs) Handles ListView1.DoubleClick
        SelectTable()
    End Sub

    'リスト上マウスアップ（右クリック）
    Private Sub ListView1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        Dim targetPoint As Point
        Dim targetItem As ListViewItem

        If e.Button <> Windows.Forms.MouseButtons.Right Then
            Exit Sub
        End If

        ' Unlike the tree, any list item under the cursor gets the menu. The item is not selected
        ' here, so SelectTable uses whatever selection already exists.
        targetPoint = ListView1.PointToClient(Cursor.Position)
        targetItem = ListView1.GetItemAt(targetPoint.X, targetPoint.Y)

        If targetItem Is Nothing Then
            Exit Sub
        End If

        ContextMenuStrip1.Show(ListView1, targetPoint)

    End Sub

    '初期処理（コントロールの設定）
    Private Sub InitializeCtrl()

    End Sub

    'サーバーリストの作成（作成後にツリーノードを展開）
    Private Sub InitializeLoad()
        Dim SDmode As Integer

        'SDmode sd機能モード判断用
        If comType = 0 Or comType = 1 Then
            SDmode = 1
        Else
            SDmode = 0
        End If
        utilExtlst.CreateServerList(TreeView1, SDmode)

        ' Expanding the first root raises BeforeExpand, which loads that server's databases right
        ' away.
        If TreeView1.GetNodeCount(False) > 0 Then
            TreeView1.Nodes.Item(0).Expand()
        End If
    End Sub

    'サーバー、データベース、テーブルの选択（テキストボックスへの設定）
    Private Sub SelectTable()
        Dim setStr(2) As String
        Dim targetNode As TreeNode
        Dim targetTag As String
        Dim tagParts() As String

        ' The method leaves only when neither a tree node nor a list item is selected. One of the
        ' two is enough.
        If TreeView1.SelectedNode Is Nothing And ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        setStr(0) = String.Empty
        setStr(1) = String.Empty
        setStr(2) = String.Empty

        'サーバーあるいはデータベースが选択されて場合
        If TreeView1.SelectedNode IsNot Nothing Then
            targetNode = TreeView1.SelectedNode
            targetTag = CType(targetNode.Tag, String)
            tagParts = Split(targetTag, "*@/-*")
            'データベースが選択されている
            If tagParts(0).Equals("1") Then
                setStr(0) = tagParts(1)
                setStr(1) = tagParts(2)
            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_239"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Sub
            End If
        End If

        'テーブル选択されて場合
        If ListView1.SelectedItems.Count > 0 Then
            targetTag = CType(ListView1.SelectedItems(0).Tag, String)
            tagParts = Split(targetTag, "*@/-*")
            setStr(0) = tagParts(1)
            setStr(1) = tagParts(2)
            setStr(2) = tagParts(3)
        End If

        'text設定
        Select Case comType
            Case 0
                comForm1.TextBox_Server.Text = setStr(0)
                comForm1.TextBox_DataBase.Text = setStr(1)
                comForm1.TextBox_Table.Text = setStr(2)
            Case 1
                comForm2.TextBox_Outside_Server.Text = setStr(0)
                comForm2.TextBox_Outside_DataBase.Text = setStr(1)
                comForm2.TextBox_Outside_Table.Text = setStr(2)
            Case 2
                comForm3.TextBox_Server.Text = setStr(0)
                comForm3.TextBox_DataBase.Text = setStr(1)
                comForm3.TextBox_Table.Text = setStr(2)
            Case 3
                comForm4.TextBox_Server.Text = setStr(0)
                comForm4.TextBox_DataBase.Text = setStr(1)
                comForm4.TextBox_Table.Text = setStr(2)
        End Select

        'フォーム終了
        Me.Close()

    End Sub

End Class
