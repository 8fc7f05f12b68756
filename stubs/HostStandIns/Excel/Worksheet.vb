' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel) written for this project: a worksheet holding a sparse in-memory cell store.
Namespace Microsoft.Office.Interop.Excel

    ''' <summary>One stored cell: its value and its formats (keys such as "NumberFormatLocal", "Font.Name", "Border7.LineStyle").</summary>
    Friend Class Cell
        Public Value As Object
        Public Fmt As New Dictionary(Of String, Object)
        Public Function Clone() As Cell
            Dim c As New Cell With {.Value = Value}
            For Each kv In Fmt : c.Fmt(kv.Key) = kv.Value : Next
            Return c
        End Function
    End Class

    ''' <summary>A format given to a block too big to store cell by cell (whole rows, columns or sheet); Key Nothing resets every format.</summary>
    Friend Class BlockFmt
        Public Area As Range
        Public Key As String
        Public Value As Object
    End Class

    Public Class Worksheet
        Public Const MaxRow As Integer = 1048576
        Public Const MaxCol As Integer = 16384

        Private _name As String
        Friend _visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible
        Friend Book As Workbook
        Friend ReadOnly Store As New Dictionary(Of Long, Cell)
        Friend ReadOnly RowHeights As New Dictionary(Of Integer, Double)
        Friend ReadOnly ColWidths As New Dictionary(Of Integer, Double)
        Friend ReadOnly HiddenRows As New HashSet(Of Integer)
        Friend ReadOnly HiddenCols As New HashSet(Of Integer)
        Friend ReadOnly Merges As New List(Of Integer())      ' {r1, c1, r2, c2}
        Friend ReadOnly Conditions As New List(Of FormatCondition)
        Friend ReadOnly Blocks As New List(Of BlockFmt)
        Friend SelArea As Integer() = {1, 1, 1, 1}
        Friend ActiveRC As Integer() = {1, 1}
        Friend DefaultWidth As Double = 8.38
        Private ReadOnly _shapes As New Shapes()
        Private ReadOnly Live As New List(Of WeakReference)
        Private _prune As Integer = 1024

        Friend Sub New(book As Workbook, name As String)
            Me.Book = book
            _name = name
        End Sub

        Friend ReadOnly Property Application As Application
            Get
                Return Book.Application
            End Get
        End Property

        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                For Each s As Worksheet In Book.SheetList
                    If s IsNot Me AndAlso String.Compare(s._name, value, True) = 0 Then Throw New ArgumentException("That name is already taken: " & value)
                Next
                ' Bad or duplicate names raise ArgumentException here, where Excel raises a
                ' COMException. Names that begin or end with an apostrophe pass these checks,
                ' though Excel refuses them.
                If String.IsNullOrEmpty(value) OrElse value.Length > 31 OrElse value.IndexOfAny("[]:*?/\".ToCharArray()) >= 0 Then Throw New ArgumentException("Invalid sheet name: " & value)
                _name = value
                Book.Saved = False
            End Set
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return Book.SheetList.IndexOf(Me) + 1
            End Get
        End Property

        Public Property Visible As XlSheetVisibility
            Get
                Return _visible
            End Get
            Set(value As XlSheetVisibility)
                If value <> XlSheetVisibility.xlSheetVisible AndAlso _visible = XlSheetVisibility.xlSheetVisible AndAlso
                   Book.SheetList.FindAll(Function(s) s._visible = XlSheetVisibility.xlSheetVisible).Count <= 1 Then
                    Throw New InvalidOperationException("A workbook must contain at least one visible worksheet.")
                End If
                _visible = If(value = 0 OrElse value = XlSheetVisibility.xlSheetVeryHidden, value, XlSheetVisibility.xlSheetVisible)
                If _visible <> XlSheetVisibility.xlSheetVisible AndAlso Book.ActiveSheet Is Me Then
                    Book.ActivateSheet(Book.SheetList.Find(Function(s) s._visible = XlSheetVisibility.xlSheetVisible))
                End If
            End Set
        End Property

        Public Sub Activate()
            Book.Activate()
            Book.ActivateSheet(Me)
        End Sub

        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim a = ToArea(Cell1)
                If Not XlAddr.IsMissing(Cell2) Then
                    Dim b = ToArea(Cell2)
                    a = {Math.Min(a(0), b(0)), Math.Min(a(1), b(1)), Math.Max(a(2), b(2)), Math.Max(a(3), b(3))}
                End If
                Return New Range(Me, a)
            End Get
        End Property

        Private Function ToArea(x As Object) As Integer()
            If TypeOf x Is Range Then
                Dim r = DirectCast(x, Range)
                Return {r.R1, r.C1, r.R2, r.C2}
            End If
            Return XlAddr.Parse(CStr(x))
        End Function

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, {1, 1, MaxRow, MaxCol})
            End Get
        End Property

        Public ReadOnly Property Rows(Optional RowIndex As Object = Nothing) As Range
            Get
                Return Cells.Rows(RowIndex)
            End Get
        End Property

        Public ReadOnly Property Columns(Optional ColumnIndex As Object = Nothing) As Range
            Get
                Return Cells.Columns(ColumnIndex)
            End Get
        End Property

        ''' <summary>The smallest block holding every stored cell (A1 when the sheet is empty).</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                If Store.Count = 0 Then Return New Range(Me, {1, 1, 1, 1})
                Dim a = {MaxRow, MaxCol, 1, 1}
                For Each k In Store.Keys
                    Dim r = CInt(k >> 14), c = CInt(k And &H3FFF) + 1
                    a(0) = Math.Min(a(0), r) : a(1) = Math.Min(a(1), c) : a(2) = Math.Max(a(2), r) : a(3) = Math.Max(a(3), c)
                Next
                Return New Range(Me, a)
            End Get
        End Property

        ''' <summary>Row, column and value of every stored cell that holds a value, in row then column order.</summary>
        Public Function UsedCells() As List(Of Tuple(Of Integer, Integer, Object))
            Dim l As New List(Of Tuple(Of Integer, Integer, Object))
            Dim keys As New List(Of Long)(Store.Keys)
            keys.Sort()
            For Each k In keys
                If Store(k).Value IsNot Nothing Then l.Add(Tuple.Create(CInt(k >> 14), CInt(k And &H3FFF) + 1, Store(k).Value))
            Next
            Return l
        End Function

        Public ReadOnly Property Shapes As Shapes
            Get
                Return _shapes
            End Get
        End Property

        Public Sub Delete()
            Book.DeleteSheet(Me)
        End Sub

        Public Sub Copy(Optional Before As Object = Nothing, Optional After As Object = Nothing)
            ' With neither Before nor After given, the copy goes into this same workbook, unlike
            ' Excel, which puts it in a new workbook. Conditions and shapes are not copied either,
            ' though Excel copies conditional formats and shapes with the sheet.
            Dim target As Workbook = Book
            If TypeOf Before Is Worksheet Then target = DirectCast(Before, Worksheet).Book
            If TypeOf After Is Worksheet Then target = DirectCast(After, Worksheet).Book
            Dim ws = target.NewSheet(target.FreeCopyName(_name), Before, After)
            For Each kv In Store : ws.Store(kv.Key) = kv.Value.Clone() : Next
            For Each kv In RowHeights : ws.RowHeights(kv.Key) = kv.Value : Next
            For Each kv In ColWidths : ws.ColWidths(kv.Key) = kv.Value : Next
            ws.HiddenRows.UnionWith(HiddenRows)
            ws.HiddenCols.UnionWith(HiddenCols)
            For Each m In Merges : ws.Merges.Add(CType(m.Clone(), Integer())) : Next
            For Each b In Blocks : ws.Blocks.Add(New BlockFmt With {.Area = New Range(ws, b.Area.Area), .Key = b.Key, .Value = b.Value}) : Next
            ws.DefaultWidth = DefaultWidth
            ws.SelArea = CType(SelArea.Clone(), Integer())
            ws.ActiveRC = CType(ActiveRC.Clone(), Integer())
            ws.Activate()
        End Sub

        ' ---- cell store ----
        Friend Shared Function Key(r As Integer, c As Integer) As Long
            Return (CLng(r) << 14) Or (c - 1)
        End Function

        Friend Function GetCell(r As Integer, c As Integer) As Cell
            Dim x As Cell = Nothing
            Store.TryGetValue(Key(r, c), x)
            Return x
        End Function

        Friend Function EnsureCell(r As Integer, c As Integer) As Cell
            Dim k = Key(r, c)
            Dim x As Cell = Nothing
            If Not Store.TryGetValue(k, x) Then
                x = New Cell()
                Store(k) = x
            End If
            Return x
        End Function

        ''' <summary>Drops a cell that holds neither a value nor a format.</summary>
        Friend Sub Trim(r As Integer, c As Integer)
            Dim x = GetCell(r, c)
            If x IsNot Nothing AndAlso x.Value Is Nothing AndAlso x.Fmt.Count = 0 Then Store.Remove(Key(r, c))
        End Sub

        ''' <summary>A cell's own format, else that of the last block over it, else Nothing.</summary>
        Friend Function FmtAt(r As Integer, c As Integer, k As String) As Object
            Dim x = GetCell(r, c)
            Dim v As Object = Nothing
            If x IsNot Nothing AndAlso x.Fmt.TryGetValue(k, v) Then Return v
            For i = Blocks.Count - 1 To 0 Step -1
                Dim b = Blocks(i)
                If r >= b.Area.R1 AndAlso r <= b.Area.R2 AndAlso c >= b.Area.C1 AndAlso c <= b.Area.C2 Then
                    If b.Key Is Nothing Then Return Nothing
                    If b.Key = k Then Return b.Value
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>Every format in force at a cell, blocks first, then its own.</summary>
        Friend Function FmtsAt(r As Integer, c As Integer) As Dictionary(Of String, Object)
            Dim d As New Dictionary(Of String, Object)
            For Each b In Blocks
                If r >= b.Area.R1 AndAlso r <= b.Area.R2 AndAlso c >= b.Area.C1 AndAlso c <= b.Area.C2 Then
                    If b.Key Is Nothing Then d.Clear() Else d(b.Key) = b.Value
                End If
            Next
            Dim x = GetCell(r, c)
            If x IsNot Nothing Then
                For Each kv In x.Fmt : d(kv.Key) = kv.Value : Next
            End If
            Return d
        End Function

        Friend Function BlockOver(a As Integer(), Optional k As String = Nothing) As Boolean
            Return Blocks.Exists(Function(b) (k Is Nothing OrElse b.Key = k) AndAlso b.Area.R1 <= a(2) AndAlso b.Area.R2 >= a(0) AndAlso b.Area.C1 <= a(3) AndAlso b.Area.C2 >= a(1))
        End Function

        ''' <summary>Adds a block format (k Nothing: reset), dropping older blocks it covers.</summary>
        Friend Sub AddBlock(a As Integer(), k As String, v As Object)
            Blocks.RemoveAll(Function(b) (k Is Nothing OrElse b.Key = k) AndAlso b.Area.R1 >= a(0) AndAlso b.Area.R2 <= a(2) AndAlso b.Area.C1 >= a(1) AndAlso b.Area.C2 <= a(3))
            If k IsNot Nothing OrElse BlockOver(a) Then Blocks.Add(New BlockFmt With {.Area = New Range(Me, a), .Key = k, .Value = v})
        End Sub

        ''' <summary>The merged block holding a cell, or Nothing.</summary>
        Friend Function MergeAt(r As Integer, c As Integer) As Integer()
            For Each m In Merges
                If r >= m(0) AndAlso r <= m(2) AndAlso c >= m(1) AndAlso c <= m(3) Then Return m
            Next
            Return Nothing
        End Function

        ''' <summary>Moves every cell, merge, height or width of a block by a shift, as Insert and Delete do.</summary>
        Friend Sub ShiftCells(a As Integer(), dr As Integer, dc As Integer)
            ' a = block whose cells move (r1, c1, r2, c2); cells moved outside the sheet are dropped
            Dim moved As New List(Of KeyValuePair(Of Long, Cell))
            For Each kv In New List(Of KeyValuePair(Of Long, Cell))(Store)
                Dim r = CInt(kv.Key >> 14), c = CInt(kv.Key And &H3FFF) + 1
                If r >= a(0) AndAlso r <= a(2) AndAlso c >= a(1) AndAlso c <= a(3) Then
                    Store.Remove(kv.Key)
                    If r + dr >= 1 AndAlso r + dr <= MaxRow AndAlso c + dc >= 1 AndAlso c + dc <= MaxCol Then moved.Add(New KeyValuePair(Of Long, Cell)(Key(r + dr, c + dc), kv.Value))
                End If
            Next
            For Each kv In moved : Store(kv.Key) = kv.Value : Next
            For Each w In Live
                Dim rg = TryCast(w.Target, Range)
                If rg Is Nothing Then Continue For
                If dr <> 0 AndAlso rg.C1 >= a(1) AndAlso rg.C2 <= a(3) Then
                    Follow(rg.R1, rg.R2, a(0), dr, MaxRow)
                ElseIf dc <> 0 AndAlso rg.R1 >= a(0) AndAlso rg.R2 <= a(2) Then
                    Follow(rg.C1, rg.C2, a(1), dc, MaxCol)
                End If
            Next
            ' Only merges lying wholly inside the moved block shift here. A merge crossed by the
            ' insertion or deletion point is left as it was, whereas Excel grows or shrinks it.
            For Each m In Merges
                If m(0) >= a(0) AndAlso m(2) <= a(2) AndAlso m(1) >= a(1) AndAlso m(3) <= a(3) Then
                    m(0) += dr : m(2) += dr : m(1) += dc : m(3) += dc
                End If
            Next
            If a(1) = 1 AndAlso a(3) = MaxCol AndAlso dr <> 0 Then
                ShiftDict(RowHeights, a(0), a(2), dr) : ShiftSet(HiddenRows, a(0), a(2), dr)
            End If
            If a(0) = 1 AndAlso a(2) = MaxRow AndAlso dc <> 0 Then
                ShiftDict(ColWidths, a(1), a(3), dc) : ShiftSet(HiddenCols, a(1), a(3), dc)
            End If
            ' Conditions keep their areas through a shift, whereas Excel moves conditional formats
            ' along with their cells.
            Book.Saved = False
        End Sub

        Friend Sub Track(r As Range)
            Live.Add(New WeakReference(r))
            If Live.Count >= _prune Then
                Live.RemoveAll(Function(w) Not w.IsAlive)
                _prune = Math.Max(1024, Live.Count * 2)
            End If
        End Sub

        ''' <summary>Moves a range's rows (or columns) lo..hi as cells from start on move by d; cells deleted before start shrink it.</summary>
        Private Shared Sub Follow(ByRef lo As Integer, ByRef hi As Integer, start As Integer, d As Integer, max As Integer)
            If lo = 1 AndAlso hi = max Then Return
            If d > 0 Then
                If lo >= start Then lo = Math.Min(lo + d, max)
                If hi >= start AndAlso hi <> max Then hi = Math.Min(hi + d, max)
                Return
            End If
            Dim z = start + d   ' first deleted row (or column)
            Dim nlo = If(lo >= start, lo + d, If(lo >= z, z, lo))
            Dim nhi = If(hi = max, max, If(hi >= start, hi + d, If(hi >= z, z - 1, hi)))
            lo = nlo
            hi = Math.Max(nhi, nlo)
        End Sub

        Private Shared Sub ShiftDict(d As Dictionary(Of Integer, Double), lo As Integer, hi As Integer, by As Integer)
            Dim l = New List(Of KeyValuePair(Of Integer, Double))(d)
            For Each kv In l
                If kv.Key >= lo AndAlso kv.Key <= hi Then d.Remove(kv.Key)
            Next
            For Each kv In l
                If kv.Key >= lo AndAlso kv.Key <= hi AndAlso kv.Key + by >= 1 Then d(kv.Key + by) = kv.Value
            Next
        End Sub

        Private Shared Sub ShiftSet(s As HashSet(Of Integer), lo As Integer, hi As Integer, by As Integer)
            Dim l = New List(Of Integer)(s)
            s.RemoveWhere(Function(i) i >= lo AndAlso i <= hi)
            For Each i In l
                If i >= lo AndAlso i <= hi AndAlso i + by >= 1 Then s.Add(i + by)
            Next
        End Sub
    End Class

    Public Class Shapes
        Friend ReadOnly List As New List(Of Shape)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Shape
            Get
                ' Only a position is accepted, so a shape name, which Excel also takes, fails the
                ' CInt conversion.
                Return List(CInt(Index) - 1)
            End Get
        End Property

    End Class

    ''' <summary>A drawn object lying over a block of cells.</summary>
    Public Class Shape
        Friend Owner As Shapes
        Public Property TopLeftCell As Range
        Public Property BottomRightCell As Range

        Public Sub Delete()
            Owner.List.Remove(Me)
        End Sub
    End Class

End Namespace
