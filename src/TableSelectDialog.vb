' Shows a dialog where the user picks a server, then a database, then a table, and opens the
' chosen table into the current or a new document. Control starts in Load, which styles the
' controls and builds the server tree. Expanding a server node loads its databases. Selecting a
' database fills the table list, and selecting a table fills the name box, whose Tag carries the
' row's full record. TableOpen then reads that record back. Node and item Tags hold tab-split
' records rejoined with the "*@/-*" separator, and handlers split them on that separator. Every
' list request replaces the shared cApi instance.
Imports System.Drawing
Imports System.Windows.Forms

Public Class TableSelectDialog

    ''' <summary>
    ''' Host object reached for localized strings, the current document, utility forms and saved
    ''' server connection states.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Holds only the API object from the most recent request; each Get*List and ConnectionTest
    ''' disposes the previous one before creating its own.
    ''' </summary>
    Private cApi As DatalizerApi
    ''' <summary>
    ''' Recreated by SetListViewItemSorter each time the table list is rebuilt, so a column sort
    ''' chosen earlier does not carry over to a new list.
    ''' </summary>
    Private listViewItemSorter As ListViewItemComparer

    Private comNewTab As Boolean        'True;add-sheet False;Re-set
    ''' <summary>
    ''' Chooses which confirmation message TableOpen shows. When False, TableOpen also resets the
    ''' document and gives it a new temporary file name and sheet name.
    ''' </summary>
    Private comDbchange As Boolean      '20100107

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal newTab As Boolean, ByVal Dbchange As Boolean)

        ' この呼び出しは、 Windows フォーム デザイナで必要です。
        Call InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        ' Only TableOpen reads these two flags. The constructor sets them and nothing changes them
        ' afterwards.
        comNewTab = newTab
        comDbchange = Dbchange

        '透明度設定
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    'フォームロードイベント
    Private Sub TableSelectDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Control setup must run first, because it sets the filter combo to index 0, and
        ' CreateTableList reads that index while the tree builds.
        InitializeCtrl()
        InitializeLoad()
    End Sub

    'フォームクローズイベント
    Private Sub TableSelectDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        '[定義開始]ボタンを押下可とする
        If Not appclass.frmLayoutDialog Is Nothing Then
            ' Lets the layout dialog's new-definition button be used again once this dialog has
            ' gone, whether a table was opened or not.
            appclass.frmLayoutDialog.ToolStrip_New.Enabled = True
        End If

        'データリスト選択後に取り込んだDBオープンのをクローズ
        cApi.Dispose()
    End Sub

    '選択ボタン
    Private Sub Button_Ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        ' The OK button, the context menu Select item and a double-click all go through TableOpen.
        ' It reads the selection from the name box, not from the list.
        TableOpen()
    End Sub

    '選択
    Private Sub ToolStrip1_Select_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip1_Select.Click
        ' This menu item is disabled for broken-link rows before the menu opens, so it only
        ' reaches TableOpen for usable tables.
        TableOpen()
    End Sub

    '接続テスト
    Private Sub ToolStrip2_ConnectionTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextStrip2_ConnectionTest.Click
        ' The menu only opens on top-level nodes, so the node tested here is a server node.
        If TreeView1.SelectedNode Is Nothing Then
            Exit Sub
        End If
        ConnectionTest(TreeView1.SelectedNode)
    End Sub

    Private Sub ComboImage1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboImage1.SelectedIndexChanged
        ' TreeView1.Tag holds the fields of the last selected database node. Until a database is
        ' chosen it has no separator, the split yields one part, and nothing is rebuilt. This
        ' matters during load, when setting the combo index already raises this event.
        Dim d() As String = Split(TreeView1.Tag, "*@/-*")
        If (d.Length > 1) Then
            ' Fields 0 and 1 go in as server and database, the same pair AfterSelect uses, so the
            ' list is fetched again under the new filter.
            CreateTableList(d(0), d(1))
        End If
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim selnd As TreeNode = e.Node

        '選択ボタンを押下不可とする
        Button_Ok.Enabled = False

        'テーブル名テキストを初期化とする
        TextBox_TableName.Clear()
        ' The Tag is cleared along with the text, so TableOpen never sees a record left over from
        ' the previous database.
        TextBox_TableName.Tag = String.Empty

        StatusStrip_Label_Table.Text = String.Empty
        StatusStrip_Label_Database.Text = String.Empty

        ' Only child nodes are databases. Selecting a server node leaves the list and status
        ' labels as they were, with the list not cleared.
        If (selnd.Parent Is Nothing) = False Then
            Dim arr() As String = Split(selnd.Tag, "*@/-*")
            'テーブル一覧を作成する
            CreateTableList(arr(0), arr(1))
            ' The count is taken after filtering, so it shows only the rows that match the combo's
            ' table-type filter.
            StatusStrip_Label_Table.Text = ListView1.Items.Count & " " & appclass.cSub.GetDrsumString("COMMON_091")
            StatusStrip_Label_Database.Text = arr(1)
            ' The fields are kept on the tree so the filter combo can rebuild this same list
            ' without a node being selected again.
            TreeView1.Tag = String.Join("*@/-*", arr)
        End If

    End Sub

    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        Dim sNode As TreeNode = e.Node
        Dim Server As String = sNode.Text
        Dim i As Integer

        ' Image 10 marks a server whose connection check failed when the tree was built. It is
        ' tested again before its databases are requested, and ConnectionTest may change its image
        ' and children.
        If sNode.ImageIndex = 10 Then
            '未接続
            ConnectionTest(sNode)
        End If
        ' Removes the "Dummy" child that made the node expandable, or the databases from an
        ' earlier expand. The list is fetched again each time the node expands.
        sNode.Nodes.Clear()

        'データベース一覧作成
        Dim d() As String = GetDataBaseList(Server)
        ' Each line is a tab-separated record. Field 1 is the display name, and the whole record
        ' is kept in the Tag so that AfterSelect can read the server and database from fields 0
        ' and 1.
        For i = 0 To UBound(d) Step 1
            ' The API text is split on line breaks, so a trailing newline leaves an empty entry,
            ' and that entry is skipped here.
            If (d(i).Length >= 1) Then
                Dim b() As String = Split(d(i), vbTab)
                Dim dbnode As New TreeNode(b(1))
                dbnode.SelectedImageIndex = 0
                dbnode.ImageIndex = 0
                dbnode.NodeFont = New Font(TreeView1.Font.Name, TreeView1.Font.Size, FontStyle.Regular)
                dbnode.Tag = String.Join("*@/-*", b)
                sNode.Nodes.Add(dbnode)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The node under the mouse is found from the cursor position, converted to tree coordinates.
    ''' The same point is where the menu is shown.
    ''' </summary>
    Private Sub TreeView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseUp
        If (e.Button = MouseButtons.Right) Then
            Dim p As New Point(TreeView1.PointToClient(Cursor.Position))
            Dim hitNode As TreeNode = TreeView1.GetNodeAt(p.X, p.Y)
            If (hitNode Is Nothing = False) Then
                '選択されていないのであれば選び直し
                TreeView1.SelectedNode = hitNode

                'クリックされたノードの親を確認する(子であればメニュー表示しない)
                If (hitNode.Parent Is Nothing) Then
                    ' The server menu offers only the connection test, so database nodes get no
                    ' menu.
                    ContextStrip2.Show(DirectCast(TreeView1, Control), p)
                End If
            End If
        End If
    End Sub

    '一覧リストダブルクリック
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' With no selection there is nothing to open.
        If (ListView1.SelectedItems.Count < 1) Then
            Exit Sub
        End If
        Dim lvItem As ListViewItem = ListView1.SelectedItems(0)

        'LINK切れの場合、送りは不能
        If (lvItem.ImageIndex >= 4) And (lvItem.ImageIndex <= 6) Then
            Exit Sub
        End If
        TableOpen()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Clearing a selection also raises this event. The name box and OK button keep their last
        ' state until another row is picked.
        If ListView1.SelectedItems.Count <= 0 Then
            Exit Sub
        End If
        Dim lvItem As ListViewItem = ListView1.SelectedItems(0)

        'テーブル名
        TextBox_TableName.Text = lvItem.SubItems(1).Text
        ' Subitem 1 is the visible table name. The Tag carries the row's full joined record, which
        ' TableOpen splits for the database, table, type and comment.
        TextBox_TableName.Tag = lvItem.Tag

        StatusStrip_Label_Table.Text = lvItem.SubItems(1).Text

        'LINK切れの場合、選択ボタンは不能
        If (lvItem.ImageIndex >= 4) And (lvItem.ImageIndex <= 6) Then
            Button_Ok.Enabled = False
        Else
            Button_Ok.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause. InitializeCtrl attaches it once with AddHandler.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        If Me.listViewItemSorter Is Nothing Then
            SetListViewItemSorter()
        End If
        ' Column 0 holds the row number and is compared as an integer; the other columns are
        ' compared as strings, as set in SetListViewItemSorter.
        Me.listViewItemSorter.Column = e.Column
        Me.ListView1.Sort()
    End Sub

    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        If (e.Button = MouseButtons.Right) Then
            Dim p As New Point(ListView1.PointToClient(Cursor.Position))
            Dim hitNode As ListViewItem = ListView1.GetItemAt(p.X, p.Y)
            ' Right-clicking empty space shows no menu.
            If (Not IsNothing(hitNode)) Then

                'LINK切れの場合、選択メニューは不能
                If (hitNode.ImageIndex >= 4) And (hitNode.ImageIndex <= 6) Then
                    ContextStrip1_Select.Enabled = False
                Else
                    ContextStrip1_Select.Enabled = True
                End If

                ContextStrip1.Show(DirectCast(ListView1, Control), p)
            End If
        End If
    End Sub

    Private Sub InitializeCtrl()
        ' Also attaches the column-click sorter and fills the four-entry filter combo. Each entry
        ' index matches a table-type branch in CreateTableList.
        appclass.frmColorSetting.ColorSetting(Me)

        AddHandler Me.ListView1.ColumnClick, AddressOf ListView1_ColumnClick

        ComboImage1.ImageList = ImageList1
        ComboImage1.Items.Add(appclass.cSub.GetDrsumString("COMMON_061"))    '0
        ComboImage1.Items.Add(appclass.cSub.GetDrsumString("COMMON_062"))    '1
        ComboImage1.Items.Add(appclass.cSub.GetDrsumString("COMMON_063"))    '2
        ComboImage1.Items.Add(appclass.cSub.GetDrsumString("COMMON_064"))    '3
        ' Setting the index raises SelectedIndexChanged, which does nothing yet because no
        ' database has been stored on the tree.
        ComboImage1.SelectedIndex = 0

        'コンテキストメニュー使用停止
        TextBox_TableName.ContextMenu = New ContextMenu
        ' An empty ContextMenu takes the place of the default edit menu, so these controls show
        ' nothing on right-click.
        ComboImage1.ContextMenu = New ContextMenu

        'テーブル名テキストを読み取り専用とする
        TextBox_TableName.ReadOnly = True
        ' A read-only box is usually drawn grey. Setting the window colour back keeps it looking
        ' like an input field.
        TextBox_TableName.BackColor = SystemColors.Window

        '選択ボタンを押下不可
        Button_Ok.Enabled = False
    End Sub

    ''' <summary>
    ''' Appends a suffix to the title when TableLinkFlag is 1, the same flag that makes
    ''' GetIconImageIndex check link status, then builds the server tree.
    ''' </summary>
    Private Sub InitializeLoad()
        Dim rsVer As String
        '外部テーブル参照
        If (appclass.cSub.TableLinkFlag = 1) Then
            'BIツール用
            rsVer = Text
            Text = rsVer & "     - Link Slice Check of Table Mode -"
        End If

        '(DB)一覧作成(上ノードから登録)
        Call Me.InitTreeView()
    End Sub

    'ツリーリスト作成(ex.初期化起動用)
    Private Sub InitTreeView()
        ' Rebuilds the tree from scratch. Each server's stored state picks its icon and decides
        ' whether it gets a dummy child that makes it expandable. Selecting and expanding nodes
        ' here raises the same events the user would, so expanding loads the databases and
        ' selecting a database fills the table list. Any exception is swallowed, and the Finally
        ' block ends the update even after an early Exit Sub.
        Dim Ret() As String
        Dim sv_on As String = String.Empty
        Try
            Me.TreeView1.BeginUpdate()
            Me.TreeView1.Nodes.Clear()
            Me.ListView1.Items.Clear()

            ' An empty or failed response comes back as one empty string, so the check below ends
            ' the build with an empty tree.
            Dim Server() As String = Me.GetServerList()
            '取込DBが存在した場合作成
            If (Server(0).Length = 0) Then
                Exit Sub
            End If
            For i As Integer = 0 To UBound(Server)

                Ret = Split(Server(i), vbTab)
                ' Field 0 is the server name. Only records whose field 1 is "0" become nodes.
                If Ret(0).Length <= 0 Then
                    '空白
                ElseIf Ret(1).Equals("0") = False Then
                    '"0" 以外は対象外
                Else
                    'サーバー作成
                    Dim vNode As New TreeNode(Ret(0))
                    ' The node keeps its index in the raw list, not its position in the tree.
                    ' Skipped records mean the two can differ, and the connection-state store is
                    ' keyed by this index.
                    vNode.Name = CStr(i)
                    Me.TreeView1.Nodes.Add(vNode)
                    'vNode へサーバー接続状態の確認
                    sv_on = appclass.cSub.GetEaServerInfo(i)

                    ' State "0" gives image 7 and a dummy child. "1" gives image 8, with a dummy
                    ' child only for administrators. "-1" changes nothing, so the node cannot be
                    ' expanded. Any other value gives image 10 and a dummy child, so that
                    ' expanding it tests the connection again.
                    Select Case sv_on
                        Case "0"    '接続可
                            vNode.ImageIndex = 7
                            vNode.SelectedImageIndex = 7
                            'ダミーノードの配置
                            Dim dNode As New TreeNode("Dummy")
                            vNode.Nodes.Add(dNode)
                        Case "1"    '認証要
                            vNode.ImageIndex = 8
                            vNode.SelectedImageIndex = 8

                            If (appclass.cSub.IsAdmin = 1) Then
                                'ダミーノードの配置
                                Dim dNode As New TreeNode("Dummy")
                                vNode.Nodes.Add(dNode)
                            End If
                        Case "-1"   '切断は変更しない(接続試験、または、認証試験が実施されていないため)
                        Case Else   '接続不可（ダミーノード配置→接続イベントで削除）
                            vNode.ImageIndex = 10
                            vNode.SelectedImageIndex = 10

                            'ダミーノードの配置
                            Dim dNode As New TreeNode("Dummy")
                            vNode.Nodes.Add(dNode)

                            'ToolTip
                            vNode.ToolTipText = vNode.Text & " (" & appclass.cSub.GetDrsumString("COMMON_039") & ")"
                    End Select
                    'データベース接続ノードに情報補完
                    vNode.Tag = String.Join("*@/-*", Ret)
                End If
            Next

            ' Expanding the first node runs BeforeExpand, which fetches its databases from the
            ' server.
            If (Me.TreeView1.GetNodeCount(False) > 0) Then
                '一番上のノードを選択（初期選択）
                Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(0)
                'すべてのテーブルを表示する
                Me.TreeView1.Nodes(0).ExpandAll()
            End If

            ' When reusing the current document, the dialog tries to reselect the document's
            ' previous server, database and table, in that order. It stops at the first level that
            ' has no match.
            If comNewTab = False Then
                '前回選択サーバー選択(ノード有時のみ)
                Dim nodeidx1 As Integer
                Dim serverName As String = appclass.cNowDoc.GetServerName

                Dim dbName As String = appclass.cNowDoc.GetVDirPath
                Dim tableName As String = appclass.cNowDoc.GetCQueryName


                ' No stored server name means there is nothing to restore, so the first server
                ' stays selected.
                If serverName.Length = 0 Then
                    '全ノード選択(データベース指定なし)
                    Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(0)
                    Me.TreeView1.Nodes(0).ExpandAll()
                Else
                    Dim nodeflg As Boolean = False
                    ' Server names are matched by exact, case-sensitive text. When two nodes share
                    ' a name, the first one wins.
                    For i As Integer = 0 To Me.TreeView1.GetNodeCount(False) - 1
                        If Me.TreeView1.Nodes(i).Text.Equals(serverName) Then
                            '前回サーバー選択(データベース指定なし)
                            Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(i)
                            Me.TreeView1.Nodes(i).ExpandAll()
                            nodeidx1 = i
                            nodeflg = True
                            Exit For
                        End If
                    Next
                    ' The saved server no longer exists, so the first server is used instead.
                    If (nodeflg = False) Then
                        '全ノード選択(サーバー再選択)
                        Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(0)
                        Me.TreeView1.Nodes(0).ExpandAll()
                        Exit Sub
                    End If

                    'デフォルトDB選択状態化
                    ' VD_@VDIR_PATH_ 20100730
                    nodeflg = False
                    ' The children were loaded by the ExpandAll just above. Selecting the matching
                    ' database raises AfterSelect, and that fills ListView1 before the table
                    ' search below runs.
                    For j As Integer = 0 To Me.TreeView1.Nodes(nodeidx1).GetNodeCount(False) - 1
                        If Me.TreeView1.Nodes(nodeidx1).Nodes(j).Text.Equals(dbName) Then
                            Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(nodeidx1).Nodes(j)
                            nodeflg = True
                            Exit For
                        End If
                    Next
                    If (nodeflg = False) Then
                        ' No matching database means no table list, so the search stops here.
                        Exit Sub
                    End If

                    'デフォルトTB選択状態化
                    '           VD_@COMMONQUERY_NAME_ 20100730
                    For n As Integer = 0 To Me.ListView1.Items.Count - 1
                        ' Selecting the row raises SelectedIndexChanged, which fills the name box
                        ' and enables OK. The dialog then opens ready for a one-click reopen.
                        If Me.ListView1.Items.Item(n).SubItems(1).Text.Equals(tableName) Then
                            Me.ListView1.Items.Item(n).Selected = True
                            Me.ListView1.Items.Item(n).Focused = True
                            Exit For
                        End If
                    Next

                End If

            End If

        Catch ex As Exception
        Finally

            ' Pairs with BeginUpdate. Without it the tree would stay frozen after an exception or
            ' an early exit.
            If Not Me.TreeView1 Is Nothing Then
                Me.TreeView1.EndUpdate()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' EAサーバの一覧をget
    ''' </summary>
    Private Function GetServerList() As String()
        ' Each list request creates a new DatalizerApi and disposes the previous one. The one from
        ' the last call is disposed when the form closes.
        If Not cApi Is Nothing Then cApi.Dispose()
        ' A new API object is created for each request, built on the current document.
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        Dim ret() As String = Split(cApi.RsGetServerList, Environment.NewLine, , CompareMethod.Binary)

        ' When the API reports return code P0040 the dialog closes, but the split result is still
        ' returned to the caller.
        If cApi.RsApiReturn.Equals("P0040") Then
            Me.Close()
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Database一覧をget
    ''' </summary>
    ''' <param name="server">サーバ名</param>
    Private Function GetDataBaseList(ByVal server As String) As String()
        ' Same pattern as GetServerList: the old API object is disposed, a new one is created, and
        ' P0040 closes the form.
        If Not cApi Is Nothing Then cApi.Dispose()
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        Dim Ret() As String = Split(cApi.RsGetDBList(server), Environment.NewLine, , CompareMethod.Binary)
        If cApi.RsApiReturn.Equals("P0040") Then
            Me.Close()
        End If

        Return Ret
    End Function

    ''' <summary>
    ''' Table一覧を取得
    ''' </summary>
    ''' <param name="server">サーバ名</param>
    ''' <param name="database">Database名</param>
    Private Function GetTableList(ByVal server As String, _
                   ByVal database As String) As String()
        Dim tableList(0) As String

        ' Each table record is tab-separated. CreateTableList reads fields 2 to 6, with 5 as the
        ' type and 6 as the link status.
        If Not cApi Is Nothing Then cApi.Dispose()
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        tableList = Split(cApi.RsGetTableList(server, database), Environment.NewLine, , CompareMethod.Binary)
        If cApi.RsApiReturn.Equals("P0040") Then
            Me.Close()
        End If

        Return tableList

    End Function

    ''' <summary>
    ''' Filed一覧を取得
    ''' </summary>
    ''' <param name="server">サーバ名</param>
    ''' <param name="database">Database名</param>
    ''' <param name="table">table名</param>
    Private Function GetFieldList(ByVal server As String, _
                        ByVal database As String, _
                        ByVal table As String) As String()
        Dim fieldList(0) As String

        If Not cApi Is Nothing Then cApi.Dispose()
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        ' Field-list requests are made only by TableOpen. The result is split but ignored there,
        ' so only the request itself matters to the flow.
        fieldList = Split(CStr(cApi.RsGetFiledList(server, database, table)), Environment.NewLine, , CompareMethod.Binary)
        If cApi.RsApiReturn.Equals("P0040") Then
            Me.Close()
        End If

        ' Unlike the other requests, this one disposes its API object straight away. cApi still
        ' points to that disposed instance until the next request replaces it.
        cApi.Dispose()

        Return fieldList
    End Function

    ''' <summary>
    ''' Tableリスト作成
    ''' </summary>
    ''' <param name="svr">サーバ名</param>
    ''' <param name="db">Database名</param>
    Private Sub CreateTableList(ByVal svr As String, ByVal db As String)

        ' Resetting the sorter first means the new rows come out in fetch order, not in a column
        ' order the user chose before.
        SetListViewItemSorter()
        ListView1.BeginUpdate()
        Try
            Dim tableList() As String = Me.GetTableList(svr, db)
            ' The fetch happens before the clear, so if it throws, the old rows stay on screen.
            ListView1.Items.Clear()

            Dim arrList() As String
            Dim item As ListViewItem

            For i As Integer = 0 To UBound(tableList)
                If (tableList(i).Length < 1) Then
                    Continue For
                End If
                arrList = Split(tableList(i), vbTab)

                ' The placeholder text is replaced below by the row number.
                item = New ListViewItem("9999")      'dummy
                item.SubItems.Add(arrList(2))
                item.SubItems.Add(arrList(3))
                item.SubItems.Add(arrList(4))
                ' Integer.Parse throws on a non-numeric type or status field. The Catch below then
                ' ends the loop, leaving only the rows added so far.
                item.ImageIndex = GetIconImageIndex(appclass.cSub.TableLinkFlag, Integer.Parse(arrList(5)), Integer.Parse(arrList(6)))

                ' Broken-link rows, icons 4 to 6, are shown in bold red so they stand out from
                ' tables that can be opened.
                If (item.ImageIndex >= 4 And item.ImageIndex <= 6) Then
                    item.ForeColor = Color.Red
                    item.Font = New Font(ListView1.Font.Name, ListView1.Font.Size, FontStyle.Bold)

                Else
                    item.ForeColor = Color.Black
                End If

                ' The filter follows the combo index: 0 keeps all rows, 1 types 0 and 3, 2 types 1
                ' and 9, and 3 type 2. Rows that fail the filter are built but never added.
                Select Case ComboImage1.SelectedIndex
                    Case 0
                        ListView1.Items.Add(item)

                    Case 1
                        '0 単一ビュー
                        '3 単一テーブル
                        If (arrList(5).Equals("0") = True) Or (arrList(5).Equals("3") = True) Then
                            ListView1.Items.Add(item)
                        End If
                    Case 2
                        '1 複数ビュー結合
                        '9 複数ビュー
                        If (arrList(5).Equals("1") = True) Or (arrList(5).Equals("9") = True) Then
                            ListView1.Items.Add(item)
                        End If
                    Case 3
                        '2 階層ビュー
                        If (arrList(5).Equals("2") = True) Then
                            ListView1.Items.Add(item)
                        End If
                End Select

                ' Count is read after the Add, so an added row is numbered by its 1-based
                ' position. For example, the third row kept under a filter becomes "3" even if
                ' earlier records were filtered out.
                item.Text = ListView1.Items.Count
                item.Tag = String.Join("*@/-*", arrList)
                ' The tooltip re-splits the joined Tag, which keeps it in step with the record
                ' that TableOpen later reads.
                item.ToolTipText = CreateTableToolTipText(item.Tag)

            Next

        Catch ex As Exception
        Finally
            'UI を更新する
            If Not Me.ListView1 Is Nothing Then
                ' Pairs with the BeginUpdate above, so the list redraws even after an error in the
                ' loop.
                Me.ListView1.EndUpdate()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' テーブルを開く
    ''' </summary>
    Private Sub TableOpen()
        ' Opens the table whose record sits in the name box's Tag. It may first check the document
        ' limit or ask for confirmation, and it re-enables OK on each path that returns early. It
        ' then resets or keeps the document, requests fields, stores table metadata, shows the
        ' parameter dialog and marks the document as changed.
        Dim seldbmsg As String
        Dim retdbno As Integer

        '20100107
        Dim database As String = String.Empty               'データベース名
        Dim table As String = String.Empty                  'テーブル名
        Dim tableview As String = String.Empty              'View名
        Dim tablecomment As String = String.Empty           'コメント

        If (TextBox_TableName.Text.Length < 1) Then
            Exit Sub
        End If

        '暫定定義時の再選択防止
        Button_Ok.Enabled = False
        ' Record fields 0 to 3 and 5 are used. Field 0 is also saved as the last selected server
        ' below, and fields 0 to 2 are passed to GetFieldList as server, database and table.
        Dim d() As String = Split(TextBox_TableName.Tag, "*@/-*")
        database = d(0)
        table = d(1)
        tableview = d(2)
        tablecomment = d(3)
        Dim kind As Integer = Integer.Parse(d(5))

        If (comNewTab = True) Then
            '新シートを開く
            '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '20100107
            If appclass.cSub.CheckMaxDocumentCount(1) Then
                Button_Ok.Enabled = True
                Exit Sub
            Else
                If (appclass.cNowDoc.GetJigenSuu(0) > 0) Then
                    appclass.AddDocument()
                End If
            End If
            '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '保存確認
        ElseIf (appclass.cNowDoc.GetDocumentSaved = True) Then
            If comDbchange = True Then
                'DB変更時のテーブル選択確認
                seldbmsg = appclass.cSub.GetDrsumString("MSG_157")
                ' DefaultButton2 makes No the default, so pressing Enter cancels, not replacing
                ' the table.
                retdbno = MsgBox(seldbmsg, MsgBoxStyle.Information Or vbYesNo Or MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))

            Else    '20100225
                '別テーブル選択確認
                seldbmsg = appclass.cSub.GetDrsumString("MSG_202")
                retdbno = MsgBox(seldbmsg, MsgBoxStyle.Information Or vbYesNo Or MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
            End If

            If retdbno = vbNo Then  '(ﾃｰﾌﾞﾙ選択)っていない時は抜ける
                Button_Ok.Enabled = True
                Exit Sub
            End If
        End If

        ' The reset runs before the field request, so the incoming table starts from an empty
        ' layout.
        If comDbchange = False Then
            '//////////////////////////////////////////////////////////////////////////////
            'Add 2010/08/09
            'Initialize the layout information before opening a new table [start]
            '//////////////////////////////////////////////////////////////////////////////
            appclass.cNowDoc.DocumentInit()
        End If

        'シート参照化
        Call GetFieldList(database, table, tableview)

        If comDbchange = False Then
            ' ファイル名を設定
            ' テンポラリファイル名を取得
            Dim tmpFileName As String = String.Empty
            ' A fresh temporary file name and sheet name are set only with the reset, so a
            ' database change keeps the document's existing names.
            tmpFileName = appclass.frmUtility.GetNewFileName()
            Call appclass.cNowDoc.SetTeiFileName(tmpFileName)
            '//////////////////////////////////////////////////////////////////////////////
            'Add 2010/08/09
            'Initialize the layout information before opening a new table [end]
            '//////////////////////////////////////////////////////////////////////////////

            Dim newSheetName As String = String.Empty
            newSheetName = appclass.cSub.SheetNameMultipleSheetMake
            Call appclass.cNowDoc.SetDspSheetName(newSheetName)
            Call appclass.cNowDoc.SetDspWSheetName(newSheetName)
        End If

        '(1:新シートを開く でない場合)
        'TeiFileNameKeyは、追加分でセットされているはず

        'テーブルタイプ格納
        Call appclass.cNowDoc.SetTableType(kind)

        'コメント
        Call appclass.cNowDoc.SetTableComment(tablecomment)

        '最後に選択したサーバーを退避
        cClientSettings.Instance.UserLastSelectServer = d(0)

        'パラメータ定義へ
        Call appclass.frmUtility.DefaultDailog_Show(comNewTab)
        ' フィールドを呼び出す
        Call appclass.frmUtility.DefinitionChangeReLoad(1)
        '//////////////////////////////////////////////////////////////////////////////
        'Add 2010/08/09
        '未保存フラグを折る(適用するフラグ)[start]
        '//////////////////////////////////////////////////////////////////////////////
        appclass.cNowDoc.SetDocumentSaved(False)    'if Close Excel sheet...
        '//////////////////////////////////////////////////////////////////////////////
        'Add 2010/08/09
        '未保存フラグを折る(適用するフラグ)[end]
        '//////////////////////////////////////////////////////////////////////////////
        '画面を閉じる
        Me.Close()
    End Sub

    ''' <summary>
    ''' コネクションテスト
    ''' </summary>
    ''' <param name="selnd">サーバーノード</param>
    Private Sub ConnectionTest(ByVal selnd As TreeNode)
        ' Asks the server for its status, records it under the node's raw-list index so that a
        ' later InitTreeView shows the same icon, and updates the node's icon, tooltip and
        ' children to match.
        Dim SvName As String = String.Empty
        Dim svr_on As String = String.Empty
        SvName = selnd.Text
        ' The connection state is stored under the server's index in the raw server list.
        Dim nodeidx As Integer = Integer.Parse(selnd.Name)

        ' P0040 closes the form, but the status returned so far is still recorded and applied
        ' below.
        If Not cApi Is Nothing Then cApi.Dispose()
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        svr_on = cApi.RsGetEAServerStatus(SvName)
        If cApi.RsApiReturn.Equals("P0040") Then
            Me.Close()
        End If

        'サーバー接続状態の記録
        appclass.cSub.SetEaServerInfo(nodeidx, svr_on)
        Dim dNode As TreeNode

        ' "0" gives image 7, "1" image 8 and anything else image 9. A dummy child is added only to
        ' a node without children, so nodes that already have databases keep them.
        Select Case svr_on
            Case "0"    '接続可
                selnd.ImageIndex = 7
                selnd.SelectedImageIndex = 7
                'ToolTip
                selnd.ToolTipText = selnd.Text & " (" & appclass.cSub.GetDrsumString("COMMON_029") & ")"
                '子ノードが無い場合ノード配置
                If selnd.GetNodeCount(False) < 1 Then
                    'ダミーノードの配置
                    dNode = New TreeNode("Dummy")
                    selnd.Nodes.Add(dNode)
                End If
            Case "1"    '認証要
                selnd.ImageIndex = 8
                selnd.SelectedImageIndex = 8
                'ToolTip
                selnd.ToolTipText = selnd.Text & " (" & appclass.cSub.GetDrsumString("COMMON_030") & ")"

                '子ノードが無い場合ノード配置
                If (selnd.GetNodeCount(False) < 1) Then
                    ' Only administrators can expand a server that needs authentication; other
                    ' users see the icon but no expand glyph.
                    If (appclass.cSub.IsAdmin = 1) Then
                        'ダミーノードの配置
                        dNode = New TreeNode("Dummy")
                        selnd.Nodes.Add(dNode)
                    End If
                End If
            Case Else   '接続不可
                ' Clearing the children removes the expand glyph, so the failed server cannot be
                ' opened until it is tested again.
                selnd.ImageIndex = 9
                selnd.SelectedImageIndex = 9
                'ToolTip
                selnd.ToolTipText = selnd.Text & " (" & appclass.cSub.GetDrsumString("COMMON_032") & ")"
                'ノード除去
                selnd.Nodes.Clear()
        End Select
    End Sub

    Private Sub TreeView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown
        'Ctrl + S で並び替え切替
        If (e.Control And e.KeyCode = Keys.S) Then
            ' Ctrl+S flips tree sorting and rebuilds the whole tree. That requests the server list
            ' again and re-runs the selection restore.
            If (TreeView1.Sorted = False) Then
                TreeView1.Sorted = True
            Else
                TreeView1.Sorted = False
            End If
            InitTreeView()
        End If

    End Sub

    ''' <summary>
    ''' Maps table type and link status to an icon. Types 0 and 3 map to 1, types 1 and 9 to 2, type
    ''' 2 to 3, and unknown types to 1. When linkFlg is 1 and linkStatus is negative, 3 is added.
    ''' Example: linkFlg 1, type 9, status -1 gives 5. With any other linkFlg the status is ignored,
    ''' so type 2 always gives 3.
    ''' </summary>
    Private Function GetIconImageIndex(ByVal linkFlg As Integer, ByVal tblType As Integer, ByVal linkStatus As Integer) As Integer
        Dim imageindex As Integer
        ' 0: db
        ' 1: Table
        ' 2: View
        ' 3: MultiView
        ' 4: Table_NG
        ' 5: View_NG
        ' 6: MultiView_NG

        '外部テーブル参照?
        If (linkFlg = 1) Then
            'リンク状態確認
            If (linkStatus >= 0) Then
                'リンク状態正常
                Select Case tblType
                    Case 0, 3
                        imageindex = 1
                    Case 1, 9
                        imageindex = 2
                    Case 2
                        imageindex = 3
                    Case Else
                        imageindex = 1
                End Select
            Else
                'リンク切れ(赤色字)
                'Renge: -2 & -1

                Select Case tblType
                    Case 0, 3
                        imageindex = 4
                    Case 1, 9
                        imageindex = 5
                    Case 2
                        imageindex = 6
                    Case Else
                        imageindex = 4
                End Select
            End If
        Else
            Select Case tblType
                Case 0, 3
                    imageindex = 1
                Case 1, 9
                    imageindex = 2
                Case 2
                    imageindex = 3
                Case Else
                    imageindex = 1  '不正な場合の対応：基本ﾃｰﾌﾞﾙ設定
            End Select
        End If

        Return imageindex
    End Function

    ''' <summary>
    ''' Builds a three-line tooltip from record fields 5, 3 and 4. A short record or a non-numeric
    ''' type is caught and yields an empty tooltip. Types 0 and 3 share the same label key.
    ''' </summary>
    Private Function CreateTableToolTipText(ByVal data As String) As String
        Dim tblKind As String = String.Empty
        Dim Text As String = String.Empty
        Try
            Dim arrList() As String = Split(data, "*@/-*")

            Select Case Integer.Parse(arrList(5))
                Case 0
                    'View
                    tblKind = appclass.cSub.GetDrsumString("COMMON_006")
                Case 1
                    'Multi-View
                    tblKind = appclass.cSub.GetDrsumString("COMMON_007")
                Case 2
                    'Hierarchy-View
                    tblKind = appclass.cSub.GetDrsumString("COMMON_008")
                Case 3
                    'Table
                    tblKind = appclass.cSub.GetDrsumString("COMMON_006")
                Case 9
                    'Multi-Table
                    tblKind = appclass.cSub.GetDrsumString("COMMON_009")
                Case Else
                    tblKind = "???"
            End Select

            Text = appclass.cSub.GetDrsumString("COMMON_005") & ": " & tblKind & Environment.NewLine & _
                   appclass.cSub.GetDrsumString("COMMON_002") & ": " & arrList(3) & Environment.NewLine & _
                   appclass.cSub.GetDrsumString("COMMON_004") & ": " & arrList(4)

        Catch ex As Exception
            Text = String.Empty
        End Try

        Return Text
    End Function

    ''' <summary>
    ''' Column 0 is compared as an integer, so row numbers sort as 2 before 10, not as text. The
    ''' other three columns are compared as strings.
    ''' </summary>
    Private Sub SetListViewItemSorter()
        Me.listViewItemSorter = Nothing
        Me.listViewItemSorter = New ListViewItemComparer()
        Me.listViewItemSorter.ColumnModes = New ListViewItemComparer.ComparerMode() {ListViewItemComparer.ComparerMode.Integer, _
                                                                                     ListViewItemComparer.ComparerMode.String, _
                                                                                     ListViewItemComparer.ComparerMode.String, _
                                                                                     ListViewItemComparer.ComparerMode.String}
        Me.ListView1.ListViewItemSorter = Me.listViewItemSorter
    End Sub

End Class
