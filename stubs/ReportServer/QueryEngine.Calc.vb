' Stand-in for the reporting server, written for this project: the calculated items of a layout (SQL function items, calculation-pattern items and post-calculation items), worked out by the query engine from the data.
Imports System.Linq
Imports System.Text.RegularExpressions
Imports System.Xml

Partial Public Class QueryEngine

    Private Const Aggregates As String = "\b(SUM|COUNT|AVG|MAX|MIN)\s*\(((?>[^()]+|\((?<d>)|\)(?<-d>))*(?(d)(?!)))\)"

    ''' <summary>The functions a calculation may use (those the formula dialogs insert), each with its number of values.</summary>
    Private Shared ReadOnly Functions As New Dictionary(Of String, Integer) From {
        {"ROUND", 2}, {"MOD", 2}, {"IF", 3}, {"ABS", 1}, {"INT", 1}, {"SQRT", 1}, {"EXP", 1}, {"PI", 0}, {"POWER", 2}, {"LN", 1}, {"LOG", 1}, {"SIGN", 1}}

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
        Dim recs As List(Of String()) = CalcRecords(req)
        Dim keys() As Integer = {34, 37, 43}
        Dim used As List(Of List(Of String)) = keys.Select(Function(k) req.LayoutItem(k).Split(","c).ToList()).ToList()
        Dim drill As List(Of Integer) = If(CInt(Val(req.LayoutItem(714))) <> 0, IntList(req.LayoutItem(716)), New List(Of Integer))
        Dim drillIds As List(Of String) = Enumerable.Range(1, Math.Max(0, drill.Count \ 2 - 1)).Select(Function(i) CStr(drill(2 * i) * 100 + drill(2 * i + 1))).ToList()
        used.Add(drillIds)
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
        If drillIds.Count <> 0 Then req.Layout(716) = String.Join(",", drill.Take(2).Concat(drillIds.Select(Function(id) If(recs.Any(Function(r) r(1) = id), columnOf(id) + 1, CInt(id))).SelectMany(Function(n) {n \ 100, n Mod 100})))
        Return x
    End Function

    ''' <summary>The records of the calculated items of a layout (keys 849, 850, 848 and 550): kind, id, name, formula or pattern, then the pattern's unit item and summary method.</summary>
    Private Shared Function CalcRecords(ByVal req As Request) As List(Of String())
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
        Return recs
    End Function

    ''' <summary>The name of calculated item id of a layout, or Nothing when it has no such item.</summary>
    Public Shared Function CalcItemName(ByVal req As Request, ByVal id As Integer) As String
        Return CalcRecords(req).Where(Function(r) r(1) = CStr(id)).Select(Function(r) r(2)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' For a layout k of a join: the join columns of its calculated items (Field the item's id),
    ''' worked out as Cross does (per row, or per group of its axis fields keyIds, those of its
    ''' axis 1 down and the rest across) into the join's groups that pass its condition. An SQL
    ''' function item with aggregates becomes an item of the join's table v over hidden columns that
    ''' take each group's sums, counts, largest and smallest values, so Cross works its totals out.
    ''' </summary>
    Private Sub JoinCalcItems(ByVal t As Table, ByVal doc As Request, ByVal cols As List(Of JoinColumn), ByVal k As Integer, ByVal groups As Dictionary(Of String, Object()), ByVal first As Integer,
                              ByVal keyIds As List(Of Integer), ByVal passing As HashSet(Of String), ByVal session As Session, ByVal v As CalcTable)
        Dim own As List(Of Integer) = Enumerable.Range(0, cols.Count).Where(Function(c) cols(c).Doc = k AndAlso CalcItemName(doc, cols(c).Field) IsNot Nothing).ToList()
        If own.Count = 0 Then Return
        Dim copy As New Request(doc.Command, "")
        copy.Keys = New Dictionary(Of String, String)(doc.Keys)
        copy.Layout = New Dictionary(Of Integer, String)(doc.Layout)
        copy.Layout(43) = String.Join(",", IntList(doc.LayoutItem(43)).Concat(own.Select(Function(c) cols(c).Field)))
        Dim x As Table = WithCalcItems(t, copy)
        Dim columnOf As Dictionary(Of Integer, Integer) = IntList(doc.LayoutItem(43)).Concat(own.Select(Function(c) cols(c).Field)).Zip(IntList(copy.LayoutItem(43)), Function(a, b) New KeyValuePair(Of Integer, Integer)(a, b - 1)).GroupBy(Function(p) p.Key).ToDictionary(Function(p) p.Key, Function(p) p.First().Value)
        Dim gFieldCount As Integer = AxisIds(t, doc, 34, 0).Count
        Dim gIds As List(Of Integer) = keyIds.Take(gFieldCount).ToList()
        Dim rIds As List(Of Integer) = keyIds.Skip(gFieldCount).ToList()
        Dim calc As New Dictionary(Of String, Group)
        For Each row As Object() In Filter(x, doc.Item("RS_WHERE"), doc.Item("RS_LINK"), session)
            Dim key As String = KeyOf(x, row, gIds) & ChrW(2) & KeyOf(x, row, rIds)
            Dim g As Group = Nothing
            If Not calc.TryGetValue(key, g) Then
                g = Group.Empty(row, x.Names.Count)
                calc(key) = g
            End If
            AddRow(g, row)
        Next
        CalcGroups(x, copy, calc, gIds, rIds)
        Dim hidden As New List(Of Integer())
        For Each c As Integer In own
            Dim it As CalcItem = CType(x, CalcTable).Items.FirstOrDefault(Function(i) i.Column = columnOf(cols(c).Field) AndAlso i.Funcs.Count <> 0)
            If it Is Nothing Then Continue For
            Dim y As New CalcItem With {.Kind = "sql", .Column = first + c}
            Dim term = Function(n As Integer, part As Integer, func As String)
                           y.Funcs.Add(func)
                           y.Cols.Add(v.Names.Count)
                           y.Calc.Params(CStr(y.Funcs.Count)) = y.Funcs.Count - 1
                           hidden.Add({it.Cols(n), part})
                           v.Names.Add(it.Funcs(n))
                           v.Types.Add("NUMERIC")
                           Return "[" & y.Funcs.Count & "]"
                       End Function
            y.Calc.Calc = Regex.Replace(it.Calc.Calc, "\[(\d+)\]", Function(m)
                                                                      Dim n As Integer = CInt(m.Groups(1).Value) - 1
                                                                      Select Case it.Funcs(n)
                                                                          Case "AVG" : Return "(" & term(n, 0, "SUM") & "/" & term(n, 1, "SUM") & ")"
                                                                          Case "COUNT" : Return term(n, 1, "SUM")
                                                                          Case "MAX" : Return term(n, 2, "MAX")
                                                                          Case "MIN" : Return term(n, 3, "MIN")
                                                                      End Select
                                                                      Return term(n, 0, "SUM")
                                                                  End Function)
            v.Items.Add(y)
        Next
        For Each pair As KeyValuePair(Of String, Group) In calc
            Dim values As Object() = Nothing
            Dim key As String = pair.Key.Replace(ChrW(2), "")
            If (passing IsNot Nothing AndAlso Not passing.Contains(key)) OrElse Not groups.TryGetValue(key, values) Then Continue For
            For Each c As Integer In own
                If pair.Value.Counts(columnOf(cols(c).Field)) <> 0 Then values(first + c) = pair.Value.Sums(columnOf(cols(c).Field))
            Next
            ReDim Preserve values(v.Names.Count - 1)
            groups(key) = values
            Dim g As Group = pair.Value
            For h As Integer = 0 To hidden.Count - 1
                Dim col As Integer = hidden(h)(0)
                Dim parts() As Decimal = {g.Sums(col), g.Counts(col), g.Maxs(col), g.Mins(col)}
                If g.Counts(col) <> 0 OrElse hidden(h)(1) = 1 Then values(v.Names.Count - hidden.Count + h) = parts(hidden(h)(1))
            Next
        Next
    End Sub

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
    ''' A function term of a calculation: ROUND(value, digits), MOD(value, divisor), IF(condition,
    ''' then, else; the condition true when not 0, or two values compared by =, &lt;&gt;, !=, &lt;, &gt;, &lt;=, &gt;=),
    ''' ABS, INT (down to a whole number), SQRT, EXP, PI(), POWER(value, exponent), LN, LOG (base 10)
    ''' and SIGN. Nothing when a value it needs is empty or it has no result.
    ''' </summary>
    Private Shared Function CalcFunction(ByVal c As JoinColumn, ByVal g As Object(), ByVal offset As Integer, ByRef pos As Integer) As Decimal?
        Dim s As String = c.Calc
        Dim start As Integer = pos
        While pos < s.Length AndAlso Char.IsLetter(s(pos))
            pos += 1
        End While
        Dim name As String = s.Substring(start, pos - start).ToUpperInvariant()
        Dim args As New List(Of Decimal?)
        If Peek(s, pos) <> "("c Then Throw New QueryException("C4030", "The calculation " & s & " could not be read at: " & s.Substring(start))
        pos += 1
        Do While Peek(s, pos) <> ")"c OrElse args.Count > 0
            args.Add(CalcCompare(c, g, offset, pos))
            If Peek(s, pos) <> ","c Then Exit Do
            pos += 1
        Loop
        If Peek(s, pos) <> ")"c Then Throw New QueryException("C4030", "A "")"" is missing in the calculation " & s)
        pos += 1
        If Not Functions.ContainsKey(name) OrElse Functions(name) <> args.Count Then Throw New QueryException("C4030", "The calculation " & s & " uses " & name & " with " & args.Count & " values, which this server does not work out.")
        If name = "IF" Then Return If(args(0).GetValueOrDefault() <> 0, args(1), args(2))
        If name = "PI" Then Return CDec(Math.PI)
        If args.Any(Function(a) Not a.HasValue) Then Return Nothing
        Dim v As Decimal = args(0).Value
        Dim r As Double
        Select Case name
            Case "ROUND"
                Dim digits As Integer = CInt(Math.Max(-28D, Math.Min(28D, Math.Truncate(args(1).Value))))
                If digits >= 0 Then Return Math.Round(v, digits, MidpointRounding.AwayFromZero)
                Dim p As Decimal = CDec(10 ^ -digits)
                Return Math.Round(v / p, MidpointRounding.AwayFromZero) * p
            Case "MOD" : Return If(args(1).Value = 0, Nothing, CType(v Mod args(1).Value, Decimal?))
            Case "ABS" : Return Math.Abs(v)
            Case "INT" : Return Math.Floor(v)
            Case "SIGN" : Return Math.Sign(v)
            Case "SQRT" : r = Math.Sqrt(v)
            Case "EXP" : r = Math.Exp(v)
            Case "POWER" : r = Math.Pow(v, args(1).Value)
            Case "LN" : r = Math.Log(v)
            Case "LOG" : r = Math.Log10(v)
        End Select
        If Double.IsNaN(r) OrElse Math.Abs(r) > 7.9E+28 Then Return Nothing
        Return CDec(r)
    End Function

    ''' <summary>A value of a function, or two values compared: 1 when the comparison holds, else 0.</summary>
    Private Shared Function CalcCompare(ByVal c As JoinColumn, ByVal g As Object(), ByVal offset As Integer, ByRef pos As Integer) As Decimal?
        Dim v As Decimal? = CalcSum(c, g, offset, pos)
        Peek(c.Calc, pos)
        Dim at As Integer = pos
        Dim op As String = {"<>", "!=", "<=", ">=", "=", "<", ">"}.FirstOrDefault(Function(o) String.CompareOrdinal(c.Calc, at, o, 0, o.Length) = 0)
        If op Is Nothing Then Return v
        pos += op.Length
        Dim w As Decimal? = CalcSum(c, g, offset, pos)
        If Not v.HasValue OrElse Not w.HasValue Then Return Nothing
        Dim order As Integer = v.Value.CompareTo(w.Value)
        Return If(If(op = "!=", order <> 0, (op.Contains("<") AndAlso order < 0) OrElse (op.Contains(">") AndAlso order > 0) OrElse (op.Contains("=") AndAlso order = 0)), 1D, 0D)
    End Function

    ''' <summary>
    ''' Works out the calculated items of a CalcTable for each group of Cross (keyed axis-1 key,
    ''' ChrW(2), axis-2 key) into its sums: SQL function items with aggregates first, then
    ''' calculation-pattern items, then post-calculation items, each in its order. With only set,
    ''' just those groups (totals among groups) are worked out: a share over the values along its
    ''' line as their cells are, a running total of a total its own sum.
    ''' </summary>
    Private Sub CalcGroups(ByVal t As Table, ByVal req As Request, ByVal groups As Dictionary(Of String, Group), ByVal gIds As List(Of Integer), ByVal rIds As List(Of Integer), Optional ByVal only As Dictionary(Of String, Group) = Nothing)
        Dim x As CalcTable = TryCast(t, CalcTable)
        If x Is Nothing Then Return
        Dim measures As List(Of Integer) = IntList(req.LayoutItem(43))
        Dim hows As List(Of Integer) = IntList(req.LayoutItem(27))
        For Each kind As String In New String() {"sql", "ptn", "post"}
            For Each item As CalcItem In x.Items.Where(Function(i) i.Kind = kind)
                Dim results As New Dictionary(Of String, Object)
                For Each pair As KeyValuePair(Of String, Group) In If(only, groups)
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
                                Case Else : vals.Add(If(g.Counts(col) = 0, Nothing, CObj(g.Sums(col))))
                            End Select
                        Next
                        results(pair.Key) = Calculate(item.Calc, vals.ToArray(), 0)
                    ElseIf kind = "ptn" Then
                        Dim unit As Func(Of Group, Decimal) = Function(o) Summary(o, item.Unit, item.How, IsNumeric(t.Types(item.Unit)))
                        Dim along As List(Of Group) = groups.Where(Function(o) o.Key.Split(ChrW(2))(If(item.Across, 0, 1)) = keys(If(item.Across, 0, 1)) AndAlso Not o.Key.Split(ChrW(2))(If(item.Across, 1, 0)).Contains(TotalMark)).Select(Function(o) o.Value).ToList()
                        If item.Share Then
                            Dim total As Decimal = along.Sum(unit)
                            results(pair.Key) = If(total = 0, Nothing, CObj(unit(g) / total))
                        ElseIf keys(If(item.Across, 1, 0)).Contains(TotalMark) Then
                            results(pair.Key) = unit(g)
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
        Dim same As IEnumerable(Of KeyValuePair(Of String, Group)) = groups.Where(Function(o) o.Key.Split(ChrW(2))(1 - own) = keys(1 - own) AndAlso Not o.Key.Split(ChrW(2))(own).Contains(TotalMark))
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
                Dim target As Integer = If(line.Contains(g), line.IndexOf(g) + If(m.Groups(1).Value = "-", -1, 1) * CInt(m.Groups(2).Value), -1)
                Return If(target >= 0 AndAlso target < line.Count, valueOf(line(target), unit), Nothing)
            Case "V"
                If n < 1 OrElse n > ids.Count Then Return Nothing
                Return If(TypeOf g.Row(ids(n - 1) - 1) Is Decimal, g.Row(ids(n - 1) - 1), Nothing)
        End Select
        Return Nothing
    End Function

End Class
