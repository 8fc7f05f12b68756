Imports System.IO
Imports System.Windows.Forms
Imports Datalizer

''' <summary>Jobs 13, 14, 16, 17, 19 and 20: definitions in the server's library and in local files.</summary>
<Collection("Addin")>
Public Class DefinitionJobTests
    Private ReadOnly host As AddinHost

    Public Sub New(ByVal host As AddinHost)
        Me.host = host
        host.Messages.Clear()
        host.Dialog = Nothing
    End Sub

    ''' <summary>A new list of the regions, saved in the public library root under a name of its own (for Excel, or with mode 4 for the web), then closed.</summary>
    Private Sub SaveRegions(ByVal name As String, Optional ByVal mode As Integer = 2)
        Dim doc = host.NewDefinition("Region", {1, 1}, {1, 2})
        Assert.True(host.Run(Function()
                                 doc.SetTeiFileName(name)
                                 Dim saved = New FileControl(host.App).FileCtrl(mode, "/" & name, "")
                                 host.App.DeleteDocumentFileId(doc.GetFileId())
                                 Return saved
                             End Function))
    End Sub

    ''' <summary>Selects a file of the library dialog's list as a click on it does.</summary>
    Private Shared Sub SelectFile(ByVal dialog As Form, ByVal name As String)
        AddinHost.Find(Of ListView)(dialog, "ListView1").Items.Cast(Of ListViewItem).First(Function(i) i.Text = name).Selected = True
    End Sub

    Private Function OpenNames() As String()
        Return host.Run(Function() Enumerable.Range(0, host.App.GetDocumentCount()).Select(Function(i) host.App.GetDocument(i).GetTeiFileName()).ToArray())
    End Function

    ' Job 13: the definition picked in the library dialog is opened and run into its sheet.
    <Fact>
    Public Sub OpenAndRunFillsTheSheet()
        SaveRegions("Regions to run")
        host.Dialog = Sub(f)
                          SelectFile(f, "Regions to run")
                          AddinHost.Find(Of Button)(f, "Button_OK").PerformClick()
                      End Sub
        host.Click("button_OpenExc")
        Assert.Equal("Regions to run", host.Run(Function() host.App.cNowDoc.GetTeiFileName()))
        Assert.Equal({"Region|RegionName", "East|Eastern area", "West|Western area", "North|Northern area", "South|Southern area"},
                     host.SheetText(host.Run(Function() host.App.cNowDoc.GetDspSheetName())))
    End Sub

    ' Job 14: the library dialog's Delete button, confirmed, removes the definition from the server.
    <Fact>
    Public Sub DeleteInTheLibraryRemovesTheDefinition()
        SaveRegions("Regions to delete")
        Dim file = Path.Combine(host.DataDir, "_library", "public", "Regions to delete.def")
        Assert.True(IO.File.Exists(file))
        host.Reply = Function(m) DialogResult.Yes
        Try
            host.Dialog = Sub(f)
                              SelectFile(f, "Regions to delete")
                              AddinHost.Find(Of ToolStripItem)(f, "ToolStripButton_Del").PerformClick()
                          End Sub
            host.Click("button_Open")
        Finally
            host.Reply = Nothing
        End Try
        Assert.False(IO.File.Exists(file))
    End Sub

    ' Job 14: a file's update permission toggles and its properties show its edition; a folder added and renamed in the library dialog takes the file pasted into it and shows its use rights; a new folder is then added beside it.
    <Fact>
    Public Sub RenamedFolderTakesFilesAndRights()
        SaveRegions("Regions to file", 4)
        Dim shown As New List(Of Object)
        host.Dialog = Sub(f)
                          If TypeOf f Is FileInfoDialog Then
                              shown.Add(AddinHost.Find(Of Label)(f, "Label_Type").Text)
                              f.Close()
                              Return
                          End If
                          If TypeOf f Is GroupListDialog Then
                              AddinHost.Find(Of ListView)(f, "ListView1").Items(0).Checked = True
                              AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                              Return
                          End If
                          Dim tree = AddinHost.Find(Of TreeView)(f, "TreeView_Public")
                          Dim flag = Function() Split(CStr(AddinHost.Find(Of ListView)(f, "ListView1").SelectedItems(0).Tag), "*@/-*")(8)
                          SelectFile(f, "Regions to file")
                          shown.Add(flag())
                          AddinHost.Find(Of ToolStripItem)(f, "ContextStrip_File_Authtype_Update").PerformClick()
                          SelectFile(f, "Regions to file")
                          shown.Add(flag())
                          AddinHost.Find(Of ToolStripItem)(f, "ContextStrip_File_Property").PerformClick()
                          AddinHost.Find(Of ToolStripItem)(f, "ContextStrip_File_Copy").PerformClick()
                          tree.SelectedNode = tree.Nodes(0)
                          AddinHost.Find(Of ToolStripItem)(f, "ContextMenu_Dir_Add").PerformClick()
                          tree.Nodes(0).Expand()
                          Dim folder = tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = host.App.cSub.GetDrsumString("COMMON_096"))
                          GetType(TreeView).GetMethod("OnAfterLabelEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tree, {New NodeLabelEditEventArgs(folder, "Filed regions")})
                          tree.SelectedNode = folder
                          AddinHost.Find(Of ToolStripItem)(f, "ContextMenu_Dir_Paste").PerformClick()
                          AddinHost.Find(Of ToolStripItem)(f, "ContextMenu_Dir_Privilege_Use").PerformClick()
                          shown.Add(tree.SelectedNode.ImageIndex)
                          tree.SelectedNode = tree.Nodes(0)
                          AddinHost.Find(Of ToolStripItem)(f, "ContextMenu_Dir_Add").PerformClick()
                          AddinHost.Find(Of Button)(f, "Button_Cancel").PerformClick()
                      End Sub
        host.Click("button_Open")
        Assert.Equal(New Object() {"1", "0", "for Web", 4}, shown.ToArray())
        Assert.True(IO.File.Exists(Path.Combine(host.DataDir, "_library", "public", "Filed regions", "Regions to file.def")))
        Assert.True(Directory.Exists(Path.Combine(host.DataDir, "_library", "public", host.Run(Function() host.App.cSub.GetDrsumString("COMMON_096")))))
    End Sub

    ' Job 16: closing an unsaved definition asks whether to save it; No closes it without saving. Its layout tab, the last one and
    ' holding the focus, goes and leaves the other definition's tab shown and current.
    <Fact>
    Public Sub CloseAsksAndClosesTheDefinition()
        host.NewDefinition("Sales", {1, 3}, {3, 5})
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        Dim name = host.Run(Function() doc.GetTeiFileName())
        Dim ask = host.Run(Function() "'" & name & "' " & host.App.cSub.GetDrsumString("MSG_106"))
        If host.Run(Function() host.App.frmLayoutDialog Is Nothing) Then host.Click("toggleBtn_Layout")
        Dim tabs = host.Run(Function() AddinHost.Find(Of TabControl)(host.App.frmLayoutDialog, "TabControl1"))
        host.Run(Sub() AddinHost.Find(Of ListView)(tabs.SelectedTab, "ListView1").Select())
        host.Reply = Function(m) DialogResult.No
        Try
            host.Click("button_Close")
            Assert.True(host.Run(Function() tabs.SelectedTab.Visible AndAlso tabs.SelectedTab.Name = host.App.cNowDoc.GetFileId()))
        Finally
            host.Reply = Nothing
            host.Run(Sub() host.App.frmUtility.AllFormClose(0))
        End Try
        Assert.Equal({"MessageBoxForm: " & ask}, host.Messages)
        Assert.DoesNotContain(name, OpenNames())
    End Sub

    ' Job 17: a definition file on disk (the numbered layout lines the add-in also sends to the server) is imported into a new definition with its layout.
    <Fact>
    Public Sub ImportReadsTheLocalFile()
        Dim file = Path.Combine(host.DataDir, "Quantity by product.dsi")
        Dim doc = host.NewDefinition("Sales", {1, 3}, {3, 4})
        IO.File.WriteAllLines(file, host.Run(Function() doc.YoushikiFileWrite2(0)).Split({vbCrLf}, StringSplitOptions.None).Where(Function(l) l.Length > 0 AndAlso Char.IsDigit(l(0))))
        Dim before = host.Run(Function() host.App.GetDocumentCount())
        host.Dialog = Sub(f) AddinHost.PickFile(f, file)
        host.Click("button_Import")
        Assert.Equal(before + 1, host.Run(Function() host.App.GetDocumentCount()))
        Assert.Equal({"Quantity by product.dsi", "Sales", "Product", "Quantity"},
                     host.Run(Function() {host.App.cNowDoc.GetTeiFileName(), host.App.cNowDoc.GetCQueryName(), host.App.cNowDoc.GetJigen(1, 0), host.App.cNowDoc.GetJigen(3, 0)}))
    End Sub

    ' Jobs 20 and 19: a shortcut made in the library dialog is downloaded; opening it opens its definition, marked to run.
    <Fact>
    Public Sub ShortcutIsMadeAndOpened()
        SaveRegions("Regions by shortcut")
        Dim shortcut = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Downloads", "Regions by shortcut.xml")
        Try
            host.Dialog = Sub(f)
                              SelectFile(f, "Regions by shortcut")
                              AddinHost.Find(Of ToolStripItem)(f, "ContextStrip_File_Shortcut_Run").PerformClick()
                          End Sub
            host.Click("button_Open")
            Assert.True(IO.File.Exists(shortcut))
            host.Dialog = Sub(f) AddinHost.PickFile(f, shortcut)
            host.Click("button_ShortcutOpen")
            Assert.Equal({"Regions by shortcut", "RUN"}, host.Run(Function() {host.App.cNowDoc.GetTeiFileName(), host.App.cNowDoc.LinkFileJobStatus}))
        Finally
            IO.File.Delete(shortcut)
        End Try
    End Sub
End Class
