Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The host part of the tests, shared by all of them: the reporting-server stand-in on a free port
''' of 127.0.0.1 with a copy of its data, and the add-in loaded as the host loads it (Excel
''' stand-in with one workbook, Initialize, the ribbon and its onLoad, FinishInitialization,
''' InitializeDataBindings) on one UI thread, where every test runs the program's code through Run.
''' Message boxes and dialogs left open are closed from that thread's timer and kept in Messages.
''' </summary>
Public NotInheritable Class AddinHost
    Implements IDisposable, IRuntimeServiceProvider, IHostItemProvider, IRibbonUI

    Public ReadOnly Excel As Excel.Application
    Public ReadOnly AddIn As Datalizer.ThisAddIn
    Public ReadOnly ServiceUrl As String
    ''' <summary>The server's data folder, a copy of stubs/ReportServer/data.</summary>
    Public ReadOnly DataDir As String
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The answer a message box gets, by its text; without one it is closed.</summary>
    Public Reply As Func(Of String, DialogResult)
    ''' <summary>What a test does in any other modal dialog when it shows (fill it, click its buttons); one left open is closed on the next tick.</summary>
    Public Dialog As Action(Of Form)

    Private ReadOnly temp As String = Path.Combine(Path.GetTempPath(), "DatalizerTests." & Guid.NewGuid().ToString("N"))
    Private ReadOnly server As Process
    Private ui As Control
    Private ReadOnly acted As New HashSet(Of Form), busy As New HashSet(Of Form)

    Public Sub New()
        Directory.CreateDirectory(temp)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(temp, "config"))
        ' WebBrowser's engine, as the host sets it: stubs/BrowserEngine, copied beside the tests.
        Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", "webkit")
        Dim bin As String = Path.GetDirectoryName(New Uri(GetType(AddinHost).Assembly.CodeBase).LocalPath)

        DataDir = Path.Combine(temp, "data")
        Dim root As String = bin
        Do Until Directory.Exists(Path.Combine(root, "stubs/ReportServer/data"))
            root = Path.GetDirectoryName(root)
        Loop
        My.Computer.FileSystem.CopyDirectory(Path.Combine(root, "stubs/ReportServer/data"), DataDir)
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(bin, "ReportServer.exe") & """ --port " & port & " --data """ & DataDir & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        server.BeginOutputReadLine()
        For i = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        ServiceUrl = "http://127.0.0.1:" & port & "/datalizer/services/"

        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                ui = New Control()
                                ui.CreateControl()
                                Dim watch As New Windows.Forms.Timer With {.Interval = 200}
                                AddHandler watch.Tick, AddressOf CloseDialogs
                                watch.Start()
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()

        Excel = New Excel.Application(1033)
        Excel.Workbooks.Add()
        AddIn = New Datalizer.ThisAddIn(Me)
        Run(Sub()
                AddIn.Initialize()
                Dim ribbon = DirectCast(AddIn.GetHostService(GetType(IRibbonExtensibility).GUID), Datalizer.Ribbon)
                ribbon.GetCustomUI("Microsoft.Excel.Workbook")
                ribbon.OnLoad(Me)
                AddIn.FinishInitialization()
                AddIn.InitializeDataBindings()
            End Sub)
    End Sub

    ''' <summary>The add-in's central object, as Globals.ThisAddIn.App.</summary>
    Public ReadOnly Property App As Datalizer.AddinDatalizerClass
        Get
            Return AddIn.App
        End Get
    End Property

    ''' <summary>
    ''' A new definition on a server table as TableSelectDialog.TableOpen makes it, then the fields
    ''' put on the areas (1 rows, 2 columns, 3 measures) as ItemListUtility.AddItemToLayout does.
    ''' </summary>
    Public Function NewDefinition(ByVal table As String, ByVal ParamArray layout()() As Integer) As Datalizer.Document
        Assert.Equal("", Login())
        Return Run(Function()
                       ' The add-in holds at most MaxDocCount definitions: earlier tests' oldest ones are closed first, with their windows.
                       If App.GetDocumentCount() > 4 Then App.frmUtility.AllFormClose(0)
                       Do While App.GetDocumentCount() > 4
                           App.DeleteDocumentDoc(App.GetDocument(0).DocName)
                       Loop
                       If App.cNowDoc.GetJigenSuu(0) > 0 Then App.AddDocument()
                       Dim doc = App.cNowDoc
                       doc.DocumentInit()
                       Dim api As New Datalizer.DatalizerApi(App, doc)
                       Assert.Equal(0, api.RsGetFiledList("LOCAL", "SalesDB", table))
                       api.Dispose()
                       doc.SetTeiFileName(App.frmUtility.GetNewFileName())
                       Dim sheet = App.cSub.SheetNameMultipleSheetMake()
                       ' A sheet of that name left by a definition closed before starts empty, as a new report's sheet.
                       For Each ws In Excel.ActiveWorkbook.Worksheets
                           If ws.Name = sheet Then ws.Cells.Clear()
                       Next
                       doc.SetDspSheetName(sheet)
                       doc.SetDspWSheetName(sheet)
                       doc.SetTableType(3)
                       For Each f In layout
                           doc.DspDeleteJigen(0, doc.GetJigenIdToIndex(f(1)))
                           doc.DspInsertJigen(f(0), doc.GetJigenSuu(f(0)))
                       Next
                       Return doc
                   End Function)
    End Function

    ''' <summary>The non-empty rows of the top left of a sheet, cells as text joined by "|".</summary>
    Public Function SheetText(ByVal name As String) As String()
        Return Run(Function()
                       Dim ws = Excel.ActiveWorkbook.Worksheets(name)
                       Dim rows As New List(Of String)
                       For r = 1 To 40
                           Dim cells As New List(Of String)
                           For c = 1 To 8
                               cells.Add(CStr(ws.Cells(r, c).Value))
                           Next
                           Dim line = String.Join("|", cells).TrimEnd("|"c)
                           If line.Length > 0 Then rows.Add(line)
                       Next
                       Return rows.ToArray()
                   End Function)
    End Function

    ''' <summary>A dialog's control, or menu or toolbar item, by its name.</summary>
    Public Shared Function Find(Of T As Class)(ByVal form As Control, ByVal name As String) As T
        Dim found = form.Controls.Find(name, True)
        If found.Length > 0 Then Return TryCast(found(0), T)
        Return TryCast(form.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(form), T)
    End Function

    ''' <summary>Types a path into the host's file dialog (open or save) and accepts it.</summary>
    Public Shared Sub PickFile(ByVal dialog As Form, ByVal path As String)
        dialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
        DirectCast(dialog.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>Drops data on a control as the mouse does at the end of a drag: its DragDrop event.</summary>
    Public Shared Sub Drop(ByVal target As Control, ByVal data As Object)
        Dim e As New DragEventArgs(New DataObject(data), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
        GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>A mouse event (MouseUp, MouseDoubleClick, ...) on a list's item: the cursor moved onto the item, then the event raised on the list.</summary>
    Public Shared Sub Mouse(ByVal list As ListView, ByVal item As ListViewItem, ByVal name As String, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Dim at As New Drawing.Point(item.Bounds.X + 4, item.Bounds.Y + item.Bounds.Height \ 2)
        Cursor.Position = list.PointToScreen(at)
        GetType(Control).GetMethod("On" & name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {New MouseEventArgs(button, 2, at.X, at.Y, 0)})
    End Sub

    ''' <summary>Clicks a ribbon button as Office does, through the ribbon's OnAction (OnAction_Toggle for a toggle button).</summary>
    Public Sub Click(ByVal id As String)
        Run(Sub()
                If id.StartsWith("toggleBtn_") Then AddIn.ribbon_Datalizer.OnAction_Toggle(New RibbonControl(id), True) Else AddIn.ribbon_Datalizer.OnAction(New RibbonControl(id))
            End Sub)
    End Sub

    ''' <summary>Runs a part of a test on the UI thread and returns its result.</summary>
    Public Function Run(Of T)(ByVal f As Func(Of T)) As T
        Return CType(ui.Invoke(f), T)
    End Function

    Public Sub Run(ByVal a As Action)
        ui.Invoke(a)
    End Sub

    ''' <summary>Logs in as LoginDialog.Login does, when not logged in yet; returns RsLogin's result.</summary>
    Public Function Login(Optional ByVal user As String = "demo", Optional ByVal password As String = "demo") As String
        Return Run(Function()
                       If App.cSub.LoginStatus = 2 Then Return ""
                       Dim api As New Datalizer.DatalizerApi(App, App.cNowDoc)
                       Dim ret As String = api.RsLogin("Test", ServiceUrl, user, App.cSub.PassWordEncryption2(0, password))
                       If ret.Length = 0 Then App.cmdbarCtl.Login()
                       api.Dispose()
                       Return ret
                   End Function)
    End Function

    Private Sub CloseDialogs(ByVal sender As Object, ByVal e As EventArgs)
        Dim open = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray()
        acted.IntersectWith(open)
        For Each f As Form In open
            If acted.Contains(f) Then
                If Not busy.Contains(f) Then f.Close()
                Continue For
            End If
            Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Messages.Add(f.GetType().Name & ": " & If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
            If Reply IsNot Nothing AndAlso text IsNot Nothing Then
                f.DialogResult = Reply(CStr(text.GetValue(f)))
            ElseIf Dialog IsNot Nothing AndAlso text Is Nothing Then
                ' Outside the tick, so that the timer goes on closing the dialogs this one opens.
                acted.Add(f)
                busy.Add(f)
                Dim act = Dialog
                ui.BeginInvoke(Sub()
                                   Try
                                       act(f)
                                   Catch ex As Exception
                                       Messages.Add("Dialog failed: " & ex.ToString())
                                   Finally
                                       busy.Remove(f)
                                   End Try
                               End Sub)
            Else
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Run(Sub() AddIn.OnShutdown())
            Run(Sub() Application.ExitThread())
        Finally
            server.Kill()
            server.WaitForExit()
            Directory.Delete(temp, True)
        End Try
    End Sub

    Public Function GetService(ByVal serviceType As Type) As Object Implements IRuntimeServiceProvider.GetService
        Return If(serviceType Is GetType(IHostItemProvider), Me, Nothing)
    End Function

    Public Sub GetHostObject(ByVal primaryType As String, ByVal primaryCookie As String, ByRef hostObject As Object) Implements IHostItemProvider.GetHostObject
        If primaryType = GetType(Excel.Application).FullName Then hostObject = Excel
    End Sub

    Public Sub Invalidate() Implements IRibbonUI.Invalidate
    End Sub

    Public Sub InvalidateControl(ByVal ControlID As String) Implements IRibbonUI.InvalidateControl
    End Sub
End Class

''' <summary>A ribbon control as Office hands it to the ribbon's callbacks.</summary>
Public Class RibbonControl
    Implements IRibbonControl

    Public Sub New(ByVal id As String)
        Me.Id = id
    End Sub

    Public ReadOnly Property Id As String Implements IRibbonControl.Id
End Class

<CollectionDefinition("Addin")>
Public Class AddinCollection
    Implements ICollectionFixture(Of AddinHost)
End Class
