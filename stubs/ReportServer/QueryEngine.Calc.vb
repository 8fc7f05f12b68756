' Stand-in for the reporting server, written for this project: the calculated items of a layout (SQL function items, calculation-pattern items and post-calculation items), worked out by the query engine from the data.
Imports System.Linq
Imports System.Text.RegularExpressions
Imports System.Xml

Partial Public Class QueryEngine

    Private Const Aggregates As String = "\b(SUM|COUNT|AVG|MAX|MIN)\s*\(([^()]*)\)"

    ''' <summary>
    ''' An item worked out per group into column Column: an SQL function item with aggregates
    ''' (Kind "sql": term n of Calc is function Funcs(n-1) of column Cols(n-1)), a calculation-pattern
    ''' item ("ptn": the share of the total, or the running total, of column Unit down the rows or
    ''' Across the columns) or a post-calculation item ("post": term n of Calc is token Terms(n-1),
    ''' Unit the measure its first [Dn] names).
    ''' </summary>
    Private Class CalcItem
        Public Kind As String
        Public Column As Integer
        Public Calc As New JoinColumn
        Public Funcs As New List(Of String)
        Public Cols As New List(Of Integer)
        Public Terms As New List(Of String)
        Public Unit As Integer
        Public How As Integer
        Public Share As Boolean
        Public Across As Boolean
    End Class

    ''' <summary>A table with the columns of calculated items, and the items that Cross works out per group.</summary>
    Private Class CalcTable
        Inherits Table
        Public Items As New List(Of CalcItem)
    End Class

    ''' <summary>
    ''' The table with a column for each calculated item that key 34, 37 or 43 names, those keys
    ''' pointed at them: SQL function items (keys 849 and 850: the count, then "id TAB name TAB
    ''' formula TAB type" records; + - * / and parentheses over numbers and [id] items per row, or per
    ''' group when it sums them up with SUM, COUNT, AVG, MAX or MIN), calculation-pattern items (key
    ''' 848: "id TAB title TAB pattern TAB unit item TAB unit name TAB summary method"; the pattern's
    ''' row attribute in admin.xml is 0 for the share of the total, 1 for the running total, its
    ''' column attribute 0 for down the rows, 1 for across the columns) and post-calculation items
    ''' (key 550: the count, then "id TAB name TAB items TAB formula TAB calc TAB script" each; see
    ''' PostTerm).
    ''' </summary>
    Private Function WithCalcItems(ByVal t As Table, ByVal req As Request) As Table
        Dim recs As New List(Of String())
        For Each key As Integer In New Integer() {849, 850, 848}
            For Each r As String In req.LayoutItem(key).Split({Delimiter}, StringSplitOptions.None).Skip(1)
                Dim f() As String = (r & New String(ControlChars.Tab, 5)).Split(ControlChars.Tab)
                recs.Add({If(key = 848, "ptn", "sql"), f(0), f(1), f(2), f(3), f(5)})
            Next
        Next
        Dim post() As String = req.LayoutItem(550).Split(ControlChars.Tab)
        For i As Integer = 1 To post.Length - 4 Step 6
            recs.Add({"post", post(i), post(i + 1), post(i + 3)})
        Next
        Dim keys() As Integer = {34, 37, 43}
        Dim used As List(Of List(Of String)) = keys.Select(Function(k) req.LayoutItem(k).Split(","c).ToList()).ToList()
        recs = recs.Where(Function(r) used.Any(Function(l) l.Contains(r(1)))).ToList()
        If recs.Count = 0 Then Return t

        Dim columnOf As New Dictionary(Of String, Integer)
        For i As Integer = 0 To t.Names.Count - 1
            columnOf(CStr(i + 1)) = i
        Next
        For i As Integer = 0 To recs.Count - 1
            columnOf(recs(i)(1)) = t.Names.Count + i
        Next
        Dim names As New List(Of String)(recs.Select(Function(r) r(2)))
        Dim types As New List(Of String)(recs.Select(Function(r) "NUMERIC"))
        Dim values As New List(Of Func(Of Object(), Object))(recs.Select(Function(r) CType(Nothing, Func(Of Object(), Object))))
        Dim x As New CalcTable With {.Name = t.Name, .Comment = t.Comment, .TimeStamp = t.TimeStamp}
        For i As Integer = 0 To recs.Count - 1
            Dim r() As String = recs(i)
            Dim item As New CalcItem With {.Kind = r(0), .Column = t.Names.Count + i}
            If r(0) = "sql" AndAlso Not Regex.IsMatch(r(3), Aggregates, RegexOptions.IgnoreCase) Then
                Dim c As JoinColumn = RowCalc(r(3), columnOf)
                values(i) = Function(row) RowValue(c, row)
                Dim code As Integer = CInt(Val(r(4)))
                If code >= 1 AndAlso code <= 7 Then types(i) = {"", "INTEGER", "REAL", "NUMERIC", "VARCHAR", "DATE", "TIME", "TIMESTAMP"}(code)
                Continue For
            ElseIf r(0) = "sql" Then
                ' Each aggregate (or bare item, summed) becomes term n over a hidden per-row column.
                item.Calc.Calc = Regex.Replace(r(3), Aggregates & "|\[(\d+)\]", Function(m)
                                                                                      Dim inner As String = If(m.Groups(3).Success, "[" & m.Groups(3).Value & "]", m.Groups(2).Value)
                                                                                      Dim c As JoinColumn = If(inner.Trim() = "*", Nothing, RowCalc(inner, columnOf))
                                                                                      item.Funcs.Add(If(m.Groups(1).Success, m.Groups(1).Value.ToUpperInvariant(), "SUM"))
                                                                                      item.Cols.Add(t.Names.Count + names.Count)
                                                                                      names.Add(inner)
                                                                                      types.Add("NUMERIC")
                                                                                      values.Add(Function(row) If(c Is Nothing, 1D, RowValue(c, row)))
                                                                                      Return "[" & item.Funcs.Count & "]"
                                                                                  End Function, RegexOptions.IgnoreCase)
            ElseIf r(0) = "ptn" Then
                Dim ptn As XmlElement = Nothing
                Dim file As String = Path.Combine(dataDir, "admin.xml")
                If IO.File.Exists(file) Then
                    Dim doc As New XmlDocument()
                    doc.Load(file)
                    ptn = CType(doc.SelectSingleNode("/admin/eacalc/item[@id='" & r(3).Replace("'", "") & "']"), XmlElement)
                End If
                If ptn Is Nothing Then Throw New QueryException("C4031", "The calculation pattern " & r(3) & " does not exist.")
                If Not columnOf.TryGetValue(r(4), item.Unit) Then Throw New QueryException("C4020", "The calculation pattern item " & r(2) & " names item " & r(4) & ", which " & t.Name & " does not have.")
                item.How = CInt(Val(r(5)))
                item.Share = ptn.GetAttribute("row") <> "1"
                item.Across = ptn.GetAttribute("column") = "1"
            Else
                Dim first As Match = Regex.Match(r(3), "\[D(\d+)\]")
                item.Unit = If(first.Success, CInt(first.Groups(1).Value) - 1, 0)
                item.Calc.Calc = Regex.Replace(r(3), "\[([^\]]*)\]", Function(m)
                                                                          item.Terms.Add(m.Groups(1).Value)
                                                                          Return "[" & item.Terms.Count & "]"
                                                                      End Function)
            End If
            For n As Integer = 1 To Math.Max(item.Funcs.Count, item.Terms.Count)
                item.Calc.Params(CStr(n)) = n - 1
            Next
            x.Items.Add(item)
        Next

        x.Names.AddRange(t.Names)
        x.Names.AddRange(names)
        x.Types.AddRange(t.Types)
        x.Types.AddRange(types)
        For Each row As Object() In t.Rows
            Dim y() As Object = row.Concat(New Object(names.Count - 1) {}).ToArray()
            For i As Integer = 0 To names.Count - 1
                If values(i) IsNot Nothing Then y(t.Names.Count + i) = values(i)(y)
            Next
            x.Rows.Add(y)
        Next
        For Each key As Integer In keys
            req.Layout(key) = String.Join(",", req.LayoutItem(key).Split(","c).Select(Function(id) If(recs.Any(Function(r) r(1) = id), CStr(columnOf(id) + 1), id)))
        Next
        Return x
    End Function

    ''' <summary>A per-row formula whose [id] terms name the columns of the items.</summary>
    Private Shared Function RowCalc(ByVal formula As String, ByVal columnOf As Dictionary(Of String, Integer)) As JoinColumn
        Dim c As New JoinColumn With {.Calc = formula}
        For Each m As Match In Regex.Matches(formula, "\[(\d+)")
            If Not columnOf.ContainsKey(m.Groups(1).Value) Then Throw New QueryException("C4020", "The calculation " & formula & " names item " & m.Groups(1).Value & ", which the table does not have.")
            c.Params(m.Groups(1).Value) = columnOf(m.Groups(1).Value)
        Next
        Return c
    End Function

    Private Shared Function RowValue(ByVal c As JoinColumn, ByVal row As Object()) As Object
        Try
            Return Calculate(c, row, 0)
        Catch ex As InvalidCastException
            Throw New QueryException("C4030", "The calculation " & c.Calc & " uses an item that is not a number.")
        End Try
    End Function

    ''' <summary>
    ''' Works out the calculated items of a CalcTable for each group of Cross (keyed axis-1 key,
    ''' ChrW(2), axis-2 key) into its sums: SQL function items with aggregates first, then
    ''' calculation-pattern items, then post-calculation items, each in its order.
    ''' </summary>
    Private Sub CalcGroups(ByVal t As Table, ByVal req As Request, ByVal groups As Dictionary(Of String, Group), ByVal gIds As List(Of Integer), ByVal rIds As List(Of Integer))
        Dim x As CalcTable = TryCast(t, CalcTable)
        If x Is Nothing Then Return
        Dim measures As List(Of Integer) = IntList(req.LayoutItem(43))
        Dim hows As List(Of Integer) = IntList(req.LayoutItem(27))
        For Each kind As String In New String() {"sql", "ptn", "post"}
            For Each item As CalcItem In x.Items.Where(Function(i) i.Kind = kind)
                Dim results As New Dictionary(Of String, Object)
                For Each pair As KeyValuePair(Of String, Group) In groups
                    Dim g As Group = pair.Value
                    Dim keys() As String = pair.Key.Split(ChrW(2))
                    If kind = "sql" Then
                        Dim vals As New List(Of Object)
                        For n As Integer = 0 To item.Funcs.Count - 1
                            Dim col As Integer = item.Cols(n)
                            Select Case item.Funcs(n)
                                Case "COUNT" : vals.Add(CDec(g.Counts(col)))
                                Case "AVG" : vals.Add(If(g.Counts(col) = 0, Nothing, CObj(g.Sums(col) / g.Counts(col))))
                                Case "MAX" : vals.Add(If(g.Counts(col) = 0, Nothing, CObj(g.Maxs(col))))
                                Case "MIN" : vals.Add(If(g.Counts(col) = 0, Nothing, CObj(g.Mins(col))))
                                Case Else : vals.Add(g.Sums(col))
                            End Select
                        Next
                        results(pair.Key) = Calculate(item.Calc, vals.ToArray(), 0)
                    ElseIf kind = "ptn" Then
                        Dim unit As Func(Of Group, Decimal) = Function(o) Summary(o, item.Unit, item.How, IsNumeric(t.Types(item.Unit)))
                        Dim along As List(Of Group) = groups.Where(Function(o) o.Key.Split(ChrW(2))(If(item.Across, 0, 1)) = keys(If(item.Across, 0, 1))).Select(Function(o) o.Value).ToList()
                        If item.Share Then
                            Dim total As Decimal = along.Sum(unit)
                            results(pair.Key) = If(total = 0, Nothing, CObj(unit(g) / total))
                        Else
                            Dim ids As List(Of Integer) = If(item.Across, rIds, gIds)
                            Dim desc As List(Of Boolean) = If(item.Across, AxisDescending(req, 37, 64), AxisDescending(req, 34, 0))
                            results(pair.Key) = along.Where(Function(o) CompareKeys(o.Row, g.Row, ids, desc) <= 0).Sum(unit)
                        End If
                    Else
                        Dim vals As New List(Of Object)
                        For Each term As String In item.Terms
                            vals.Add(PostTerm(t, req, groups, pair.Key, term, item.Unit, measures, hows, gIds, rIds))
                        Next
                        results(pair.Key) = Calculate(item.Calc, vals.ToArray(), 0)
                    End If
                Next
                For Each pair As KeyValuePair(Of String, Object) In results
                    Dim g As Group = groups(pair.Key)
                    If pair.Value Is Nothing Then Continue For
                    g.Sums(item.Column) = CDec(pair.Value)
                    g.Maxs(item.Column) = CDec(pair.Value)
                    g.Mins(item.Column) = CDec(pair.Value)
                    g.Counts(item.Column) = 1
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' A [token] of a post-calculation formula for a group: Dn the value of measure n (key 43);
    ''' GTn / RTn the subtotal of the formula's first measure by the first n row / column items (at
    ''' most all but the last; none: the grand total) over the groups of the same column / row;
    ''' GA / RA its grand total of the rows / columns; GS+k_l / GS-k_l (RS across) its value k
    ''' groups after / before along row item l, the other items the same; GVn / RVn the value of
    ''' row / column item n when it is a number. Nothing when there is none.
    ''' </summary>
    Private Function PostTerm(ByVal t As Table, ByVal req As Request, ByVal groups As Dictionary(Of String, Group), ByVal key As String, ByVal term As String,
                              ByVal unit As Integer, ByVal measures As List(Of Integer), ByVal hows As List(Of Integer), ByVal gIds As List(Of Integer), ByVal rIds As List(Of Integer)) As Object
        Dim keys() As String = key.Split(ChrW(2))
        Dim g As Group = groups(key)
        Dim valueOf As Func(Of Group, Integer, Object) = Function(o, m)
                                                             If m < 0 OrElse m >= measures.Count OrElse measures(m) < 1 OrElse measures(m) > t.Names.Count Then Return Nothing
                                                             Return Summary(o, measures(m) - 1, At(hows, 128 + m), IsNumeric(t.Types(measures(m) - 1)))
                                                         End Function
        Dim n As Integer = CInt(Val(New String(term.SkipWhile(Function(ch) Not Char.IsDigit(ch)).TakeWhile(Function(ch) Char.IsDigit(ch)).ToArray())))
        If term.StartsWith("D") Then Return valueOf(g, n - 1)
        If term.Length < 2 Then Return Nothing
        Dim rows As Boolean = term(0) = "G"c
        Dim ids As List(Of Integer) = If(rows, gIds, rIds)
        Dim own As Integer = If(rows, 0, 1)
        Dim same As IEnumerable(Of KeyValuePair(Of String, Group)) = groups.Where(Function(o) o.Key.Split(ChrW(2))(1 - own) = keys(1 - own))
        Select Case term.Substring(1, 1)
            Case "T", "A"
                Dim level As Integer = If(term(1) = "A"c, 0, Math.Max(0, Math.Min(Math.Max(n, 1), ids.Count - 1)))
                Dim part As List(Of Integer) = ids.GetRange(0, level)
                Return same.Where(Function(o) KeyOf(t, o.Value.Row, part) = KeyOf(t, g.Row, part)).Sum(Function(o) CDec(If(valueOf(o.Value, unit), 0D)))
            Case "S"
                Dim m As Match = Regex.Match(term, "([+-])(\d+)_(\d+)")
                Dim at As Integer = If(m.Success, CInt(m.Groups(3).Value) - 1, -1)
                If at < 0 OrElse at >= ids.Count Then Return Nothing
                Dim others As List(Of Integer) = ids.Where(Function(id, i) i <> at).ToList()
                Dim desc As List(Of Boolean) = If(rows, AxisDescending(req, 34, 0), AxisDescending(req, 37, 64))
                Dim line As List(Of Group) = same.Where(Function(o) KeyOf(t, o.Value.Row, others) = KeyOf(t, g.Row, others)).Select(Function(o) o.Value).ToList()
                line.Sort(Function(a, b) CompareKeys(a.Row, b.Row, {ids(at)}.ToList(), {at < desc.Count AndAlso desc(at)}.ToList()))
                Dim target As Integer = line.IndexOf(g) + If(m.Groups(1).Value = "-", -1, 1) * CInt(m.Groups(2).Value)
                Return If(target >= 0 AndAlso target < line.Count, valueOf(line(target), unit), Nothing)
            Case "V"
                If n < 1 OrElse n > ids.Count Then Return Nothing
                Return If(TypeOf g.Row(ids(n - 1) - 1) Is Decimal, g.Row(ids(n - 1) - 1), Nothing)
        End Select
        Return Nothing
    End Function

End Class
