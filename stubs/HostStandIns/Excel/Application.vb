' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel) written for this project: the application, its settings, events and open workbooks.
Imports System.Windows.Forms

Namespace Microsoft.Office.Interop.Excel

    Public Class _Application
        Public Event SheetActivate(Sh As Object)
        Public Event SheetBeforeDoubleClick(Sh As Object, Target As Range, ByRef Cancel As Boolean)
        Public Event SheetBeforeRightClick(Sh As Object, Target As Range, ByRef Cancel As Boolean)
        Public Event SheetChange(Sh As Object, Target As Range)
        Public Event SheetSelectionChange(Sh As Object, Target As Range)
        Public Event WorkbookActivate(Wb As Workbook)
        Public Event WorkbookAddinInstall(Wb As Workbook)

        Private ReadOnly _workbooks As Workbooks
        Private ReadOnly _commandBars As New Microsoft.Office.Core.CommandBars()
        Private _language As Microsoft.Office.Core.LanguageSettings
        Private _copy As CopyBuffer
        Friend ActiveBook As Workbook

        ''' <summary>Macros that Run can call, by name (without the book part); a host or test registers them.</summary>
        Public ReadOnly Macros As New Dictionary(Of String, Func(Of Object(), Object))(StringComparer.OrdinalIgnoreCase)

        Public Sub New(Optional uiLanguage As Integer = 1041)
            _workbooks = New Workbooks(CType(Me, Application))
            _language = New Microsoft.Office.Core.LanguageSettings(uiLanguage)
            Me.UILanguage = uiLanguage
        End Sub

        Friend ReadOnly UILanguage As Integer

        ''' <summary>The local names of the General number format and the regular font style.</summary>
        Friend ReadOnly Property GeneralFormat As String
            Get
                Return If(UILanguage = 1041, "G/標準", If(UILanguage = 2052, "G/通用格式", "General"))
            End Get
        End Property

        Friend ReadOnly Property RegularStyle As String
            Get
                Return If(UILanguage = 1041, "標準", If(UILanguage = 2052, "常规", "Regular"))
            End Get
        End Property

        ' ---- plain settings ----
        Public ReadOnly Property Version As String = "16.0"
        ''' <summary>
        ''' Version and Build are fixed whatever the machine has; Excel reports its installed
        ''' version and build.
        ''' </summary>
        Public ReadOnly Property Build As Integer = 4266
        Public ReadOnly Property Name As String = "Microsoft Excel"
        ''' <summary>
        ''' Settable and 0 until set; Excel's Hwnd is read-only and gives the handle of its main
        ''' window.
        ''' </summary>
        Public Property Hwnd As Integer
        Public Property ScreenUpdating As Boolean = True
        Public Property EnableEvents As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Public Property DisplayStatusBar As Boolean = True
        Public Property Interactive As Boolean = True
        Public Property AlertBeforeOverwriting As Boolean = True
        Public Property CellDragAndDrop As Boolean = True
        Public Property EnableCancelKey As XlEnableCancelKey = XlEnableCancelKey.xlInterrupt
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
        Public Property Cursor As XlMousePointer = XlMousePointer.xlDefault
        Public Property StatusBar As Object = False
        Public Property StandardFont As String = "ＭＳ Ｐゴシック"
        Public Property StandardFontSize As Double = 11
        Public ReadOnly Property ErrorCheckingOptions As New ErrorCheckingOptions()
        Public ReadOnly Property AddIns As New AddIns()
        Public ReadOnly Property Dialogs As New Dialogs()

        Public ReadOnly Property Application As Application
            Get
                Return CType(Me, Application)
            End Get
        End Property

        Public ReadOnly Property CommandBars As Microsoft.Office.Core.CommandBars
            Get
                Return _commandBars
            End Get
        End Property

        Public ReadOnly Property LanguageSettings As Microsoft.Office.Core.LanguageSettings
            Get
                Return _language
            End Get
        End Property

        ''' <summary>Key bindings set by OnKey ("" disables a key, no procedure restores it).</summary>
        Public ReadOnly KeyBindings As New Dictionary(Of String, String)

        Public Sub OnKey(Key As String, Optional Procedure As Object = Nothing)
            If XlAddr.IsMissing(Procedure) Then KeyBindings.Remove(Key) Else KeyBindings(Key) = CStr(Procedure)
        End Sub

        ''' <summary>Only the arrow keys the add-in sends are acted on: they move the active cell.</summary>
        Public Sub SendKeys(Keys As Object, Optional Wait As Object = Nothing)
            Dim c = ActiveCell
            If c Is Nothing Then Return
            Select Case CStr(Keys).ToUpperInvariant()
                Case "{LEFT}" : If c.Column > 1 Then c.Offset(0, -1).Select()
                ' Wait is ignored, and any key other than these four arrows is dropped without
                ' effect.
                Case "{RIGHT}" : If c.Column < Worksheet.MaxCol Then c.Offset(0, 1).Select()
                Case "{UP}" : If c.Row > 1 Then c.Offset(-1, 0).Select()
                Case "{DOWN}" : If c.Row < Worksheet.MaxRow Then c.Offset(1, 0).Select()
            End Select
        End Sub

        ''' <summary>The last value entry of up to 256 cells: {sheet, area, values before} (twice over for a cut and paste), what Undo puts back.</summary>
        Friend LastEntry As Object()

        ''' <summary>Undoes the last value entry (as the user's edit that a Change handler undoes), a move whole; there is no further history.</summary>
        Public Sub Undo()
            If LastEntry Is Nothing Then Return
            Dim entry = LastEntry
            For i = entry.Length - 3 To 0 Step -3
                Dim rg As New Range(DirectCast(entry(i), Worksheet), DirectCast(entry(i + 1), Integer()))
                rg.Value = entry(i + 2)
            Next
            LastEntry = Nothing
        End Sub

        Public Sub Quit()
            ' Closes each book with SaveChanges False, so there is no prompt whatever
            ' DisplayAlerts says; Excel asks about unsaved books unless alerts are off, and its
            ' Quit also ends the application, which this stub does not.
            For Each wb As Workbook In New List(Of Workbook)(_workbooks.List) : wb.Close(False) : Next
        End Sub

        ' ---- workbooks, sheets, selection ----
        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return _workbooks
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return ActiveBook
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return If(ActiveBook Is Nothing, Nothing, ActiveBook.ActiveSheet)
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return ActiveBook.Sheets
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return If(ActiveBook Is Nothing, Nothing, ActiveBook.Window)
            End Get
        End Property

        Public ReadOnly Property Windows As Windows
            Get
                Return New Windows(_workbooks)
            End Get
        End Property

        Public ReadOnly Property Selection As Range
            Get
                Dim ws = ActiveSheet
                Return If(ws Is Nothing, Nothing, New Range(ws, ws.SelArea))
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Range
            Get
                Dim ws = ActiveSheet
                Return If(ws Is Nothing, Nothing, New Range(ws, {ws.ActiveRC(0), ws.ActiveRC(1), ws.ActiveRC(0), ws.ActiveRC(1)}))
            End Get
        End Property

        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Return ActiveSheet.Range(Cell1, Cell2)
            End Get
        End Property

        Public ReadOnly Property Rows(Optional RowIndex As Object = Nothing) As Range
            Get
                Return ActiveSheet.Rows(RowIndex)
            End Get
        End Property

        Public ReadOnly Property Columns(Optional ColumnIndex As Object = Nothing) As Range
            Get
                Return ActiveSheet.Columns(ColumnIndex)
            End Get
        End Property

        ' ---- copy buffer and clipboard ----
        ''' <summary>0 when nothing is copied, 1 (xlCopy) after Range.Copy(); setting 0 (or False) forgets the copy.</summary>
        Public Property CutCopyMode As Object
            Get
                Return If(_copy Is Nothing, 0, 1)
            End Get
            Set(value As Object)
                If Not CBool(value) Then _copy = Nothing
            End Set
        End Property

        Friend Sub SetCopyBuffer(buf As CopyBuffer)
            _copy = buf
            Try
                Clipboard.SetText(If(buf.Text = "", " ", buf.Text))
            Catch ex As Exception
                ' no clipboard (no X display): the copy stays in the stand-in only
            End Try
        End Sub

        ''' <summary>What PasteSpecial pastes: the last Copy while the clipboard still holds its text, else the clipboard's text.</summary>
        Friend Function PasteSource() As CopyBuffer
            Dim text As String = Nothing
            Try
                If Clipboard.ContainsText() Then text = Clipboard.GetText()
            Catch ex As Exception
                Return _copy
            End Try
            If _copy IsNot Nothing AndAlso (text = _copy.Text OrElse (text = " " AndAlso _copy.Text = "")) Then Return _copy
            _copy = Nothing
            If text Is Nothing Then Return Nothing
            Return New CopyBuffer(text)
        End Function

        ' ---- dialogs, macros ----
        ''' <summary>Asks for a file name to save under; returns it, or False when cancelled.</summary>
        Public Function GetSaveAsFilename(Optional InitialFilename As Object = Nothing, Optional FileFilter As Object = Nothing,
                                          Optional FilterIndex As Object = Nothing, Optional Title As Object = Nothing,
                                          Optional ButtonText As Object = Nothing) As Object
            Using d As New SaveFileDialog()
                d.FileName = XlAddr.Opt(InitialFilename, "")
                If Not XlAddr.IsMissing(FileFilter) Then
                    ' Excel's "Text (*.x),*.x,Other (*.y),*.y" becomes "Text (*.x)|*.x|Other (*.y)|*.y"
                    Dim p = CStr(FileFilter).Split(","c)
                    Dim f As New List(Of String)
                    For i = 0 To p.Length - 2 Step 2 : f.Add(p(i).Trim() & "|" & p(i + 1).Trim().Replace(",", ";")) : Next
                    Try
                        d.Filter = String.Join("|", f)
                    Catch ex As ArgumentException
                    End Try
                End If
                If Not XlAddr.IsMissing(FilterIndex) Then d.FilterIndex = CInt(FilterIndex)
                If Not XlAddr.IsMissing(Title) Then d.Title = CStr(Title)
                d.OverwritePrompt = False
                If d.ShowDialog() = DialogResult.OK Then Return d.FileName
            End Using
            Return False
        End Function

        ''' <summary>Asks for a value; Type 8 returns the Range typed as an address on the active sheet. Cancel returns False.</summary>
        Public Function InputBox(Prompt As String, Optional Title As Object = Nothing, Optional [Default] As Object = Nothing,
                                 Optional Left As Object = Nothing, Optional Top As Object = Nothing, Optional HelpFile As Object = Nothing,
                                 Optional HelpContextID As Object = Nothing, Optional Type As Object = Nothing) As Object
            ' Left, Top, HelpFile and HelpContextID are ignored; OK with nothing typed also gives
            ' "" here and so returns False, where Excel tells an empty entry apart from Cancel.
            Dim s = Interaction.InputBox(Prompt, XlAddr.Opt(Title, "Input"), XlAddr.Opt([Default], ""))
            If s = "" Then Return False
            ' Only types 8 and 1 are converted; any other Type, sums of types included, returns
            ' the text as typed, and text that is not a number makes CDbl throw, where Excel shows
            ' a message and asks again.
            Select Case XlAddr.Opt(Type, 2)
                Case 8 : Return ActiveSheet.Range(s.TrimStart("="c))
                Case 1 : Return CDbl(s)
                Case Else : Return s
            End Select
        End Function

        ''' <summary>Runs a registered macro: "'Book.xlsm'!Name", "Book!Name" or "Name"; an unknown one throws as in Excel.</summary>
        Public Function Run(Macro As Object, ParamArray Args() As Object) As Object
            Dim name = CStr(Macro)
            If name.Contains("!") Then name = name.Substring(name.LastIndexOf("!"c) + 1)
            Dim f As Func(Of Object(), Object) = Nothing
            If Not Macros.TryGetValue(name, f) Then
                Throw New Global.System.Runtime.InteropServices.COMException("Cannot run the macro '" & CStr(Macro) & "'. The macro may not be available in this workbook or all macros may be disabled.")
            End If
            Return f(Args)
        End Function

        ' ---- events ----
        ' Excel raises them from Select, Activate and edits while EnableEvents is True; a handler's exception stays in the handler's side, as with a COM host.
        Private Sub Guard(a As Action)
            If Not EnableEvents Then Return
            Try
                a()
            Catch ex As Exception
                Console.Error.WriteLine("Excel stand-in: event handler failed: " & ex.ToString())
            End Try
        End Sub

        Public Sub RaiseSheetActivate(Sh As Object)
            RaiseEvent SheetActivate(Sh)
        End Sub
        Public Sub RaiseSheetBeforeDoubleClick(Sh As Object, Target As Range, ByRef Cancel As Boolean)
            RaiseEvent SheetBeforeDoubleClick(Sh, Target, Cancel)
        End Sub
        Public Sub RaiseSheetBeforeRightClick(Sh As Object, Target As Range, ByRef Cancel As Boolean)
            RaiseEvent SheetBeforeRightClick(Sh, Target, Cancel)
        End Sub
        Public Sub RaiseSheetChange(Sh As Object, Target As Range)
            RaiseEvent SheetChange(Sh, Target)
        End Sub
        Public Sub RaiseSheetSelectionChange(Sh As Object, Target As Range)
            RaiseEvent SheetSelectionChange(Sh, Target)
        End Sub
        Public Sub RaiseWorkbookActivate(Wb As Workbook)
            RaiseEvent WorkbookActivate(Wb)
        End Sub
        Public Sub RaiseWorkbookAddinInstall(Wb As Workbook)
            RaiseEvent WorkbookAddinInstall(Wb)
        End Sub

        Friend Sub OnSheetChange(ws As Worksheet, target As Range)
            Guard(Sub() RaiseSheetChange(ws, target))
        End Sub
        Friend Sub OnSheetSelectionChange(ws As Worksheet, target As Range)
            Guard(Sub() RaiseSheetSelectionChange(ws, target))
        End Sub
        Friend Sub OnSheetActivate(ws As Worksheet)
            Guard(Sub() RaiseSheetActivate(ws))
        End Sub
        Friend Sub OnWorkbookActivate(wb As Workbook)
            Guard(Sub() RaiseWorkbookActivate(wb))
        End Sub
    End Class

    Public Class Application
        Inherits _Application

        Public Sub New(Optional uiLanguage As Integer = 1041)
            MyBase.New(uiLanguage)
        End Sub
    End Class

    Public Class ErrorCheckingOptions
        Public Property NumberAsText As Boolean = True
    End Class

    Public Class Dialogs
        Default Public ReadOnly Property Item(Index As XlBuiltInDialog) As Dialog
            Get
                Return New Dialog()
            End Get
        End Property
    End Class

    ''' <summary>A built-in Excel dialog; the stand-in has none to show, so Show returns False (cancelled).</summary>
    Public Class Dialog
        Public Function Show(ParamArray Args() As Object) As Boolean
            Return False
        End Function
    End Class

    Public Class AddIns
        Public ReadOnly List As New List(Of AddIn)
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As AddIn
            Get
                If TypeOf Index Is String Then
                    Dim a = List.Find(Function(x) String.Compare(x.Name, CStr(Index), True) = 0 OrElse String.Compare(IO.Path.GetFileNameWithoutExtension(x.Name), CStr(Index), True) = 0)
                    If a Is Nothing Then Throw New ArgumentException("No add-in named " & CStr(Index))
                    Return a
                End If
                Return List(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class AddIn
        Public Property Name As String
        Public Property Installed As Boolean
    End Class

    Public Class Windows
        Private ReadOnly Books As Workbooks
        Friend Sub New(books As Workbooks)
            Me.Books = books
        End Sub
        Default Public ReadOnly Property Item(Index As Object) As Window
            Get
                Return Books(Index).Window
            End Get
        End Property
    End Class

    ''' <summary>A workbook's window: frozen panes, scroll position, view and zoom are kept as set.</summary>
    Public Class Window
        Public Property FreezePanes As Boolean
        Public Property ScrollRow As Integer = 1
        Public Property ScrollColumn As Integer = 1
        Public Property View As Integer = 1
        Public Property Zoom As Object = 100
        Private ReadOnly _book As Workbook
        Private _visible As Boolean = True

        Friend Sub New(book As Workbook)
            _book = book
        End Sub

        ''' <summary>Hiding the active book's window activates the last other book shown, as Excel does.</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If value OrElse _book.Application.ActiveBook IsNot _book Then Return
                Dim other = _book.Application.Workbooks.List.FindLast(Function(b) b IsNot _book AndAlso b.Window.Visible)
                If other IsNot Nothing Then other.Activate()
            End Set
        End Property
    End Class

End Namespace
