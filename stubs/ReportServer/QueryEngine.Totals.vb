' Stand-in for the reporting server, written for this project: the totals and subtotals of the cross-tab's axes, and the measures shown as ratio, running total or rank.
Imports System.Globalization
Imports System.Linq

Partial Public Class QueryEngine

    ''' <summary>Starts the axis cells of a total: its label, or nothing after the mark on the levels below it.</summary>
    Private Const TotalMark As Char = ChrW(3)

    ''' <summary>
    ''' Puts the totals of an axis (key 34 with keys 27/28 from 0, or key 37 from 64) among its
    ''' values and returns the level of each entry (-1 for a value). A shown field whose SortId2
    ''' (key 28) is 0 or 2 gets a total for each run of values that share the fields before it: the
    ''' first field's is the grand total (label key 856), the others' are subtotals (label key 855,
    ''' after the value of the field above it when key 707 is True); a 2 also leaves the values out.
    ''' Key 58 (axis 1) or 59 (axis 2) = 1 puts the totals before their run, else after it. A total
    ''' is a copy of a row of its run with the cells from its level on marked.
    ''' </summary>
    Private Shared Function AddTotals(ByVal t As Table, ByVal req As Request, ByVal keys As List(Of Object()), ByVal ids As List(Of Integer), ByVal key As Integer, ByVal offset As Integer) As List(Of Integer)
        Dim hide As List(Of Integer) = IntList(req.LayoutItem(27))
        Dim kind As List(Of Integer) = IntList(req.LayoutItem(28))
        Dim wanted As New List(Of Integer)
        For i As Integer = 0 To IntList(req.LayoutItem(key)).Count - 1
            If At(hide, offset + i) <> 1 Then wanted.Add(At(kind, offset + i))
        Next
        Dim levels As New List(Of Integer)
        Dim isTotal As Func(Of Integer, Boolean) = Function(level) level < wanted.Count AndAlso (wanted(level) = 0 OrElse wanted(level) = 2)
        If Not Enumerable.Range(0, ids.Count).Any(isTotal) Then
            levels.AddRange(keys.Select(Function(k) -1))
            Return levels
        End If
        Dim before As Boolean = req.LayoutItem(If(offset = 0, 58, 59)) = "1"
        Dim valuesShown As Boolean = Not wanted.Take(ids.Count).Contains(2)
        Dim prefix As Func(Of Object(), Integer, String) = Function(k, n) KeyOf(t, k, ids.GetRange(0, n))
        Dim entries As New List(Of Object())
        Dim add = Sub(k As Object(), level As Integer)
                      If level >= 0 Then
                          k = CType(k.Clone(), Object())
                          Dim title As String = req.LayoutItem(If(level = 0, 856, 855))
                          If title.Length = 0 Then title = If(level = 0, "Grand total", "Subtotal")
                          If level > 0 AndAlso req.LayoutItem(707) = "True" Then title = Format(k(ids(level - 1) - 1), t.Types(ids(level - 1) - 1)) & " " & title
                          For j As Integer = level To ids.Count - 1
                              k(ids(j) - 1) = TotalMark & If(j = level, title, "")
                          Next
                      End If
                      entries.Add(k)
                      levels.Add(level)
                  End Sub
        For i As Integer = 0 To keys.Count - 1
            Dim k As Object() = keys(i)
            For level As Integer = 0 To ids.Count - 1
                If before AndAlso isTotal(level) AndAlso (i = 0 OrElse prefix(keys(i - 1), level) <> prefix(k, level)) Then add(k, level)
            Next
            If valuesShown Then add(k, -1)
            For level As Integer = ids.Count - 1 To 0 Step -1
                If Not before AndAlso isTotal(level) AndAlso (i = keys.Count - 1 OrElse prefix(keys(i + 1), level) <> prefix(k, level)) Then add(k, level)
            Next
        Next
        keys.Clear()
        keys.AddRange(entries)
        Return levels
    End Function

    ''' <summary>
    ''' Adds to kept the groups of the totals that AddTotals put on the axes: for each total of
    ''' either axis, the groups of its run (crossed with a value or total of the other axis) merged,
    ''' its calculated items worked out over them.
    ''' </summary>
    Private Sub TotalGroups(ByVal t As Table, ByVal req As Request, ByVal kept As Dictionary(Of String, Group), ByVal gKeys As List(Of Object()), ByVal gLevels As List(Of Integer), ByVal gIds As List(Of Integer), ByVal rKeys As List(Of Object()), ByVal rLevels As List(Of Integer), ByVal rIds As List(Of Integer))
        If Not gLevels.Concat(rLevels).Any(Function(l) l >= 0) Then Return
        ' For each axis: by level, the key of the total that a prefix of that many fields belongs to.
        Dim forms = Function(keys As List(Of Object()), levels As List(Of Integer), ids As List(Of Integer))
                        Dim d As New Dictionary(Of Integer, Dictionary(Of String, String))
                        For e As Integer = 0 To keys.Count - 1
                            If levels(e) < 0 Then Continue For
                            If Not d.ContainsKey(levels(e)) Then d(levels(e)) = New Dictionary(Of String, String)
                            d(levels(e))(KeyOf(t, keys(e), ids.GetRange(0, levels(e)))) = KeyOf(t, keys(e), ids)
                        Next
                        Return d
                    End Function
        Dim gForms As Dictionary(Of Integer, Dictionary(Of String, String)) = forms(gKeys, gLevels, gIds)
        Dim rForms As Dictionary(Of Integer, Dictionary(Of String, String)) = forms(rKeys, rLevels, rIds)
        Dim keysOf = Function(row As Object(), own As String, f As Dictionary(Of Integer, Dictionary(Of String, String)), ids As List(Of Integer))
                         Dim list As New List(Of String) From {own}
                         For Each level As KeyValuePair(Of Integer, Dictionary(Of String, String)) In f
                             Dim k As String = Nothing
                             If level.Value.TryGetValue(KeyOf(t, row, ids.GetRange(0, level.Key)), k) Then list.Add(k)
                         Next
                         Return list
                     End Function
        Dim merged As New Dictionary(Of String, Group)
        For Each pair As KeyValuePair(Of String, Group) In kept
            Dim parts() As String = pair.Key.Split(ChrW(2))
            Dim gList As List(Of String) = keysOf(pair.Value.Row, parts(0), gForms, gIds)
            Dim rList As List(Of String) = keysOf(pair.Value.Row, parts(1), rForms, rIds)
            For a As Integer = 0 To gList.Count - 1
                For b As Integer = 0 To rList.Count - 1
                    If a = 0 AndAlso b = 0 Then Continue For
                    Dim k As String = gList(a) & ChrW(2) & rList(b)
                    Dim m As Group = Nothing
                    If Not merged.TryGetValue(k, m) Then
                        m = Group.Empty(pair.Value.Row, t.Names.Count)
                        merged(k) = m
                    End If
                    Dim g As Group = pair.Value
                    For c As Integer = 0 To t.Names.Count - 1
                        If g.Counts(c) = 0 Then Continue For
                        Merge(m, g, c)
                        If m.Counts(c) = 0 OrElse g.Maxs(c) > m.Maxs(c) Then m.Maxs(c) = g.Maxs(c)
                        If m.Counts(c) = 0 OrElse g.Mins(c) < m.Mins(c) Then m.Mins(c) = g.Mins(c)
                        m.Sums(c) += g.Sums(c)
                        m.Counts(c) += g.Counts(c)
                    Next
                Next
            Next
        Next
        For Each pair As KeyValuePair(Of String, Group) In merged
            kept(pair.Key) = pair.Value
        Next
        CalcGroups(t, req, kept, gIds, rIds, merged)
    End Sub

    ''' <summary>
    ''' Finishes a cross-tab laid out with totals: the total marks leave the labels, rowIndex and
    ''' colIndex get -99 for a grand total, -(level+1) for a subtotal and the value's number (from 1)
    ''' otherwise; and each measure whose SortId2 (key 28 from 128) is 2, 3 or 4 is shown as ratio
    ''' (percent of the sum of the values), running total or rank (1 the largest) of the values down
    ''' axis 1, or across axis 2 when axis 1 has no field. Totals keep their value for a running
    ''' total, get their share for a ratio and no rank.
    ''' </summary>
    Private Shared Sub FinishTotals(ByVal x As CrossResult, ByVal req As Request, ByVal gLevels As List(Of Integer), ByVal rLevels As List(Of Integer), ByVal mX As List(Of Integer), ByVal mY As List(Of Integer), ByVal gFieldCount As Integer, ByVal headRows As Integer, ByVal lead As Integer, ByVal perRow As Integer, ByVal perCol As Integer)
        Dim code = Function(levels As List(Of Integer), e As Integer, old As String)
                       If e >= levels.Count Then Return old
                       If levels(e) = 0 Then Return "-99"
                       If levels(e) > 0 Then Return CStr(-(levels(e) + 1))
                       Return CStr(levels.Take(e + 1).Count(Function(l) l < 0))
                   End Function
        For i As Integer = headRows To x.RowIndex.Count - 1
            x.RowIndex(i) = code(gLevels, (i - headRows) \ perRow, x.RowIndex(i))
        Next
        For j As Integer = lead To x.ColIndex.Count - 1
            x.ColIndex(j) = code(rLevels, (j - lead) \ perCol, x.ColIndex(j))
        Next
        Dim grid As List(Of List(Of String)) = x.Rows.Select(Function(r) SplitCells(r.Replace(TotalMark, ""))).ToList()
        Dim kind As List(Of Integer) = IntList(req.LayoutItem(28))
        Dim all As List(Of Integer) = IntList(req.LayoutItem(43))
        Dim m As Integer = -1
        For i As Integer = 0 To all.Count - 1
            Dim how As Integer = At(kind, 128 + i)
            If how = 1 Then Continue For
            m += 1
            If how < 2 OrElse how > 4 OrElse m >= mX.Count Then Continue For
            Dim down As Boolean = gFieldCount > 0
            Dim lines As Integer = If(down, (x.ColIndex.Count - lead) \ perCol, (x.RowIndex.Count - headRows) \ perRow)
            Dim steps As Integer = If(down, (x.RowIndex.Count - headRows) \ perRow, (x.ColIndex.Count - lead) \ perCol)
            Dim levels As List(Of Integer) = If(down, gLevels, rLevels)
            For line As Integer = 0 To lines - 1
                Dim cells As New List(Of Integer())
                Dim values As New List(Of Decimal?)
                For s As Integer = 0 To steps - 1
                    Dim r As Integer = headRows + If(down, s, line) * perRow + mX(m)
                    Dim c As Integer = lead + If(down, line, s) * perCol + mY(m)
                    Dim d As Decimal
                    cells.Add({r, c})
                    values.Add(If(Decimal.TryParse(grid(r)(c), NumberStyles.Float, Inv, d), d, CType(Nothing, Decimal?)))
                Next
                Dim isValue As Func(Of Integer, Boolean) = Function(s) s >= levels.Count OrElse levels(s) < 0
                Dim own As List(Of Decimal) = Enumerable.Range(0, steps).Where(Function(s) isValue(s) AndAlso values(s).HasValue).Select(Function(s) values(s).Value).ToList()
                Dim run As Decimal = 0D
                For s As Integer = 0 To steps - 1
                    If Not values(s).HasValue Then Continue For
                    Dim v As Decimal = values(s).Value
                    Dim text As String = grid(cells(s)(0))(cells(s)(1))
                    Select Case how
                        Case 2 : text = If(own.Sum() = 0, "", Math.Round(v * 100D / own.Sum(), 2).ToString(Inv))
                        Case 3 : If isValue(s) Then run += v : text = run.ToString(Inv)
                        Case 4 : text = If(isValue(s), CStr(own.Where(Function(o) o > v).Count() + 1), "")
                    End Select
                    grid(cells(s)(0))(cells(s)(1)) = text
                Next
            Next
        Next
        For i As Integer = 0 To grid.Count - 1
            x.Rows(i) = String.Join(vbTab, grid(i).Select(Function(s) Cell(s)).ToArray())
        Next
    End Sub

    ''' <summary>The total settings of a join's first layout, as layout lines for the joined table (key 28 for its shown axis fields only).</summary>
    Private Shared Function TotalKeys(ByVal doc As Request) As String
        Dim hide As List(Of Integer) = IntList(doc.LayoutItem(27))
        Dim kind As List(Of Integer) = IntList(doc.LayoutItem(28))
        Dim shown As New List(Of Integer)
        For Each axis As Integer() In {New Integer() {34, 0}, New Integer() {37, 64}}
            Dim own As New List(Of Integer)
            For i As Integer = 0 To IntList(doc.LayoutItem(axis(0))).Count - 1
                If At(hide, axis(1) + i) <> 1 Then own.Add(At(kind, axis(1) + i))
            Next
            shown.AddRange(own.Concat(Enumerable.Repeat(0, 64 - own.Count)))
        Next
        Return vbLf & "28:=" & String.Join(",", shown) & String.Concat({58, 59, 707, 855, 856}.Select(Function(k) vbLf & k & ":=" & doc.LayoutItem(k)))
    End Function

    ''' <summary>
    ''' For a layout of a join: the keys (its rows' values of ids) of its groups that pass its
    ''' RS_HAVING / RS_HLINK, each group seen as Cross sees it (the axis values and, for every
    ''' numeric field, the sum); Nothing when it has no such condition.
    ''' </summary>
    Private Function HavingKeys(ByVal t As Table, ByVal doc As Request, ByVal rows As List(Of Object()), ByVal ids As List(Of Integer)) As HashSet(Of String)
        Dim having As Cond = ParseCondition(doc.Item("RS_HAVING"), doc.Item("RS_HLINK"))
        If having Is Nothing Then Return Nothing
        Dim views As New Dictionary(Of String, Object())
        For Each row As Object() In rows
            Dim key As String = KeyOf(t, row, ids)
            Dim view As Object() = Nothing
            If Not views.TryGetValue(key, view) Then
                view = New Object(t.Names.Count - 1) {}
                For c As Integer = 0 To t.Names.Count - 1
                    view(c) = If(ids.Contains(c + 1), row(c), If(IsNumeric(t.Types(c)), CObj(0D), Nothing))
                Next
                views(key) = view
            End If
            For c As Integer = 0 To t.Names.Count - 1
                If Not ids.Contains(c + 1) AndAlso TypeOf row(c) Is Decimal AndAlso TypeOf view(c) Is Decimal Then view(c) = CDec(view(c)) + CDec(row(c))
            Next
        Next
        Return New HashSet(Of String)(views.Where(Function(p) Evaluate(having, t, p.Value)).Select(Function(p) p.Key))
    End Function

End Class
