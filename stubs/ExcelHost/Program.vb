' Stand-in for the host (Excel with the add-in runtime) written for this project: it loads the add-in as the host does and shows one Excel stand-in window.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports Excel = Microsoft.Office.Interop.Excel

Namespace ExcelHost

    Public Module Program

        ''' <summary>
        ''' Starts Excel stand-in with one workbook (the file named on the command line, else a new
        ''' book), loads the add-in as the host does, shows the window and, when it closes, shuts the
        ''' add-in down.
        ''' </summary>
        <STAThread>
        Public Function Main(ByVal args As String()) As Integer
            ' WinForms' WebBrowser gets its engine from stubs/BrowserEngine (mono-webkit beside the host), as Windows gives it Internet Explorer's.
            Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", "webkit")
            ' As with Office, the add-in runs in an application domain of its own, which has no entry assembly.
            If AppDomain.CurrentDomain.IsDefaultAppDomain() Then
                Dim domain As AppDomain = AppDomain.CreateDomain("Datalizer", Nothing, AppDomain.CurrentDomain.SetupInformation)
                domain.SetData("args", args)
                domain.DoCallBack(Sub() Main(CType(AppDomain.CurrentDomain.GetData("args"), String())))
                Return 0
            End If
            Dim app As New Excel.Application(UiLanguage())
            If args.Length > 0 Then
                app.Workbooks.Open(args(0))
            Else
                app.Workbooks.Add()
            End If

            Dim addin As New Datalizer.ThisAddIn(New RuntimeServices(app))
            addin.Initialize()

            Dim ribbon As Object = addin.GetHostService(GetType(IRibbonExtensibility).GUID)
            Dim customUI As String = Nothing
            If ribbon IsNot Nothing Then customUI = DirectCast(ribbon, IRibbonExtensibility).GetCustomUI("Microsoft.Excel.Workbook")

            Dim window As New HostWindow(app, ribbon, customUI)
            app.Hwnd = window.Handle.ToInt32()
            RegisterSetParent()
            window.Ribbon.Load()

            AddHandler window.Shown, Sub()
                                         HostCall(AddressOf addin.FinishInitialization)
                                         HostCall(AddressOf addin.InitializeDataBindings)
                                         window.Ribbon.Invalidate()
                                     End Sub
            System.Windows.Forms.Application.Run(window)

            HostCall(AddressOf addin.OnShutdown)
            Return 0
        End Function

        ''' <summary>Office's UI language follows the system's: Japanese, Simplified Chinese, else English.</summary>
        Private Function UiLanguage() As Integer
            Select Case Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
                Case "ja" : Return 1041
                Case "zh" : Return 2052
                Case Else : Return 1033
            End Select
        End Function

        ''' <summary>Runs an add-in entry point; as with Office, its failure is reported and the host goes on.</summary>
        Friend Sub HostCall(ByVal a As Action)
            Try
                a()
            Catch ex As Exception
                Console.Error.WriteLine("ExcelHost: add-in call failed: " & ex.ToString())
            End Try
        End Sub

        ' ---- USER32.DLL SetParent for the add-in (libuser32shim.so, mapped by Datalizer.dll.config) ----
        <UnmanagedFunctionPointer(CallingConvention.Cdecl)>
        Private Delegate Function SetParentHandler(ByVal hwndChild As IntPtr, ByVal hwndNewParent As Integer) As IntPtr

        <DllImport("libuser32shim.so", CallingConvention:=CallingConvention.Cdecl)>
        Private Sub user32shim_set_handler(ByVal handler As SetParentHandler)
        End Sub

        ' Kept here so that the delegate the library calls is never collected.
        Private ReadOnly setParentCall As SetParentHandler = AddressOf SetParent

        Private Sub RegisterSetParent()
            Try
                user32shim_set_handler(setParentCall)
            Catch ex As Exception
                Console.Error.WriteLine("ExcelHost: libuser32shim.so not loaded: " & ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' SetParent(child, parent): the window child becomes owned by the window parent, as the
        ''' add-in's base dialog is by Excel's window. Returns the previous owner's handle, or zero.
        ''' </summary>
        Private Function SetParent(ByVal hwndChild As IntPtr, ByVal hwndNewParent As Integer) As IntPtr
            Dim child As Form = TryCast(Control.FromHandle(hwndChild), Form)
            Dim parent As Form = TryCast(Control.FromHandle(New IntPtr(hwndNewParent)), Form)
            If child Is Nothing OrElse parent Is Nothing Then Return IntPtr.Zero
            Dim before As Form = child.Owner
            child.Owner = parent
            Return If(before Is Nothing, IntPtr.Zero, before.Handle)
        End Function
    End Module

    ''' <summary>The host's services: the host items (the Excel Application) and nothing else.</summary>
    Friend Class RuntimeServices
        Implements IRuntimeServiceProvider, IHostItemProvider

        Private ReadOnly app As Excel.Application

        Public Sub New(ByVal app As Excel.Application)
            Me.app = app
        End Sub

        Public Function GetService(ByVal serviceType As Type) As Object Implements IRuntimeServiceProvider.GetService
            If serviceType Is GetType(IHostItemProvider) Then Return Me
            Return Nothing
        End Function

        Public Sub GetHostObject(ByVal primaryType As String, ByVal primaryCookie As String, ByRef hostObject As Object) Implements IHostItemProvider.GetHostObject
            If primaryType = GetType(Excel.Application).FullName Then hostObject = app
        End Sub
    End Class

End Namespace
