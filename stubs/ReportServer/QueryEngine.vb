' Stand-in for the reporting server, written for this project: the small query engine over the CSV tables, and the plain PDF and workbook files of rendered output.
Imports System.Globalization
Imports System.Linq

''' <summary>
''' A table read from DATA/&lt;database&gt;/&lt;table&gt;.csv. The first line declares the
''' columns as name:TYPE; an empty unquoted cell is NULL.
''' </summary>
Public Class Table
    Public Name As String
    Public Comment As String = ""
    Public TimeStamp As String
    Public Names As New List(Of String)
    Public Types As New List(Of String)
    Public Rows As New List(Of Object())
End Class

Public Class ListResult
    Public Header As String
    Public Columns As Integer
    Public Lines As New List(Of String)
End Class

Public Class CrossResult
    Public Rows As New List(Of String)
    Public ColCount As Integer
    Public FullRows As Integer
    Public FullCols As Integer
    Public SummedRows As Integer
    Public RowIndex As New List(Of String)
    Public ColIndex As New List(Of String)
End Class

''' <summary>One parsed condition: a combination (&amp;, |), a placeholder or a [NN]op value atom.</summary>
Public Class Cond
    Public Kind As String          ' "&", "|", "atom"
    Public Items As New List(Of Cond)
    Public Field As Integer
    Public Op As String
    Public Values As New List(Of String)   ' Nothing entry = NULL
    Public Range As Boolean
End Class

''' <summary>
''' A column of a join: the sum of field Field of layout Doc (0-based), or, with Calc set, a
''' formula whose [n] terms name other columns (Params: n to column index, -1 = none). A column
''' not Shown is only worked out for the formulas.
''' </summary>
Public Class JoinColumn
    Public Title As String
    Public Shown As Boolean = True
    Public Doc As Integer = -1
    Public Field As Integer
    Public Calc As String
    Public Params As New Dictionary(Of String, Integer)
End Class

