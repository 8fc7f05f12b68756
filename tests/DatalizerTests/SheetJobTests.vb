Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Datalizer

''' <summary>Jobs 49 to 54: working on the result sheet, through Excel's sheet events and the add-in's popup menus.</summary>
<Collection("Addin")>
Public Class SheetJobTests
    Private ReadOnly host As AddinHost

    Public Sub New(ByVal host As AddinHost)
        Me.host = host
        host.Messages.Clear()
        host.Dialog = Nothing
    End Sub

    ''' <summary>A cross-tab of Sales (regions against the sum of Amount, or with more fields) run into its sheet.</summary>
    Private Function Report(ByVal ParamArray layout()() As Integer) As Document
        Dim doc = host.NewDefinition("Sales", If(layout.Length = 0, {New Integer() {1, 2}, New Integer() {3, 5}}, layout))
        host.Click("button_Excute")
        Return doc
    End Function

    Private Function Text(ByVal doc As Document) As String()
        Return host.SheetText(host.Run(Function() doc.GetDspSheetName()))
    End Function

    ''' <summary>A double-click (or right-click) on a cell of the report, picking in the popup menu it shows with pick.</summary>
    Private Sub Click(ByVal doc As Document, ByVal cell As String, ByVal pick As Action(Of CommandBar), Optional ByVal right As Boolean = False)
        CommandBar.PopupPicker = pick
        Try
            host.Run(Sub()
                         Dim ws = host.Excel.ActiveWorkbook.Worksheets(doc.GetDspSheetName())
                         Dim cancel As Boolean = False
                         If right Then host.Excel.RaiseSheetBeforeRightClick(ws, ws.Range(cell), cancel) Else host.Excel.RaiseSheetBeforeDoubleClick(ws, ws.Range(cell), cancel)
                     End Sub)
        Finally
            CommandBar.PopupPicker = Nothing
        End Try
    End Sub

    ''' <summary>A popup menu's control by its caption, in the menu or its submenus.</summary>
    Private Shared Function Item(ByVal controls As CommandBarControls, ByVal caption As String) As CommandBarControl
        For Each c As CommandBarControl In controls
            If c.Caption = caption Then Return c
            Dim inner = If(TypeOf c Is CommandBarPopup, Item(c.Controls, caption), Nothing)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ' Job 49: double-click on a region, Drill down, all values of Product on the same sheet: that region's amount by product, the region shown once (group suppress).
    <Fact>
    Public Sub DrillDownSplitsTheRegionByProduct()
        Dim doc = Report()
        host.Dialog = Sub(f)
                          Dim list = AddinHost.Find(Of ListView)(f, "ListView1")
                          AddinHost.Find(Of RadioButton)(f, "RadioButton_AllItem").Checked = True
                          AddinHost.Find(Of RadioButton)(f, "RadioButton_SameSheet").Checked = True
                          AddinHost.Mouse(list, list.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Product"), "MouseDoubleClick")
                      End Sub
        Click(doc, "A3", Sub(bar) DirectCast(Item(bar.Controls, "Drill down"), CommandBarButton).Execute())
        Assert.Equal({"Region|Product|Amount", "East|P01|52.5", "|P02|14.4", "|P03|80", "|P04|49.8", "|P05|12.8", "Grand total||209.5"}, Text(doc))
    End Sub

    ' Job 50: double-click on a summed value, all columns and Run in the drill-through window: the detail rows behind it on their own sheet.
    <Fact>
    Public Sub DrillThroughListsTheDetailRows()
        Dim doc = Report()
        Click(doc, "B3", Sub(bar) Assert.Fail("no menu on a value"))
        Dim sheet = host.Run(Function()
                                 Dim f = host.App.frmDrillThrough
                                 Dim name = AddinHost.Find(Of TextBox)(f, "TextBox1").Text
                                 AddinHost.Find(Of ToolStripItem)(f, "ToolStrip_AllItem").PerformClick()
                                 AddinHost.Find(Of Button)(f, "Button_Submit").PerformClick()
                                 Return name
                             End Function)
        host.Run(Sub() host.App.frmUtility.AllFormClose(0))
        Dim rows = host.SheetText(sheet)
        Assert.Equal("SalesDate|Region|Product|Quantity|Amount|Note", rows(0))
        Assert.All(rows.Skip(1), Sub(r) Assert.Equal("East", r.Split("|"c)(1)))
        Assert.Equal(10, rows.Length - 1)
    End Sub

    ' Job 51: right-click on an item header, Add item, Quantity: the report is redrawn with Quantity before it.
    <Fact>
    Public Sub ItemMenuAddsAnItem()
        Dim doc = Report()
        Click(doc, "A2", Sub(bar) DirectCast(Item(bar.Controls, "Add item"), CommandBarComboBox).Choose(4), True)
        Dim rows = Text(doc)
        Assert.Equal("Quantity|Region|Amount", rows(0))
        Assert.Contains("1|East|3.5", rows)
    End Sub

    ' Job 51: Basic format off, then Add item SalesDate on the column header: the report stays at its start cell, each date heads its products once and the regions keep their titles.
    <Fact>
    Public Sub ItemMenuAddsAColumnItemWithBasicFormatOff()
        Dim doc = Report({1, 2}, {2, 3}, {3, 5})
        Click(doc, "A2", Sub(bar) DirectCast(Item(bar.Controls, "Basic format"), CommandBarButton).Execute(), True)
        Click(doc, "A2", Sub(bar) DirectCast(Item(bar.Controls, "Add item"), CommandBarComboBox).Choose(1), True)
        Dim rows = Text(doc)
        Assert.Equal("SalesDate", host.Run(Function() CStr(host.Excel.ActiveWorkbook.Worksheets(doc.GetDspSheetName()).Range("A2").Value)))
        Assert.Equal("SalesDate|2024/01/01|||||2024/02/08", rows(0))
        Assert.Equal({"East", "North", "South", "West"}, rows.Skip(3).Take(4).Select(Function(r) r.Split("|"c)(0)).ToArray())
        Assert.Empty(host.Messages)
    End Sub

    ' Job 51 beside an outside master (job 32): after the first run, right-click on the header right of Region's master column, Remove item: Product goes.
    <Fact>
    Public Sub ItemMenuFindsTheItemBesideAMasterColumn()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {1, 3}, {3, 5})
        host.Run(Sub() doc.SetExtMasterSee(2, String.Join(vbTab, {"LOCAL", "SalesDB", "Region", "RegionName", "RegionName", "", "", "1", "1", "1", "1"})))
        host.Click("button_Excute")
        Click(doc, "C2", Sub(bar) DirectCast(Item(bar.Controls, "Remove item"), CommandBarButton).Execute(), True)
        Assert.Equal({"Region|RegionName|Amount", "East|Eastern area|209.5"}, Text(doc).Take(2).ToArray())
    End Sub

    ' Job 51: right-click on the summary title under P01, Ranking: the rows the chosen filter pattern keeps (the top 2 regions) become those of P01.
    <Fact>
    Public Sub RankingKeepsTheTopRowsOfTheColumn()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {2, 3}, {3, 5})
        host.Run(Sub() doc.AddFilterPattern(New ArrayList From {String.Join(vbTab, {"", "Top regions", "1", "", "", "", "", "", "1"}), String.Join(vbTab, {"1", "", "DBRANK", "TOP", "RankTop", "1", "rank.count*-/@*2", "", ""}), ""}))
        host.Click("button_Excute")
        Dim regions = Function() Text(doc).Skip(2).Take(2).Select(Function(r) r.Split("|"c)(0)).ToArray()
        Assert.Equal({"North", "West"}, regions())
        Click(doc, "B3", Sub(bar) DirectCast(Item(bar.Controls, "Ranking..."), CommandBarButton).Execute(), True)
        Assert.Equal({"East", "West"}, regions())
    End Sub

    ' Job 52: an item header cut and pasted onto another axis's header (the cell emptied, then filled): the item moves there and the report is redrawn, each product shown once.
    ' Pasted on a value, the move is refused and undone whole.
    <Fact>
    Public Sub DraggingAHeaderMovesTheItem()
        Dim doc = Report({1, 2}, {2, 3}, {3, 5})
        Dim before = Text(doc)
        Dim move = Sub(target As String) host.Run(Sub()
                                                      Dim ws = host.Excel.ActiveWorkbook.Worksheets(doc.GetDspSheetName())
                                                      ws.Range("A2").Cut(ws.Range(target))
                                                  End Sub)
        move("C4")
        Assert.Equal(before, Text(doc))
        Assert.Single(host.Messages)
        host.Messages.Clear()
        move("A3")
        Dim rows = Text(doc)
        Assert.Equal({"Product|Region|Amount", "P01|East|52.5", "|North|45.5"}, rows.Take(3).ToArray())
        Assert.Empty(host.Messages)
    End Sub

    ' Job 53: activating another report's sheet makes its definition the current one, and the layout window follows.
    <Fact>
    Public Sub ActivatingASheetFollowsItsDefinition()
        Dim first = Report()
        Dim second = Report({1, 3}, {3, 4})
        If host.Run(Function() host.App.frmLayoutDialog Is Nothing) Then host.Click("toggleBtn_Layout")
        Try
            Dim r = host.Run(Function()
                                 host.Excel.ActiveWorkbook.Worksheets(first.GetDspSheetName()).Activate()
                                 Return New Object() {host.App.cNowDoc, AddinHost.Find(Of TabControl)(host.App.frmLayoutDialog, "TabControl1").SelectedTab.Text}
                             End Function)
            Assert.Same(first, r(0))
            Assert.Equal(host.Run(Function() first.GetTeiFileName()), r(1))
        Finally
            host.Run(Sub() host.App.frmUtility.AllFormClose(0))
        End Try
    End Sub

    ' Job 54: the summary sort window with the Rows direction writes the formula ids beside the report's rows; OK redraws the report without them.
    <Fact>
    Public Sub SummarySortShowsTheIdsBesideTheRows()
        Dim doc = Report()
        host.Click("toggleBtn_SummarySort")
        Try
            host.Run(Sub() AddinHost.Find(Of RadioButton)(host.App.frmSortTotal, "Radio_sub3").Checked = True)
            Assert.Equal({"Ascending", "No sort"}, host.Run(Function() {"GroupBox2", "GroupBox3"}.Select(Function(g) AddinHost.Find(Of GroupBox)(host.App.frmSortTotal, g).Controls.OfType(Of RadioButton).Single(Function(r) r.Checked).Text).ToArray()))
            Assert.Equal({"0|Region|Amount", "1|East|209.5", "2|North|1007.1", "3|South|733.8", "4|West|810.5", "-99|Grand total|2760.9"}, Text(doc))
            host.Run(Sub() AddinHost.Find(Of Button)(host.App.frmSortTotal, "Button_Ok").PerformClick())
        Finally
            host.Run(Sub() host.App.frmUtility.AllFormClose(0))
        End Try
        Assert.Equal({"Region|Amount", "East|209.5", "North|1007.1", "South|733.8", "West|810.5", "Grand total|2760.9"}, Text(doc))
    End Sub

    ' Totals shown for every item (Total Display Partition: Show): a subtotal row after each region's products, the grand total last.
    <Fact>
    Public Sub TotalsShowSubtotalsAndTheGrandTotal()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {1, 3}, {3, 5})
        host.Run(Sub() doc.SetTotalDispId(0))
        host.Click("button_Excute")
        Dim rows = Text(doc)
        Assert.Equal({"East|Subtotal|209.5", "North|P01|45.5"}, rows.Skip(6).Take(2).ToArray())
        Assert.Equal("Grand total||2760.9", rows.Last())
    End Sub

    ' Measures shown as ratio, running total and rank (the measure menu's Display entries), down the regions.
    <Fact>
    Public Sub MeasuresShowRatioRunningTotalAndRank()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5}, {3, 4}, {3, 6})
        host.Run(Sub()
                     doc.SetSortId(3, 2, 0, 2)
                     doc.SetSortId(3, 2, 1, 3)
                     doc.SetSortId(3, 2, 2, 4)
                 End Sub)
        host.Click("button_Excute")
        Assert.Equal({"Region|Amount|Quantity|Note", "East|7.59|55|2", "North|36.48|166|3", "South|26.58|248|3", "West|29.36|353|1", "Grand total|100|353"}, Text(doc))
    End Sub

    ' Two measures side by side with the summary titles in rows: each value keeps its own column after the two title columns.
    <Fact>
    Public Sub SideBySideMeasuresKeepTheirColumnsWithTitlesInRows()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5}, {3, 4})
        host.Run(Sub() doc.SetSyuukeiLayout(0))
        host.Click("button_Excute")
        Assert.EndsWith("|Quantity|209.5|55", Text(doc)(1))
    End Sub

    ' Job 51: the measure menu's Summary method, First value for Amount and Distinct count for Quantity: each region's first amount and number of different quantities, the total's over all rows.
    <Fact>
    Public Sub MeasureMenuSetsFirstValueAndDistinctCount()
        Dim doc = Report({1, 2}, {3, 5}, {3, 4})
        Click(doc, "B2", Sub(bar) DirectCast(Item(bar.Controls, "Summary method"), CommandBarPopup).Controls.OfType(Of CommandBarComboBox).Single().Choose(11), True)
        Click(doc, "C2", Sub(bar) DirectCast(Item(bar.Controls, "Summary method"), CommandBarPopup).Controls.OfType(Of CommandBarComboBox).Single().Choose(12), True)
        Assert.Equal({"Region|Amount|Quantity", "East|3.5|10", "North|8|10", "South|112|9", "West|7.2|10", "Grand total|3.5|17"}, Text(doc))
    End Sub

    ' Job 54 (summary sort by the column of P01, descending): the regions follow P01's amounts and P01's summary title carries the sort mark.
    <Fact>
    Public Sub SummarySortMarksTheColumnItGoesBy()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {2, 3}, {3, 5})
        host.Run(Sub()
                     doc.SetSyuukeiSSortCId1(1)
                     doc.SetSyuukeiSSortCId2(1)
                     doc.SetSyuukeiSSortCId5(1)
                 End Sub)
        host.Click("button_Excute")
        Dim rows = Text(doc)
        Assert.StartsWith("Region|Amount" & host.Run(Function() host.App.cSub.GetDrsumString("RANSORTINDEX")) & "|Amount|", rows(1))
        Assert.Equal({"West", "East", "North", "South"}, rows.Skip(2).Take(4).Select(Function(r) r.Split("|"c)(0)).ToArray())
        ' Region > Product with totals, sorted at level 1 (Regions) by the total column, descending: each region's products stay under it, then its subtotal once.
        doc = host.NewDefinition("Sales", {1, 2}, {1, 3}, {3, 5})
        host.Run(Sub()
                     doc.SetTotalDispId(0)
                     doc.SetSyuukeiSSortCId1(1)
                     doc.SetSyuukeiSSortCId2(1)
                     doc.SetSyuukeiSSortCId3(1)
                     doc.SetSyuukeiSSortCId6(1)
                 End Sub)
        host.Click("button_Excute")
        rows = Text(doc)
        Assert.Equal({"North|Subtotal|1007.1", "West|Subtotal|810.5", "South|Subtotal|733.8", "East|Subtotal|209.5", "Grand total||2760.9"}, rows.Where(Function(r) r.Contains("total|")).ToArray())
        Assert.Equal("West|P01|115.5", rows(7))
    End Sub
End Class
