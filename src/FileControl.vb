''' <summary>
''' Fills WinForms tree and list views from server directory listings, and wraps single server calls
''' for file, multi-sheet and directory operations, each through a short-lived DatalizerApi that is
''' disposed when the call ends. GetDirList fetches a listing as newline-separated lines of
''' tab-separated fields; the CreateDirectory* and CreateFileList methods split each line and route
''' lines starting with "/" to CreateDirectoryList and all other lines to the file builders. Each
''' node's Tag array carries the directory ID in element 2, and GetDirList reads that element when
''' the node is expanded again. Most mutating methods return True on failure, while FileCtrl,
''' MsfFileRead and CacheClear return True on success. Several calls close the given form when the
''' API's last return code equals P0040.
''' </summary>
Public Class FileControl
    ''' <summary>
    ''' Owner object shared by every method: each DatalizerApi is built from it and its cNowDoc, and
    ''' cSub supplies resource strings, the user ID and option checks.
    ''' </summary>
    Dim appclass As AddinDatalizerClass

    Public Sub New(ByVal app As AddinDatalizerClass)
        ' Only stores the reference; no server call is made until a method runs.
        appclass = app
    End Sub

    '[機能]
    '指定したフォルダ直下のフォルダ一覧を取得する.
    Public Function GetDirList(ByVal frm As System.Windows.Forms.Form, ByVal dirID As String, ByVal mode As Integer) As String()
        ' Starts as Nothing so the Finally block can tell whether construction ran before
        ' disposing.
        Dim drApi As DatalizerApi = Nothing
        Dim dirdata As String
        Dim data() As String
        Try
            drApi = New DatalizerApi(appclass, appclass.cNowDoc)

            ' Mode 1 and mode 2 both call the extended listing and differ only in the last
            ' argument (1 versus 0); any other mode, including 0, uses the plain RsDirEx call.
            Select Case mode
                Case 1
                    dirdata = drApi.RsDirExAllFileEx("", "*", "false", 1, dirID, 1)
                Case 2
                    dirdata = drApi.RsDirExAllFileEx("", "*", "false", 1, dirID, 0)
                Case Else
                    dirdata = drApi.RsDirEx("", "*", "false", 1, dirID)
            End Select

            ' One array element per line, so a trailing newline yields an empty last element;
            ' callers skip elements with zero length.
            data = Split(dirdata, Environment.NewLine)

            ' The form is closed before the data is returned, so callers still get the listing and
            ' then check its first element for the system delimiter string.
            If drApi.RsApiReturn.Equals("P0040") Then
                frm.Close()
            End If
            Return data
        Finally
            If drApi IsNot Nothing Then
                drApi.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds both the children of sel_node (directories) and the list view (files) from one
    ''' listing. BeginUpdate and EndUpdate are paired on every exit path, including the early exit
    ''' and the Catch, so neither control is left with painting suspended. Exceptions are swallowed
    ''' after the controls are released.
    ''' </summary>
    Public Sub CreateDirectoryFileList1(ByVal frm As System.Windows.Forms.Form,
                                       ByVal tv As System.Windows.Forms.TreeView,
                                       ByVal lv As System.Windows.Forms.ListView,
                                       ByVal sel_node As System.Windows.Forms.TreeNode,
                                       ByVal type As Integer,
                                       ByVal multi As Boolean,
                                       ByVal mode As Integer)
        Dim data1() As String
        Dim data2() As String
        Dim i As Integer
        Try
            tv.BeginUpdate()
            lv.BeginUpdate()

            ' Tag(2) is the directory ID set by CreateRootDirectory or carried in the listing
            ' fields stored by CreateDirectoryList.
            data1 = GetDirList(frm, sel_node.Tag(2), mode)
            ' When the first line equals the system delimiter string, the root is selected and the
            ' method exits before clearing anything, so the old children and list items remain.
            If data1(0).Equals(appclass.cSub.GetSystemCondDelmit()) Then
                tv.SelectedNode = tv.Nodes(0)
                tv.EndUpdate()
                lv.EndUpdate()
                Exit Sub
            End If

            ' Clearing the children also removes any "Dummy" placeholder that CreateDirectoryList
            ' added to show an expand marker.
            sel_node.Nodes.Clear()
            lv.Items.Clear()
            For i = 0 To UBound(data1)
                If data1(i).Length >= 1 Then
                    data2 = Split(data1(i), vbTab)
                    ' A first field starting with "/" marks a directory line; for example
                    ' "/Reports<TAB>1" becomes a tree node, and any other first field becomes a
                    ' list item.
                    If VBStrings.Left(data2(0), 1).Equals("/") Then
                        CreateDirectoryList(tv, sel_node, data2)
                    Else
                        CreateFileList(lv, data2, sel_node.Tag(2), type, multi)
                    End If
                End If
            Next
            tv.EndUpdate()
            lv.EndUpdate()
        Catch ex As Exception
            tv.EndUpdate()
            lv.EndUpdate()

        End Try
    End Sub

    ''' <summary>
    ''' Works like CreateDirectoryFileList1 but has no list view: file lines become tree nodes under
    ''' sel_node through CreateFileListEX, so directories and files are mixed in one tree.
    ''' </summary>
    Public Sub CreateDirectoryFileListEX(ByVal frm As System.Windows.Forms.Form,
                                        ByVal tv As System.Windows.Forms.TreeView,
                                        ByVal sel_node As System.Windows.Forms.TreeNode,
                                        ByVal mode As Integer)
        Dim data1() As String
        Dim data2() As String
        Dim i As Integer

        tv.BeginUpdate()
        data1 = GetDirList(frm, sel_node.Tag(2), mode)
        If data1(0).Equals(appclass.cSub.GetSystemCondDelmit()) Then
            tv.SelectedNode = tv.Nodes(0)
            tv.EndUpdate()
            Exit Sub
        End If

        sel_node.Nodes.Clear()
        For i = 0 To UBound(data1)
            If data1(i).Length >= 1 Then
                data2 = Split(data1(i), vbTab)
                If VBStrings.Left(data2(0), 1).Equals("/") Then
                    CreateDirectoryList(tv, sel_node, data2)
                Else
                    CreateFileListEX(tv, sel_node, data2)
                End If
            End If
        Next
        tv.EndUpdate()
    End Sub

    ''' <summary>
    ''' Tree-only variant: directory lines are added under sel_node and file lines are ignored.
    ''' </summary>
    Public Sub CreateDirectory(ByVal frm As System.Windows.Forms.Form,
                               ByVal tv As System.Windows.Forms.TreeView,
                               ByVal sel_node As System.Windows.Forms.TreeNode,
                               ByVal mode As Integer)
        Dim data1() As String
        Dim data2() As String
        Dim i As Integer

        tv.BeginUpdate()
        data1 = GetDirList(frm, sel_node.Tag(2), mode)
        If data1(0).Equals(appclass.cSub.GetSystemCondDelmit()) Then
            '接続分類がPROXYに切り替わったため、無操作のため閉塞された場合は
            'ルートノードを選択し、ダイアログを閉じる
            tv.SelectedNode = tv.Nodes(0)
            tv.EndUpdate()
            Exit Sub
        End If

        sel_node.Nodes.Clear()
        For i = 0 To UBound(data1)
            If data1(i).Length >= 1 Then
                data2 = Split(data1(i), vbTab)
                If VBStrings.Left(data2(0), 1).Equals("/") Then
                    CreateDirectoryList(tv, sel_node, data2)
                End If
            End If
        Next
        tv.EndUpdate()
    End Sub

    ''' <summary>
    ''' List-only variant: sel_node's children are left as they are, and only file lines (first
    ''' field not starting with "/") are added to lv through the five-argument CreateFileList
    ''' overload.
    ''' </summary>
    Public Sub CreateFileList(ByVal frm As System.Windows.Forms.Form,
                             ByVal tv As System.Windows.Forms.TreeView,
                             ByVal lv As System.Windows.Forms.ListView,
                             ByVal sel_node As System.Windows.Forms.TreeNode,
                             ByVal type As Integer,
                             ByVal multi As Boolean,
                             ByVal mode As Integer)
        Dim data1() As String
        Dim data2() As String
        Dim i As Integer
        lv.BeginUpdate()

        data1 = GetDirList(frm, sel_node.Tag(2), mode)
        If data1(0).Equals(appclass.cSub.GetSystemCondDelmit()) Then
            '接続分類がPROXYに切り替わったため、無操作のため閉塞された場合は
            'ルートノードを選択し、ダイアログを閉じる
            tv.SelectedNode = tv.Nodes(0)
            ' Only the list view was put into update mode here, so only it is released.
            lv.EndUpdate()
            Exit Sub
        End If

        lv.Items.Clear()
        For i = 0 To UBound(data1)
            If data1(i).Length >= 1 Then
                data2 = Split(data1(i), vbTab)
                If VBStrings.Left(data2(0), 1).Equals("/") = False Then
                    CreateFileList(lv, data2, sel_node.Tag(2), type, multi)
                End If
            End If
        Next
        lv.EndUpdate()
    End Sub

    ''' <summary>
    ''' Adds the single top node that every later listing starts from. The tree's Tag chooses
    ''' between the shared server root and the user's personal root, and this method fixes the
    ''' directory ID stored in element 2 of the node's Tag array.
    ''' </summary>
    Public Sub CreateRootDirectory(ByVal tv As System.Windows.Forms.TreeView)
        ' Five elements (0 to 4), matching the shape of listing rows that CreateDirectoryList
        ' stores as node tags; elements 1, 3 and 4 stay Nothing.
        Dim data(4) As String
        Dim nd As TreeNode
        Dim stooltip As String
        Dim rootname As String
        Dim image As Integer
        Dim url As System.Uri
        ' Element 0 holds the display path; CreateDirectoryList strips the leading "/" from the
        ' same element of child rows.
        data(0) = "/"

        If "PUBLIC".Equals(CType(tv.Tag, String)) Then
            data(2) = "/"
            rootname = "Datalizer Server"
            ' cClientSettings.Instance.Address must parse as an absolute URI, or the Uri
            ' constructor throws; only its Host is shown in the tooltip, e.g. server name "Main"
            ' and host "srv01" give "Main(srv01)".
            url = New System.Uri(cClientSettings.Instance.Address)
            stooltip = cClientSettings.Instance.ServerName + "(" + url.Host + ")"
            image = 2
        Else
            ' data(2) is still Nothing at this point, and VB string concatenation treats it as
            ' empty, so a user ID of u1 gives the directory ID "u1:/".
            data(2) = appclass.cSub.PassUserID + ":/" + data(2)
            rootname = appclass.cSub.PassUserID
            stooltip = ""
            image = 3
        End If

        nd = New TreeNode(rootname)
        nd.Tag = data
        nd.ImageIndex = image
        nd.SelectedImageIndex = image
        nd.ToolTipText = stooltip
        tv.Nodes.Add(nd)
        ' Selecting the new root lets any selection handler of the tree react to it at once.
        tv.SelectedNode = nd
    End Sub

    ''' <summary>
    ''' Adds one directory row as a child of pnd, keeping the whole field array as the node's Tag so
    ''' its ID in element 2 can be passed to GetDirList later. Any exception is swallowed, so a
    ''' malformed row adds no node and does not stop the caller's loop.
    ''' </summary>
    Public Sub CreateDirectoryList(ByVal tv As System.Windows.Forms.TreeView,
                                   ByVal pnd As System.Windows.Forms.TreeNode,
                                   ByVal data() As String)
        Try
            Dim work1() As String
            work1 = Split(data(0), "/")

            Dim tnd As TreeNode
            ' Mid from position 2 drops the leading slash: "/Reports" becomes "Reports".
            tnd = New TreeNode(VBStrings.Mid(data(0), 2, data(0).Length))
            tnd.Tag = data
            ' A new Regular font built from the tree's own font gives each node that style
            ' explicitly rather than inheriting it.
            tnd.NodeFont = New System.Drawing.Font(tv.Font.Name, tv.Font.Size, Drawing.FontStyle.Regular)

            ' Icons are set only when OperationControlGroup(12) is on and the row has more than 3
            ' fields; otherwise the node keeps the tree's default image.
            If appclass.cSub.OperationControlGroup(12) AndAlso data.Length > 3 Then
                ' Field 3 empty with field 4 missing or empty picks images 0/1; any text in either
                ' field picks 4/5. For example, a 4-field row whose field 3 is "" gets 0/1.
                If data(3).ToString().Length < 1 AndAlso (data.Length < 5 OrElse data(4).ToString().Length < 1) Then
                    '無所属アイコン
                    tnd.ImageIndex = 0
                    tnd.SelectedImageIndex = 1
                Else
                    'アクセス拒否アイコン
                    tnd.ImageIndex = 4
                    tnd.SelectedImageIndex = 5
                End If
            End If

            pnd.Nodes.Add(tnd)
            ' Field 1 equal to "1" adds a placeholder child tagged "DUMMY", so the node shows an
            ' expand marker before its real children are listed; the Create* methods clear it when
            ' they refill the node.
            If data(1).Equals("1") Then
                Dim dtnd As TreeNode
                dtnd = New TreeNode("Dummy")
                dtnd.Tag = "DUMMY"
                tnd.Nodes.Add(dtnd)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds one file row as a list item. Reads fields 0 to 6 here, and CreateFileTooltlp reads 8
    ''' and 9 unless the product is Express, so rows need 7 fields here and 10 when the tooltip
    ''' reads fields 8 and 9. Columns come out in the order name, field 1, field 6, link type, field
    ''' 2, field 3.
    ''' </summary>
    Public Sub CreateFileList(ByVal lv As System.Windows.Forms.ListView,
                             ByVal data() As String,
                             ByVal path As String,
                             ByVal type As Integer,
                             ByVal multi As Boolean)
        ' Only type 1 filters by field 5: with multi True, only rows whose field 5 is "1" are
        ' kept; with multi False, those rows are dropped. Other types keep every row.
        If type = 1 Then
            If multi = True AndAlso data(5).Equals("1") = False Then
                Exit Sub
            ElseIf multi = False AndAlso data(5).Equals("1") = True Then
                Exit Sub
            End If
        End If

        Dim lvi As New ListViewItem("")
        lvi.Text = data(0)
        lvi.SubItems.Add(data(1))
        lvi.SubItems.Add(data(6))
        ' Field 4 picks the link-type column; when field 5 is "1", a resource string replaces the
        ' literal label. For example, field 4 "1" with field 5 "0" shows "for Web".
        Select Case data(4)
            Case "0"
                If data(5).Equals("1") Then
                    lvi.SubItems.Add(appclass.cSub.GetDrsumString("COMMON_156"))
                Else
                    lvi.SubItems.Add("for Excel")
                End If
            Case "1"
                If data(5).Equals("1") Then
                    lvi.SubItems.Add(appclass.cSub.GetDrsumString("COMMON_157"))
                Else
                    lvi.SubItems.Add("for Web")
                End If
            Case "2"
                If data(5).Equals("1") Then
                    lvi.SubItems.Add(appclass.cSub.GetDrsumString("COMMON_156"))
                Else
                    lvi.SubItems.Add("Express")
                End If
            Case "9"
                lvi.SubItems.Add("")
            Case Else
                lvi.SubItems.Add(String.Empty)
        End Select
        lvi.SubItems.Add(data(2))
        lvi.SubItems.Add(data(3))

        Select Case data(5)
            Case "0" : lvi.ImageIndex = 0                   'Electronic Form
            Case "1" : lvi.ImageIndex = 1                   'MultiSheet Form
            Case "2" : lvi.ImageIndex = 2                   'Sheet File
            Case "3" : lvi.ImageIndex = 3                   'Excel File
            Case Else : lvi.ImageIndex = 0
        End Select
        lvi.ToolTipText = CreateFileTooltlp(data)

        ' The fields are joined with "*@/-*" so FileDelete and FileRename can split the tag back
        ' and read the file ID from element 1; a field containing that sequence would shift every
        ' later index.
        lvi.Tag = String.Join("*@/-*", data)
        lv.Items.Add(lvi)
    End Sub

    ''' <summary>
    ''' Builds a multi-line tooltip from the same field array: the name, a blank line, then label
    ''' and value pairs. The link label uses the literal text for field 4 without the field-5
    ''' replacement used in the list column.
    ''' </summary>
    Public Function CreateFileTooltlp(ByVal data() As String) As String
        Dim tooltip As String
        Dim link_status As String
        Select Case data(4)
            Case "0"
                link_status = "for Excel"
            Case "1"
                link_status = "for Web"
            Case "2"
                link_status = "Express"
            Case Else
                link_status = String.Empty
        End Select

        tooltip = data(0)
        tooltip += System.Environment.NewLine
        tooltip += System.Environment.NewLine + appclass.cSub.GetDrsumString("COMMON_115") + " : " + data(6)
        tooltip += System.Environment.NewLine + appclass.cSub.GetDrsumString("COMMON_001") + " : " + data(1)
        tooltip += System.Environment.NewLine + appclass.cSub.GetDrsumString("COMMON_090") + " : " + link_status
        tooltip += System.Environment.NewLine + appclass.cSub.GetDrsumString("COMMON_003") + " : " + data(2)
        tooltip += System.Environment.NewLine + appclass.cSub.GetDrsumString("COMMON_004") + " : " + data(3)
        Dim controlowner_str, controlview_str As String
        'Expressの場合は作成者と表示名を表示しない
        If appclass.cSub.IsDatalizerExpress = False Then
            If data(8).Equals("0") Then
                controlowner_str = appclass.cSub.GetDrsumString("COMMON_130")
            Else
                controlowner_str = appclass.cSub.GetDrsumString("COMMON_131")
            End If
            If data(9).Equals("0") Then
                controlview_str = appclass.cSub.GetDrsumString("COMMON_130")
            Else
                controlview_str = appclass.cSub.GetDrsumString("COMMON_131")
            End If
            ' Field 9 feeds the COMMON_128 line and field 8 the COMMON_129 line.
            tooltip += System.Environment.NewLine + appclass.cSub.GetDrsumString("COMMON_128") + " : " + controlview_str
            tooltip += System.Environment.NewLine + appclass.cSub.GetDrsumString("COMMON_129") + " : " + controlowner_str
        End If

        Return tooltip
    End Function

    ''' <summary>
    ''' Adds a file row as a tree node under pnd for CreateDirectoryFileListEX. Exceptions, such as
    ''' too few fields, are swallowed so the listing loop continues.
    ''' </summary>
    Public Sub CreateFileListEX(ByVal tv As System.Windows.Forms.TreeView,
                               ByVal pnd As System.Windows.Forms.TreeNode,
                               ByVal data() As String)
        Try
            ' The prefix is written into the caller's array, which also becomes the node Tag, so
            ' the stored element 2 already carries "userID:" for personal trees.
            If "PRIVATE".Equals(CType(tv.Tag, String)) Then
                '個人用アドレスの場合
                data(2) = appclass.cSub.PassUserID + ":" + data(2)
            End If

            Dim work1() As String
            work1 = Split(data(0), "/")

            Dim tnd As TreeNode
            ' Unlike directory nodes, the full field 0 is used as the text with nothing stripped.
            tnd = New TreeNode(data(0))
            tnd.Tag = data
            tnd.NodeFont = New System.Drawing.Font(tv.Font.Name, tv.Font.Size, Drawing.FontStyle.Regular)
            ' Field 5 "1" gets image 7; "0" and every other value get image 6.
            Select Case data(5)
                Case "0"
                    'EF
                    tnd.ImageIndex = 6
                    tnd.SelectedImageIndex = 6

                Case "1"
                    'MSF
                    tnd.ImageIndex = 7
                    tnd.SelectedImageIndex = 7
                Case Else
                    'BK
                    tnd.ImageIndex = 6
                    tnd.SelectedImageIndex = 6
            End Select
            pnd.Nodes.Add(tnd)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Transfers a file through RsSFLCtlEx and returns True only when it returns 0; otherwise the
    ''' function's default False is returned. A P0040 return code closes frm but does not change the
    ''' result.
    ''' </summary>
    Public Function FileCtrl(ByVal frm As System.Windows.Forms.Form,
                              ByVal id As Integer,
                              ByVal filePath As String,
                              ByVal fileID As String) As Boolean
        Dim drApi As DatalizerApi
        drApi = New DatalizerApi(appclass, appclass.cNowDoc)
        Try
            If drApi.RsSFLCtlEx(id, filePath, fileID) = 0 Then
                FileCtrl = True

            End If
            If drApi.RsApiReturn.Equals("P0040") Then
                frm.Close()
            End If
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Finishes an open after a transfer: when type is True, the layout tab is loaded and the
    ''' definition list refreshed, giving True; when type is False, the current document is
    ''' reinitialized and False is returned. Any exception also gives False.
    ''' </summary>
    Public Function FileLoad(ByVal type As Boolean, ByVal newtab As Boolean, ByVal dialog As Boolean) As Boolean
        Try
            If type = True Then

                ' The two flags are passed in swapped order: dialog first, then newtab.
                appclass.frmUtility.LayoutTabLoad(dialog, newtab)

                appclass.cmdbarCtl.DefinitionList()
                FileLoad = True
            Else
                appclass.cNowDoc.Document_Initialize()
                FileLoad = False
            End If

        Catch ex As Exception
            FileLoad = False
        End Try
    End Function

    ''' <summary>
    ''' Keeps the open-history list as "title&lt;TAB&gt;fileID" strings, newest first, with no
    ''' repeated IDs and no more than SysOpenHistoryCount entries. Returns True unless an exception
    ''' occurs; when history is False, nothing changes and True is still returned.
    ''' </summary>
    Public Function SetFileControlHistory(ByVal history As Boolean,
                                         ByVal fileID As String,
                                         ByVal fileTitle As String) As Boolean
        Try
            Dim splstr() As String
            Dim cnt As Integer
            Dim delcnt As Integer
            If history = True Then
                '登録外の履歴を削除する
                For i As Integer = 0 To cClientSettings.Instance.SysOpenHistory.Count - 1
                    splstr = Split(CStr(cClientSettings.Instance.SysOpenHistory.Item(i)), vbTab)
                    ' Only the first entry with the same ID is removed, and the loop exits at
                    ' once, so removing during the indexed loop does not skip items.
                    If splstr.Length > 1 AndAlso fileID.Equals(splstr(1)) Then
                        cClientSettings.Instance.SysOpenHistory.RemoveAt(i)
                        Exit For
                    End If
                Next
                'メニュアイテムの一番上に追加する
                cClientSettings.Instance.SysOpenHistory.Insert(0, fileTitle + vbTab + fileID)
                cnt = cClientSettings.Instance.SysOpenHistory.Count
                '個数オーバーの内容を削除する
                If cClientSettings.Instance.SysOpenHistoryCount < cnt Then
                    delcnt = cnt - cClientSettings.Instance.SysOpenHistoryCount
                    ' Trims from the tail: with a limit of 5 and 6 entries after the insert,
                    ' delcnt is 1 and RemoveRange(5, 1) drops the oldest entry.
                    cClientSettings.Instance.SysOpenHistory.RemoveRange(cClientSettings.Instance.SysOpenHistoryCount, delcnt)
                End If

            End If
            SetFileControlHistory = True
        Catch ex As Exception
            SetFileControlHistory = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes each selected list item on the server after a per-item Yes/No prompt whose default
    ''' button is No. Items are removed from the list only when the server returns 0, and a P0040
    ''' code closes the form and stops the loop.
    ''' </summary>
    Public Sub FileDelete(ByVal frm As System.Windows.Forms.Form, ByVal lv As System.Windows.Forms.ListView)
        Dim drApi As DatalizerApi = Nothing

        If lv.SelectedItems.Count < 1 Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_149"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            Exit Sub
        End If

        Try

            Dim returncode As Integer
            Dim result As Integer
            Dim item_data() As String
            Dim fileID As String

            drApi = New DatalizerApi(appclass, appclass.cNowDoc)

            For Each lvi As ListViewItem In lv.SelectedItems
                ' Reverses the join done in the five-argument CreateFileList; element 0 is the
                ' name used in the prompts.
                item_data = Split(lvi.Tag, "*@/-*")
                If item_data.Length < 1 Then
                    Continue For
                End If
                fileID = item_data(1)               'ファイルID

                ' When the document check reports this ID (mode 0), the item is skipped with a
                ' warning and no prompt is shown.
                If appclass.cSub.DocumentFileIDCheck(0, fileID) = True Then
                    MsgBox(item_data(0) + "  " + appclass.cSub.GetDrsumString("MSG_278"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                    Continue For
                End If

                result = MsgBox(item_data(0) + "  " + appclass.cSub.GetDrsumString("MSG_056"), MsgBoxStyle.Information Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
                If result = MsgBoxResult.Yes Then
                    returncode = drApi.RsFormatFileDelete("", fileID)
                    If returncode = 0 Then
                        lvi.Remove()
                    End If
                    If drApi.RsApiReturn.Equals("P0040") Then
                        frm.Close()
                        Exit Sub
                    End If
                End If
            Next

        Catch ex As Exception
            'お気に入りの最後のファイルを削除した場合、exceptionがでる
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deletes without any prompt and returns True only for return code 0; a nonzero code or an
    ''' exception leaves the default False.
    ''' </summary>
    Public Function FileDelete(ByVal fileID As String) As Boolean
        Dim drApi As DatalizerApi = Nothing
        Dim returncode As Integer
        Try
            drApi = New DatalizerApi(appclass, appclass.cNowDoc)
            returncode = drApi.RsFormatFileDelete("", fileID)
            If returncode = 0 Then
                Return True
            End If
        Catch ex As Exception
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Renames by moving the file within its directory under a new name. Returns True on failure:
    ''' when CheckInputString1 rejects the name (no server call is made), when the server returns a
    ''' negative code, or when an exception occurs.
    ''' </summary>
    Public Function FileRename(ByVal fileName As String, ByVal lvi As ListViewItem) As Boolean
        Dim drApi As DatalizerApi = Nothing
        Dim returncode As Integer
        Try
            If appclass.frmUtility.CheckInputString1(1, fileName) Then
                Return True
            End If
            Dim item_data() As String
            Dim fileID As String
            item_data = Split(lvi.Tag, "*@/-*")
            ' A tag that splits into no elements returns the default False without calling the
            ' server.
            If item_data.Length < 1 Then
                Exit Function
            End If
            fileID = item_data(1)
            drApi = New DatalizerApi(appclass, appclass.cNowDoc)

            'ディレクトリパスは空で呼び出す
            returncode = drApi.RsFormatFileMove(fileName, fileID, "")
            If returncode < 0 Then
                Return True
            End If
        Catch ex As Exception
            Return True
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' True means the server returned a negative code or the call threw. FileCopy, FilePublicMove
    ''' and FileAuthority follow the same rule.
    ''' </summary>
    Public Function FileMove(ByVal dirID As String, ByVal fileID As String, ByVal filename As String) As Boolean
        Dim drApi As DatalizerApi = Nothing
        Dim returncode As Integer
        Try
            drApi = New DatalizerApi(appclass, appclass.cNowDoc)

            returncode = drApi.RsFormatFileMove(filename, fileID, dirID)
            If returncode < 0 Then
                Return True
            End If


        Catch ex As Exception
            Return True
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Function

    Public Function FileCopy(ByVal dirID As String, ByVal fileID As String) As Boolean
        Dim drApi As DatalizerApi = Nothing
        Dim returncode As Integer
        Try
            drApi = New DatalizerApi(appclass, appclass.cNowDoc)

            ' Note the argument order: the file ID comes first here, while RsFormatFileMove takes
            ' the name first.
            returncode = drApi.RsFormatFileCopy(fileID, dirID)
            If returncode < 0 Then
                Return True
            End If

        Catch ex As Exception
            Return True
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Function

    Public Function FilePublicMove(ByVal dirID As String, ByVal fileID As String) As Boolean
        Dim drApi As DatalizerApi = Nothing
        Dim returncode As Integer
        Try
            drApi = New DatalizerApi(appclass, appclass.cNowDoc)

            returncode = drApi.RsFormatFilePublicMove(fileID, dirID)
            If returncode < 0 Then
                Return True
            End If

        Catch ex As Exception
            Return True
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' type and value are passed through to RsFormatFileAuth unchanged.
    ''' </summary>
    Public Function FileAuthority(ByVal fileId As String, ByVal type As Integer, ByVal value As Integer) As Boolean
        Dim drApi As DatalizerApi = Nothing
        Dim returncode As Integer
        Try
            drApi = New DatalizerApi(appclass, appclass.cNowDoc)

            returncode = drApi.RsFormatFileAuth(fileId, type, value)
            If returncode < 0 Then
                Return True
            End If

        Catch ex As Exception
            Return True
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Downloads a multi-sheet file through RsMSFCtlEx and returns True only for code 0; a P0040
    ''' code closes frm but keeps the result.
    ''' </summary>
    Public Function MsfFileRead(ByVal frm As System.Windows.Forms.Form, ByVal id As Integer, ByVal filePath As String, ByVal fileID As String) As Boolean
        Dim drApi As DatalizerApi
        drApi = New DatalizerApi(appclass, appclass.cNowDoc)
        Try
            If drApi.RsMSFCtlEx(id, filePath, fileID) = 0 Then
                MsfFileRead = True
            End If
            If drApi.RsApiReturn.Equals("P0040") Then
                frm.Close()
            End If
        Finally
            drApi.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Formless overload: a P0040 code forces False instead of closing a form, which is how
    ''' ShortcutFile_Open sees the failure.
    ''' </summary>
    Public Function MsfFileRead(ByVal id As Integer, ByVal filePath As String, ByVal fileID As String) As Boolean
        Dim drApi As DatalizerApi
        drApi = New DatalizerApi(appclass, appclass.cNowDoc)
        Try
            If drApi.RsMSFCtlEx(id, filePath, fileID) = 0 Then
                MsfFileRead = True
            End If
            If drApi.RsApiReturn.Equals("P0040") Then
                MsfFileRead = False
            End If
        Finally
            drApi.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' With no stored path, the Save As dialog is shown instead; otherwise control code 2 is sent
    ''' with the path and name concatenated as one string plus the stored file ID, and the call's
    ''' return value is not checked.
    ''' </summary>
    Public Sub MsfFileSave()
        If appclass.cMDoc.GetMultiInfoFilePath.Length = 0 Then
            MsfFileSaveAs()
        Else
            Dim drApi As New DatalizerApi(appclass, appclass.cNowDoc)
            drApi.RsMSFCtlEx(2, appclass.cMDoc.GetMultiInfoFilePath + appclass.cMDoc.GetMultiInfoFileName, appclass.cMDoc.GetMultiInfoFileId)
            drApi.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the file selection dialog ends with OK; Using disposes the dialog on
    ''' every path.
    ''' </summary>
    Public Function MsfFileSaveAs() As Boolean
        Using frmFileSelect As New FileSelectDialog(appclass, 1, False, True, 0)
            If frmFileSelect.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Return True
            End If
        End Using
    End Function

    ''' <summary>
    ''' Creates a new child directory under nd with a unique default name, then reselects nd.
    ''' Returns True on failure, when the server returns a negative code or an exception occurs.
    ''' </summary>
    Public Function DirectoryAdd(ByVal nd As TreeNode) As Boolean
        Dim drApi As DatalizerApi = Nothing
        Dim i As Integer
        Dim dirname As String
        Dim len As Integer
        Dim cnt As Integer
        Dim chkflg As Boolean

        Try
            Dim wname As String
            Dim wstr As String
            wname = appclass.cSub.GetDrsumString("COMMON_096")
            cnt = 2
            '同じ文字列の名前が存在した場合は連番にする
            Do
                chkflg = False
                For i = 0 To nd.GetNodeCount(False) - 1
                    wstr = nd.Nodes(i).Text
                    If wname.Equals(wstr) Then
                        chkflg = True
                        Exit For
                    End If
                Next
                If chkflg = False Then
                    Exit Do
                End If
                wname = appclass.cSub.GetDrsumString("COMMON_096") & " (" & cnt & ")"
                cnt += 1
            Loop While cnt <= 999

            len = 0
            ' Mid from the root text's length plus one drops the root text and keeps what follows;
            ' for example, a root "R" and FullPath "R/A" give len 2 and wstr "/A", so dirname is
            ' "/A/" plus the new name.
            len = nd.TreeView.Nodes(0).Text.Length + 1
            wstr = VBStrings.Mid(nd.FullPath, len, nd.FullPath.Length - 1)
            dirname = wstr + "/" + wname

            If "PRIVATE".Equals(CType(nd.TreeView.Tag, String)) Then
                '個人用アドレスの場合
                dirname = appclass.cSub.PassUserID + ":" + dirname
            End If

            drApi = New DatalizerApi(appclass, appclass.cNowDoc)
            If drApi.RsDirControlEx(1, "", dirname, "", "") < 0 Then
                DirectoryAdd = True
                Exit Function
            End If

            If Not (nd Is Nothing) Then
                ' Clearing the selection first means assigning nd again counts as a change, so
                ' selection handlers run even when nd was already selected.
                nd.TreeView.SelectedNode = Nothing
                nd.TreeView.SelectedNode = nd
            End If
        Catch ex As Exception
            DirectoryAdd = True
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Asks for confirmation, then deletes the directory whose ID is in nd.Tag(2). Returns True on
    ''' server failure or exception; when the user answers No, it returns the default False without
    ''' a server call.
    ''' </summary>
    Public Function DirectoryDelete(ByVal nd As TreeNode) As Boolean
        Dim drApi As DatalizerApi = Nothing
        Dim wstr() As String
        Dim dirname As String
        Dim ok As Integer
        Dim pnd As TreeNode
        Try
            ' The prompt shows only the last segment of the path split on "/".
            wstr = Split(nd.FullPath, "/")
            dirname = wstr(wstr.Length - 1)

            ok = MsgBox(dirname + "  " + appclass.cSub.GetDrsumString("MSG_056"), MsgBoxStyle.Information Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
            If ok = MsgBoxResult.Yes Then
                drApi = New DatalizerApi(appclass, appclass.cNowDoc)
                If drApi.RsDirControlEx(2, "", "", nd.Tag(2), "") < 0 Then
                    DirectoryDelete = True
                Else
                    '表示しようとしているディレクトリは削除された場合は、親のディレクトリを選択する
                    pnd = nd.Parent
                    If Not (pnd Is Nothing) Then
                        nd.TreeView.SelectedNode = pnd
                    Else
                        'ルートノードを選択する
                        nd.TreeView.SelectedNode = nd.TreeView.Nodes(0)
                    End If
                End If
            End If
        Catch ex As Exception
            DirectoryDelete = True
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Renames a directory with control code 3. Returns True when CheckInputString1 rejects the
    ''' name, on a negative server code, or on an exception.
    ''' </summary>
    Public Function DirectoryRename(ByVal id As Integer, ByVal newDir As String, ByVal dirID As String) As Boolean
        Dim drApi As DatalizerApi = Nothing
        Try
            If appclass.frmUtility.CheckInputString1(1, newDir) Then
                Return True
            End If

            drApi = New DatalizerApi(appclass, appclass.cNowDoc)
            If id = 1 Then
                ' id 1 marks a personal directory, so the name becomes "userID:/name", e.g.
                ' "u1:/Sales".
                newDir = appclass.cSub.PassUserID + ":/" + newDir
            End If

            'ディレクトリパスは空で呼び出す
            If drApi.RsDirControlEx(3, "", newDir, dirID, "") < 0 Then
                Return True
            End If
        Catch ex As Exception
            Return True
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Moves the directory dirId under newDirId with control code 5; True means a negative code or
    ''' an exception.
    ''' </summary>
    Public Function DirectoryMove(ByVal dirId As String, ByVal newDirId As String) As Boolean
        Dim drApi As DatalizerApi = Nothing
        Try
            drApi = New DatalizerApi(appclass, appclass.cNowDoc)
            If drApi.RsDirControlEx(5, "", "", dirId, newDirId) < 0 Then
                Return True
            End If
        Catch ex As Exception
            Return True
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Lets the user pick a group in a dialog and applies it with control code 6, passing authType
    ''' as the last argument. Returns the group now in effect: the new group on success, or the
    ''' original when unchanged, on a negative code, or on an exception. No server call is made when
    ''' the dialog returns the same group.
    ''' </summary>
    Public Function DirectoryAuthority(ByVal authType As String, ByVal dirId As String, ByVal group As String) As String
        Dim drApi As DatalizerApi = Nothing
        Dim newGroup As String = String.Empty
        Dim result As String = String.Empty
        Try
            newGroup = appclass.frmUtility.ShowGroupListDialog(group)
            If group.Equals(newGroup) = False Then
                drApi = New DatalizerApi(appclass, appclass.cNowDoc)
                If drApi.RsDirControlEx(6, "", newGroup, dirId, authType) < 0 Then
                    result = group
                Else
                    result = newGroup
                End If
            Else
                result = group
            End If
        Catch ex As Exception
            result = group
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Counts only nd's immediate child nodes as directories and the list's items as files; with 0
    ''' directories and 3 files, only the file part "3 &lt;COMMON_092 text&gt;" is built. A Nothing
    ''' node gives an empty string.
    ''' </summary>
    Public Function CreateStatusBarMsg(ByVal nd As TreeNode, ByVal lv As System.Windows.Forms.ListView) As String
        Dim dircnt As Integer
        Dim filecnt As Integer
        Dim message As String = String.Empty
        If nd IsNot Nothing Then
            dircnt = nd.GetNodeCount(False)
            filecnt = lv.Items.Count
            If dircnt < 1 Then
                message = filecnt & " " & appclass.cSub.GetDrsumString("COMMON_092")
            Else
                message = dircnt & " " & appclass.cSub.GetDrsumString("COMMON_093") & "     " & filecnt & " " & appclass.cSub.GetDrsumString("COMMON_092")
            End If
        End If
        Return message
    End Function

    ''' <summary>
    ''' Opens a document from a link file chosen by the user. The file is read as UTF-8, resolved on
    ''' the server with RsGetLinkData to a file ID, and then opened as a form or as a multi-sheet
    ''' file, depending on cSub.LinkFileType. Exceptions are swallowed, and the dialog is always
    ''' disposed.
    ''' </summary>
    Public Function ShortcutFile_Open() As Boolean
        Dim drApi As DatalizerApi
        Dim result As Boolean
        Dim linkReturn As Boolean
        ' When CheckMaxDocumentCount(1) reports the limit, the method exits before the dialog is
        ' shown.
        If appclass.cSub.CheckMaxDocumentCount(1) Then
            Exit Function
        End If
        appclass.frmUtility.DefinitionChangeClose()

        Dim extension As String = "xml"
        '*** データ定義ファイル選択ダイアログボックス生成 ***
        Dim fileDialog1 As New OpenFileDialog
        Try
            fileDialog1.FileName = String.Empty
            fileDialog1.InitialDirectory = String.Empty
            '拡張子.extension のみ表示する
            fileDialog1.Filter = appclass.cSub.GetDrsumString("COMMON_126") + extension + ")|*." + extension + appclass.cSub.GetDrsumString("MSG_170")

            fileDialog1.FilterIndex = 0
            '[ファイル選択]タイトル
            fileDialog1.Title = appclass.cSub.GetDrsumString("COMMON_140")
            fileDialog1.RestoreDirectory = True
            If fileDialog1.ShowDialog = DialogResult.OK Then
                'ファイル選択 / Get Definition File Path
                Dim strSelectedFile As String
                strSelectedFile = String.Empty
                Dim readFile As New ReadTextFile()
                Dim strShortCut As String
                strShortCut = readFile.AllRead(fileDialog1.FileName, "UTF8")
                ' An empty file skips the server call, so strSelectedFile stays empty and nothing
                ' is opened.
                If strShortCut.Length > 0 Then
                    drApi = New DatalizerApi(appclass, appclass.cNowDoc)
                    strSelectedFile = drApi.RsGetLinkData(strShortCut)
                    drApi.Dispose()
                End If
                If strSelectedFile.Length > 0 Then
                    If appclass.cSub.LinkFileType = 0 Then
                        '書式開く
                        If appclass.cSub.DocumentFileIDCheck(1, strSelectedFile) Then
                            Return linkReturn 'False
                        End If

                        ' A new document is added only when the current one already holds data
                        ' (GetJigenSuu(0) above 0), so an empty current document is reused.
                        If appclass.cNowDoc.GetJigenSuu(0) > 0 Then
                            appclass.AddDocument()
                        End If

                        ' The formless FileCtrl overload is used so a P0040 code yields False
                        ' rather than closing a form.
                        result = FileCtrl(1, "", strSelectedFile)
                        If result Then
                            linkReturn = FileLoad(result, True, True)
                            If linkReturn Then
                                appclass.cNowDoc.LinkFileJobStatus = appclass.cSub.LinkFileJobStatus
                            End If
                        Else
                            ' On failure, the file ID recorded for the current document is
                            ' removed.
                            appclass.DeleteDocumentFileId(appclass.cNowDoc.GetFileId)
                        End If
                    Else
                        'MSF開く
                        If appclass.cMDoc.GetMultiInfoCount < 1 Then
                            appclass.cMDoc.AddMultiInfo()
                        Else
                            ' An existing multi-sheet file must close first; when that close
                            ' reports False, the method returns without loading.
                            If appclass.mLayoutUtility.MultieFileClose() = False Then
                                Return linkReturn
                            End If
                            appclass.cMDoc.AddMultiInfo()
                        End If
                        result = MsfFileRead(1, "", strSelectedFile)
                        If result Then
                            appclass.cMDoc.LinkFileJobStatus = appclass.cSub.LinkFileJobStatus
                            appclass.cMDoc.MultiLinkFileOpen(1)
                            appclass.frmUtility.MultiLayoutDialogShow()
                            appclass.frmMultiLayout.Reload()
                            appclass.cmdbarCtl.DesignMsfStateChange()
                        Else
                            ' The entry added above for this open is removed again when the read
                            ' fails.
                            appclass.cMDoc.DeleteMultiInfo()
                        End If
                    End If
                End If
            End If

            ' Runs after the dialog whether or not a file was chosen or opened, unless an
            ' exception was thrown.
            appclass.cmdbarCtl.DefinitionList()
            appclass.cmdbarCtl.DesignStateChange()
        Catch ex As System.Exception
        Finally
            If Not (fileDialog1 Is Nothing) Then
                fileDialog1.Dispose()
            End If
        End Try

    End Function


    '[機能]
    '指定したファイルのサーバー、クライアント間のアップロードダウンロードを制御する
    Public Function FileCtrl(ByVal id As Integer, ByVal filePath As String, ByVal fileID As String) As Boolean
        Dim drApi As DatalizerApi
        drApi = New DatalizerApi(appclass, appclass.cNowDoc)
        Try
            If drApi.RsSFLCtlEx(id, filePath, fileID) = 0 Then
                FileCtrl = True

            End If
            If drApi.RsApiReturn.Equals("P0040") Then
                FileCtrl = False
            End If
        Finally
            If Not (drApi Is Nothing) Then
                drApi.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deletes the server cache for fileID, showing MSG_285 and returning True on code 0, or
    ''' MSG_286 and returning False otherwise. The API is disposed before the message box is shown.
    ''' </summary>
    Public Function CacheClear(ByVal fileID As String) As Boolean
        Dim drApi As New DatalizerApi(appclass, appclass.cNowDoc)
        Dim returnCode As Integer
        returnCode = drApi.RsDeleteCache(fileID)
        drApi.Dispose()
        If returnCode = 0 Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_285"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            Return True
        Else

            MsgBox(appclass.cSub.GetDrsumString("MSG_286"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            Return False
        End If
    End Function

End Class