Partial Public Class QueryEngine

    Private Shared ReadOnly Operators() As String = {"NOT IN", "!*=*", "!=*", "!*=", "*=*", "IN", "=*", "*=", "!=", ">=", "<=", "!?", "=", ">", "<", "?"}
    Private Const Mask As String = "*-/@*"
    Private Const Delimiter As String = "*@/-*"
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Private ReadOnly dataDir As String

    Public Sub New(ByVal dataDir As String)
        Me.dataDir = dataDir
    End Sub

    ' ---------------------------------------------------------------- catalogue

    ''' <summary>Every sub-folder that holds tables (&lt;table&gt;.csv) is a database, except the server's own folders (leading "_").</summary>
    Public Function Databases() As List(Of String)
        Dim list As New List(Of String)
        For Each d As String In Directory.GetDirectories(dataDir)
            Dim name As String = Path.GetFileName(d)
            If Not name.StartsWith("_") AndAlso Directory.GetFiles(d, "*.csv").Length <> 0 Then list.Add(name)
        Next
        list.Sort(StringComparer.Ordinal)
        Return list
    End Function

    Public Function Tables(ByVal db As String) As List(Of String)
        Dim list As New List(Of String)
        Dim folder As String = DbFolder(db)
        For Each f As String In Directory.GetFiles(folder, "*.csv")
            list.Add(Path.GetFileNameWithoutExtension(f))
        Next
        list.Sort(StringComparer.Ordinal)
        Return list
    End Function

    Private Function DbFolder(ByVal db As String) As String
        If Not Databases().Contains(db) Then Throw New QueryException("C3011", "The database " & db & " does not exist.")
        Return Path.Combine(dataDir, db)
    End Function

    Public Function Load(ByVal db As String, ByVal name As String) As Table
        If Not Tables(db).Contains(name) Then Throw New QueryException("C3012", "The table " & name & " does not exist in " & db & ".")
        Dim file As String = Path.Combine(DbFolder(db), name & ".csv")
        Dim raw As List(Of String()) = ReadCsv(file, True)
        Dim t As New Table()
        t.Name = name
        t.TimeStamp = IO.File.GetLastWriteTime(file).ToString("yyyy/MM/dd HH:mm:ss", Inv)
        Dim commentFile As String = Path.Combine(DbFolder(db), name & ".txt")
        If IO.File.Exists(commentFile) Then t.Comment = IO.File.ReadAllText(commentFile, Encoding.UTF8).Trim()
        For Each h As String In raw(0)
            Dim pos As Integer = h.LastIndexOf(":"c)
            t.Names.Add(If(pos < 0, h, h.Substring(0, pos)))
            t.Types.Add(If(pos < 0, "VARCHAR", h.Substring(pos + 1).Trim().ToUpperInvariant()))
        Next
        For i As Integer = 1 To raw.Count - 1
            Dim row(t.Names.Count - 1) As Object
            For c As Integer = 0 To t.Names.Count - 1
                If c < raw(i).Length AndAlso raw(i)(c) IsNot Nothing Then
                    row(c) = Parse(raw(i)(c), t.Types(c))
                    If row(c) Is Nothing Then Throw New QueryException("C3013", name & ".csv line " & (i + 1) & ": """ & raw(i)(c) & """ is not a " & t.Types(c) & ".")
                End If
            Next
            t.Rows.Add(row)
        Next
        Return t
    End Function

    ' ---------------------------------------------------------------- CSV and values

    ''' <summary>
    ''' Reads an RFC 4180 CSV file (UTF-8). With markNull, an empty unquoted cell comes back as
    ''' Nothing and a quoted empty one as "".
    ''' </summary>
    Public Shared Function ReadCsv(ByVal file As String, Optional ByVal markNull As Boolean = False) As List(Of String())
        Dim text As String = IO.File.ReadAllText(file, Encoding.UTF8)
        Dim rows As New List(Of String())
        Dim cells As New List(Of String)
        Dim cell As New StringBuilder()
        Dim quoted As Boolean = False
        Dim inQuotes As Boolean = False
        Dim i As Integer = 0
        Dim endCell = Sub()
                          cells.Add(If(markNull AndAlso Not quoted AndAlso cell.Length = 0, Nothing, cell.ToString()))
                          cell.Clear()
                          quoted = False
                      End Sub
        While i < text.Length
            Dim ch As Char = text(i)
            If inQuotes Then
                If ch = """"c Then
                    If i + 1 < text.Length AndAlso text(i + 1) = """"c Then
                        cell.Append(""""c)
                        i += 1
                    Else
                        inQuotes = False
                    End If
                Else
                    cell.Append(ch)
                End If
            ElseIf ch = """"c Then
                inQuotes = True
                quoted = True
            ElseIf ch = ","c Then
                endCell()
            ElseIf ch = ChrW(10) OrElse ch = ChrW(13) Then
                If ch = ChrW(13) AndAlso i + 1 < text.Length AndAlso text(i + 1) = ChrW(10) Then i += 1
                endCell()
                If Not (cells.Count = 1 AndAlso cells(0) Is Nothing OrElse cells.Count = 1 AndAlso cells(0).Length = 0) Then rows.Add(cells.ToArray())
                cells.Clear()
            ElseIf ch <> ChrW(&HFEFF) Then
                cell.Append(ch)
            End If
            i += 1
        End While
        If cell.Length <> 0 OrElse cells.Count <> 0 OrElse quoted Then
            endCell()
            rows.Add(cells.ToArray())
        End If
        Return rows
    End Function

    Public Shared Sub WriteCsv(ByVal file As String, ByVal rows As List(Of String()))
        Dim sb As New StringBuilder()
        For Each row As String() In rows
            For c As Integer = 0 To row.Length - 1
                If c <> 0 Then sb.Append(","c)
                Dim v As String = If(row(c), "")
                If v.IndexOfAny(New Char() {","c, """"c, ChrW(13), ChrW(10)}) >= 0 Then v = """" & v.Replace("""", """""") & """"
                sb.Append(v)
            Next
            sb.Append(vbCrLf)
        Next
        IO.File.WriteAllText(file, sb.ToString(), New UTF8Encoding(False))
    End Sub

    Private Shared Function IsNumeric(ByVal type As String) As Boolean
        Return type = "INTEGER" OrElse type = "INT" OrElse type = "REAL" OrElse type = "DOUBLE" OrElse type = "NUMERIC"
    End Function

    ''' <summary>Text to a typed value: Decimal for numbers, DateTime for DATE and TIMESTAMP, text otherwise; Nothing if it does not fit.</summary>
    Public Shared Function Parse(ByVal s As String, ByVal type As String) As Object
        If IsNumeric(type) Then
            Dim d As Decimal
            If Decimal.TryParse(s.Trim(), NumberStyles.Float, Inv, d) Then Return d
            Return Nothing
        End If
        If type = "DATE" OrElse type = "TIMESTAMP" Then
            Dim dt As DateTime
            Dim formats() As String = {"yyyy/MM/dd", "yyyy-MM-dd", "yyyy/M/d", "yyyyMMdd", "yyyy/MM/dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-ddTHH:mm:ss", "yyyy/MM/dd H:mm:ss"}
            If DateTime.TryParseExact(s.Trim(), formats, Inv, DateTimeStyles.None, dt) Then Return dt
            Return Nothing
        End If
        Return s
    End Function

    Public Shared Function Format(ByVal v As Object, ByVal type As String) As String
        If v Is Nothing Then Return ""
        If TypeOf v Is Decimal Then Return CDec(v).ToString(Inv)
        If TypeOf v Is DateTime Then Return CDate(v).ToString(If(type = "DATE", "yyyy/MM/dd", "yyyy/MM/dd HH:mm:ss"), Inv)
        Return CStr(v)
    End Function

    Public Shared Function Compare(ByVal a As Object, ByVal b As Object) As Integer
        If a Is Nothing OrElse b Is Nothing Then Return If(a Is Nothing, If(b Is Nothing, 0, -1), 1)
        If TypeOf a Is Decimal AndAlso TypeOf b Is Decimal Then Return Decimal.Compare(CDec(a), CDec(b))
        If TypeOf a Is DateTime AndAlso TypeOf b Is DateTime Then Return DateTime.Compare(CDate(a), CDate(b))
        Return String.CompareOrdinal(CStr(a), CStr(b))
    End Function

    ''' <summary>A grid cell: quoted when it holds TAB, CR, LF or a leading quote.</summary>
    Public Shared Function Cell(ByVal s As String) As String
        If s.IndexOfAny(New Char() {ChrW(9), ChrW(13), ChrW(10)}) >= 0 OrElse s.StartsWith("""") Then Return """" & s.Replace("""", """""") & """"
        Return s
    End Function

    ''' <summary>Splits a TAB line made by Cell back into its cell texts.</summary>
    Public Shared Function SplitCells(ByVal line As String) As List(Of String)
        Dim cells As New List(Of String)
        Dim sb As New StringBuilder()
        Dim inQuotes As Boolean = False
        Dim i As Integer = 0
        While i < line.Length
            Dim ch As Char = line(i)
            If inQuotes Then
                If ch = """"c AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                    sb.Append(ch)
                    i += 1
                ElseIf ch = """"c Then
                    inQuotes = False
                Else
                    sb.Append(ch)
                End If
            ElseIf ch = """"c AndAlso sb.Length = 0 Then
                inQuotes = True
            ElseIf ch = ChrW(9) Then
                cells.Add(sb.ToString())
                sb.Clear()
            Else
                sb.Append(ch)
            End If
            i += 1
        End While
        cells.Add(sb.ToString())
        Return cells
    End Function

    ' ---------------------------------------------------------------- conditions

    ''' <summary>
    ''' Parses RS_WHERE with the terms of RS_LINK: the expression joins $[n]$ placeholders with
    ''' &amp;, | and parentheses; RS_LINK holds "$[n]$=term" pieces split by *@/-*; a term joins
    ''' [NN]op value atoms the same way. Nothing when there is no condition.
    ''' </summary>
    Public Function ParseCondition(ByVal where As String, ByVal link As String) As Cond
        where = where.Trim()
        If where.Length = 0 Then Return Nothing
        Dim terms As New Dictionary(Of String, String)
        For Each piece As String In link.Split(New String() {Delimiter}, StringSplitOptions.RemoveEmptyEntries)
            Dim close As Integer = piece.IndexOf("]$=", StringComparison.Ordinal)
            If piece.StartsWith("$[") AndAlso close > 0 Then terms(piece.Substring(2, close - 2)) = piece.Substring(close + 3)
        Next
        Dim pos As Integer = 0
        Dim c As Cond = ParseOr(where, pos, terms)
        If pos < where.Length Then Throw New QueryException("C4010", "The condition could not be read at: " & where.Substring(pos))
        Return c
    End Function

    Private Function ParseOr(ByVal s As String, ByRef pos As Integer, ByVal terms As Dictionary(Of String, String)) As Cond
        Dim first As Cond = ParseAnd(s, pos, terms)
        Dim node As Cond = Nothing
        While Peek(s, pos) = "|"c
            pos += 1
            If node Is Nothing Then
                node = New Cond() With {.Kind = "|"}
                node.Items.Add(first)
            End If
            node.Items.Add(ParseAnd(s, pos, terms))
        End While
        Return If(node, first)
    End Function

    Private Function ParseAnd(ByVal s As String, ByRef pos As Integer, ByVal terms As Dictionary(Of String, String)) As Cond
        Dim first As Cond = ParsePrimary(s, pos, terms)
        Dim node As Cond = Nothing
        While Peek(s, pos) = "&"c
            pos += 1
            If node Is Nothing Then
                node = New Cond() With {.Kind = "&"}
                node.Items.Add(first)
            End If
            node.Items.Add(ParsePrimary(s, pos, terms))
        End While
        Return If(node, first)
    End Function

    ''' <summary>Next significant character, skipping blanks and the line-break mask.</summary>
    Private Shared Function Peek(ByVal s As String, ByRef pos As Integer) As Char
        Do
            If pos < s.Length AndAlso s(pos) = " "c Then
                pos += 1
            ElseIf String.CompareOrdinal(s, pos, Mask, 0, Mask.Length) = 0 Then
                pos += Mask.Length
            Else
                Exit Do
            End If
        Loop
        Return If(pos < s.Length, s(pos), ChrW(0))
    End Function

    Private Function ParsePrimary(ByVal s As String, ByRef pos As Integer, ByVal terms As Dictionary(Of String, String)) As Cond
        Dim ch As Char = Peek(s, pos)
        If ch = "("c Then
            pos += 1
            Dim inner As Cond = ParseOr(s, pos, terms)
            If Peek(s, pos) <> ")"c Then Throw New QueryException("C4010", "A "")"" is missing in the condition " & s)
            pos += 1
            Return inner
        End If
        If ch = "$"c AndAlso pos + 1 < s.Length AndAlso s(pos + 1) = "["c Then
            Dim close As Integer = s.IndexOf("]$", pos, StringComparison.Ordinal)
            Dim key As String = s.Substring(pos + 2, close - pos - 2)
            pos = close + 2
            Dim term As String = Nothing
            If Not terms.TryGetValue(key, term) Then Throw New QueryException("C4011", "The condition term $[" & key & "]$ is missing from RS_LINK.")
            Dim p As Integer = 0
            Dim c As Cond = ParseOr(term, p, terms)
            If p < term.Length Then Throw New QueryException("C4010", "The condition could not be read at: " & term.Substring(p))
            Return c
        End If
        If ch = "["c Then Return ParseAtom(s, pos)
        Throw New QueryException("C4010", "The condition could not be read at: " & s.Substring(pos))
    End Function

    Private Function ParseAtom(ByVal s As String, ByRef pos As Integer) As Cond
        Dim close As Integer = s.IndexOf("]"c, pos)
        Dim atom As New Cond() With {.Kind = "atom"}
        atom.Field = CInt(s.Substring(pos + 1, close - pos - 1))
        pos = close + 1
        Peek(s, pos)
        For Each op As String In Operators
            If String.CompareOrdinal(s, pos, op, 0, op.Length) = 0 Then
                atom.Op = op
                pos += op.Length
                Exit For
            End If
        Next
        If atom.Op Is Nothing Then
            ' A bare range "[NN]a:b" carries no operator.
            atom.Op = "="
        End If
        If atom.Op = "IN" OrElse atom.Op = "NOT IN" Then
            Dim paren As Boolean = Peek(s, pos) = "("c
            If paren Then pos += 1
            Do
                atom.Values.Add(ParseValue(s, pos, paren))
                If Peek(s, pos) <> ","c Then Exit Do
                pos += 1
            Loop
            If paren AndAlso Peek(s, pos) = ")"c Then pos += 1
        Else
            atom.Values.Add(ParseValue(s, pos, False))
            If pos < s.Length AndAlso s(pos) = ":"c Then
                pos += 1
                atom.Range = True
                atom.Values.Add(ParseValue(s, pos, False))
            End If
        End If
        Return atom
    End Function

    ''' <summary>A "..."-quoted value ("" inside), NULL, or bare text up to the next connector.</summary>
    Private Function ParseValue(ByVal s As String, ByRef pos As Integer, ByVal inList As Boolean) As String
        Peek(s, pos)
        If pos < s.Length AndAlso s(pos) = """"c Then
            Dim sb As New StringBuilder()
            pos += 1
            While pos < s.Length
                If s(pos) = """"c Then
                    If pos + 1 < s.Length AndAlso s(pos + 1) = """"c Then
                        sb.Append(""""c)
                        pos += 2
                        Continue While
                    End If
                    pos += 1
                    Exit While
                End If
                sb.Append(s(pos))
                pos += 1
            End While
            Return sb.ToString()
        End If
        Dim start As Integer = pos
        While pos < s.Length
            Dim ch As Char = s(pos)
            If (ch = "|"c OrElse ch = "&"c) AndAlso pos + 1 < s.Length AndAlso "[($*".IndexOf(s(pos + 1)) >= 0 Then Exit While
            If ch = ")"c OrElse (inList AndAlso ch = ","c) Then Exit While
            If String.CompareOrdinal(s, pos, Mask, 0, Mask.Length) = 0 Then Exit While
            pos += 1
        End While
        Dim text As String = s.Substring(start, pos - start)
        If text = "NULL" Then Return Nothing
        Return text
    End Function

    Public Function Evaluate(ByVal c As Cond, ByVal t As Table, ByVal row As Object()) As Boolean
        If c Is Nothing Then Return True
        Select Case c.Kind
            Case "&"
                For Each item As Cond In c.Items
                    If Not Evaluate(item, t, row) Then Return False
                Next
                Return True
            Case "|"
                For Each item As Cond In c.Items
                    If Evaluate(item, t, row) Then Return True
                Next
                Return False
        End Select
        If c.Field < 1 OrElse c.Field > t.Names.Count Then Throw New QueryException("C4012", "The condition names item [" & c.Field & "], which this table does not have.")
        Dim type As String = t.Types(c.Field - 1)
        Dim v As Object = row(c.Field - 1)
        Dim lit As String = c.Values(0)
        If lit Is Nothing AndAlso Not c.Range Then
            If c.Op = "=" OrElse c.Op = "IN" Then Return v Is Nothing
            If c.Op = "!=" OrElse c.Op = "NOT IN" Then Return v IsNot Nothing
        End If
        If v Is Nothing Then Return c.Op = "NOT IN" OrElse c.Op.StartsWith("!")
        Dim text As String = Format(v, type)
        Select Case c.Op
            Case "=*" : Return text.StartsWith(lit, StringComparison.Ordinal)
            Case "*=" : Return text.EndsWith(lit, StringComparison.Ordinal)
            Case "*=*", "?" : Return text.Contains(lit)
            Case "!=*" : Return Not text.StartsWith(lit, StringComparison.Ordinal)
            Case "!*=" : Return Not text.EndsWith(lit, StringComparison.Ordinal)
            Case "!*=*", "!?" : Return Not text.Contains(lit)
            Case "IN", "NOT IN"
                Dim found As Boolean = False
                For Each item As String In c.Values
                    If item IsNot Nothing AndAlso CompareLiteral(v, item, type) = 0 Then found = True
                Next
                Return found = (c.Op = "IN")
        End Select
        If c.Range Then
            Return (lit Is Nothing OrElse CompareLiteral(v, lit, type) >= 0) AndAlso (c.Values(1) Is Nothing OrElse CompareLiteral(v, c.Values(1), type) <= 0)
        End If
        Dim r As Integer = CompareLiteral(v, lit, type)
        Select Case c.Op
            Case "=" : Return r = 0
            Case "!=" : Return r <> 0
            Case ">=" : Return r >= 0
            Case "<=" : Return r <= 0
            Case ">" : Return r > 0
            Case "<" : Return r < 0
        End Select
        Return False
    End Function

    Private Shared Function CompareLiteral(ByVal v As Object, ByVal lit As String, ByVal type As String) As Integer
        Dim typed As Object = Parse(lit, type)
        If typed Is Nothing Then Return String.CompareOrdinal(Format(v, type), lit)
        Return Compare(v, typed)
    End Function

    ''' <summary>The rows that pass RS_WHERE / RS_LINK.</summary>
    Public Function Filter(ByVal t As Table, ByVal where As String, ByVal link As String, ByVal session As Session) As List(Of Object())
        Dim c As Cond = ParseCondition(where, link)
        Dim rows As New List(Of Object())
        For i As Integer = 0 To t.Rows.Count - 1
            If (i And 1023) = 0 AndAlso session.Cancel Then Throw New QueryException("C5100", "The query was cancelled.")
            If Evaluate(c, t, t.Rows(i)) Then rows.Add(t.Rows(i))
        Next
        Return rows
    End Function

    Public Function DistinctValues(ByVal t As Table, ByVal rows As List(Of Object()), ByVal col As Integer) As List(Of Object)
        Dim list As New List(Of Object)
        Dim seen As New HashSet(Of String)
        For Each row As Object() In rows
            Dim key As String = If(row(col) Is Nothing, ChrW(0), Format(row(col), t.Types(col)))
            If seen.Add(key) Then list.Add(row(col))
        Next
        list.Sort(AddressOf Compare)
        Return list
    End Function

    ' ---------------------------------------------------------------- layout

    Private Shared Function IntList(ByVal s As String) As List(Of Integer)
        Dim list As New List(Of Integer)
        For Each part As String In s.Split(","c)
            If part.Trim().Length <> 0 Then list.Add(CInt(part))
        Next
        Return list
    End Function

    Private Shared Function At(ByVal list As List(Of Integer), ByVal i As Integer) As Integer
        Return If(i < list.Count, list(i), 0)
    End Function

    Private Shared Sub CheckField(ByVal t As Table, ByVal id As Integer)
        If id < 1 OrElse id > t.Names.Count Then Throw New QueryException("C4020", "Item " & id & " is not a field of " & t.Name & "; computed items are not supported by this server.")
    End Sub

    ''' <summary>
    ''' The visible ids of an axis: key 34 (axis 1) or 37 (axis 2), skipping those whose
    ''' SortId1 (key 27, from 0 or 64) is 1.
    ''' </summary>
    Public Shared Function AxisIds(ByVal t As Table, ByVal req As Request, ByVal key As Integer, ByVal offset As Integer) As List(Of Integer)
        Dim ids As List(Of Integer) = IntList(req.LayoutItem(key))
        Dim hide As List(Of Integer) = IntList(req.LayoutItem(27))
        Dim list As New List(Of Integer)
        For i As Integer = 0 To ids.Count - 1
            If At(hide, offset + i) = 1 Then Continue For
            CheckField(t, ids(i))
            list.Add(ids(i))
        Next
        Return list
    End Function

    ''' <summary>The visible measure ids (fields or calculated items): key 43, skipping those whose SortId2 (key 28, from 128) is 1.</summary>
    Public Shared Function MeasureIds(ByVal t As Table, ByVal req As Request) As List(Of Integer)
        Dim ids As List(Of Integer) = IntList(req.LayoutItem(43))
        Dim hide As List(Of Integer) = IntList(req.LayoutItem(28))
        Dim list As New List(Of Integer)
        For i As Integer = 0 To ids.Count - 1
            If At(hide, 128 + i) = 1 Then Continue For
            If CalcItemName(req, ids(i)) Is Nothing Then CheckField(t, ids(i))
            list.Add(ids(i))
        Next
        Return list
    End Function

    Private Shared Function CellText(ByVal v As Object, ByVal type As String, ByVal nullText As String) As String
        Return Cell(If(v Is Nothing, nullText, Format(v, type)))
    End Function

    ' ---------------------------------------------------------------- list (CLDBI)

    ''' <summary>
    ''' List mode: the visible axis-1 fields, or the drill-through columns of key 716 (pairs
    ''' id\100,id mod 100, the first being the count) when key 714 is set; rows in table order.
    ''' </summary>
    Public Function List(ByVal t As Table, ByVal req As Request, ByVal session As Session) As ListResult
        t = WithMasters(t, req)
        t = WithCalcItems(t, req)
        Dim cols As List(Of Integer)
        Dim pairs As List(Of Integer) = IntList(req.LayoutItem(716))
        If CInt(Val(req.LayoutItem(714))) <> 0 AndAlso pairs.Count >= 4 Then
            cols = New List(Of Integer)
            For i As Integer = 2 To pairs.Count - 2 Step 2
                cols.Add(pairs(i) * 100 + pairs(i + 1))
                CheckField(t, cols(cols.Count - 1))
            Next
        Else
            cols = AxisIds(t, req, 34, 0)
        End If
        If cols.Count = 0 Then Throw New QueryException("C4021", "No item is set for the list.")
        Dim rows As List(Of Object()) = Filter(t, req.Item("RS_WHERE"), req.Item("RS_LINK"), session)
        OrderByPattern(t, req, rows, cols, 839)
        Dim having As Cond = ParseCondition(req.Item("RS_HAVING"), req.Item("RS_HLINK"))
        Dim nullText As String = req.Item("RS_REPLACE_NULL")
        Dim result As New ListResult()
        Dim header As New List(Of String)
        For Each c As Integer In cols
            header.Add(Cell(t.Names(c - 1)))
        Next
        result.Header = String.Join(vbTab, header.ToArray())
        result.Columns = cols.Count
        For Each row As Object() In rows
            If Not Evaluate(having, t, row) Then Continue For
            Dim cells As New List(Of String)
            For Each c As Integer In cols
                cells.Add(CellText(row(c - 1), t.Types(c - 1), nullText))
            Next
            result.Lines.Add(String.Join(vbTab, cells.ToArray()))
        Next
        Return result
    End Function

    ' ---------------------------------------------------------------- cross-tab (CLMDI)

    Private Class Group
        Public Sums() As Decimal
        Public Counts() As Integer
        Public Maxs() As Decimal
        Public Mins() As Decimal
        Public Row As Object()

        ''' <summary>An empty group of a table of the given number of fields, row its first row.</summary>
        Public Shared Function Empty(ByVal row As Object(), ByVal fields As Integer) As Group
            Return New Group() With {.Row = row, .Sums = New Decimal(fields - 1) {}, .Counts = New Integer(fields - 1) {}, .Maxs = New Decimal(fields - 1) {}, .Mins = New Decimal(fields - 1) {}}
        End Function
    End Class

    ''' <summary>Counts a row's values (not NULL) in its group, notes them and sums the numbers, with their largest and smallest.</summary>
    Private Shared Sub AddRow(ByVal g As Group, ByVal row As Object())
        For c As Integer = 0 To g.Counts.Length - 1
            If row(c) Is Nothing Then Continue For
            g.Counts(c) += 1
            Note(g, c, row(c))
            If Not TypeOf row(c) Is Decimal Then Continue For
            g.Sums(c) += CDec(row(c))
            If g.Counts(c) = 1 OrElse CDec(row(c)) > g.Maxs(c) Then g.Maxs(c) = CDec(row(c))
            If g.Counts(c) = 1 OrElse CDec(row(c)) < g.Mins(c) Then g.Mins(c) = CDec(row(c))
        Next
    End Sub

    Private Shared Function KeyOf(ByVal t As Table, ByVal row As Object(), ByVal ids As List(Of Integer)) As String
        Dim sb As New StringBuilder()
        For Each id As Integer In ids
            sb.Append(If(row(id - 1) Is Nothing, ChrW(0), Format(row(id - 1), t.Types(id - 1)))).Append(ChrW(1))
        Next
        Return sb.ToString()
    End Function

    Private Shared Function CompareKeys(ByVal a As Object(), ByVal b As Object(), ByVal ids As List(Of Integer), Optional ByVal desc As List(Of Boolean) = Nothing) As Integer
        For i As Integer = 0 To ids.Count - 1
            Dim r As Integer = Compare(a(ids(i) - 1), b(ids(i) - 1))
            If r <> 0 Then Return If(desc IsNot Nothing AndAlso desc(i), -r, r)
        Next
        Return 0
    End Function

    ''' <summary>For each visible field of an axis (key 34 or 37, hidden by key 27 from offset), whether its sort order (key 29) is descending.</summary>
    Private Shared Function AxisDescending(ByVal req As Request, ByVal key As Integer, ByVal offset As Integer) As List(Of Boolean)
        Dim hide As List(Of Integer) = IntList(req.LayoutItem(27))
        Dim order As List(Of Integer) = IntList(req.LayoutItem(29))
        Dim list As New List(Of Boolean)
        For i As Integer = 0 To IntList(req.LayoutItem(key)).Count - 1
            If At(hide, offset + i) <> 1 Then list.Add(At(order, offset + i) = 1)
        Next
        Return list
    End Function

    ''' <summary>A group's value of a field by summary method (key 27 from 128): 1 maximum, 9 minimum, 2 average, 3 count, 4 to 8, 10 and 11 by MethodValue, else the sum; the count (or 8) for text.</summary>
    Private Shared Function Summary(ByVal g As Group, ByVal col As Integer, ByVal how As Integer, ByVal numeric As Boolean) As Decimal
        If how >= 4 AndAlso how <= 11 AndAlso how <> 9 AndAlso (numeric OrElse how = 8) Then Return MethodValue(g, col, how)
        If Not numeric OrElse how = 3 Then Return g.Counts(col)
        Select Case how
            Case 1 : Return g.Maxs(col)
            Case 9 : Return g.Mins(col)
            Case 2 : Return If(g.Counts(col) = 0, 0D, g.Sums(col) / g.Counts(col))
        End Select
        Return g.Sums(col)
    End Function

    ''' <summary>
    ''' Cross-tab: axis 1 (key 34) runs down the sheet, one header column per field; axis 2
    ''' (key 37) runs across, one header row per field; the measures (key 43, summed) sit in a
    ''' block of (max DX+1) rows by (max DY+1) columns (keys 46, 47) per axis-2 value. With
    ''' key 701 = 1 the measure titles are header rows under the axis-2 rows and the axis-1
    ''' titles share the last of them; otherwise the axis-1 titles share the last axis-2 row and
    ''' the measure titles form (max DY+1) columns after the axis-1 columns. Keys 21/22 cap rows/columns.
    ''' </summary>
    Public Function Cross(ByVal t As Table, ByVal req As Request, ByVal session As Session) As CrossResult
        t = WithComputed(t, req)
        t = WithMasters(t, req)
        t = WithCalcItems(t, req)
        Dim gIds As List(Of Integer) = AxisIds(t, req, 34, 0)
        Dim rIds As List(Of Integer) = AxisIds(t, req, 37, 64)
        Dim mAll As List(Of Integer) = IntList(req.LayoutItem(43))
        Dim mHide As List(Of Integer) = IntList(req.LayoutItem(28))
        Dim mDX As List(Of Integer) = IntList(req.LayoutItem(46))
        Dim mDY As List(Of Integer) = IntList(req.LayoutItem(47))
        Dim mIds As New List(Of Integer)
        Dim mX As New List(Of Integer)
        Dim mY As New List(Of Integer)
        Dim mHow As New List(Of Integer)
        For i As Integer = 0 To mAll.Count - 1
            If At(mHide, 128 + i) = 1 Then Continue For
            CheckField(t, mAll(i))
            mIds.Add(mAll(i))
            mHow.Add(At(IntList(req.LayoutItem(27)), 128 + i))
            mX.Add(At(mDX, i))
            mY.Add(At(mDY, i))
        Next
        ' Positions that coincide (a definition saved before its first run keeps them all at 0) are
        ' laid out as the add-in does: key 48 rows a column when set, else key 49 columns a row.
        If Enumerable.Range(0, mIds.Count).Select(Function(i) mX(i) & "," & mY(i)).Distinct().Count() < mIds.Count Then
            Dim down As Integer = CInt(Val(req.LayoutItem(48)))
            Dim across As Integer = Math.Max(CInt(Val(req.LayoutItem(49))), 1)
            For i As Integer = 0 To mIds.Count - 1
                mX(i) = If(down > 0, i Mod down, i \ across)
                mY(i) = If(down > 0, i \ down, i Mod across)
            Next
        End If
        Dim gFieldCount As Integer = gIds.Count
        Dim rFieldCount As Integer = rIds.Count
        Dim perRow As Integer = 1
        Dim perCol As Integer = 1
        For i As Integer = 0 To mIds.Count - 1
            perRow = Math.Max(perRow, mX(i) + 1)
            perCol = Math.Max(perCol, mY(i) + 1)
        Next
        Dim nullText As String = req.Item("RS_REPLACE_NULL")
        Dim layout1 As Boolean = req.LayoutItem(701) <> "0"

        ' Group the filtered rows by (axis 1, axis 2) and sum the measures.
        Dim rows As List(Of Object()) = Filter(t, req.Item("RS_WHERE"), req.Item("RS_LINK"), session)
        Dim having As Cond = ParseCondition(req.Item("RS_HAVING"), req.Item("RS_HLINK"))
        Dim groups As New Dictionary(Of String, Group)
        Dim gFirst As New Dictionary(Of String, Object())
        Dim rFirst As New Dictionary(Of String, Object())
        For Each row As Object() In rows
            Dim gk As String = KeyOf(t, row, gIds)
            Dim rk As String = KeyOf(t, row, rIds)
            Dim g As Group = Nothing
            If Not groups.TryGetValue(gk & ChrW(2) & rk, g) Then
                g = Group.Empty(row, t.Names.Count)
                groups(gk & ChrW(2) & rk) = g
            End If
            AddRow(g, row)
        Next
        CalcGroups(t, req, groups, gIds, rIds)

        ' HAVING sees the group: its axis values and, for every numeric field, the sum.
        Dim gKeys As New List(Of Object())
        Dim rKeys As New List(Of Object())
        Dim kept As New Dictionary(Of String, Group)
        Dim summed As Integer = 0
        For Each pair As KeyValuePair(Of String, Group) In groups
            Dim g As Group = pair.Value
            Dim view(t.Names.Count - 1) As Object
            For c As Integer = 0 To t.Names.Count - 1
                If gIds.Contains(c + 1) OrElse rIds.Contains(c + 1) Then
                    view(c) = g.Row(c)
                ElseIf IsNumeric(t.Types(c)) Then
                    view(c) = g.Sums(c)
                End If
            Next
            If Not Evaluate(having, t, view) Then Continue For
            kept(pair.Key) = g
            Dim parts() As String = pair.Key.Split(ChrW(2))
            If Not gFirst.ContainsKey(parts(0)) Then gFirst(parts(0)) = g.Row : gKeys.Add(g.Row)
            If Not rFirst.ContainsKey(parts(1)) Then rFirst(parts(1)) = g.Row : rKeys.Add(g.Row)
        Next
        For Each row As Object() In rows
            If kept.ContainsKey(KeyOf(t, row, gIds) & ChrW(2) & KeyOf(t, row, rIds)) Then summed += 1
        Next
        Dim gDesc As List(Of Boolean) = AxisDescending(req, 34, 0)
        Dim rDesc As List(Of Boolean) = AxisDescending(req, 37, 64)
        gKeys.Sort(Function(a, b) CompareKeys(a, b, gIds, gDesc))
        rKeys.Sort(Function(a, b) CompareKeys(a, b, rIds, rDesc))
        ' Summary sort (keys 52-57): 52 = 1 orders the axis-1 groups by their value in axis-2 group
        ' 53 (1-based), 52 = 2 the axis-2 groups by axis-1 group 53; 55 is the measure; the order is
        ' 56 (57 when a level, key 54, is set): 0 ascending, 1 descending, else none. The order holds
        ' within each parent group: key 54 = n (from 1) orders the groups of the first n fields by
        ' their subtotal, their entries kept under them; 0 or n past the fields orders the values;
        ' 99 both, at every level.
        Dim sDir As Integer = CInt(Val(req.LayoutItem(52)))
        Dim sOrder As Integer = CInt(Val(req.LayoutItem(If(Val(req.LayoutItem(54)) = 0, 56, 57))))
        Dim sAt As Integer = CInt(Val(req.LayoutItem(53))) - 1
        Dim sBasis As List(Of Object()) = If(sDir = 1, rKeys, gKeys)
        Dim sMark As String = Nothing
        If (sDir = 1 OrElse sDir = 2) AndAlso sOrder <= 1 AndAlso mIds.Count > 0 AndAlso sAt >= 0 AndAlso (sAt < sBasis.Count OrElse sBasis.Count = 0) Then
            Dim sm As Integer = Math.Min(Math.Max(CInt(Val(req.LayoutItem(55))), 0), mIds.Count - 1)
            Dim bk As String = If(sBasis.Count = 0, "", KeyOf(t, sBasis(sAt), If(sDir = 1, rIds, gIds)))
            sMark = bk
            Dim valueOf As Func(Of Object(), Decimal) = Function(k)
                                                            Dim grp As Group = Nothing
                                                            Dim key As String = If(sDir = 1, KeyOf(t, k, gIds) & ChrW(2) & bk, bk & ChrW(2) & KeyOf(t, k, rIds))
                                                            If Not kept.TryGetValue(key, grp) Then Return Decimal.MinValue
                                                            Return Summary(grp, mIds(sm) - 1, mHow(sm), IsNumeric(t.Types(mIds(sm) - 1)))
                                                        End Function
            Dim sorted As List(Of Object()) = If(sDir = 1, gKeys, rKeys)
            Dim ids As List(Of Integer) = If(sDir = 1, gIds, rIds)
            Dim level As Integer = CInt(Val(req.LayoutItem(54)))
            ' Each group of the first n fields, summed up again from its rows in the basis.
            Dim subtotals As New Dictionary(Of String, Group)
            For Each row As Object() In rows
                If Not kept.ContainsKey(KeyOf(t, row, gIds) & ChrW(2) & KeyOf(t, row, rIds)) OrElse KeyOf(t, row, If(sDir = 1, rIds, gIds)) <> bk Then Continue For
                For n As Integer = 1 To ids.Count - 1
                    Dim key As String = KeyOf(t, row, ids.GetRange(0, n))
                    Dim grp As Group = Nothing
                    If Not subtotals.TryGetValue(key, grp) Then
                        grp = Group.Empty(row, t.Names.Count)
                        subtotals(key) = grp
                    End If
                    AddRow(grp, row)
                Next
            Next
            Dim totalOf As Func(Of String, Decimal) = Function(k) If(subtotals.ContainsKey(k), Summary(subtotals(k), mIds(sm) - 1, mHow(sm), IsNumeric(t.Types(mIds(sm) - 1))), Decimal.MinValue)
            ' At the first field where two entries part: their groups by value when that level is ordered, else in the axis order.
            sorted.Sort(Function(a, b)
                            For n As Integer = 1 To ids.Count
                                Dim ka As String = KeyOf(t, a, ids.GetRange(0, n))
                                Dim kb As String = KeyOf(t, b, ids.GetRange(0, n))
                                If ka = kb Then Continue For
                                Dim r As Integer = 0
                                If n = ids.Count AndAlso (level = 0 OrElse level >= n) Then r = valueOf(a).CompareTo(valueOf(b))
                                If n < ids.Count AndAlso (level = n OrElse level = 99) Then r = totalOf(ka).CompareTo(totalOf(kb))
                                Return If(r <> 0, If(sOrder = 0, r, -r), CompareKeys(a, b, ids, If(sDir = 1, gDesc, rDesc)))
                            Next
                            Return 0
                        End Function)
        End If
        ' Display order (layout keys 839 and 840, pairs "field id*@/-*data pattern"): the axis values in the order of the pattern's values.
        OrderByPattern(t, req, gKeys, gIds, 839)
        OrderByPattern(t, req, rKeys, rIds, 840)
        ' The chosen filter pattern's row filter keeps axis-1 groups, its column filter axis-2 groups.
        If mIds.Count > 0 Then ApplyFilter(t, req, 1, gKeys, gIds, kept, mIds, mHow)
        If mIds.Count > 0 Then ApplyFilter(t, req, 2, rKeys, rIds, kept, mIds, mHow)
        If gKeys.Count = 0 AndAlso gFieldCount = 0 AndAlso kept.Count <> 0 Then gKeys.Add(rows(0))
        ' Totals and subtotals join the axis values, their groups join kept (QueryEngine.Totals.vb).
        Dim gLevels As List(Of Integer) = AddTotals(t, req, gKeys, gIds, 34, 0)
        Dim rLevels As List(Of Integer) = AddTotals(t, req, rKeys, rIds, 37, 64)
        TotalGroups(t, req, kept, gKeys, gLevels, gIds, rKeys, rLevels, rIds)

        ' Geometry of the block.
        Dim lead As Integer = If(layout1, Math.Max(gFieldCount, 1), gFieldCount + perCol)
        Dim headRows As Integer = If(layout1, rFieldCount + perRow, Math.Max(rFieldCount, 1))
        Dim rCount As Integer = Math.Max(rKeys.Count, If(rFieldCount = 0, 1, 0))
        Dim x As New CrossResult()
        x.FullRows = headRows + gKeys.Count * perRow
        x.FullCols = lead + rCount * perCol
        x.SummedRows = summed
        Dim maxRows As Integer = CInt(Val(req.LayoutItem(21)))
        Dim maxCols As Integer = CInt(Val(req.LayoutItem(22)))
        Dim gShown As Integer = gKeys.Count
        Dim rShown As Integer = rCount
        If maxRows > 0 AndAlso x.FullRows > maxRows Then gShown = Math.Max(0, (maxRows - headRows) \ perRow)
        If maxCols > 0 AndAlso x.FullCols > maxCols Then rShown = Math.Max(0, (maxCols - lead) \ perCol)
        Dim height As Integer = headRows + gShown * perRow
        Dim width As Integer = lead + rShown * perCol
        x.ColCount = width
        Dim grid(height - 1, width - 1) As String
        Dim mName As New List(Of String)
        For Each id As Integer In mIds
            mName.Add(Cell(t.Names(id - 1)))
        Next

        ' Axis-2 titles and values.
        For i As Integer = 0 To rFieldCount - 1
            grid(i, lead - 1) = Cell(t.Names(rIds(i) - 1))
            For c As Integer = 0 To rShown - 1
                grid(i, lead + c * perCol) = CellText(rKeys(c)(rIds(i) - 1), t.Types(rIds(i) - 1), nullText)
            Next
        Next
        ' Axis-1 titles.
        Dim titleRow As Integer = If(layout1, headRows - 1, Math.Max(rFieldCount - 1, 0))
        For j As Integer = 0 To gFieldCount - 1
            grid(titleRow, j) = Cell(t.Names(gIds(j) - 1))
        Next
        ' Measure titles (layout 1: header rows per axis-2 value; otherwise a column in each row group).
        If layout1 Then
            For c As Integer = 0 To rShown - 1
                For m As Integer = 0 To mIds.Count - 1
                    grid(rFieldCount + mX(m), lead + c * perCol + mY(m)) = mName(m)
                Next
            Next
        End If
        ' Row groups.
        For g As Integer = 0 To gShown - 1
            Dim top As Integer = headRows + g * perRow
            Dim gk As String = KeyOf(t, gKeys(g), gIds)
            For j As Integer = 0 To gFieldCount - 1
                grid(top, j) = CellText(gKeys(g)(gIds(j) - 1), t.Types(gIds(j) - 1), nullText)
            Next
            For m As Integer = 0 To mIds.Count - 1
                If Not layout1 Then grid(top + mX(m), gFieldCount + mY(m)) = mName(m)
                For c As Integer = 0 To rShown - 1
                    Dim grp As Group = Nothing
                    Dim rk As String = If(rKeys.Count = 0, KeyOf(t, gKeys(g), rIds), KeyOf(t, rKeys(c), rIds))
                    If Not kept.TryGetValue(gk & ChrW(2) & rk, grp) Then Continue For
                    Dim col As Integer = mIds(m) - 1
                    Dim v As String = Summary(grp, col, mHow(m), IsNumeric(t.Types(col))).ToString(Inv)
                    grid(top + mX(m), lead + c * perCol + mY(m)) = v
                Next
            Next
        Next

        For i As Integer = 0 To height - 1
            Dim cells(width - 1) As String
            For j As Integer = 0 To width - 1
                cells(j) = If(grid(i, j), "")
            Next
            x.Rows.Add(String.Join(vbTab, cells))
            x.RowIndex.Add(If(i < headRows, "0", CStr((i - headRows) \ perRow + 1)))
        Next
        For j As Integer = 0 To width - 1
            x.ColIndex.Add(If(j < lead, "0", CStr((j - lead) \ perCol + 1)))
        Next
        FinishTotals(x, req, gLevels, rLevels, mX, mY, gFieldCount, headRows, lead, perRow, perCol)
        x.SortMark = SortMark(t, req, x, sMark, gKeys, gIds, rKeys, rIds, mX, mY)
        Return x
    End Function

    ''' <summary>
    ''' The table with a column added for each computed item that key 43 names, and key 43 pointed
    ''' at them: expansion items (key 824: the count, then "id TAB name TAB formula", + - * / and
    ''' parentheses over numbers and [field*-/@*name*-/@*n] terms, per row) and external join items
    ''' (key 823: the count, then "id TAB field TAB server TAB database TAB table", the field of the
    ''' row of that table whose column named as one of this table's fields holds the same value).
    ''' </summary>
    Private Function WithComputed(ByVal t As Table, ByVal req As Request) As Table
        Dim recs As New List(Of String())
        For Each key As Integer In New Integer() {824, 823}
            For Each r As String In req.LayoutItem(key).Split({"*@/-*"}, StringSplitOptions.None).Skip(1)
                If r.Split(ControlChars.Tab).Length > 2 Then recs.Add((key & ControlChars.Tab & r).Split(ControlChars.Tab))
            Next
        Next
        Dim used As List(Of String) = req.LayoutItem(43).Split(","c).ToList()
        recs = recs.Where(Function(r) used.Contains(r(1))).ToList()
        If recs.Count = 0 Then Return t
        Dim x As New Table With {.Name = t.Name, .Comment = t.Comment, .TimeStamp = t.TimeStamp}
        x.Names.AddRange(t.Names)
        x.Types.AddRange(t.Types)
        x.Rows.AddRange(t.Rows.Select(Function(r) r.Concat(New Object(recs.Count - 1) {}).ToArray()))
        For i As Integer = 0 To recs.Count - 1
            Dim r() As String = recs(i)
            Dim value As Func(Of Object(), Object)
            If r(0) = "824" Then
                Dim c As New JoinColumn With {.Calc = r(3)}
                For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(r(3), "\[(\d+)")
                    c.Params(m.Groups(1).Value) = CInt(m.Groups(1).Value) - 1
                Next
                value = Function(row) Calculate(c, row, 0)
                x.Types.Add("NUMERIC")
            Else
                Dim m As Table = Load(r(4), r(5))
                Dim f As Integer = m.Names.IndexOf(r(2))
                Dim keyName As String = t.Names.FirstOrDefault(Function(n) n <> r(2) AndAlso m.Names.Contains(n))
                If f < 0 OrElse keyName Is Nothing Then Throw New QueryException("C4020", "The external item " & r(2) & " cannot be joined to " & t.Name & ".")
                Dim own As Integer = t.Names.IndexOf(keyName)
                Dim other As Integer = m.Names.IndexOf(keyName)
                Dim found As New Dictionary(Of String, Object)
                For Each mr As Object() In m.Rows
                    If mr(other) IsNot Nothing AndAlso Not found.ContainsKey(Format(mr(other), m.Types(other))) Then found(Format(mr(other), m.Types(other))) = mr(f)
                Next
                value = Function(row) If(row(own) IsNot Nothing AndAlso found.ContainsKey(Format(row(own), t.Types(own))), found(Format(row(own), t.Types(own))), Nothing)
                x.Types.Add(m.Types(f))
            End If
            x.Names.Add(r(2))
            Dim at As Integer = t.Names.Count + i
            For Each row As Object() In x.Rows
                row(at) = value(row)
            Next
            used(used.IndexOf(r(1))) = CStr(at + 1)
        Next
        req.Layout(43) = String.Join(",", used)
        Return x
    End Function

    ''' <summary>
    ''' Orders an axis' values by the data patterns that RankPairs names for its fields (the first
    ''' field first): the values of the pattern (key 807, records "name*@/-*title*@/-*kind*@/-*"
    ''' TAB data joined by "*@/-*-*"; kind 0 lists the values, kind 1 names server, database,
    ''' table and field) come in its order, the others after them as they were.
    ''' </summary>
    Private Sub OrderByPattern(ByVal t As Table, ByVal req As Request, ByVal keys As List(Of Object()), ByVal ids As List(Of Integer), ByVal key As Integer)
        Dim pairs() As String = RankPairs(req, key)
        For i As Integer = ids.Count - 1 To 0 Step -1
            Dim col As Integer = ids(i) - 1
            For p As Integer = 0 To pairs.Length - 2 Step 2
                If pairs(p) <> CStr(ids(i)) Then Continue For
                Dim values As List(Of String) = PatternValues(req, pairs(p + 1))
                Dim rank As Func(Of Object(), Integer) = Function(k)
                                                             Dim at As Integer = values.IndexOf(Format(k(col), t.Types(col)))
                                                             Return If(at < 0, values.Count, at)
                                                         End Function
                Dim ordered As List(Of Object()) = keys.OrderBy(rank).ToList()
                keys.Clear()
                keys.AddRange(ordered)
            Next
        Next
    End Sub

    ''' <summary>The values of the layout's data pattern name (key 807), none if it has none here; one taken from the server's common patterns (kind 8, or 9 for a link) is the admin.xml list of its name.</summary>
    Private Function PatternValues(ByVal req As Request, ByVal name As String) As List(Of String)
        Dim values As New List(Of String)
        Dim rec As String = req.LayoutItem(807).Split({"*@/-*-*"}, StringSplitOptions.None).FirstOrDefault(Function(r) r.StartsWith(name & "*@/-*"))
        If rec Is Nothing OrElse Not rec.Contains(ControlChars.Tab) Then Return values
        Dim head() As String = rec.Split(ControlChars.Tab)(0).Split({"*@/-*"}, StringSplitOptions.None)
        Dim data() As String = rec.Split(ControlChars.Tab)(1).Split({"*@/-*"}, StringSplitOptions.None)
        If head.Length > 2 AndAlso head(2) = "0" Then values.AddRange(data)
        If head.Length > 2 AndAlso head(2) = "1" AndAlso data.Length > 3 Then
            Dim src As Table = Load(data(1), data(2))
            Dim c As Integer = src.Names.IndexOf(data(3))
            If c >= 0 Then values.AddRange(DistinctValues(src, src.Rows, c).Where(Function(v) v IsNot Nothing).Select(Function(v) Format(v, src.Types(c))))
        End If
        If head.Length > 2 AndAlso (head(2) = "8" OrElse head(2) = "9") Then
            Dim common As XmlElement = Admin("dlptn").SelectNodes("list").OfType(Of XmlElement)().FirstOrDefault(Function(p) p.GetAttribute("name") = head(0))
            If common IsNot Nothing Then values.AddRange(ListValues(common))
        End If
        Return values
    End Function

    ''' <summary>A section of DATA/admin.xml, the lists the administrator keeps on the server (an empty one when absent).</summary>
    Public Function Admin(ByVal section As String) As XmlElement
        Dim doc As New XmlDocument()
        Dim file As String = Path.Combine(dataDir, "admin.xml")
        If IO.File.Exists(file) Then doc.Load(file) Else doc.LoadXml("<admin/>")
        Dim e As XmlElement = CType(doc.DocumentElement.SelectSingleNode(section), XmlElement)
        Return If(e, doc.CreateElement(section))
    End Function

    ''' <summary>The values of an admin.xml data pattern list (DLPTN): its v elements, or the values of the field named by source="database/table/field".</summary>
    Public Function ListValues(ByVal p As XmlElement) As IEnumerable(Of String)
        If p.GetAttribute("source").Length = 0 Then Return p.SelectNodes("v").Cast(Of XmlNode)().Select(Function(n) n.InnerText)
        Dim src() As String = p.GetAttribute("source").Split("/"c)
        Dim t As Table = Load(src(0), src(1))
        Dim col As Integer = t.Names.IndexOf(src(2))
        If col < 0 Then Throw New QueryException("C3020", "The field " & src(2) & " is not in the table.")
        Return DistinctValues(t, t.Rows, col).Where(Function(v) v IsNot Nothing).Select(Function(v) Format(v, t.Types(col)))
    End Function

    ''' <summary>
    ''' The filter of the chosen pattern (layout key 799: the count, then patterns "id, title, use,
    ''' row filter key,column filter key, ..., chosen") for an axis (1 rows, 2 columns), found by its
    ''' key in key 798 (the count, then filters "axis, key, type, mode, pattern, sumTarget, parameters,
    ''' targets, summary item and sort", lists of "name*-/@*value" joined by "*@-*/-*"). Each of the
    ''' axis' groups is valued by the summary item over the groups of the other axis (only those
    ''' matching the targets, "column id*-/@*value"); TOP and BOTTOM keep rank.count of them (ties
    ''' too with rank.ties = 1), TOPRATE the highest ones up to rank.percent of the total, RANGE those
    ''' between range.min and range.max, MATCH those with a value in the data pattern pattern.name;
    ''' sortTarget.type ASC or DESC then orders them by the value.
    ''' </summary>
    Private Sub ApplyFilter(ByVal t As Table, ByVal req As Request, ByVal axis As Integer, ByVal keys As List(Of Object()), ByVal ids As List(Of Integer), ByVal kept As Dictionary(Of String, Group), ByVal mIds As List(Of Integer), ByVal mHow As List(Of Integer))
        Dim recs As New List(Of String())
        For Each r As String In req.LayoutItem(798).Split({"*@/-*"}, StringSplitOptions.None).Skip(1)
            recs.Add(r.Split(ControlChars.Tab))
        Next
        Dim rec() As String = Nothing
        For Each p As String In req.LayoutItem(799).Split({"*@/-*"}, StringSplitOptions.None).Skip(1)
            Dim f() As String = p.Split(ControlChars.Tab)
            If f.Length < 9 OrElse f(2) <> "1" OrElse f(8) <> "1" Then Continue For
            Dim key As String = (f(3) & ",").Split(","c)(axis - 1)
            rec = recs.FirstOrDefault(Function(r) r.Length > 8 AndAlso key.Length > 0 AndAlso r(1) = key)
        Next
        If rec Is Nothing Then Return
        Dim args As New Dictionary(Of String, String)
        Dim targets As New List(Of String())
        For Each part As String In (rec(6) & "*@-*/-*" & rec(8)).Split({"*@-*/-*"}, StringSplitOptions.None)
            Dim nv() As String = part.Split({"*-/@*"}, StringSplitOptions.None)
            If nv.Length = 2 Then args(nv(0)) = nv(1)
        Next
        For Each part As String In rec(7).Split({"*@-*/-*"}, StringSplitOptions.None)
            Dim nv() As String = part.Split({"*-/@*"}, StringSplitOptions.None)
            ' The value comes as a condition literal ("..."-quoted for text, as Ranking writes it); a blank one sets no target.
            If nv.Length = 2 AndAlso nv(1).Length > 0 AndAlso Val(nv(0)) >= 1 AndAlso Val(nv(0)) <= t.Names.Count Then targets.Add({nv(0), ParseValue(nv(1), 0, False)})
        Next
        Dim arg As Func(Of String, String) = Function(name) If(args.ContainsKey(name), args(name), "")
        Dim m As Integer = Math.Min(Math.Max(CInt(Val(arg("sortTarget.sumIndex"))), 0), mIds.Count - 1)
        Dim values As New Dictionary(Of String, Decimal)
        For Each pair As KeyValuePair(Of String, Group) In kept
            If targets.Any(Function(tg) Format(pair.Value.Row(CInt(Val(tg(0))) - 1), t.Types(CInt(Val(tg(0))) - 1)) <> tg(1)) Then Continue For
            Dim own As String = pair.Key.Split(ChrW(2))(axis - 1)
            values(own) = If(values.ContainsKey(own), values(own), 0D) + Summary(pair.Value, mIds(m) - 1, mHow(m), IsNumeric(t.Types(mIds(m) - 1)))
        Next
        Dim value As Func(Of Object(), Decimal) = Function(k) If(values.ContainsKey(KeyOf(t, k, ids)), values(KeyOf(t, k, ids)), 0D)
        Dim keep As List(Of Object()) = keys.OrderByDescending(value).ToList()
        Select Case rec(3)
            Case "TOP", "BOTTOM"
                If rec(3) = "BOTTOM" Then keep.Reverse()
                Dim n As Integer = Math.Min(CInt(Val(arg("rank.count"))), keep.Count)
                While arg("rank.ties") = "1" AndAlso n > 0 AndAlso n < keep.Count AndAlso value(keep(n)) = value(keep(n - 1))
                    n += 1
                End While
                keep = keep.Take(n).ToList()
            Case "TOPRATE"
                Dim limit As Decimal = keep.Sum(value) * CDec(Val(arg("rank.percent"))) / 100D
                Dim run As Decimal = 0D
                keep = keep.TakeWhile(Function(k)
                                          Dim before As Decimal = run
                                          run += value(k)
                                          Return before < limit
                                      End Function).ToList()
            Case "RANGE"
                keep = keep.Where(Function(k) (arg("range.min").Length = 0 OrElse value(k) >= CDec(Val(arg("range.min")))) AndAlso (arg("range.max").Length = 0 OrElse value(k) <= CDec(Val(arg("range.max"))))).ToList()
            Case "MATCH"
                Dim allowed As List(Of String) = PatternValues(req, arg("pattern.name"))
                keep = keep.Where(Function(k) ids.Any(Function(id) allowed.Contains(Format(k(id - 1), t.Types(id - 1))))).ToList()
        End Select
        Dim sortType As String = arg("sortTarget.type")
        If sortType <> "ASC" AndAlso sortType <> "DESC" Then keep = keys.Where(Function(k) keep.Contains(k)).ToList()
        If sortType = "ASC" Then keep = keep.OrderBy(value).ToList()
        If sortType = "DESC" Then keep = keep.OrderByDescending(value).ToList()
        keys.Clear()
        keys.AddRange(keep)
    End Sub

    ' ---------------------------------------------------------------- joins (CLMDIJOIN)

    ''' <summary>
    ''' Joins several layouts: each layout's filtered rows are grouped by its visible axis fields
    ''' (axis 1, then axis 2, matched by position to the first layout's) and summed into the
    ''' columns; every group of any layout is one row of a table whose columns are the first
    ''' layout's axis fields and the join columns, calculated columns worked out per group. That
    ''' table (hidden columns after the join columns, see JoinCalcItems) is laid out with Cross in
    ''' the first layout's geometry, the columns as its measures.
    ''' Counts gets, per layout: groups, columns, groups, columns, table rows, filtered rows.
    ''' </summary>
    Public Function Join(ByVal tables As List(Of Table), ByVal docs As List(Of Request), ByVal cols As List(Of JoinColumn), ByVal session As Session, ByVal counts As List(Of Integer())) As CrossResult
        Dim main As Table = tables(0)
        Dim gIds As List(Of Integer) = AxisIds(main, docs(0), 34, 0)
        Dim rIds As List(Of Integer) = AxisIds(main, docs(0), 37, 64)
        Dim axis As New List(Of Integer)(gIds)
        axis.AddRange(rIds)
        Dim v As New CalcTable() With {.Name = main.Name}
        For Each id As Integer In axis
            v.Names.Add(main.Names(id - 1))
            v.Types.Add(main.Types(id - 1))
        Next
        For Each c As JoinColumn In cols
            v.Names.Add(c.Title)
            v.Types.Add("NUMERIC")
        Next
        Dim groups As New Dictionary(Of String, Object())
        For k As Integer = 0 To docs.Count - 1
            Dim t As Table = tables(k)
            Dim ids As List(Of Integer) = AxisIds(t, docs(k), 34, 0)
            ids.AddRange(AxisIds(t, docs(k), 37, 64))
            Dim rows As List(Of Object()) = Filter(t, docs(k).Item("RS_WHERE"), docs(k).Item("RS_LINK"), session)
            Dim passing As HashSet(Of String) = HavingKeys(t, docs(k), rows, ids.GetRange(0, Math.Min(ids.Count, axis.Count)))
            Dim own As New HashSet(Of String)
            For Each row As Object() In rows
                Dim key As String = KeyOf(t, row, ids.GetRange(0, Math.Min(ids.Count, axis.Count)))
                If passing IsNot Nothing AndAlso Not passing.Contains(key) Then Continue For
                own.Add(key)
                Dim g As Object() = Nothing
                If Not groups.TryGetValue(key, g) Then
                    g = New Object(v.Names.Count - 1) {}
                    For a As Integer = 0 To Math.Min(ids.Count, axis.Count) - 1
                        If row(ids(a) - 1) IsNot Nothing Then g(a) = Parse(Format(row(ids(a) - 1), t.Types(ids(a) - 1)), v.Types(a))
                    Next
                    groups(key) = g
                End If
                For c As Integer = 0 To cols.Count - 1
                    If cols(c).Doc <> k OrElse cols(c).Field < 1 OrElse cols(c).Field > t.Names.Count Then Continue For
                    Dim value As Object = row(cols(c).Field - 1)
                    If value IsNot Nothing Then g(axis.Count + c) = CDec(If(g(axis.Count + c), 0D)) + If(TypeOf value Is Decimal, CDec(value), 1D)
                Next
            Next
            JoinCalcItems(t, docs(k), cols, k, groups, axis.Count, ids.GetRange(0, Math.Min(ids.Count, axis.Count)), passing, session, v)
            counts.Add(New Integer() {own.Count, cols.Count, own.Count, cols.Count, t.Rows.Count, rows.Count})
        Next
        ' A calculated column is also an item of v over the sums of its columns, for Cross's totals.
        For c As Integer = 0 To cols.Count - 1
            If cols(c).Calc Is Nothing Then Continue For
            Dim y As New CalcItem With {.Kind = "sql", .Column = axis.Count + c}
            y.Calc.Calc = cols(c).Calc
            For Each p As KeyValuePair(Of String, Integer) In cols(c).Params.Where(Function(q) q.Value >= 0)
                y.Calc.Params(p.Key) = y.Funcs.Count
                y.Funcs.Add("SUM")
                y.Cols.Add(axis.Count + p.Value)
            Next
            v.Items.Add(y)
        Next
        For Each g As Object() In groups.Values
            For c As Integer = 0 To cols.Count - 1
                If cols(c).Calc IsNot Nothing Then g(axis.Count + c) = Calculate(cols(c), g, axis.Count)
            Next
            v.Rows.Add(g.Concat(New Object(v.Names.Count - g.Length - 1) {}).ToArray())
        Next

        ' The columns are placed side by side (key 701 layout) or one under another.
        Dim layout1 As Boolean = docs(0).LayoutItem(701) <> "0"
        Dim seq = Function(first As Integer, count As Integer) String.Join(",", Enumerable.Range(first, count).Select(Function(i) CStr(i)).ToArray())
        Dim shown As Integer() = Enumerable.Range(0, cols.Count).Where(Function(i) cols(i).Shown).ToArray()
        Dim place = Function(side As Boolean) String.Join(",", Enumerable.Range(0, shown.Length).Select(Function(i) If(side, CStr(i), "0")).ToArray())
        Dim layout As String = "34:=" & seq(1, gIds.Count) & vbLf & "37:=" & seq(gIds.Count + 1, rIds.Count) & vbLf &
            "43:=" & String.Join(",", shown.Select(Function(i) CStr(axis.Count + 1 + i)).ToArray()) & vbLf & "46:=" & place(Not layout1) & vbLf & "47:=" & place(layout1) & vbLf &
            "701:=" & docs(0).LayoutItem(701) & vbLf & "21:=" & docs(0).LayoutItem(21) & vbLf & "22:=" & docs(0).LayoutItem(22) & TotalKeys(docs(0)) & JoinMasters(docs(0), axis)
        Return Cross(v, New Request("CLMDIJOIN", layout), session)
    End Function

    ''' <summary>
    ''' A calculated join column for one group: + - * / and parentheses over numbers and [n...]
    ''' terms (the column of parameter n; a sign or letter after n is ignored), and the functions of
    ''' CalcFunction. Nothing when a term is empty or a division is by zero.
    ''' </summary>
    Private Shared Function Calculate(ByVal c As JoinColumn, ByVal g As Object(), ByVal offset As Integer) As Object
        Dim pos As Integer = 0
        Dim v As Decimal? = CalcSum(c, g, offset, pos)
        If Peek(c.Calc, pos) <> ChrW(0) Then Throw New QueryException("C4030", "The calculation " & c.Calc & " could not be read at: " & c.Calc.Substring(pos))
        If v.HasValue Then Return v.Value
        Return Nothing
    End Function

    Private Shared Function CalcSum(ByVal c As JoinColumn, ByVal g As Object(), ByVal offset As Integer, ByRef pos As Integer) As Decimal?
        Dim v As Decimal? = CalcProduct(c, g, offset, pos)
        Do
            Dim op As Char = Peek(c.Calc, pos)
            If op <> "+"c AndAlso op <> "-"c Then Return v
            pos += 1
            Dim w As Decimal? = CalcProduct(c, g, offset, pos)
            v = If(op = "+"c, v + w, v - w)
        Loop
    End Function

    Private Shared Function CalcProduct(ByVal c As JoinColumn, ByVal g As Object(), ByVal offset As Integer, ByRef pos As Integer) As Decimal?
        Dim v As Decimal? = CalcTerm(c, g, offset, pos)
        Do
            Dim op As Char = Peek(c.Calc, pos)
            If op <> "*"c AndAlso op <> "/"c Then Return v
            pos += 1
            Dim w As Decimal? = CalcTerm(c, g, offset, pos)
            If op = "*"c Then
                v = v * w
            ElseIf w.HasValue AndAlso w.Value = 0 Then
                v = Nothing
            Else
                v = v / w
            End If
        Loop
    End Function

    Private Shared Function CalcTerm(ByVal c As JoinColumn, ByVal g As Object(), ByVal offset As Integer, ByRef pos As Integer) As Decimal?
        Dim s As String = c.Calc
        Dim ch As Char = Peek(s, pos)
        If ch = "("c Then
            pos += 1
            Dim inner As Decimal? = CalcSum(c, g, offset, pos)
            If Peek(s, pos) <> ")"c Then Throw New QueryException("C4030", "A "")"" is missing in the calculation " & s)
            pos += 1
            Return inner
        End If
        If ch = "-"c Then
            pos += 1
            Return -CalcTerm(c, g, offset, pos)
        End If
        If ch = "["c Then
            Dim close As Integer = s.IndexOf("]"c, pos)
            If close < 0 Then Throw New QueryException("C4030", "A ""]"" is missing in the calculation " & s)
            Dim n As String = New String(s.Substring(pos + 1, close - pos - 1).TakeWhile(Function(x) Char.IsDigit(x)).ToArray())
            pos = close + 1
            Dim col As Integer = -1
            If Not c.Params.TryGetValue(n, col) OrElse col < 0 OrElse g(offset + col) Is Nothing Then Return Nothing
            Return CDec(g(offset + col))
        End If
        If Char.IsLetter(ch) Then Return CalcFunction(c, g, offset, pos)
        Dim start As Integer = pos
        While pos < s.Length AndAlso (Char.IsDigit(s(pos)) OrElse s(pos) = "."c)
            pos += 1
        End While
        If pos = start Then Throw New QueryException("C4030", "The calculation " & s & " could not be read at: " & s.Substring(pos))
        Return Decimal.Parse(s.Substring(start, pos - start), Inv)
    End Function

    ''' <summary>A condition term "[item]op value" as item, operator and the rest; {term, "", ""} when it has no operator.</summary>
    Public Shared Function SplitTerm(ByVal term As String) As String()
        Dim close As Integer = term.IndexOf("]"c)
        If term.StartsWith("[") AndAlso close > 0 Then
            For Each op As String In Operators
                If String.CompareOrdinal(term, close + 1, op, 0, op.Length) = 0 Then Return New String() {term.Substring(0, close + 1), op, term.Substring(close + 1 + op.Length)}
            Next
        End If
        Return New String() {term, "", ""}
    End Function

    ' ---------------------------------------------------------------- rendered files

    ''' <summary>
    ''' A plain PDF (Courier 8 pt, A4 landscape, 50 lines a page) holding each grid under its title
    ''' as text lines, the columns padded to a common width of at most 24 characters, numbers to the
    ''' right. Characters outside printable ASCII show as "?".
    ''' </summary>
    Public Shared Function RenderPdf(ByVal titles As List(Of String), ByVal grids As List(Of List(Of String))) As Byte()
        Dim lines As New List(Of String)
        For g As Integer = 0 To grids.Count - 1
            If g > 0 Then lines.Add("")
            lines.Add(titles(g))
            lines.Add("")
            Dim rows As New List(Of List(Of String))
            Dim widths As New List(Of Integer)
            For Each line As String In grids(g)
                Dim cells As List(Of String) = SplitCells(line)
                For c As Integer = 0 To cells.Count - 1
                    cells(c) = cells(c).Replace(vbCr, " ").Replace(vbLf, " ")
                    If c >= widths.Count Then widths.Add(0)
                    widths(c) = Math.Min(24, Math.Max(widths(c), cells(c).Length))
                Next
                rows.Add(cells)
            Next
            For Each cells As List(Of String) In rows
                Dim sb As New StringBuilder()
                For c As Integer = 0 To cells.Count - 1
                    Dim text As String = If(cells(c).Length > widths(c), cells(c).Substring(0, widths(c)), cells(c))
                    Dim d As Decimal
                    sb.Append(If(Decimal.TryParse(text, NumberStyles.Float, Inv, d), text.PadLeft(widths(c)), text.PadRight(widths(c)))).Append("  ")
                Next
                lines.Add(sb.ToString().TrimEnd())
            Next
        Next
        Const perPage As Integer = 50
        Dim pages As Integer = Math.Max(1, (lines.Count + perPage - 1) \ perPage)
        Dim objects As New List(Of String)
        Dim kids As New StringBuilder()
        For p As Integer = 0 To pages - 1
            kids.Append(" ").Append(4 + 2 * p).Append(" 0 R")
        Next
        objects.Add("<< /Type /Catalog /Pages 2 0 R >>")
        objects.Add("<< /Type /Pages /Kids [" & kids.ToString().Trim() & "] /Count " & pages & " >>")
        objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>")
        For p As Integer = 0 To pages - 1
            Dim content As New StringBuilder("BT /F1 8 Tf 10 TL 30 565 Td" & vbLf)
            For i As Integer = p * perPage To Math.Min(lines.Count, (p + 1) * perPage) - 1
                content.Append("(")
                For Each ch As Char In lines(i)
                    If ch = "("c OrElse ch = ")"c OrElse ch = "\"c Then content.Append("\"c)
                    content.Append(If(ch < " "c OrElse ch > "~"c, "?"c, ch))
                Next
                content.Append(") Tj T*").Append(vbLf)
            Next
            content.Append("ET")
            objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 842 595] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + 2 * p) & " 0 R >>")
            objects.Add("<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content.ToString() & vbLf & "endstream")
        Next
        Dim pdf As New StringBuilder("%PDF-1.4" & vbLf)
        Dim offsets As New List(Of Integer)
        For i As Integer = 0 To objects.Count - 1
            offsets.Add(pdf.Length)
            pdf.Append(i + 1).Append(" 0 obj").Append(vbLf).Append(objects(i)).Append(vbLf).Append("endobj").Append(vbLf)
        Next
        Dim xref As Integer = pdf.Length
        pdf.Append("xref").Append(vbLf).Append("0 ").Append(objects.Count + 1).Append(vbLf).Append("0000000000 65535 f ").Append(vbLf)
        For Each offset As Integer In offsets
            pdf.Append(offset.ToString("D10", Inv)).Append(" 00000 n ").Append(vbLf)
        Next
        pdf.Append("trailer").Append(vbLf).Append("<< /Size ").Append(objects.Count + 1).Append(" /Root 1 0 R >>").Append(vbLf)
        pdf.Append("startxref").Append(vbLf).Append(xref).Append(vbLf).Append("%%EOF").Append(vbLf)
        Return Encoding.ASCII.GetBytes(pdf.ToString())
    End Function

    ''' <summary>
    ''' A workbook in the file format of the Excel stand-in (stubs/HostStandIns/Excel/Workbook.vb,
    ''' which opens it): one sheet per grid named after its title, numbers stored as numbers.
    ''' fileFormat is the XlFileFormat it records (51 xlsx, 56 xls).
    ''' </summary>
    Public Shared Function RenderWorkbook(ByVal titles As List(Of String), ByVal grids As List(Of List(Of String)), ByVal fileFormat As Integer) As Byte()
        Using buffer As New MemoryStream()
            Using x As Xml.XmlWriter = Xml.XmlWriter.Create(buffer, New Xml.XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
                x.WriteStartElement("workbook")
                x.WriteAttributeString("format", CStr(fileFormat))
                x.WriteAttributeString("active", "1")
                Dim used As New List(Of String)
                For g As Integer = 0 To grids.Count - 1
                    Dim name As String = titles(g)
                    For Each bad As Char In "[]:*?/\"
                        name = name.Replace(bad, "_"c)
                    Next
                    If name.Length = 0 Then name = "Sheet"
                    If name.Length > 28 Then name = name.Substring(0, 28)
                    Dim unique As String = name
                    Dim n As Integer = 1
                    While used.Contains(unique.ToUpperInvariant())
                        n += 1
                        unique = name & " (" & n & ")"
                    End While
                    used.Add(unique.ToUpperInvariant())
                    x.WriteStartElement("sheet")
                    Dim attrs() As String = {"name", unique, "visible", "-1", "width", "8.38", "selection", "1,1,1,1", "cell", "1,1", "hiddenRows", "", "hiddenCols", ""}
                    For a As Integer = 0 To attrs.Length - 1 Step 2
                        x.WriteAttributeString(attrs(a), attrs(a + 1))
                    Next
                    For r As Integer = 0 To grids(g).Count - 1
                        Dim cells As List(Of String) = SplitCells(grids(g)(r))
                        For c As Integer = 0 To cells.Count - 1
                            If cells(c).Length = 0 Then Continue For
                            Dim d As Decimal
                            Dim number As Boolean = Decimal.TryParse(cells(c), NumberStyles.Float, Inv, d)
                            x.WriteStartElement("cell")
                            x.WriteAttributeString("r", CStr(r + 1))
                            x.WriteAttributeString("c", CStr(c + 1))
                            x.WriteStartElement("v")
                            x.WriteAttributeString("t", If(number, "n", "s"))
                            x.WriteString(If(number, CDbl(d).ToString("R", Inv), cells(c)))
                            x.WriteEndElement()
                            x.WriteEndElement()
                        Next
                    Next
                    x.WriteEndElement()
                Next
                x.WriteEndElement()
            End Using
            Return buffer.ToArray()
        End Using
    End Function

End Class
