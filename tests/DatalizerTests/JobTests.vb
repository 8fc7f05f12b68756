Imports System.Windows.Forms
Imports Datalizer

''' <summary>The user's jobs, each from the entry its button or dialog calls, against the reporting-server stand-in.</summary>
<Collection("Addin")>
Public Class JobTests
    Private ReadOnly host As AddinHost

    Public Sub New(ByVal host As AddinHost)
        Me.host = host
        host.Messages.Clear()
        host.Dialog = Nothing
    End Sub

    ' Job 1: a wrong password is refused with the server's message; the right one logs in.
    <Fact>
    Public Sub LoginWithTheServersUsers()
        host.Run(Sub()
                     Dim api As New DatalizerApi(host.App, host.App.cNowDoc)
                     api.RsLogout()
                     api.Dispose()
                 End Sub)
        host.Messages.Clear()
        Assert.Equal("C2100", host.Login("demo", "wrong"))
        Assert.NotEqual(2, host.Run(Function() host.App.cSub.LoginStatus))
        Assert.Contains(host.Messages, Function(m) m.Contains("C2100"))
        Assert.Equal("", host.Login("demo", "demo"))
        Assert.Equal(2, host.Run(Function() host.App.cSub.LoginStatus))
        Assert.Equal("demo", host.Run(Function() host.App.cSub.PassUserID))
    End Sub

    ' Job 11's lists, got and split as TableSelectDialog does: the server (flag "0" is shown), its state, its database (not the folder of update files), the tables and the fields of one.
    <Fact>
    Public Sub CatalogueListsServersDatabasesTablesAndFields()
        Assert.Equal("", host.Login())
        IO.Directory.CreateDirectory(IO.Path.Combine(host.DataDir, "deploy"))
        Dim r = host.Run(Function()
                             Dim app = host.App
                             Dim lines = Function(s As String) Split(s, Environment.NewLine).Where(Function(l) l.Length > 0).Select(Function(l) Split(l, vbTab)).ToArray()
                             Dim api As New DatalizerApi(app, app.cNowDoc)
                             Dim server = lines(api.RsGetServerList())(0)
                             Dim state = api.RsGetEAServerStatus(server(0))
                             Dim dbs = lines(api.RsGetDBList(server(0))).Select(Function(d) d(1)).ToArray()
                             Dim db = dbs(0)
                             Dim tables = lines(api.RsGetTableList(server(0), db)).Select(Function(t) t(2)).ToArray()
                             api.Dispose()
                             Dim doc As New Document(app, "Catalogue", 99)
                             api = New DatalizerApi(app, doc)
                             Dim rc = api.RsGetFiledList(server(0), db, "Sales")
                             api.Dispose()
                             Return New Object() {server, state, dbs, tables, rc, Enumerable.Range(1, 6).Select(Function(i) doc.GetJigen2(i) & ":" & doc.GetJigenKata2(i)).ToArray()}
                         End Function)
        Assert.Equal({"LOCAL", "0"}, DirectCast(r(0), String()))
        Assert.Equal("0", r(1))
        Assert.Equal({"SalesDB"}, DirectCast(r(2), String()))
        Assert.Contains("Sales", DirectCast(r(3), String()))
        Assert.Equal(0, r(4))
        Assert.Equal({"SalesDate:DATE", "Region:VARCHAR", "Product:VARCHAR", "Quantity:INTEGER", "Amount:NUMERIC", "Note:VARCHAR"}, DirectCast(r(5), String()))
        Assert.Empty(host.Messages)
        ' In the dialog, a click on a column header of the still empty table list fails nothing.
        host.Dialog = Sub(f) GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(AddinHost.Find(Of ListView)(f, "ListView1"), {New ColumnClickEventArgs(1)})
        host.Click("button_New")
        Assert.Single(host.Messages)
    End Sub

    ' A user variable written with a value is listed with that value.
    <Fact>
    Public Sub UserVariableIsWrittenWithItsValue()
        Assert.Equal("", host.Login())
        Dim r = host.Run(Function()
                             Dim api As New DatalizerApi(host.App, host.App.cNowDoc)
                             Dim rc = api.RsWriteUserVar("Area", "East")
                             Dim list = api.RsGetUserVarList()
                             api.RsDeleteUserVar("Area", "")
                             api.Dispose()
                             Return {CStr(rc), list}
                         End Function)
        Assert.Equal({"0", "Area" & vbTab & "East" & vbCrLf}, r)
    End Sub

    ' Job 36, list mode (CLDBI): fields on the row area only, one sheet column each, rows as the table holds them.
    <Fact>
    Public Sub RunListIntoTheSheet()
        Dim doc = host.NewDefinition("Region", {1, 1}, {1, 2})
        host.Run(Sub() host.App.cmdutil.DefinitionExcute(1, 0))
        Assert.Equal({"Region|RegionName", "East|Eastern area", "West|Western area", "North|Northern area", "South|Southern area"},
                     host.SheetText(host.Run(Function() doc.GetDspSheetName())))
        Assert.Empty(host.Messages)
    End Sub

    ' Job 36, cross-tab (CLMDI): regions against the sum of Amount.
    <Fact>
    Public Sub RunCrossTabIntoTheSheet()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Run(Sub() host.App.cmdutil.DefinitionExcute(1, 0))
        Assert.Equal({"Region|Amount", "East|209.5", "North|1007.1", "South|733.8", "West|810.5", "Grand total|2760.9"},
                     host.SheetText(host.Run(Function() doc.GetDspSheetName())))
        Assert.Empty(host.Messages)
    End Sub

    ' Job 36: a sheet name of more than 31 characters is cut, and a character Excel refuses in it becomes "_".
    <Fact>
    Public Sub RunMendsALongSheetName()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        host.Run(Sub() doc.SetDspSheetName("Amount by region: first half of 2024"))
        host.Run(Sub() host.App.cmdutil.DefinitionExcute(1, 0))
        Assert.Equal("Region|Amount", host.SheetText("Amount by region_ first half of")(0))
    End Sub

    ' Jobs 15 and 12: save a new definition to the library as FileSelectDialog.FileSave2 does, then open it in a new tab as DefinitionFileOpen does.
    <Fact>
    Public Sub SaveAndOpenADefinition()
        Dim doc = host.NewDefinition("Sales", {1, 3}, {3, 4})
        Dim saved = host.Run(Function()
                                 doc.SetTeiFileName("/Quantity by product")
                                 doc.SetFormatFileDescription("saved by the tests")
                                 Return {CStr(New FileControl(host.App).FileCtrl(2, "/Quantity by product", "")), doc.GetFileId()}
                             End Function)
        Assert.Equal("True", saved(0))
        Dim opened = host.Run(Function()
                                  Dim app = host.App
                                  Dim files As New FileControl(app)
                                  app.AddDocument()
                                  Dim read = files.FileCtrl(1, String.Empty, saved(1))
                                  Dim d = app.cNowDoc
                                  Dim got = {CStr(read), d.GetFileId(), d.GetTeiFileName(), d.GetCQueryName(), CStr(d.GetJigenSuu(1)), d.GetJigen(1, 0), d.GetJigen(3, 0)}
                                  Return got.Concat({CStr(files.FileLoad(read, True, True))}).ToArray()
                              End Function)
        Assert.Equal({"True", saved(1), "Quantity by product", "Sales", "1", "Product", "Quantity", "True"}, opened)
    End Sub

    ' Narrowing conditions as the search dialog stores them (SetSearchDataList 31), read back for the dialog and shown on the sheet (GetKensakuShiki): one item, then two joined with AND.
    <Fact>
    Public Sub NarrowingConditionsAreKeptAndShown()
        Dim doc = host.NewDefinition("Sales", {1, 2}, {3, 5})
        Const d As String = "*@/-*"
        Dim region = "FIELD" & d & "1" & d & "02" & d & "9" & d & "East,North" & d & d & d & "0" & d & "1" & d & d & "0" & d & "0" & d
        Dim region2 = region.Replace("FIELD" & d & "1", "FIELD" & d & "2")
        Dim product = "FIELD" & d & "2" & d & "03" & d & "10" & d & "P01" & d & d & d & "0" & d & "1" & d & d & "0" & d & "0" & d
        Dim header = "AND" & d & "1" & d & d & d & d & d & d & "0" & d & "0" & d & d & "0" & d & "0" & d
        Dim r = host.Run(Function()
                             Dim cs = host.App.cSub
                             doc.SetSearchDataList(31, New ArrayList({region}))
                             Dim one = {cs.GetKensakuShiki(1, 0, doc)}.Concat(doc.GetShiborikomeSearchDataList().Cast(Of String)).ToArray()
                             doc.SetSearchDataList(31, New ArrayList({header, region2, product}))
                             Return {one, {cs.GetKensakuShiki(1, 0, doc)}.Concat(doc.GetShiborikomeSearchDataList().Cast(Of String)).ToArray()}
                         End Function)
        Dim shown = "[Region] = ""East"" OR [Region] = ""North"""
        Assert.Equal({shown, region}, r(0))
        Assert.Equal({"(" & shown & ") AND ([Product] <> ""P01"")", header, region2, product}, r(1))
    End Sub

    ' Job 3: Yes to the confirmation, No to saving open definitions; the session ends and the user's profile is on the server, with no other message.
    <Fact>
    Public Sub LogoutEndsTheSessionAndKeepsTheProfile()
        Assert.Equal("", host.Login())
        Dim confirm = host.Run(Function() host.App.cSub.GetDrsumString("MSG_001"))
        Dim saveIt = host.Run(Function() host.App.cSub.GetDrsumString("MSG_106"))
        host.Reply = Function(m) If(m = confirm, DialogResult.Yes, DialogResult.No)
        Try
            host.Run(Sub() host.App.cmdutil.Logout())
        Finally
            host.Reply = Nothing
        End Try
        Assert.Equal(1, host.Run(Function() host.App.cSub.LoginStatus))
        Assert.Equal("MessageBoxForm: " & confirm, host.Messages(0))
        Assert.All(host.Messages.Skip(1), Sub(m) Assert.EndsWith(saveIt, m))
        Assert.True(IO.File.Exists(IO.Path.Combine(host.DataDir, "_profiles", "demo_SYSTEM.xml")))
    End Sub
End Class
