Imports System.ComponentModel
Imports System.Windows.Forms
Imports Datalizer

''' <summary>Jobs 21 to 35: the design windows, by what they leave in the definition, on the sheet or on the server.</summary>
<Collection("Addin")>
Public Class DesignJobTests
    Private ReadOnly host As AddinHost
    Private Const d As String = "*@/-*"

    Public Sub New(ByVal host As AddinHost)
        Me.host = host
        host.Messages.Clear()
        host.Dialog = Nothing
    End Sub

    ''' <summary>Closes the design windows, as switching to another definition does.</summary>
    Private Sub CloseWindows()
        host.Run(Sub() host.App.frmUtility.AllFormClose(0))
    End Sub

    ''' <summary>Opens a design window with its ribbon toggle, on the current definition (the windows a run before left open are closed first).</summary>
    ''' <summary>Picks an entry of the item list's menu on a field of the table, then closes the windows.</summary>
    Private Sub ItemMenu(ByVal field As String, ByVal entry As String)
        Open("toggleBtn_Itemlist")
        Try
            host.Run(Sub()
                         Dim f = host.App.frmItemListDialog
                         Dim tree = AddinHost.Find(Of TreeView)(f, "TreeView0")
                         tree.SelectedNode = tree.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = field)
                         AddinHost.Find(Of ToolStripItem)(f, entry).PerformClick()
                     End Sub)
        Finally
            CloseWindows()
        End Try
    End Sub

    Private Sub Open(ByVal toggle As String)
        CloseWindows()
        host.Click(toggle)
    End Sub

    Private Function Layout(ByVal doc As Document) As String()
        Return host.Run(Function() Enumerable.Range(1, 3).Select(Function(a) String.Join(",", Enumerable.Range(0, doc.GetJigenSuu(a)).Select(Function(i) doc.GetJigen(a, i)))).ToArray())
    End Function

    ' Job 21: the layout window's rotate button swaps the row and column items.
    <Fact>
    Public Sub LayoutWindowRotatesTheAxes()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {2, 3}, {3, 5})
        Open("toggleBtn_Layout")
        Try
            host.Run(Sub() AddinHost.Find(Of Button)(host.App.frmActiveLayoutBase, "Button_Rotation").PerformClick())
        Finally
            CloseWindows()
        End Try
        Assert.Equal({"Product", "Region", "Amount"}, Layout(doc))
    End Sub

    ' Job 21: a row renamed in the layout window while the other row is selected too takes the new name; the other keeps its own.
    <Fact>
    Public Sub LayoutWindowRenamesTheEditedRow()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {1, 3}, {3, 5})
        Open("toggleBtn_Layout")
        Try
            host.Run(Sub()
                         Dim list = AddinHost.Find(Of ListView)(host.App.frmActiveLayoutBase, "ListView1")
                         For Each i As ListViewItem In list.Items
                             i.Selected = True
                         Next
                         GetType(ListView).GetMethod("OnAfterLabelEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {New LabelEditEventArgs(1, "Item")})
                     End Sub)
        Finally
            CloseWindows()
        End Try
        Assert.Equal({"Region,Product" & vbTab & "Item", "", "Amount"}, Layout(doc))
    End Sub

    ' Job 21: closing the first tab from its context menu shows the tab that takes its place, loaded with its definition.
    <Fact>
    Public Sub LayoutWindowTabCloseShowsTheNextDefinition()
        host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.NewDefinition("Sales", {2, 3}, {3, 5})
        Open("toggleBtn_Layout")
        host.Reply = Function(t) DialogResult.No
        Try
            Assert.True(host.Run(Function()
                                     Dim tabs = AddinHost.Find(Of TabControl)(host.App.frmLayoutDialog, "TabControl1")
                                     tabs.SelectedIndex = 0
                                     AddinHost.Find(Of ToolStripItem)(host.App.frmLayoutDialog, "Context_Tab_Close").PerformClick()
                                     Return tabs.SelectedTab.Visible AndAlso tabs.SelectedTab.Name = host.App.cNowDoc.GetFileId()
                                 End Function))
        Finally
            host.Reply = Nothing
            CloseWindows()
        End Try
    End Sub

    ' Job 22: a field added to the layout from the item list (its Add column) lands there and the sheet is redrawn with it.
    <Fact>
    Public Sub ItemListAddsAFieldAndRedraws()
        Dim doc = host.NewDefinition("Sales", {3, 5})
        ItemMenu("Region", "ContextStrip1_AddCol")
        Assert.Equal({"Region", "", "Amount"}, Layout(doc))
        Assert.Equal({"Region|Amount", "East|209.5", "North|1007.1", "South|733.8", "West|810.5", "Grand total|2760.9"}, host.SheetText(host.Run(Function() doc.GetDspSheetName())))
    End Sub

    ' Job 23: the start cell set in the property window is where the next run writes the report.
    <Fact>
    Public Sub PropertyWindowMovesTheStartCell()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        Open("toggleBtn_Property")
        Try
            host.Run(Sub()
                         Dim grid = AddinHost.Find(Of PropertyGrid)(host.App.frmPropertyDialog, "PropertyGrid0")
                         TypeDescriptor.GetProperties(grid.SelectedObject)("StartKiten").SetValue(grid.SelectedObject, "$C5")
                     End Sub)
        Finally
            CloseWindows()
        End Try
        host.Click("button_Excute")
        Assert.Equal({"Region", "Amount", "East"}, host.Run(Function()
                                                                 Dim ws = host.Excel.ActiveWorkbook.Worksheets(doc.GetDspSheetName())
                                                                 Return {CStr(ws.Range("C5").Value), CStr(ws.Range("D5").Value), CStr(ws.Range("C6").Value)}
                                                             End Function))
    End Sub

    ' Job 23: 0 display confirmation lines, which the property window describes as unlimited display, is kept without a message.
    <Fact>
    Public Sub PropertyWindowKeepsZeroConfirmationLines()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        Open("toggleBtn_Property")
        Try
            host.Run(Sub()
                         Dim grid = AddinHost.Find(Of PropertyGrid)(host.App.frmPropertyDialog, "PropertyGrid0")
                         TypeDescriptor.GetProperties(grid.SelectedObject)("SheetDispWaitGyo").SetValue(grid.SelectedObject, 0)
                     End Sub)
        Finally
            CloseWindows()
        End Try
        Assert.Equal(0, host.Run(Function() doc.GetSheetDispWaitGyo()))
        Assert.Empty(host.Messages)
    End Sub

    ' Job 24: the search window keeps the definition's narrowing condition (Region in East, North); its condition (Region in North, South)
    ' saved as a search pattern, deleted and selected back from the pattern list returns, and its Run applies both to the report.
    <Fact>
    Public Sub SearchWindowRunsWithTheCondition()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Run(Sub()
                     doc.SetSearchDataList(1, New ArrayList({"FIELD" & d & "1" & d & "02" & d & "9" & d & "North,South" & d & """""" & d & d & "0" & d & "0" & d & d & "0" & d & "0" & d}))
                     doc.SetSearchDataList(31, New ArrayList({"FIELD" & d & "1" & d & "02" & d & "9" & d & "East,North" & d & d & d & "0" & d & "1" & d & d & "0" & d & "0" & d}))
                 End Sub)
        host.Dialog = Sub(f)
                          If TypeOf f Is SearchPatternNameDialog Then
                              AddinHost.Find(Of TextBox)(f, "TextBox1").Text = "Two regions"
                              AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                          Else
                              Dim patterns = AddinHost.Find(Of TreeView)(f, "TreeView1")
                              patterns.SelectedNode = patterns.Nodes.Cast(Of TreeNode).Last(Function(n) n.Text = "Two regions")
                              AddinHost.Find(Of Button)(f, "Button_Select").PerformClick()
                              f.Close()
                          End If
                      End Sub
        Open("toggleBtn_Search")
        Try
            host.Run(Sub()
                         Dim f = host.App.frmSearchCondition
                         Dim tree = AddinHost.Find(Of TreeView)(f, "TreeView_ExtractionConditions")
                         tree.SelectedNode = tree.Nodes(0).Nodes(0)
                         AddinHost.Find(Of ToolStripItem)(f, "ContextMenu_ExtractionConditions_SearchPattern").PerformClick()
                         AddinHost.Find(Of ToolStripItem)(f, "ToolStrip_ExtractionConditions_Delete").PerformClick()
                         AddinHost.Find(Of ToolStripItem)(f, "ToolStrip_ExtractionConditions_CalcPattern").PerformClick()
                         AddinHost.Find(Of Button)(f, "Button_Run").PerformClick()
                     End Sub)
        Finally
            CloseWindows()
        End Try
        Assert.Equal({"Region|Amount", "North|1007.1", "Grand total|1007.1"}, host.SheetText(host.Run(Function() doc.GetDspSheetName())))
    End Sub

    ' Job 25: a run of a definition that asks for its conditions shows the prompt; the value typed there narrows the report.
    <Fact>
    Public Sub RunPromptsForTheCondition()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Run(Sub()
                     doc.SetSearchDataList(1, New ArrayList({"FIELD" & d & "1" & d & "02" & d & "1" & d & """East""" & d & """""" & d & d & "1" & d & "0" & d & d & "0" & d & "0" & d}))
                     doc.SetRunConditionDisp(True)
                 End Sub)
        host.Dialog = Sub(f)
                          AddinHost.Find(Of TextBox)(f, "textbox1").Text = "North"
                          AddinHost.Find(Of ToolStripItem)(f, "ToolStripButton_Run").PerformClick()
                      End Sub
        host.Click("button_Excute")
        Assert.Equal({"ExtractionConditionInput"}, host.Messages.Select(Function(m) m.Split(":"c)(0)).ToArray())
        Assert.Equal({"Region|Amount", "North|1007.1", "Grand total|1007.1"}, host.SheetText(host.Run(Function() doc.GetDspSheetName())))
    End Sub

    ''' <summary>What the item list hands to a drop for these fields: "0,index,name,type,relation,id", as ItemListUtility.GetDragGroup makes it.</summary>
    Private Function Dragged(ByVal doc As Document, ByVal ParamArray ids() As Integer) As ArrayList
        Return host.Run(Function() New ArrayList(ids.Select(Function(i) String.Join(",", {"0", CStr(doc.GetJigenIdToIndex(i)), doc.GetJigen2(i), doc.GetJigenKata2(i), doc.GetJigenRel2(i), CStr(i)})).ToArray()))
    End Function

    ' Job 26: two fields dropped in the drill-pattern window and added under a name become a drill hierarchy of the definition.
    <Fact>
    Public Sub DrillPatternIsAddedToTheDefinition()
        Dim doc = host.NewDefinition("Sales", {3, 5})
        Dim fields = Dragged(doc, 2, 3)
        Open("toggleBtn_DrillPattern")
        Try
            host.Run(Sub()
                         Dim f = host.App.frmDrillPattern
                         AddinHost.Drop(AddinHost.Find(Of ListView)(f, "ListView9"), fields)
                         AddinHost.Find(Of TextBox)(f, "TextBox1").Text = "Area"
                         AddinHost.Find(Of Button)(f, "Button_Add").PerformClick()
                         AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                     End Sub)
        Finally
            CloseWindows()
        End Try
        Assert.Equal({"1", "Area", "Region,Product"}, host.Run(Function() {CStr(doc.GetDrillGroupCount()), doc.GetDrillGroupListData(0).GroupName, doc.GetDrillGroupListData(0).GroupList}))
    End Sub

    ' Job 27: a filter pattern made with New in the filter list is kept by the definition and listed.
    <Fact>
    Public Sub FilterPatternIsAddedAndListed()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        Dim listed As String() = Nothing
        host.Dialog = Sub(f)
                          If TypeOf f Is FilterSettingDilaog Then
                              AddinHost.Find(Of TextBox)(f, "TextBox_Title").Text = "Top regions"
                              Dim rows = AddinHost.Find(Of ComboBox)(f, "ComboBox_Row")
                              rows.SelectedIndex = rows.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString() = "Top N")
                              AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                          Else
                              AddinHost.Find(Of ToolStripItem)(f, "ToolButton_New").PerformClick()
                              listed = AddinHost.Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToArray()
                              f.Close()
                          End If
                      End Sub
        host.Click("button_Filter")
        Assert.Contains("Top regions", listed)
    End Sub

    ''' <summary>The names a pattern list dialog shows.</summary>
    Private Shared Function Names(ByVal f As Form) As String()
        Return AddinHost.Find(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>Checks the entry of a pattern list whose name starts with this text, and clicks OK.</summary>
    Private Shared Sub CheckAndOk(ByVal f As Form, ByVal name As String)
        AddinHost.Find(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).First(Function(i) i.Text.StartsWith(name)).Checked = True
        AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
    End Sub

    ' Job 28: a data pattern of the server, taken in with Common, is listed among the definition's data patterns.
    <Fact>
    Public Sub ServerDataPatternIsTakenIn()
        host.NewDefinition("Sales", {1, 2}, {3, 5})
        Dim listed As String() = Nothing
        host.Dialog = Sub(f)
                          If TypeOf f Is DataCommonPatternDialog Then
                              CheckAndOk(f, "EastNorth")
                          Else
                              AddinHost.Find(Of ToolStripItem)(f, "ToolStripButton_Common").PerformClick()
                              listed = Names(f)
                              f.Close()
                          End If
                      End Sub
        host.Click("button_DataPattern")
        Assert.Equal({"EastNorth(Eastern and northern regions)"}, listed)
    End Sub

    ''' <summary>A new data pattern's window with this list, whose reference button opens the reference window: the fields are filled, act clicks; returns the list after.</summary>
    Private Function Reference(ByVal list As String, ByVal field As String, ByVal count As String, ByVal act As Action(Of Form)) As String
        host.NewDefinition("Sales", {1, 2}, {3, 5})
        Dim text As String = Nothing
        host.Dialog = Sub(f)
                          If TypeOf f Is DataListDialog Then
                              AddinHost.Find(Of TextBox)(f, "TextBox_Datalist").Text = list
                              AddinHost.Find(Of ToolStripItem)(f, "ToolStrip_DataLink").PerformClick()
                              text = AddinHost.Find(Of TextBox)(f, "TextBox_Datalist").Text
                              f.Close()
                          Else
                              AddinHost.Find(Of TextBox)(f, "TextBox_DataBase").Text = "SalesDB"
                              AddinHost.Find(Of TextBox)(f, "TextBox_Table").Text = "Region"
                              AddinHost.Find(Of TextBox)(f, "TextBox_Field").Text = field
                              AddinHost.Find(Of TextBox)(f, "TextBox_GetCol").Text = count
                              act(f)
                          End If
                      End Sub
        host.Run(Sub()
                     Using f As New DataListDialog(host.App, 1, "")
                         f.ShowDialog()
                     End Using
                 End Sub)
        Return text
    End Function

    ' Job 28 (reference): OK with the field left empty shows the message and keeps the window open; filled in, the values fetched follow the list's last line on lines of their own.
    <Fact>
    Public Sub ReferenceValuesAreAddedOnLinesOfTheirOwn()
        Dim closed As Boolean, stayed As Boolean
        Dim list = Reference("a", "", "2", Sub(f)
                                               AddHandler f.FormClosing, Sub(s, e) closed = True
                                               AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                                               stayed = Not closed
                                               AddinHost.Find(Of TextBox)(f, "TextBox_Field").Text = "Region"
                                               AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                                           End Sub)
        Assert.True(stayed)
        Assert.Contains("MessageBoxForm: " & host.Run(Function() host.App.cSub.GetDrsumString("DataDialog_005") & " " & host.App.cSub.GetDrsumString("MSG_257")), host.Messages)
        Assert.Equal({"a", "East", "North"}, list.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    ' Job 28 (reference): a count that is not a number shows the count's message at preview and at OK.
    <Fact>
    Public Sub ReferenceCountMustBeANumber()
        Dim list = Reference("a", "Region", "ten", Sub(f)
                                                       AddinHost.Find(Of Button)(f, "Button_View").PerformClick()
                                                       AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                                                   End Sub)
        Dim count = "MessageBoxForm: " & host.Run(Function() host.App.cSub.GetDrsumString("DataDialog_002") & " " & host.App.cSub.GetDrsumString("MSG_257"))
        Assert.Equal({count, count}, host.Messages.Where(Function(m) Not m.StartsWith("Data")).ToArray())
        Assert.Equal("a", list)
    End Sub

    ' Job 28 (data link): a link whose count is not a number is not kept (its previews would fail on it); OK shows the count's message.
    <Fact>
    Public Sub DataLinkCountMustBeANumber()
        host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Dialog = Sub(f)
                          For Each box In {"TextBox_DataBase:SalesDB", "TextBox_Table:Region", "TextBox_Field:Region", "TextBox_GetCol:ten"}
                              AddinHost.Find(Of TextBox)(f, box.Split(":"c)(0)).Text = box.Split(":"c)(1)
                          Next
                          AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                      End Sub
        host.Run(Sub()
                     Using f As New DataLinkDialog(host.App, 1, "")
                         f.ShowDialog()
                     End Using
                 End Sub)
        Assert.Equal({"MessageBoxForm: " & host.Run(Function() host.App.cSub.GetDrsumString("DataDialog_002") & " " & host.App.cSub.GetDrsumString("MSG_257"))}, host.Messages.Skip(1).ToArray())
    End Sub

    ' Job 29: a data group made of one of the definition's data patterns is listed among its data groups.
    <Fact>
    Public Sub DataGroupIsMadeFromAPattern()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Run(Sub() doc.SetDataPatternListUpdate(1, "EastNorth", "EastNorth" & d & "East and north" & d & "0" & d & vbTab & "East" & d & "North"))
        Dim listed As String() = Nothing
        host.Dialog = Sub(f)
                          If TypeOf f Is DataGroupDialog Then
                              AddinHost.Find(Of TextBox)(f, "TextBox_Id").Text = "Areas"
                              AddinHost.Find(Of TextBox)(f, "TextBox_Title").Text = "Area groups"
                              CheckAndOk(f, "EastNorth")
                          Else
                              AddinHost.Find(Of ToolStripItem)(f, "ToolStripButton_DataGroup").PerformClick()
                              listed = Names(f)
                              f.Close()
                          End If
                      End Sub
        host.Click("button_DataGroupPattern")
        Assert.Equal({"Areas(Area groups)"}, listed)
    End Sub

    ' Job 30: an SQL calculated item made in the custom-item window is listed among the definition's fields and, added to the summary items, is worked out by the server row by row.
    <Fact>
    Public Sub SqlCalculatedItemIsAdded()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Dialog = Sub(f)
                          AddinHost.Find(Of TextBox)(f, "TextBox_ItemName").Text = "UnitPrice"
                          AddinHost.Find(Of TextBox)(f, "TextBox_SQL").Text = "[Amount] / [Quantity]"
                          AddinHost.Find(Of ComboBox)(f, "ComboBox_Model").SelectedItem = "NUMERIC"
                          AddinHost.Find(Of Button)(f, "Button_Set").PerformClick()
                      End Sub
        host.Click("button_Custom")
        Dim groups = host.Run(Function()
                                  host.App.frmUtility.ItemListDialogShow()
                                  Dim tree = AddinHost.Find(Of TreeView)(host.App.frmItemListDialog, "TreeView0")
                                  Dim listed = tree.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(g) g.Text & ":" & String.Join(",", g.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))).ToArray()
                                  tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)).First(Function(n) n.Text = "UnitPrice")
                                  AddinHost.Find(Of ToolStripItem)(host.App.frmItemListDialog, "ContextStrip1_AddTotal").PerformClick()
                                  Return listed
                              End Function)
        CloseWindows()
        host.Click("button_Excute")
        Assert.Contains("SQL function item:UnitPrice", groups)
        Assert.Equal({"Region|Amount|UnitPrice", "East|209.5|55.4", "North|1007.1|97.8", "South|733.8|73.7", "West|810.5|72.3"}, host.SheetText(host.Run(Function() doc.GetDspSheetName())).Take(5).ToArray())
    End Sub

    ' Job 30 (functions): an SQL calculated item whose formula rounds, with a function picked from the server's function list, a ratio of sums is worked out by the server per group.
    <Fact>
    Public Sub SqlCalculatedItemWithAFunctionRuns()
        Dim doc = host.NewDefinition("Sales", {1, 2})
        host.Dialog = Sub(f)
                          AddinHost.Find(Of TextBox)(f, "TextBox_ItemName").Text = "AvgPrice"
                          AddinHost.Find(Of ComboBox)(f, "ComboBox_Sqlguidecategory").SelectedItem = "Numbers"
                          Dim list = AddinHost.Find(Of ListView)(f, "ListView_Sqlguidelist")
                          list.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "ROUND").Selected = True
                          AddinHost.Mouse(list, list.SelectedItems(0), "MouseDoubleClick")
                          Dim sql = AddinHost.Find(Of TextBox)(f, "TextBox_SQL")
                          sql.Text = sql.Text.Replace("value", "SUM([Amount]) / SUM([Quantity])").Replace("digits", "1")
                          AddinHost.Find(Of ComboBox)(f, "ComboBox_Model").SelectedItem = "NUMERIC"
                          AddinHost.Find(Of Button)(f, "Button_Set").PerformClick()
                      End Sub
        host.Click("button_Custom")
        host.Run(Sub()
                     doc.DspDeleteJigen(0, doc.GetJigenIdToIndex(2001))
                     doc.DspInsertJigen(3, doc.GetJigenSuu(3))
                 End Sub)
        host.Click("button_Excute")
        Assert.Equal({"Region|AvgPrice", "East|3.8", "North|9.1", "South|8.9", "West|7.7"}, host.SheetText(host.Run(Function() doc.GetDspSheetName())).Take(5).ToArray())
    End Sub

    ' Job 30 (calculation patterns): a share and a running total of the amount down the rows; a subtotal and the grand total show each item over the rows they gather (share of the same base, running total the own sum).
    <Fact>
    Public Sub CalcPatternItemsTotalOverTheirRows()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {1, 3}, {3, 5})
        For Each ptn In {"1", "3"}
            host.Dialog = Sub(f)
                              AddinHost.Find(Of TextBox)(f, "TextBox_Title").Text = "P" & ptn
                              AddinHost.Find(Of GroupBox)(f, "GroupBox_Pattern").Controls.OfType(Of RadioButton).First(Function(r) r.Tag IsNot Nothing AndAlso r.Tag(0) = ptn).Checked = True
                              AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                          End Sub
            host.Run(Sub() host.App.cmdutil.EaCalcPatern(0, ""))
        Next
        host.Dialog = Nothing
        host.Run(Sub()
                     doc.SetTotalDispId(0)
                     For Each id In {1101, 1102}
                         doc.DspDeleteJigen(0, doc.GetJigenIdToIndex(id))
                         doc.DspInsertJigen(3, doc.GetJigenSuu(3))
                     Next
                 End Sub)
        host.Click("button_Excute")
        Dim totals = host.SheetText(host.Run(Function() doc.GetDspSheetName())).Where(Function(r) r.Contains("total")).ToArray()
        Assert.Equal({"North|Subtotal|1007.1|0.364772356840161|1007.1", "Grand total||2760.9|1|2760.9"}, {totals(1), totals.Last()})
    End Sub

    ' Job 33: a data pattern picked as the display ranking of a field in the item list (the definition's own, or one of the server's taken in with Common) is kept by the definition for that field, and the run shows the field's values in the pattern's order.
    <Fact>
    Public Sub DisplayRankingIsKeptForTheField()
        Dim doc = host.NewDefinition("Sales", {1, 3}, {3, 5})
        host.Run(Sub() doc.SetDataPatternListUpdate(1, "Backwards", "Backwards" & d & d & "0" & d & vbTab & "P05" & d & "P04" & d & "P03" & d & "P02" & d & "P01"))
        host.Dialog = Sub(f) CheckAndOk(f, "Backwards")
        ItemMenu("Product", "ContextStrip1_Datadisplayrank")
        Assert.Equal({"GuideDataPatternDialog"}, host.Messages.Select(Function(m) m.Split(":"c)(0)).ToArray())
        Assert.Equal("Backwards", host.Run(Function() doc.GetDisplayRankingData(0, 3)))
        host.Click("button_Excute")
        Assert.Equal({"Product|Amount", "P05|61.6", "P04|1817.7", "P03|576", "P02|81.6", "P01|224"}, host.SheetText(host.Run(Function() doc.GetDspSheetName())).Take(6).ToArray())
        ' A server pattern taken in with Common, kept by name only, orders the run by the server's values; the product it lacks comes last.
        host.Dialog = Sub(f)
                          If TypeOf f Is DataCommonPatternDialog Then
                              CheckAndOk(f, "Stationery")
                          Else
                              AddinHost.Find(Of ToolStripItem)(f, "ToolStripButton_Common").PerformClick()
                              f.Close()
                          End If
                      End Sub
        host.Click("button_DataPattern")
        host.Dialog = Sub(f) CheckAndOk(f, "Stationery")
        ItemMenu("Product", "ContextStrip1_Datadisplayrank")
        host.Click("button_Excute")
        Assert.Equal({"P01", "P02", "P03", "P05", "P04"}, host.SheetText(host.Run(Function() doc.GetDspSheetName())).Skip(1).Take(5).Select(Function(r) r.Split("|"c)(0)).ToArray())
    End Sub

    ' Job 34: the web format given to a summary item (the layout window's Web format, on the first summary item) is kept for that item.
    <Fact>
    Public Sub WebFormatIsKeptForTheItem()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Dialog = Sub(f)
                          AddinHost.Find(Of RadioButton)(f, "RadioButton_Input").Checked = True
                          AddinHost.Find(Of TextBox)(f, "TextBox_Input").Text = "#,##0.0"
                          AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                      End Sub
        host.Run(Sub() host.App.cmdutil.WebFormat(3, 0))
        Assert.Equal("#,##0.0", host.Run(Function() doc.GetViewItenFormatParam(3, 0).Format))
    End Sub

    ' Job 35: the PDF layout template picked in the PDF settings and applied is what the settings show the next time.
    <Fact>
    Public Sub PdfSettingIsKept()
        host.NewDefinition("Sales", {1, 2}, {3, 5})
        Dim picked As String = Nothing, shown As String = Nothing
        host.Dialog = Sub(f)
                          Dim grid = AddinHost.Find(Of PropertyGrid)(f, "PropertyGrid1")
                          Dim template = TypeDescriptor.GetProperties(grid.SelectedObject)("PdfMDITemplate")
                          If picked Is Nothing Then
                              picked = template.Converter.GetStandardValues().Cast(Of Object).Select(Function(v) CStr(v)).First(Function(v) v.Contains("A4 landscape"))
                              template.SetValue(grid.SelectedObject, picked)
                              AddinHost.Find(Of Button)(f, "Button_Apply").PerformClick()
                          Else
                              shown = CStr(template.GetValue(grid.SelectedObject))
                          End If
                          f.Close()
                      End Sub
        host.Click("button_PDFSetting")
        host.Click("button_PDFSetting")
        Assert.Equal(picked, shown)
    End Sub

    ' Job 32: a field linked in the item list to a master table (its table and a name column, picked from the server's lists) keeps that master link.
    <Fact>
    Public Sub MasterLinkIsKeptForTheField()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Dialog = Sub(f)
                          If TypeOf f Is ExtlistDialog Then
                              PickTable(f, "Region")
                          ElseIf TypeOf f Is GuideItemDialog Then
                              AddinHost.Find(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "RegionName").Checked = True
                              AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                          Else
                              AddinHost.Find(Of Button)(f, "Button_GuideTable").PerformClick()
                              AddinHost.Find(Of Button)(f, "Button_GuideItem").PerformClick()
                              AddinHost.Find(Of Button)(f, "Button_Anapplication").PerformClick()
                              f.Close()
                          End If
                      End Sub
        ItemMenu("Region", "ContextStrip1_Master")
        Assert.Equal({"OutsideMasterDialog", "ExtlistDialog", "GuideItemDialog"}, host.Messages.Select(Function(m) m.Split(":"c)(0)).ToArray())
        Assert.StartsWith("LOCAL" & vbTab & "SalesDB" & vbTab & "Region" & vbTab & "RegionName" & vbTab, host.Run(Function() doc.GetExtMasterSee(2)))
        host.Click("button_Excute")
        Assert.Equal({"Region|RegionName|Amount", "East|Eastern area|209.5", "North|Northern area|1007.1"}, host.SheetText(host.Run(Function() doc.GetDspSheetName())).Take(3).ToArray())
    End Sub

    ' Job 31: an outside table picked in the expansion items window, with one of its fields checked and applied, joins the definition as an item the item list offers;
    ' the window opened again shows the join.
    <Fact>
    Public Sub ExternalTableFieldIsJoined()
        host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Dialog = Sub(f)
                          If TypeOf f Is ExtlistDialog Then
                              PickTable(f, "Region")
                          Else
                              Dim tabs = AddinHost.Find(Of TabControl)(f, "TabControl1")
                              tabs.SelectedTab = AddinHost.Find(Of TabPage)(f, "TabPage_Outside")
                              AddinHost.Find(Of Button)(f, "Button_Outside_tableChange").PerformClick()
                              AddinHost.Find(Of ListView)(f, "ListView_Outside").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "RegionName").Checked = True
                              AddinHost.Find(Of Button)(f, "Button_Anapplication").PerformClick()
                              f.Close()
                          End If
                      End Sub
        host.Run(Sub() host.App.cmdutil.EXparam())
        Dim items = host.Run(Function()
                                 host.App.frmUtility.ItemListDialogShow()
                                 Dim tree = AddinHost.Find(Of TreeView)(host.App.frmItemListDialog, "TreeView0")
                                 Return tree.Nodes(0).Nodes.Cast(Of TreeNode).SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)).Select(Function(n) n.Text).ToArray()
                             End Function)
        CloseWindows()
        Assert.Equal({"ExpansionItemDialog", "ExtlistDialog"}, host.Messages.Select(Function(m) m.Split(":"c)(0)).ToArray())
        Assert.Contains("RegionName(Sum)", items)
        Dim shown As String() = Nothing
        host.Dialog = Sub(f)
                          shown = {"Server", "DataBase", "Table"}.Select(Function(n) AddinHost.Find(Of TextBox)(f, "TextBox_Outside_" & n).Text).Concat(
                              AddinHost.Find(Of ListView)(f, "ListView_Outside").CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text)).ToArray()
                          f.Close()
                      End Sub
        host.Run(Sub() host.App.cmdutil.EXparam())
        Assert.Equal({"LOCAL", "SalesDB", "Region", "RegionName"}, shown)
    End Sub

    ''' <summary>Picks a table of the sample database in the outside-table list, as a click on the database and then on the table does.</summary>
    Private Shared Sub PickTable(ByVal f As Form, ByVal table As String)
        Dim tree = AddinHost.Find(Of TreeView)(f, "TreeView1")
        tree.Nodes(0).Expand()
        tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "SalesDB")
        AddinHost.Find(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).First(Function(i) i.Text = table).Selected = True
        AddinHost.Find(Of Button)(f, "Button1").PerformClick()
    End Sub
End Class
