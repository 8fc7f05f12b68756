' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel) written for this project: workbooks, their sheets, and saving them as the stand-in's own XML.
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Xml
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Excel

    Public Class Workbooks
        Implements IEnumerable
        Private ReadOnly App As Application
        Friend ReadOnly List As New List(Of Workbook)
        Private _counter As Integer

        Friend Sub New(app As Application)
            Me.App = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                If TypeOf Index Is String Then
                    Dim wb = List.Find(Function(b) String.Compare(b.Name, CStr(Index), True) = 0 OrElse
                                                   String.Compare(IO.Path.GetFileNameWithoutExtension(b.Name), CStr(Index), True) = 0)
                    If wb Is Nothing Then Throw New ArgumentException("No open workbook named " & CStr(Index))
                    Return wb
                End If
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Workbook)(List).GetEnumerator()
        End Function

        ''' <summary>A new book "BookN" with one empty sheet; it becomes the active book.</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            ' Template is ignored and the new book always has exactly one sheet; Excel bases the
            ' new book on Template when one is given, and otherwise creates as many sheets as the
            ' application's SheetsInNewWorkbook setting asks for.
            _counter += 1
            Dim wb = New Workbook(App, "Book" & _counter)
            wb.NewSheet("Sheet1", Nothing, Nothing)
            wb.Saved = True
            List.Add(wb)
            wb.Activate()
            Return wb
        End Function

        ''' <summary>Opens a book saved by the stand-in (or activates it when already open).</summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                             Optional Format As Object = Nothing, Optional Password As Object = Nothing) As Workbook
            Dim full = IO.Path.GetFullPath(Filename)
            Dim wb = List.Find(Function(b) String.Compare(b.FullName, full, True) = 0)
            If wb Is Nothing Then
                wb = Workbook.Load(App, full)
                wb.ReadOnly = XlAddr.Opt([ReadOnly], False)
                List.Add(wb)
            End If
            wb.Activate()
            Return wb
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly _app As Application
        Private _name As String
        Private _path As String = ""
        Friend ReadOnly SheetList As New List(Of Worksheet)
        Private _active As Worksheet
        Private ReadOnly _sheets As Sheets
        Private ReadOnly _window As New Window(Me)

        Friend Sub New(app As Application, name As String)
            _app = app
            _name = name
            _sheets = New Sheets(Me)
        End Sub

        Friend ReadOnly Property Application As Application
            Get
                Return _app
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property Path As String
            Get
                Return _path
            End Get
        End Property

        Friend ReadOnly Property FullName As String
            Get
                Return If(_path = "", _name, IO.Path.Combine(_path, _name))
            End Get
        End Property

        Public Property Saved As Boolean = True
        Friend Property [ReadOnly] As Boolean
        Public Property FileFormat As XlFileFormat = XlFileFormat.xlOpenXMLWorkbook
        Public ReadOnly Property CustomDocumentProperties As New DocumentProperties()
        Public ReadOnly Property IconSets As New IconSets()

        Public ReadOnly Property Excel8CompatibilityMode As Boolean
            Get
                Return FileFormat = XlFileFormat.xlExcel8
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return _sheets
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return _sheets
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return _active
            End Get
        End Property

        Friend ReadOnly Property Window As Window
            Get
                Return _window
            End Get
        End Property

        ''' <summary>Makes this the active book, raising WorkbookActivate when it was not.</summary>
        Public Sub Activate()
            If _app.ActiveBook Is Me Then Return
            _app.ActiveBook = Me
            _app.OnWorkbookActivate(Me)
        End Sub

        Friend Sub ActivateSheet(ws As Worksheet)
            If _active Is ws Then Return
            _active = ws
            If _app.ActiveBook Is Me AndAlso ws IsNot Nothing Then _app.OnSheetActivate(ws)
        End Sub

        Friend Function NewSheet(name As String, before As Object, after As Object) As Worksheet
            Dim ws = New Worksheet(Me, name)
            Dim at = If(_active Is Nothing, SheetList.Count, SheetList.IndexOf(_active))
            If TypeOf before Is Worksheet Then at = SheetList.IndexOf(DirectCast(before, Worksheet))
            If TypeOf after Is Worksheet Then at = SheetList.IndexOf(DirectCast(after, Worksheet)) + 1
            SheetList.Insert(at, ws)
            Saved = False
            If _active Is Nothing Then _active = ws
            Return ws
        End Function

        Friend Function FreeSheetName() As String
            Dim n = SheetList.Count + 1
            Do While SheetList.Exists(Function(s) String.Compare(s.Name, "Sheet" & n, True) = 0) : n += 1 : Loop
            Return "Sheet" & n
        End Function

        Friend Function FreeCopyName(name As String) As String
            If Not SheetList.Exists(Function(s) String.Compare(s.Name, name, True) = 0) Then Return name
            Dim n = 2
            Do While SheetList.Exists(Function(s) String.Compare(s.Name, name & " (" & n & ")", True) = 0) : n += 1 : Loop
            Return name & " (" & n & ")"
        End Function

        Friend Sub DeleteSheet(ws As Worksheet)
            If ws.Visible = XlSheetVisibility.xlSheetVisible AndAlso SheetList.FindAll(Function(s) s.Visible = XlSheetVisibility.xlSheetVisible).Count <= 1 Then
                Throw New InvalidOperationException("A workbook must contain at least one visible worksheet.")
            End If
            Dim i = SheetList.IndexOf(ws)
            SheetList.Remove(ws)
            Saved = False
            If _active Is ws Then
                _active = Nothing
                Dim nextWs = SheetList.Skip(i).FirstOrDefault(Function(s) s.Visible = XlSheetVisibility.xlSheetVisible)
                ActivateSheet(If(nextWs, SheetList.Last(Function(s) s.Visible = XlSheetVisibility.xlSheetVisible)))
            End If
        End Sub

        ' ---- saving, closing ----
        Public Sub Save()
            If _path = "" Then Throw New InvalidOperationException("The workbook " & _name & " has never been saved; use SaveAs.")
            Write(FullName)
            Saved = True
        End Sub

        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                          Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing,
                          Optional CreateBackup As Object = Nothing)
            Dim full = IO.Path.GetFullPath(XlAddr.Opt(Filename, FullName))
            If XlAddr.IsMissing(FileFormat) Then
                Select Case IO.Path.GetExtension(full).ToLowerInvariant()
                    Case ".xls" : Me.FileFormat = XlFileFormat.xlExcel8
                    Case ".xlsm" : Me.FileFormat = XlFileFormat.xlOpenXMLWorkbookMacroEnabled
                    Case ".xlsb" : Me.FileFormat = XlFileFormat.xlExcel12
                    Case Else : Me.FileFormat = XlFileFormat.xlOpenXMLWorkbook
                End Select
            Else
                Me.FileFormat = CType(CInt(FileFormat), XlFileFormat)
            End If
            Write(full)
            _name = IO.Path.GetFileName(full)
            _path = IO.Path.GetDirectoryName(full)
            Saved = True
        End Sub

        Public Sub SaveCopyAs(Filename As Object)
            Write(IO.Path.GetFullPath(CStr(Filename)))
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
            ' When SaveChanges is missing, the book closes without saving and without asking, and
            ' RouteWorkbook is ignored; Excel asks the user what to do when the book has unsaved
            ' changes and SaveChanges is omitted.
            If XlAddr.Opt(SaveChanges, False) Then
                If Not XlAddr.IsMissing(Filename) Then SaveAs(Filename) Else Save()
            End If
            _app.Workbooks.List.Remove(Me)
            If _app.ActiveBook Is Me Then
                _app.ActiveBook = Nothing
                If _app.Workbooks.Count > 0 Then _app.Workbooks.List(_app.Workbooks.Count - 1).Activate()
            End If
        End Sub

        ' ---- the stand-in's file format ----
        Private Shared Function Enc(v As Object) As String()
            Select Case True
                Case TypeOf v Is String : Return {"s", CStr(v)}
                Case TypeOf v Is Boolean : Return {"b", If(CBool(v), "1", "0")}
                Case TypeOf v Is DateTime : Return {"d", DirectCast(v, DateTime).ToString("o", CultureInfo.InvariantCulture)}
                Case TypeOf v Is Integer : Return {"i", CInt(v).ToString(CultureInfo.InvariantCulture)}
                Case Else : Return {"n", Convert.ToDouble(v).ToString("R", CultureInfo.InvariantCulture)}
            End Select
        End Function

        Private Shared Function Dec(t As String, s As String) As Object
            Select Case t
                Case "s" : Return s
                Case "b" : Return s = "1"
                Case "d" : Return DateTime.Parse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
                Case "i" : Return Integer.Parse(s, CultureInfo.InvariantCulture)
                Case Else : Return Double.Parse(s, CultureInfo.InvariantCulture)
            End Select
        End Function

        Private Shared Sub Put(x As XmlWriter, tag As String, v As Object, ParamArray attrs() As String)
            x.WriteStartElement(tag)
            For i = 0 To attrs.Length - 2 Step 2 : x.WriteAttributeString(attrs(i), attrs(i + 1)) : Next
            Dim e = Enc(v)
            x.WriteAttributeString("t", e(0))
            x.WriteString(e(1))
            x.WriteEndElement()
        End Sub

        Private Shared Function Nums(a As IEnumerable(Of Integer)) As String
            Return String.Join(",", a)
        End Function

        Private Sub Write(file As String)
            Using x = XmlWriter.Create(file, New XmlWriterSettings With {.Indent = True, .CheckCharacters = False})
                x.WriteStartElement("workbook")
                x.WriteAttributeString("format", CInt(FileFormat).ToString())
                x.WriteAttributeString("active", CStr(If(_active Is Nothing, 0, _active.Index)))
                For Each p As DocumentProperty In CustomDocumentProperties
                    Put(x, "property", If(p.Value, ""), "name", p.Name, "type", CInt(p.Type).ToString())
                Next
                For Each ws In SheetList
                    x.WriteStartElement("sheet")
                    x.WriteAttributeString("name", ws.Name)
                    x.WriteAttributeString("visible", CInt(ws.Visible).ToString())
                    x.WriteAttributeString("width", ws.DefaultWidth.ToString("R", CultureInfo.InvariantCulture))
                    x.WriteAttributeString("selection", Nums(ws.SelArea))
                    x.WriteAttributeString("cell", Nums(ws.ActiveRC))
                    x.WriteAttributeString("hiddenRows", Nums(ws.HiddenRows))
                    x.WriteAttributeString("hiddenCols", Nums(ws.HiddenCols))
                    For Each kv In ws.ColWidths : Put(x, "colWidth", kv.Value, "i", kv.Key.ToString()) : Next
                    For Each kv In ws.RowHeights : Put(x, "rowHeight", kv.Value, "i", kv.Key.ToString()) : Next
                    For Each m In ws.Merges
                        x.WriteStartElement("merge") : x.WriteAttributeString("area", Nums(m)) : x.WriteEndElement()
                    Next
                    For Each b In ws.Blocks
                        If b.Key Is Nothing Then
                            x.WriteStartElement("reset") : x.WriteAttributeString("area", Nums(b.Area.Area)) : x.WriteEndElement()
                        Else
                            Put(x, "block", b.Value, "area", Nums(b.Area.Area), "k", b.Key)
                        End If
                    Next
                    For Each kv In ws.Store
                        x.WriteStartElement("cell")
                        x.WriteAttributeString("r", (kv.Key >> 14).ToString())
                        x.WriteAttributeString("c", ((kv.Key And &H3FFF) + 1).ToString())
                        If kv.Value.Value IsNot Nothing Then Put(x, "v", kv.Value.Value)
                        For Each f In kv.Value.Fmt : Put(x, "f", f.Value, "k", f.Key) : Next
                        x.WriteEndElement()
                    Next
                    x.WriteEndElement()
                Next
                x.WriteEndElement()
            End Using
        End Sub

        Private Shared Function Ints(s As String) As Integer()
            If s = "" Then Return New Integer() {}
            Return Array.ConvertAll(s.Split(","c), Function(p) Integer.Parse(p))
        End Function

        Friend Shared Function Load(app As Application, file As String) As Workbook
            Dim doc As New XmlDocument()
            Try
                doc.Load(file)
            Catch ex As XmlException
                Throw New Global.System.Runtime.InteropServices.COMException("The file format or file extension of '" & IO.Path.GetFileName(file) & "' is not valid for this stand-in.", ex)
            End Try
            Dim root = doc.DocumentElement
            If root.Name <> "workbook" Then Throw New Global.System.Runtime.InteropServices.COMException("'" & file & "' is not a workbook of this stand-in.")
            Dim wb = New Workbook(app, IO.Path.GetFileName(file))
            wb._path = IO.Path.GetDirectoryName(file)
            wb.FileFormat = CType(Integer.Parse(root.GetAttribute("format")), XlFileFormat)
            For Each p As XmlElement In root.SelectNodes("property")
                wb.CustomDocumentProperties.Add(p.GetAttribute("name"), False, CType(Integer.Parse(p.GetAttribute("type")), MsoDocProperties), Dec(p.GetAttribute("t"), p.InnerText))
            Next
            For Each s As XmlElement In root.SelectNodes("sheet")
                Dim ws = New Worksheet(wb, s.GetAttribute("name"))
                wb.SheetList.Add(ws)
                ws.DefaultWidth = Double.Parse(s.GetAttribute("width"), CultureInfo.InvariantCulture)
                ws.SelArea = Ints(s.GetAttribute("selection"))
                ws.ActiveRC = Ints(s.GetAttribute("cell"))
                ws.HiddenRows.UnionWith(Ints(s.GetAttribute("hiddenRows")))
                ws.HiddenCols.UnionWith(Ints(s.GetAttribute("hiddenCols")))
                For Each e As XmlElement In s.ChildNodes
                    Select Case e.Name
                        Case "colWidth" : ws.ColWidths(Integer.Parse(e.GetAttribute("i"))) = CDbl(Dec(e.GetAttribute("t"), e.InnerText))
                        Case "rowHeight" : ws.RowHeights(Integer.Parse(e.GetAttribute("i"))) = CDbl(Dec(e.GetAttribute("t"), e.InnerText))
                        Case "merge" : ws.Merges.Add(Ints(e.GetAttribute("area")))
                        Case "reset" : ws.Blocks.Add(New BlockFmt With {.Area = New Range(ws, Ints(e.GetAttribute("area")))})
                        Case "block" : ws.Blocks.Add(New BlockFmt With {.Area = New Range(ws, Ints(e.GetAttribute("area"))), .Key = e.GetAttribute("k"), .Value = Dec(e.GetAttribute("t"), e.InnerText)})
                        Case "cell"
                            Dim c = ws.EnsureCell(Integer.Parse(e.GetAttribute("r")), Integer.Parse(e.GetAttribute("c")))
                            For Each f As XmlElement In e.ChildNodes
                                Dim v = Dec(f.GetAttribute("t"), f.InnerText)
                                If f.Name = "v" Then c.Value = v Else c.Fmt(f.GetAttribute("k")) = v
                            Next
                    End Select
                Next
                ws._visible = CType(Integer.Parse(s.GetAttribute("visible")), XlSheetVisibility)
            Next
            Dim act = Integer.Parse(root.GetAttribute("active"))
            If act > 0 AndAlso act <= wb.SheetList.Count Then wb._active = wb.SheetList(act - 1)
            wb.Saved = True
            Return wb
        End Function
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly Book As Workbook

        Friend Sub New(book As Workbook)
            Me.Book = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Book.SheetList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then
                    Dim ws = Book.SheetList.Find(Function(s) String.Compare(s.Name, CStr(Index), True) = 0)
                    ' An unknown sheet name gives ArgumentException here, where Excel's interop
                    ' raises a COMException.
                    If ws Is Nothing Then Throw New ArgumentException("No sheet named " & CStr(Index))
                    Return ws
                End If
                Return Book.SheetList(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Worksheet)(Book.SheetList).GetEnumerator()
        End Function

        ''' <summary>Adds Count new sheets before Before, after After, or before the active sheet; the last one becomes active.</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing,
                            Optional Type As Object = Nothing) As Worksheet
            ' Type is ignored, so only worksheets are ever made; Excel uses Type to add charts and
            ' other kinds of sheet.
            Dim ws As Worksheet = Nothing
            For i = 1 To XlAddr.Opt(Count, 1)
                ws = Book.NewSheet(Book.FreeSheetName(), Before, If(ws IsNot Nothing AndAlso XlAddr.IsMissing(Before), ws, After))
            Next
            ws.Activate()
            Return ws
        End Function
    End Class

End Namespace
