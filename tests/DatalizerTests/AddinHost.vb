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

    Private ReadOnly temp As String = Path.Combine(Path.GetTempPath(), "DatalizerTests." & Guid.NewGuid().ToString("N"))
    Private ReadOnly server As Process
    Private ui As Control

    Public Sub New()
        Directory.CreateDirectory(temp)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(temp, "config"))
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
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Not f.Modal Then Continue For
            Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Messages.Add(f.GetType().Name & ": " & If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
            If Reply IsNot Nothing AndAlso text IsNot Nothing Then f.DialogResult = Reply(CStr(text.GetValue(f))) Else f.Close()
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

<CollectionDefinition("Addin")>
Public Class AddinCollection
    Implements ICollectionFixture(Of AddinHost)
End Class
