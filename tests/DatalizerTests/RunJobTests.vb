Imports System.IO
Imports System.Windows.Forms
Imports Datalizer

''' <summary>Jobs 37 to 45, 47 and 48: running definitions and what comes of it, the workbook and compound reports.</summary>
<Collection("Addin")>
Public Class RunJobTests
    Private ReadOnly host As AddinHost

    Public Sub New(ByVal host As AddinHost)
        Me.host = host
        host.Messages.Clear()
        host.Dialog = Nothing
    End Sub

    Private Function SheetNames() As String()
        Return host.Run(Function() host.Excel.ActiveWorkbook.Worksheets.Cast(Of Object).Select(Function(s) CStr(s.Name)).ToArray())
    End Function

    ' Job 37: the batch run runs the definitions flagged for it (a new one is), not one taken out of it.
    <Fact>
    Public Sub BatchRunRunsTheFlaggedDefinitions()
        Dim skipped = host.NewDefinition("Region", {1, 1})
        Dim flagged = host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Run(Sub()
                     skipped.SetDspSheetName("Not in the batch")
                     skipped.SetAllRun(0)
                 End Sub)
        host.Click("button_ExcuteAll")
        Assert.Equal({"Region|Amount", "East|209.5", "North|1007.1", "South|733.8", "West|810.5", "Grand total|2760.9"}, host.SheetText(host.Run(Function() flagged.GetDspSheetName())))
        Assert.DoesNotContain("Not in the batch", SheetNames())
    End Sub

    ' Job 40: the cache clear window finds the result the server keeps for the definition (as a web run leaves it) and clears it.
    <Fact>
    Public Sub CacheClearRemovesTheServersCache()
        Dim doc = host.NewDefinition("Region", {1, 1}, {1, 2})
        Dim id = host.Run(Function()
                              doc.SetTeiFileName("Cached regions")
                              Call New FileControl(host.App).FileCtrl(2, "/Cached regions", "")
                              Return doc.GetFileId()
                          End Function)
        Dim cache = Path.Combine(host.DataDir, "_cache", id & ".xlsx")
        Directory.CreateDirectory(Path.GetDirectoryName(cache))
        File.WriteAllText(cache, "result")
        Dim found As String = Nothing
        host.Dialog = Sub(f)
                          found = AddinHost.Find(Of Label)(f, "Label_Cache").Text
                          AddinHost.Find(Of Button)(f, "Button_Clear").PerformClick()
                      End Sub
        host.Run(Sub() host.App.cmdutil.CacheClear())
        Dim strings = host.Run(Function() {host.App.cSub.GetDrsumString("COMMON_124"), host.App.cSub.GetDrsumString("MSG_285")})
        Assert.Equal(strings(0), found)
        Assert.Contains("MessageBoxForm: " & strings(1), host.Messages)
        Assert.False(File.Exists(cache))
    End Sub

    ' Job 41: the execution info window shows the last run: the definition, the rows read and summed, the rows and columns of the report, and the server's version (its sysinf.txt).
    <Fact>
    Public Sub RunInfoShowsTheLastRun()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        Dim sysinf = Path.Combine(host.DataDir, "sysinf.txt"), settings = File.ReadAllText(sysinf)
        File.AppendAllText(sysinf, "dbVerName=Test server 2.5" & vbLf)
        Try
            host.Click("button_Excute")
        Finally
            File.WriteAllText(sysinf, settings)
        End Try
        host.Click("toggleBtn_Runinfo")
        Dim shown = host.Run(Function()
                                 Dim f = host.App.frmExecutionResult
                                 Dim r = {"Label_FileName", "Label_TotalRecord", "Label_SumObject", "Label_GetCol", "Label_GetRow", "Label_Eaversion", "Label_Status"}.Select(Function(n) AddinHost.Find(Of Label)(f, n).Text).ToArray()
                                 f.Close()
                                 Return r
                             End Function)
        Assert.Equal({host.Run(Function() doc.GetTeiFileName()), "40", "40", "6", "2", "Test server 2.5", "Idle"}, shown)
    End Sub

    ' Job 42: clearing the sheet empties the report the run left there.
    <Fact>
    Public Sub SheetClearEmptiesTheReport()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Click("button_Excute")
        Dim sheet = host.Run(Function() doc.GetDspSheetName())
        Assert.NotEmpty(host.SheetText(sheet))
        host.Click("button_Sheetclear")
        Assert.Empty(host.SheetText(sheet))
    End Sub

    ' Job 38: PDF output runs the definition in view mode; the server's PDF is written to the temp folder to be shown.
    <Fact>
    Public Sub PdfOutputWritesThePdf()
        host.NewDefinition("Sales", {1, 2}, {3, 5})
        Dim before = Directory.GetFiles(Path.GetTempPath(), "Datalizer*.pdf")
        host.Click("button_PDFOutput")
        Dim made = Directory.GetFiles(Path.GetTempPath(), "Datalizer*.pdf").Except(before).ToArray()
        Try
            Assert.Single(made)
            Assert.StartsWith("%PDF", File.ReadAllText(made(0)))
        Finally
            For Each f In made
                File.Delete(f)
            Next
        End Try
    End Sub

    ' Job 43: in Excel mode the report no longer answers a double-click with the drill menu.
    <Fact>
    Public Sub ExcelModeDetachesTheReport()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Click("button_Excute")
        Dim menus As New List(Of String)
        Dim doubleClick = Sub()
                              Microsoft.Office.Core.CommandBar.PopupPicker = Sub(bar) menus.Add(bar.Name)
                              Try
                                  host.Run(Sub()
                                               Dim ws = host.Excel.ActiveWorkbook.Worksheets(doc.GetDspSheetName())
                                               Dim cancel As Boolean = False
                                               host.Excel.RaiseSheetBeforeDoubleClick(ws, ws.Range("A3"), cancel)
                                           End Sub)
                              Finally
                                  Microsoft.Office.Core.CommandBar.PopupPicker = Nothing
                              End Try
                          End Sub
        doubleClick()
        Assert.Single(menus)
        host.Click("button_Excelmode")
        doubleClick()
        Assert.Single(menus)
    End Sub

    ' Job 45: Save As writes the workbook with its report and the definitions stored in it.
    <Fact>
    Public Sub BookSaveAsKeepsTheDefinitions()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Click("button_Excute")
        Dim book = Path.Combine(host.DataDir, "Report book.xlsx")
        host.Dialog = Sub(f) AddinHost.PickFile(f, book)
        host.Click("button_BookSaveAs")
        Assert.True(File.Exists(book))
        Dim copied = Path.Combine(host.DataDir, "Report book copy.xlsx")
        File.Copy(book, copied)
        Dim saved = host.Run(Function()
                                 Dim active = host.Excel.ActiveWorkbook
                                 Dim copy = host.Excel.Workbooks.Open(copied)
                                 Dim names = copy.CustomDocumentProperties.Cast(Of Microsoft.Office.Core.DocumentProperty).Select(Function(p) p.Name).ToArray()
                                 Dim cell = CStr(copy.Worksheets(doc.GetDspSheetName()).Range("A3").Value)
                                 copy.Close(False)
                                 active.Activate()
                                 Return New Object() {names, cell}
                             End Function)
        Assert.Contains("DsmRsDocName", DirectCast(saved(0), String()))
        Assert.Equal("East", saved(1))
    End Sub

    ''' <summary>Saves a definition under a name, on a sheet of that name, and closes it.</summary>
    Private Sub SavePart(ByVal doc As Document, ByVal part As String)
        Assert.True(host.Run(Function()
                                 doc.SetTeiFileName(part)
                                 doc.SetDspSheetName(part)
                                 Dim saved = New FileControl(host.App).FileCtrl(2, "/" & part, "")
                                 host.App.DeleteDocumentFileId(doc.GetFileId())
                                 Return saved
                             End Function))
    End Sub

    ''' <summary>A new compound report made of saved definitions, picked in the library as the user does.</summary>
    Private Sub NewCompound(ByVal ParamArray parts() As String)
        host.Click("button_NewMulti")
        For Each part In parts
            host.Dialog = Sub(f)
                              AddinHost.Find(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).First(Function(i) i.Text = part).Selected = True
                              AddinHost.Find(Of Button)(f, "Button_OK").PerformClick()
                          End Sub
            host.Run(Sub() AddinHost.Find(Of ToolStripItem)(host.App.frmMultiLayout, "ToolStrip_Fileinfo_FileSelect").PerformClick())
        Next
        host.Dialog = Nothing
    End Sub

    ''' <summary>Closes the compound report window, not saving.</summary>
    Private Sub CloseCompound()
        host.Reply = Function(m) DialogResult.No
        Try
            host.Run(Sub() host.App.frmUtility.AllFormClose(1))
        Finally
            host.Reply = Nothing
        End Try
    End Sub

    ' Job 47: a compound report made of a saved definition and saved under a name is kept by the server as a compound definition.
    <Fact>
    Public Sub CompoundReportIsSaved()
        SavePart(host.NewDefinition("Region", {1, 1}, {1, 2}), "Compound part")
        NewCompound("Compound part")
        Try
            host.Dialog = Sub(f)
                              AddinHost.Find(Of TextBox)(f, "TextBox_DefinitionName").Text = "Compound report"
                              AddinHost.Find(Of Button)(f, "Button_OK").PerformClick()
                          End Sub
            host.Run(Sub() AddinHost.Find(Of ToolStripItem)(host.App.frmMultiLayout, "ToolStrip_Fileinfo_Save_SaveAs").PerformClick())
        Finally
            CloseCompound()
        End Try
        Dim saved = File.ReadAllText(Path.Combine(host.DataDir, "_library", "public", "Compound report.def"))
        Assert.Contains("kind:=1", saved)
        Assert.Contains("Compound part", saved)
    End Sub

    ' Job 48: running a compound report runs each of its definitions into its sheet.
    <Fact>
    Public Sub CompoundReportRuns()
        SavePart(host.NewDefinition("Region", {1, 1}, {1, 2}), "Compound to run")
        NewCompound("Compound to run")
        Try
            host.Click("button_ExcuteMulti")
        Finally
            CloseCompound()
        End Try
        Assert.Equal({"Region|RegionName", "East|Eastern area", "West|Western area", "North|Northern area", "South|Southern area"}, host.SheetText("Compound to run"))
    End Sub

    ' Job 48 (view mode): a compound report of two definitions on one sheet, run in view mode: the second result's sheet cannot take the name the first one's copy holds, and the run says so.
    <Fact>
    Public Sub CompoundViewModeReportsAFailedCopy()
        For Each part In {"Viewed regions", "Viewed regions too"}
            SavePart(host.NewDefinition("Region", {1, 1}, {1, 2}), part)
        Next
        NewCompound("Viewed regions", "Viewed regions too")
        Try
            host.Run(Sub()
                         host.App.cMDoc.SetMultViewParamOutMode(1)
                         Dim file = host.App.cMDoc.GetMultiInfoFileList(1)
                         file.SheetName = "Viewed regions"
                         host.App.cMDoc.SetMultiInfoFileList(1, file)
                     End Sub)
            host.Click("button_ExcuteMulti")
        Finally
            CloseCompound()
        End Try
        Assert.Contains("MessageBoxForm: That name is already taken: Viewed regions", host.Messages)
    End Sub

    ' Job 48 (joined): a compound report of two definitions run as a join, the first's Region linked to an outside master, the second with an SQL calculated item: the master's column stands beside Region, the item is worked out per region and, in the grand total, over all rows.
    <Fact>
    Public Sub JoinedCompoundShowsTheMasterColumn()
        For Each part In {"Joined amounts", "Joined quantities"}
            Dim doc = host.NewDefinition("Sales", {1, 2}, {3, If(part = "Joined amounts", 5, 4)})
            If part = "Joined quantities" Then
                host.Dialog = Sub(f)
                                  AddinHost.Find(Of TextBox)(f, "TextBox_ItemName").Text = "AvgPrice"
                                  AddinHost.Find(Of TextBox)(f, "TextBox_SQL").Text = "ROUND(SUM([Amount]) / SUM([Quantity]), 1)"
                                  AddinHost.Find(Of Button)(f, "Button_Set").PerformClick()
                              End Sub
                host.Click("button_Custom")
                host.Dialog = Nothing
                host.Run(Sub()
                             doc.DspDeleteJigen(0, doc.GetJigenIdToIndex(2001))
                             doc.DspInsertJigen(3, doc.GetJigenSuu(3))
                         End Sub)
            End If
            If part = "Joined amounts" Then host.Run(Sub() doc.SetExtMasterSee(2, String.Join(vbTab, {"LOCAL", "SalesDB", "Region", "RegionName", "RegionName", "", "", "1", "1", "1", "1"})))
            SavePart(doc, part)
        Next
        NewCompound("Joined amounts", "Joined quantities")
        Try
            host.Run(Sub() host.App.cMDoc.SetMultiInfoActionType("JOIN_SUM"))
            host.Click("button_ExcuteMulti")
        Finally
            CloseCompound()
        End Try
        Dim sheet = host.SheetText("Joined amounts")
        Assert.Equal({"Region|RegionName|Amount|Quantity|AvgPrice", "East|Eastern area|209.5|55|3.8", "Grand total||2760.9|353|7.8"}, sheet.Take(2).Concat({sheet.Last()}).ToArray())
    End Sub

    ' Job 47 (join fields): a field moved down, back up and down again in the join field tab (the moved row stays selected) keeps its place in the joined report.
    <Fact>
    Public Sub JoinFieldOrderIsKept()
        For Each part In {"Ordered amounts", "Ordered quantities"}
            SavePart(host.NewDefinition("Sales", {1, 2}, {3, If(part = "Ordered amounts", 5, 4)}), part)
        Next
        NewCompound("Ordered amounts", "Ordered quantities")
        Try
            host.Run(Sub()
                         Dim f = host.App.frmMultiLayout
                         AddinHost.Find(Of RadioButton)(f, "RadioButton_ActionType_JoinSum").Checked = True
                         AddinHost.Find(Of TabControl)(f, "TabControl1").SelectedIndex = 2
                         AddinHost.Find(Of DataGridView)(f, "DataGrid_JoinField").Rows(0).Selected = True
                         For Each button In {"ToolStrip_JoinField_Down", "ToolStrip_JoinField_Up", "ToolStrip_JoinField_Down", "ToolStrip_JoinField_Sum"}
                             AddinHost.Find(Of ToolStripItem)(f, button).PerformClick()
                         Next
                     End Sub)
        Finally
            CloseCompound()
        End Try
        Assert.Equal("Region|Quantity|Amount", host.SheetText("Ordered amounts")(0))
    End Sub

    ' Job 47 (file grid): an output sheet name typed with a character a sheet name can't hold is refused (the grid and the compound keep the old name), a good one is taken; an emptied cell range cell gets the stored range back.
    <Fact>
    Public Sub FileGridKeepsValidValues()
        SavePart(host.NewDefinition("Region", {1, 1}, {1, 2}), "Grid part")
        NewCompound("Grid part")
        Try
            Dim grid = host.Run(Function() AddinHost.Find(Of DataGridView)(host.App.frmMultiLayout, "DataGridView1"))
            Dim names = New List(Of String)
            For Each typed In {"Bad/name", "Good name"}
                host.Run(Sub()
                             grid.CurrentCell = grid.Rows(0).Cells(2)
                             grid.BeginEdit(True)
                             grid.EditingControl.Text = typed
                             grid.EndEdit()
                             names.Add(host.App.cMDoc.GetMultiInfoFileList(0).SheetName & "|" & CStr(grid.Rows(0).Cells(2).Value))
                         End Sub)
            Next
            Assert.Equal({"Grid part|Grid part", "Good name|Good name"}, names.ToArray())
            Dim cells = host.Run(Function()
                                     grid.Rows(0).Cells(3).Value = Nothing
                                     Return {host.App.cMDoc.GetMultiInfoFileList(0).DispCells, CStr(grid.Rows(0).Cells(3).Value)}
                                 End Function)
            Assert.NotEmpty(cells(0))
            Assert.Equal(cells(0), cells(1))
        Finally
            CloseCompound()
        End Try
    End Sub

    ' Job 47 (search links): a search link of a file no longer in the list still gets its row, so each row edits its own link.
    <Fact>
    Public Sub SearchLinkRowsMatchTheLinks()
        SavePart(host.NewDefinition("Region", {1, 1}, {1, 2}), "Linked part")
        NewCompound("Linked part")
        Try
            Dim grid = host.Run(Function() AddinHost.Find(Of DataGridView)(host.App.frmMultiLayout, "DataGridView2"))
            Dim title = host.Run(Function()
                                     For Each fileId In {"9", "1"}
                                         host.App.cMDoc.SetMultiInfoSearchLink(999, New CommonTypeDef.MultiSearchLinkInfo With {.DataPattern = "", .FileId = fileId, .Hidden = "false", .Id = CStr(host.App.cMDoc.GetMultiInfoSearchLinkCount() + 1), .LinkId = "", .SearchId = "Q1", .Title = "", .ItemId = "", .SearchNumber = "0", .Comment = ""})
                                     Next
                                     host.App.frmMultiLayout.Reload()
                                     grid.Rows(1).Cells(2).Value = "Second"
                                     Return host.App.cMDoc.GetMultiInfoSearchLink(1).Title
                                 End Function)
            Assert.Equal({"9-Q1[?????]", "1-Q1[?????]"}, host.Run(Function() grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray()))
            Assert.Equal("Second", title)
        Finally
            CloseCompound()
        End Try
    End Sub

    ' Job 39: the web library lists the definitions saved for the web, not the others, and opens the one picked in view mode.
    <Fact>
    Public Sub WebOpenListsAndOpensWebDefinitions()
        For Each saved In {New With {.Name = "Regions for the web", .Mode = 4}, New With {.Name = "Regions for Excel", .Mode = 2}}
            Dim doc = host.NewDefinition("Region", {1, 1}, {1, 2})
            Assert.True(host.Run(Function()
                                     doc.SetTeiFileName(saved.Name)
                                     Dim ok = New FileControl(host.App).FileCtrl(saved.Mode, "/" & saved.Name, "")
                                     host.App.DeleteDocumentFileId(doc.GetFileId())
                                     Return ok
                                 End Function))
        Next
        Dim listed As String() = Nothing
        host.Dialog = Sub(f)
                          Dim list = AddinHost.Find(Of ListView)(f, "ListView1")
                          listed = list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
                          list.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Regions for the web").Selected = True
                          AddinHost.Find(Of Button)(f, "Button_OK").PerformClick()
                      End Sub
        host.Click("button_WebOpen")
        Assert.Contains("Regions for the web", listed)
        Assert.DoesNotContain("Regions for Excel", listed)
        Assert.Equal({"Regions for the web", "1"}, host.Run(Function() {host.App.cNowDoc.GetTeiFileName(), CStr(host.App.cNowDoc.GetViewParamOutMode())}))
    End Sub

    ' Job 39 (run): the web run of a definition saved for the web before any run: the server's web condition page answers, the report (each summed item in its own column) comes back as a workbook whose sheets are copied into the book.
    <Fact>
    Public Sub WebRunCopiesTheResultSheets()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 4}, {3, 5})
        Assert.True(host.Run(Function()
                                 doc.SetTeiFileName("Regions run on the web")
                                 Dim ok = New FileControl(host.App).FileCtrl(4, "/Regions run on the web", "")
                                 host.App.DeleteDocumentFileId(doc.GetFileId())
                                 Return ok
                             End Function))
        host.Dialog = Sub(f)
                          If TypeOf f Is FileSelectDialog Then
                              AddinHost.Find(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Regions run on the web").Selected = True
                              AddinHost.Find(Of Button)(f, "Button_OK").PerformClick()
                          Else
                              Dim waited = Stopwatch.StartNew()
                              Do While f.Visible AndAlso waited.ElapsedMilliseconds < 10000
                                  Application.DoEvents()
                                  Threading.Thread.Sleep(50)
                              Loop
                          End If
                      End Sub
        host.Click("button_WebOpenExc")
        Assert.Equal({"Region|Quantity|Amount", "East|55|209.5", "North|111|1007.1", "South|82|733.8", "West|105|810.5", "Grand total|353|2760.9"}, host.SheetText("Regions run on the web"))
        ' The dialogs, ended by hiding them, leave no window disabled.
        Assert.True(host.Run(Function() Application.OpenForms.Cast(Of Form).All(Function(f) f.Enabled)))
    End Sub
    ' Job 44: a workbook saved with a definition to run on opening, opened again: the start-up's auto run (AutoRunPro) logs in with the saved login and runs it.
    <Fact>
    Public Sub AutoRunBookRunsItsDefinition()
        Dim doc = host.NewDefinition("Region", {1, 1}, {1, 2})
        host.Run(Sub()
                     doc.SetDspSheetName("Run on opening")
                     doc.SetAutoRun(1)
                 End Sub)
        host.Click("button_Excute")
        Dim book = Path.Combine(host.DataDir, "Auto run book.xlsx"), copied = Path.Combine(host.DataDir, "Auto run book opened.xlsx")
        host.Dialog = Sub(f) AddinHost.PickFile(f, book)
        host.Click("button_BookSaveAs")
        host.Dialog = Nothing
        Dim settings = cClientSettings.Instance
        Dim saved = {settings.SysLoginSave, settings.SysLoginPasswordSave}
        Dim confirm = host.Run(Function() host.App.cSub.GetDrsumString("MSG_001"))
        host.Reply = Function(m) If(m = confirm, DialogResult.Yes, DialogResult.No)
        Try
            host.Click("button_Logout")
            Dim shown = host.Run(Function()
                                     settings.SysLoginSave = 1
                                     settings.SysLoginPasswordSave = 1
                                     settings.User = "demo"
                                     settings.Password = host.App.cSub.PassWordEncryption2(0, "demo")
                                     settings.Address = host.ServiceUrl
                                     settings.ServerName = "Test"
                                     Dim first = host.Excel.ActiveWorkbook
                                     File.Copy(book, copied)
                                     Dim opened = host.Excel.Workbooks.Open(copied)
                                     opened.Worksheets("Run on opening").Cells.Clear()
                                     Dim ran = host.App.cSub.AutoRunPro()
                                     Dim cell = CStr(opened.Worksheets("Run on opening").Range("A3").Value)
                                     opened.Close(False)
                                     first.Activate()
                                     ' The auto run's login showed the opened book's sheets; the first book's, hidden at logout, come back for the next tests.
                                     host.App.cSub.SheetDisplayOrHidden(1)
                                     Return New Object() {ran, host.App.cSub.LoginStatus, cell}
                                 End Function)
            Assert.Equal({CObj(True), CObj(2), CObj("East")}, shown)
        Finally
            host.Reply = Nothing
            settings.SysLoginSave = saved(0)
            settings.SysLoginPasswordSave = saved(1)
            Assert.Equal("", host.Login())
        End Try
    End Sub
End Class
