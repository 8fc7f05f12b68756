' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel) written for this project: a rectangular block of cells on a Worksheet.
Imports System.Linq
Imports System.Text

Namespace Microsoft.Office.Interop.Excel

    Public Class Range

        ''' <summary>Blocks larger than this keep a format as one block format, not cell by cell.</summary>
        Friend Const BigBlock As Long = 20000

        Friend ReadOnly Sheet As Worksheet
        Friend R1, C1, R2, C2 As Integer   ' moved by Insert and Delete, as Excel's references follow their cells
        Friend ReadOnly Kind As Integer   ' 0 cells, 1 rows, 2 columns: how Item counts

        Friend Sub New(sheet As Worksheet, a As Integer(), Optional kind As Integer = 0)
            Me.Sheet = sheet
            R1 = a(0) : C1 = a(1) : R2 = a(2) : C2 = a(3)
            Me.Kind = kind
            ' Excel signals a reference outside the sheet with a COMException, while this stub
            ' throws ArgumentException; code that catches the error by exception type behaves
            ' differently here.
            If R1 < 1 OrElse C1 < 1 OrElse R2 > Worksheet.MaxRow OrElse C2 > Worksheet.MaxCol OrElse R1 > R2 OrElse C1 > C2 Then
                Throw New ArgumentException("The reference lies outside the sheet.")
            End If
            sheet.Track(Me)
        End Sub

        Friend ReadOnly Property Area As Integer()
            Get
                Return {R1, C1, R2, C2}
            End Get
        End Property

        Friend ReadOnly Property CellCount As Long
            Get
                Return CLng(R2 - R1 + 1) * (C2 - C1 + 1)
            End Get
        End Property

        Private ReadOnly Property App As Application
            Get
                Return Sheet.Application
            End Get
        End Property

        ' ---- navigation ----
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
            Get
                If XlAddr.IsMissing(ColumnIndex) Then
                    If TypeOf RowIndex Is String Then
                        Dim a = XlAddr.Parse(CStr(RowIndex))
                        If a(0) = 1 AndAlso a(2) = Worksheet.MaxRow Then Return New Range(Sheet, {R1, C1 + a(1) - 1, R2, C1 + a(3) - 1}, 2)
                        If a(1) = 1 AndAlso a(3) = Worksheet.MaxCol Then Return New Range(Sheet, {R1 + a(0) - 1, C1, R1 + a(2) - 1, C2}, 1)
                        Return New Range(Sheet, {R1 + a(0) - 1, C1 + a(1) - 1, R1 + a(2) - 1, C1 + a(3) - 1})
                    End If
                    Dim n = CInt(RowIndex)
                    If Kind = 1 Then Return New Range(Sheet, {R1 + n - 1, C1, R1 + n - 1, C2}, 1)
                    If Kind = 2 Then Return New Range(Sheet, {R1, C1 + n - 1, R2, C1 + n - 1}, 2)
                    Dim w = C2 - C1 + 1
                    Dim q = CInt(Math.Floor((n - 1) / w))
                    Return Cell(R1 + q, C1 + (n - 1) - q * w)
                End If
                Dim c = If(TypeOf ColumnIndex Is String, XlAddr.ColNum(CStr(ColumnIndex)), CInt(ColumnIndex))
                Return Cell(R1 + CInt(RowIndex) - 1, C1 + c - 1)
            End Get
        End Property

        Private Function Cell(r As Integer, c As Integer) As Range
            Return New Range(Sheet, {r, c, r, c})
        End Function

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Sheet, Area)
            End Get
        End Property

        Public ReadOnly Property Rows(Optional RowIndex As Object = Nothing) As Range
            Get
                Dim r = New Range(Sheet, Area, 1)
                Return If(XlAddr.IsMissing(RowIndex), r, r.Item(RowIndex))
            End Get
        End Property

        Public ReadOnly Property Columns(Optional ColumnIndex As Object = Nothing) As Range
            Get
                Dim r = New Range(Sheet, Area, 2)
                Return If(XlAddr.IsMissing(ColumnIndex), r, r.Item(ColumnIndex))
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, {R1, 1, R2, Worksheet.MaxCol}, 1)
            End Get
        End Property

        Public ReadOnly Property Offset(Optional RowOffset As Object = Nothing, Optional ColumnOffset As Object = Nothing) As Range
            Get
                Dim dr = XlAddr.Opt(RowOffset, 0), dc = XlAddr.Opt(ColumnOffset, 0)
                Return New Range(Sheet, {R1 + dr, C1 + dc, R2 + dr, C2 + dc}, Kind)
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return C1
            End Get
        End Property


        Public ReadOnly Property Address(Optional RowAbsolute As Object = Nothing, Optional ColumnAbsolute As Object = Nothing,
                                         Optional ReferenceStyle As Object = Nothing, Optional External As Object = Nothing,
                                         Optional RelativeTo As Object = Nothing) As String
            Get
                Dim s = XlAddr.Format(Area, XlAddr.Opt(RowAbsolute, True), XlAddr.Opt(ColumnAbsolute, True),
                                      XlAddr.Opt(ReferenceStyle, CInt(XlReferenceStyle.xlA1)) = XlReferenceStyle.xlR1C1)
                ' The sheet name is never quoted here, unlike Excel, which wraps the book and
                ' sheet part in single quotes when a name holds spaces. RelativeTo is ignored,
                ' although Excel uses it to build relative R1C1 addresses.
                If XlAddr.Opt(External, False) Then s = "[" & Sheet.Book.Name & "]" & Sheet.Name & "!" & s
                Return s
            End Get
        End Property


        ' ---- values ----
        Public Property Value As Object
            Get
                If CellCount = 1 Then Return CellValue(R1, C1)
                Dim a = Array.CreateInstance(GetType(Object), {R2 - R1 + 1, C2 - C1 + 1}, {1, 1})
                For r = R1 To R2
                    For c = C1 To C2 : a.SetValue(CellValue(r, c), r - R1 + 1, c - C1 + 1) : Next
                Next
                Return a
            End Get
            Set(value As Object)
                If App IsNot Nothing AndAlso CellCount <= 256 Then App.LastEntry = {Sheet, Area, Me.Value}
                If TypeOf value Is Array AndAlso DirectCast(value, Array).Rank = 1 Then
                    ' A one-dimensional array fills each row from the left, as in Excel.
                    Dim a = DirectCast(value, Array)
                    For r = R1 To R2
                        For c = C1 To C2
                            Dim j = c - C1 + a.GetLowerBound(0)
                            ' Cells past the end of the array are left empty here, and the
                            ' two-dimensional branch below does the same, while Excel writes #N/A
                            ' into the cells that the array does not reach.
                            Enter(r, c, If(j <= a.GetUpperBound(0), a.GetValue(j), Nothing))
                        Next
                    Next
                ElseIf TypeOf value Is Array AndAlso DirectCast(value, Array).Rank = 2 Then
                    Dim a = DirectCast(value, Array)
                    Dim lr = a.GetLowerBound(0), lc = a.GetLowerBound(1)
                    For r = R1 To R2
                        For c = C1 To C2
                            Dim i = r - R1 + lr, j = c - C1 + lc
                            Enter(r, c, If(i <= a.GetUpperBound(0) AndAlso j <= a.GetUpperBound(1), a.GetValue(i, j), Nothing))
                        Next
                    Next
                ElseIf (value Is Nothing OrElse Equals(value, "")) AndAlso CellCount > BigBlock Then
                    For Each rc In CellsOf(Area, False) : Enter(rc(0), rc(1), Nothing) : Next
                Else
                    For r = R1 To R2
                        For c = C1 To C2 : Enter(r, c, value) : Next
                    Next
                End If
                Changed()
            End Set
        End Property

        Private Function CellValue(r As Integer, c As Integer) As Object
            Dim x = Sheet.GetCell(r, c)
            Return If(x Is Nothing, Nothing, x.Value)
        End Function

        ''' <summary>Puts a value into a cell as if typed: text is typed like Excel does unless the cell is formatted as text.</summary>
        Friend Sub Enter(r As Integer, c As Integer, v As Object)
            If TypeOf v Is DBNull Then v = Nothing
            Dim x = Sheet.GetCell(r, c)
            If TypeOf v Is String Then
                Dim fmt As String = Nothing
                Dim cur = Sheet.FmtAt(r, c, "NumberFormatLocal")
                v = XlAddr.Coerce(CStr(v), CStr(cur) = "@", fmt)
                If fmt IsNot Nothing AndAlso (cur Is Nothing OrElse XlAddr.IsGeneral(CStr(cur))) Then
                    x = Sheet.EnsureCell(r, c)
                    x.Fmt("NumberFormatLocal") = fmt
                End If
            ElseIf v IsNot Nothing AndAlso Not (TypeOf v Is Boolean OrElse TypeOf v Is DateTime) AndAlso IsNumeric(v) Then
                v = Convert.ToDouble(v)
            End If
            If v Is Nothing Then
                If x IsNot Nothing Then x.Value = Nothing : Sheet.Trim(r, c)
            Else
                Sheet.EnsureCell(r, c).Value = v
            End If
        End Sub

        Private Sub Changed()
            Sheet.Book.Saved = False
            If App IsNot Nothing Then App.OnSheetChange(Sheet, Me)
        End Sub

        Public ReadOnly Property Text As Object
            Get
                Dim x = Sheet.GetCell(R1, C1)
                If x Is Nothing Then Return ""
                Return XlAddr.Show(x.Value, CStr(GetFmt("NumberFormatLocal")))
            End Get
        End Property

        ' ---- formats ----
        Friend Function GetFmt(key As String) As Object
            ' Only the top-left cell is read, so a block whose cells differ reports that cell's
            ' format, while Excel returns Null for a mixed format property.
            Return If(Sheet.FmtAt(R1, C1, key), DefaultFmt(key))
        End Function

        Friend Function DefaultFmt(key As String) As Object
            Dim k = key.Substring(key.IndexOf("."c) + 1)
            Select Case If(key.StartsWith("Font."), key, k)
                Case "NumberFormatLocal" : Return App.GeneralFormat
                Case "Font.Name" : Return App.StandardFont
                Case "Font.Size" : Return App.StandardFontSize
                Case "Font.FontStyle" : Return App.RegularStyle
                Case "Font.Underline", "LineStyle", "Pattern" : Return -4142
                Case "ColorIndex", "Font.ColorIndex", "PatternColorIndex" : Return If(key.StartsWith("Interior.ColorIndex"), CInt(XlColorIndex.xlColorIndexNone), CInt(XlColorIndex.xlColorIndexAutomatic))
                Case "Weight" : Return CInt(XlBorderWeight.xlThin)
                Case "HorizontalAlignment" : Return CInt(XlHAlign.xlHAlignGeneral)
                Case "VerticalAlignment" : Return CInt(Constants.xlBottom)
                Case "Orientation" : Return -4128
                Case "IndentLevel" : Return 0
                Case Else : Return False
            End Select
        End Function

        Friend Sub SetFmt(key As String, v As Object, Optional a As Integer() = Nothing)
            If a Is Nothing Then a = Area
            If TypeOf v Is [Enum] Then v = Convert.ToInt32(v)
            Dim isDefault = Object.Equals(v, DefaultFmt(key)) AndAlso Not Sheet.BlockOver(a, key)
            Dim big = CLng(a(2) - a(0) + 1) * (a(3) - a(1) + 1) > BigBlock
            If big Then
                For Each rc In CellsOf(a, False)
                    Sheet.GetCell(rc(0), rc(1)).Fmt.Remove(key) : Sheet.Trim(rc(0), rc(1))
                Next
                Sheet.AddBlock(a, key, v)
            Else
              For Each rc In CellsOf(a, Not isDefault)
                If isDefault Then
                    Dim x = Sheet.GetCell(rc(0), rc(1))
                    If x IsNot Nothing Then x.Fmt.Remove(key) : Sheet.Trim(rc(0), rc(1))
                Else
                    Sheet.EnsureCell(rc(0), rc(1)).Fmt(key) = v
                End If
              Next
            End If
            Sheet.Book.Saved = False
        End Sub

        ''' <summary>The cells of a block; for a big block only the cells already stored.</summary>
        Friend Function CellsOf(a As Integer(), Optional create As Boolean = True) As List(Of Integer())
            Dim l As New List(Of Integer())
            If create AndAlso CLng(a(2) - a(0) + 1) * (a(3) - a(1) + 1) <= BigBlock Then
                For r = a(0) To a(2)
                    For c = a(1) To a(3) : l.Add({r, c}) : Next
                Next
            Else
                For Each k In Sheet.Store.Keys
                    Dim r = CInt(k >> 14), c = CInt(k And &H3FFF) + 1
                    If r >= a(0) AndAlso r <= a(2) AndAlso c >= a(1) AndAlso c <= a(3) Then l.Add({r, c})
                Next
            End If
            Return l
        End Function

        Public Property NumberFormatLocal As Object
            Get
                Return GetFmt("NumberFormatLocal")
            End Get
            Set(value As Object)
                SetFmt("NumberFormatLocal", CStr(value))
            End Set
        End Property

        Public Property HorizontalAlignment As Object
            Get
                Return GetFmt("HorizontalAlignment")
            End Get
            Set(value As Object)
                SetFmt("HorizontalAlignment", value)
            End Set
        End Property

        Public Property VerticalAlignment As Object
            Get
                Return GetFmt("VerticalAlignment")
            End Get
            Set(value As Object)
                SetFmt("VerticalAlignment", value)
            End Set
        End Property

        Public Property WrapText As Object
            Get
                Return GetFmt("WrapText")
            End Get
            Set(value As Object)
                SetFmt("WrapText", CBool(value))
            End Set
        End Property

        Public Property ShrinkToFit As Object
            Get
                Return GetFmt("ShrinkToFit")
            End Get
            Set(value As Object)
                SetFmt("ShrinkToFit", CBool(value))
            End Set
        End Property

        Public Property AddIndent As Object
            Get
                Return GetFmt("AddIndent")
            End Get
            Set(value As Object)
                SetFmt("AddIndent", CBool(value))
            End Set
        End Property

        Public Property Orientation As Object
            Get
                Return GetFmt("Orientation")
            End Get
            Set(value As Object)
                SetFmt("Orientation", value)
            End Set
        End Property

        Public Property IndentLevel As Object
            Get
                Return GetFmt("IndentLevel")
            End Get
            Set(value As Object)
                SetFmt("IndentLevel", CInt(value))
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        Public ReadOnly Property FormatConditions As FormatConditions
            Get
                Return New FormatConditions(Me)
            End Get
        End Property

        ' ---- merges, sizes, visibility ----
        Public Property MergeCells As Object
            Get
                Dim m = Sheet.MergeAt(R1, C1)
                ' A block that is only partly merged gives False here, while Excel's MergeCells
                ' gives Null for a mix of merged and unmerged cells.
                Return m IsNot Nothing AndAlso m(0) <= R1 AndAlso m(1) <= C1 AndAlso m(2) >= R2 AndAlso m(3) >= C2
            End Get
            Set(value As Object)
                Sheet.Merges.RemoveAll(Function(m) m(0) <= R2 AndAlso m(2) >= R1 AndAlso m(1) <= C2 AndAlso m(3) >= C1)
                If CBool(value) AndAlso CellCount > 1 Then
                    Sheet.Merges.Add(Area)
                    For Each rc In CellsOf(Area, False)
                        If rc(0) <> R1 OrElse rc(1) <> C1 Then Sheet.GetCell(rc(0), rc(1)).Value = Nothing : Sheet.Trim(rc(0), rc(1))
                    Next
                End If
                Sheet.Book.Saved = False
            End Set
        End Property

        Public ReadOnly Property MergeArea As Range
            Get
                Dim m = Sheet.MergeAt(R1, C1)
                Return If(m Is Nothing, Me, New Range(Sheet, m))
            End Get
        End Property

        Public Property Hidden As Object
            Get
                If C1 = 1 AndAlso C2 = Worksheet.MaxCol OrElse Kind = 1 Then
                    For r = R1 To R2
                        If Not Sheet.HiddenRows.Contains(r) Then Return False
                    Next
                    Return True
                End If
                For c = C1 To C2
                    If Not Sheet.HiddenCols.Contains(c) Then Return False
                Next
                Return True
            End Get
            Set(value As Object)
                If C1 = 1 AndAlso C2 = Worksheet.MaxCol OrElse Kind = 1 Then
                    Sheet.HiddenRows.RemoveWhere(Function(r) r >= R1 AndAlso r <= R2)
                    If CBool(value) Then Sheet.HiddenRows.UnionWith(Enumerable.Range(R1, R2 - R1 + 1))
                ElseIf R1 = 1 AndAlso R2 = Worksheet.MaxRow OrElse Kind = 2 Then
                    Sheet.HiddenCols.RemoveWhere(Function(c) c >= C1 AndAlso c <= C2)
                    If CBool(value) Then Sheet.HiddenCols.UnionWith(Enumerable.Range(C1, C2 - C1 + 1))
                Else
                    ' Excel raises this message as a COMException, not an
                    ' InvalidOperationException.
                    Throw New InvalidOperationException("Unable to set the Hidden property of the Range class")
                End If
            End Set
        End Property

        Public Property ColumnWidth As Object
            Get
                Dim w As Double
                ' Only the first column's width is returned, while Excel returns Null when the
                ' columns of the range have different widths.
                Return If(Sheet.ColWidths.TryGetValue(C1, w), w, Sheet.DefaultWidth)
            End Get
            Set(value As Object)
                If C1 = 1 AndAlso C2 = Worksheet.MaxCol Then
                    Sheet.DefaultWidth = CDbl(value)
                    Sheet.ColWidths.Clear()
                Else
                    For c = C1 To C2 : Sheet.ColWidths(c) = CDbl(value) : Next
                End If
            End Set
        End Property

        ''' <summary>Columns get a width from their longest shown text; rows go back to the standard height.</summary>
        Public Function AutoFit() As Object
            ' Widths come from a count of shown characters plus 0.63, with full-width characters
            ' counted twice, and not from measuring the text in its font as Excel does; merged
            ' cells are skipped.
            If Kind = 2 OrElse (R1 = 1 AndAlso R2 = Worksheet.MaxRow AndAlso Kind <> 1) Then
                Dim widths As New Dictionary(Of Integer, Integer)
                For Each rc In CellsOf(Area, False)
                    Dim x = Sheet.GetCell(rc(0), rc(1))
                    If x.Value Is Nothing OrElse Sheet.MergeAt(rc(0), rc(1)) IsNot Nothing Then Continue For
                    Dim n = CStr(Cell(rc(0), rc(1)).Text).Sum(Function(ch) If(AscW(ch) > 255, 2, 1))   ' full-width text takes two
                    Dim w = 0 : widths.TryGetValue(rc(1), w)
                    widths(rc(1)) = Math.Max(w, n)
                Next
                For Each kv In widths : Sheet.ColWidths(kv.Key) = kv.Value + 0.63 : Next
            Else
                ' Rows are not fitted to their content here, as Excel's AutoFit fits them; only
                ' rows up to 100001 past R1 lose their stored height and fall back to the standard
                ' one.
                For r = R1 To Math.Min(R2, R1 + 100000) : Sheet.RowHeights.Remove(r) : Next
            End If
            Return True
        End Function

        ' ---- selection ----
        Public Function [Select]() As Object
            ' Selection is stored even when the sheet is not the active one, while Excel fails
            ' with a COMException on Select for a range of an inactive sheet. SelectionChange is
            ' raised only when the sheet is active.
            Sheet.SelArea = Area
            Sheet.ActiveRC = {R1, C1}
            If App IsNot Nothing AndAlso Sheet.Book.ActiveSheet Is Sheet Then App.OnSheetSelectionChange(Sheet, Me)
            Return True
        End Function

        Public Function Activate() As Object
            Dim s = Sheet.SelArea
            If R1 >= s(0) AndAlso R2 <= s(2) AndAlso C1 >= s(1) AndAlso C2 <= s(3) AndAlso CellCount = 1 Then
                Sheet.ActiveRC = {R1, C1}
                Return True
            End If
            Return [Select]()
        End Function

        ' ---- clearing, inserting, deleting ----
        Public Function Clear() As Object
            For Each rc In CellsOf(Area, False) : Sheet.Store.Remove(Worksheet.Key(rc(0), rc(1))) : Next
            Sheet.AddBlock(Area, Nothing, Nothing)
            Unmerge()
            Changed()
            Return True
        End Function

        Public Function ClearFormats() As Object
            For Each rc In CellsOf(Area, False)
                Sheet.GetCell(rc(0), rc(1)).Fmt.Clear()
                Sheet.Trim(rc(0), rc(1))
            Next
            Sheet.AddBlock(Area, Nothing, Nothing)
            Unmerge()
            Sheet.Book.Saved = False
            Return True
        End Function

        Private Sub Unmerge()
            Sheet.Merges.RemoveAll(Function(m) m(0) >= R1 AndAlso m(2) <= R2 AndAlso m(1) >= C1 AndAlso m(3) <= C2)
        End Sub

        Private ReadOnly Property WholeRows As Boolean
            Get
                Return C1 = 1 AndAlso C2 = Worksheet.MaxCol
            End Get
        End Property

        Private ReadOnly Property WholeColumns As Boolean
            Get
                Return R1 = 1 AndAlso R2 = Worksheet.MaxRow
            End Get
        End Property

        ''' <summary>
        ''' CopyOrigin is ignored, although Excel uses it to choose which neighbouring cells the
        ''' inserted cells take their formats from.
        ''' </summary>
        Public Function Insert(Optional Shift As Object = Nothing, Optional CopyOrigin As Object = Nothing) As Object
            Dim h = R2 - R1 + 1, w = C2 - C1 + 1
            If Down(Shift, XlInsertShiftDirection.xlShiftDown, XlInsertShiftDirection.xlShiftToRight) Then
                Sheet.ShiftCells({R1, C1, Worksheet.MaxRow, C2}, h, 0)
            Else
                Sheet.ShiftCells({R1, C1, R2, Worksheet.MaxCol}, 0, w)
            End If
            Changed()
            Return True
        End Function

        Public Function Delete(Optional Shift As Object = Nothing) As Object
            Dim h = R2 - R1 + 1, w = C2 - C1 + 1
            For Each rc In CellsOf(Area, False) : Sheet.Store.Remove(Worksheet.Key(rc(0), rc(1))) : Next
            Sheet.Blocks.RemoveAll(Function(b) b.Area.R1 >= R1 AndAlso b.Area.R2 <= R2 AndAlso b.Area.C1 >= C1 AndAlso b.Area.C2 <= C2)
            Unmerge()
            If Down(Shift, XlDeleteShiftDirection.xlShiftUp, XlDeleteShiftDirection.xlShiftToLeft) Then
                If WholeRows Then
                    For r = R1 To R2 : Sheet.RowHeights.Remove(r) : Sheet.HiddenRows.Remove(r) : Next
                End If
                If R2 < Worksheet.MaxRow Then Sheet.ShiftCells({R2 + 1, C1, Worksheet.MaxRow, C2}, -h, 0)
            Else
                If WholeColumns Then
                    For c = C1 To C2 : Sheet.ColWidths.Remove(c) : Sheet.HiddenCols.Remove(c) : Next
                End If
                If C2 < Worksheet.MaxCol Then Sheet.ShiftCells({R1, C2 + 1, R2, Worksheet.MaxCol}, 0, -w)
            End If
            Changed()
            Return True
        End Function

        ''' <summary>True when cells move along rows (down or up): whole rows always, whole columns never, else the Shift given, else by shape.</summary>
        Private Function Down(shift As Object, vertical As Integer, horizontal As Integer) As Boolean
            If WholeRows Then Return True
            If WholeColumns Then Return False
            If Not XlAddr.IsMissing(shift) Then
                If CInt(shift) = vertical Then Return True
                If CInt(shift) = horizontal Then Return False
            End If
            Return C2 - C1 >= R2 - R1
        End Function

        ' ---- copy and paste ----
        Public Function Copy(Optional Destination As Object = Nothing) As Object
            Dim buf = New CopyBuffer(Me)
            If XlAddr.IsMissing(Destination) Then
                App.SetCopyBuffer(buf)
            Else
                buf.PasteInto(DirectCast(Destination, Range), True, False, False, False)
            End If
            Return True
        End Function

        ''' <summary>
        ''' Moves the cells' values to Destination (its top-left cell) as Excel's cut and paste does: the cells
        ''' emptied, then the destination filled, each raising SheetChange; Undo puts both back.
        ''' </summary>
        Public Function Cut(Destination As Object) As Object
            Dim dest = DirectCast(Destination, Range)
            Dim block = New Range(dest.Sheet, {dest.R1, dest.C1, dest.R1 + R2 - R1, dest.C1 + C2 - C1})
            Dim buf = New CopyBuffer(Me)
            Dim entry As Object() = {Sheet, Area, Value, block.Sheet, block.Area, block.Value}
            App.LastEntry = entry
            For Each rc In CellsOf(Area, False) : Enter(rc(0), rc(1), Nothing) : Next
            Changed()
            App.LastEntry = entry   ' again, past any entry made by a handler of the first change
            buf.PasteInto(block, False, False, False, False)
            Return True
        End Function

        Public Function PasteSpecial(Optional Paste As Object = Nothing, Optional Operation As Object = Nothing,
                                     Optional SkipBlanks As Object = Nothing, Optional Transpose As Object = Nothing) As Object
            Dim buf = App.PasteSource()
            If buf Is Nothing Then Throw New InvalidOperationException("PasteSpecial method of Range class failed")
            ' Only the Add operation is applied; any other Operation pastes plainly, while Excel
            ' also subtracts, multiplies or divides.
            Dim add = XlAddr.Opt(Operation, CInt(XlPasteSpecialOperation.xlPasteSpecialOperationNone)) = XlPasteSpecialOperation.xlPasteSpecialOperationAdd
            ' A Paste type other than xlPasteAll still writes values, only without formats and
            ' merges, so xlPasteFormats here overwrites values that Excel would leave in place.
            Dim pasted = buf.PasteInto(Me, XlAddr.Opt(Paste, CInt(XlPasteType.xlPasteAll)) = XlPasteType.xlPasteAll, add,
                                       XlAddr.Opt(SkipBlanks, False), XlAddr.Opt(Transpose, False))
            pasted.Select()
            Return True
        End Function
    End Class

    ''' <summary>Cells taken by Copy, or text rows taken from the clipboard, ready to paste.</summary>
    Friend Class CopyBuffer
        Public Cells As Cell(,)
        Public Merges As New List(Of Integer())
        Public Text As String
        Private ReadOnly FromText As Boolean

        Public Sub New(src As Range)
            ReDim Cells(src.R2 - src.R1, src.C2 - src.C1)
            Dim sb As New StringBuilder()
            For r = src.R1 To src.R2
                For c = src.C1 To src.C2
                    Dim x = src.Sheet.GetCell(r, c)
                    If x IsNot Nothing Then Cells(r - src.R1, c - src.C1) = x.Clone()
                    If src.Sheet.Blocks.Count > 0 AndAlso src.CellCount <= Range.BigBlock Then
                        Dim y = If(x Is Nothing, New Cell(), x.Clone())
                        For Each kv In src.Sheet.FmtsAt(r, c) : y.Fmt(kv.Key) = kv.Value : Next
                        If y.Fmt.Count > 0 OrElse y.Value IsNot Nothing Then Cells(r - src.R1, c - src.C1) = y
                    End If
                    If src.CellCount <= 100000 Then sb.Append(If(c > src.C1, vbTab, "")).Append(If(x Is Nothing, "", New Range(src.Sheet, {r, c, r, c}).Text))
                Next
                If src.CellCount <= 100000 Then sb.Append(vbCrLf)
            Next
            For Each m In src.Sheet.Merges
                If m(0) >= src.R1 AndAlso m(2) <= src.R2 AndAlso m(1) >= src.C1 AndAlso m(3) <= src.C2 Then Merges.Add({m(0) - src.R1, m(1) - src.C1, m(2) - src.R1, m(3) - src.C1})
            Next
            Text = sb.ToString()
        End Sub

        ''' <summary>Tab-separated rows of text, as the clipboard holds them.</summary>
        Public Sub New(tsv As String)
            FromText = True
            Text = tsv
            Dim lines = tsv.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
            Dim n = lines.Length
            If n > 1 AndAlso lines(n - 1) = "" Then n -= 1
            Dim w = 1
            For i = 0 To n - 1 : w = Math.Max(w, lines(i).Split(ChrW(9)).Length) : Next
            ReDim Cells(n - 1, w - 1)
            For i = 0 To n - 1
                Dim f = lines(i).Split(ChrW(9))
                For j = 0 To f.Length - 1
                    If f(j) <> "" Then Cells(i, j) = New Cell With {.Value = f(j)}
                Next
            Next
        End Sub

        ''' <summary>Writes the buffer from the top-left cell of a target and returns the block written.</summary>
        Public Function PasteInto(dest As Range, formats As Boolean, add As Boolean, skipBlanks As Boolean, transpose As Boolean) As Range
            Dim h = Cells.GetLength(0), w = Cells.GetLength(1)
            If transpose Then
                Dim t = h : h = w : w = t
            End If
            Dim ws = dest.Sheet
            ' The buffer is written once from the top-left cell, while Excel repeats the copied
            ' block when the destination is a whole multiple of its size.
            Dim block = New Range(ws, {dest.R1, dest.C1, dest.R1 + h - 1, dest.C1 + w - 1})
            For i = 0 To h - 1
                For j = 0 To w - 1
                    Dim src = If(transpose, Cells(j, i), Cells(i, j))
                    Dim r = dest.R1 + i, c = dest.C1 + j
                    If skipBlanks AndAlso (src Is Nothing OrElse src.Value Is Nothing) Then Continue For
                    If FromText Then
                        block.Enter(r, c, If(src Is Nothing, Nothing, src.Value))
                        Continue For
                    End If
                    Dim v = If(src Is Nothing, Nothing, src.Value)
                    If add Then
                        Dim old = ws.GetCell(r, c)
                        Dim ov = If(old Is Nothing, Nothing, old.Value)
                        If (v Is Nothing OrElse TypeOf v Is Double) AndAlso (ov Is Nothing OrElse TypeOf ov Is Double) Then
                            v = If(v Is Nothing AndAlso ov Is Nothing, Nothing, CDbl(If(v, 0.0)) + CDbl(If(ov, 0.0)))
                        End If
                    End If
                    Dim x = ws.EnsureCell(r, c)
                    x.Value = v
                    If formats Then
                        x.Fmt.Clear()
                        If src IsNot Nothing Then
                            For Each kv In src.Fmt : x.Fmt(kv.Key) = kv.Value : Next
                        End If
                    End If
                    ws.Trim(r, c)
                Next
            Next
            If formats AndAlso Not transpose Then
                For Each m In Merges
                    Dim a = {dest.R1 + m(0), dest.C1 + m(1), dest.R1 + m(2), dest.C1 + m(3)}
                    ws.Merges.RemoveAll(Function(o) o(0) <= a(2) AndAlso o(2) >= a(0) AndAlso o(1) <= a(3) AndAlso o(3) >= a(1))
                    ws.Merges.Add(a)
                Next
            End If
            ws.Book.Saved = False
            If ws.Application IsNot Nothing Then ws.Application.OnSheetChange(ws, block)
            Return block
        End Function
    End Class

End Namespace
