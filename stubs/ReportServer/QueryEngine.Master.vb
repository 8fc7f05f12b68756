' Stand-in for the reporting server, written for this project: the outside masters (layout key 825), the display ranking of the item list (key 767) and the ranking action of the query engine.
Imports System.Linq

Partial Public Class QueryEngine

    ''' <summary>
    ''' The outside master records of key 825 by field id: the count, then records "id,name,type,rel
    ''' TAB 0 TAB server TAB database TAB table TAB columns (comma list) TAB titles (joined by
    ''' *-/@*) TAB SQL TAB narrowing field TAB limit TAB flags TAB flags TAB output (1 new columns,
    ''' 0 the item replaced)", joined by *@/-*.
    ''' </summary>
    Private Shared Function Masters(ByVal req As Request) As Dictionary(Of Integer, String())
        Dim links As New Dictionary(Of Integer, String())
        For Each rec As String In req.LayoutItem(825).Split({Delimiter}, StringSplitOptions.None).Skip(1)
            Dim f() As String = rec.Split(ControlChars.Tab)
            If f.Length > 12 AndAlso f(5).Length <> 0 Then links(CInt(Val(f(0).Split(","c)(0)))) = f
        Next
        Return links
    End Function

    ''' <summary>
    ''' The table with the columns of the outside masters linked to the shown fields of axis 1 (key
    ''' 34), axis 2 (key 37) and a list's columns (key 716), and req a copy whose keys name them:
    ''' each chosen master column (titled as the dialog shows it) after its field for output 1, or
    ''' one column of them joined, titled as the field, in its place for output 0. A master row
    ''' belongs to a value when its narrowing field (or else the column named as the field, or
    ''' else its first column) holds it.
    ''' </summary>
    Private Function WithMasters(ByVal t As Table, ByRef req As Request) As Table
        Dim links As Dictionary(Of Integer, String()) = Masters(req)
        If links.Count = 0 Then Return t
        Dim copy As New Request(req.Command, "")
        For Each p As KeyValuePair(Of String, String) In req.Keys
            copy.Keys(p.Key) = p.Value
        Next
        For Each p As KeyValuePair(Of Integer, String) In req.Layout
            copy.Layout(p.Key) = p.Value
        Next
        req = copy
        Dim x As Table = If(TypeOf t Is CalcTable, New CalcTable With {.Items = DirectCast(t, CalcTable).Items}, New Table)
        x.Name = t.Name : x.Comment = t.Comment : x.TimeStamp = t.TimeStamp
        x.Names.AddRange(t.Names)
        x.Types.AddRange(t.Types)
        x.Rows.AddRange(t.Rows)
        ' Per axis position: hidden (key 27), total (key 28, 1 = none for a master column) and order (key 29).
        Dim flags As New Dictionary(Of Integer, List(Of Integer))
        For Each k As Integer In {27, 28, 29}
            flags(k) = IntList(req.LayoutItem(k))
            While flags(k).Count < 192 : flags(k).Add(0) : End While
        Next
        For Each axis As Integer() In {New Integer() {34, 0}, New Integer() {37, 64}, New Integer() {716, -1}}
            Dim ids As List(Of Integer) = LayoutIds(req, axis(0))
            If ids Is Nothing Then Continue For
            For i As Integer = ids.Count - 1 To 0 Step -1
                If axis(1) >= 0 AndAlso flags(27)(axis(1) + i) = 1 OrElse Not links.ContainsKey(ids(i)) Then Continue For
                CheckField(t, ids(i))
                Dim r() As String = links(ids(i))
                Dim m As Table = Load(r(3), r(4))
                Dim own As Integer = ids(i) - 1
                Dim key As Integer = m.Names.IndexOf(If(r(8).Length <> 0, r(8), t.Names(own)))
                Dim found As New Dictionary(Of String, Object())
                For Each mr As Object() In m.Rows
                    Dim k As String = Format(mr(Math.Max(key, 0)), m.Types(Math.Max(key, 0)))
                    If Not found.ContainsKey(k) Then found(k) = mr
                Next
                Dim cols() As String = r(5).Split(","c)
                Dim titles() As String = r(6).Split({Mask}, StringSplitOptions.None)
                Dim at() As Integer = cols.Select(Function(c) m.Names.IndexOf(c)).ToArray()
                If at.Contains(-1) Then Throw New QueryException("C4020", "The master table " & r(4) & " has no column " & cols(Array.IndexOf(at, -1)) & ".")
                Dim added As New List(Of Integer)
                For c As Integer = 0 To If(r(12) = "1", cols.Length - 1, 0)
                    x.Names.Add(If(r(12) <> "1", t.Names(own), If(c < titles.Length AndAlso titles(c).Length <> 0, titles(c), cols(c))))
                    x.Types.Add(If(r(12) = "1", m.Types(at(c)), "VARCHAR"))
                    added.Add(x.Names.Count)
                Next
                For n As Integer = 0 To x.Rows.Count - 1
                    Dim row() As Object = x.Rows(n)
                    Dim mr() As Object = Nothing
                    If row(own) IsNot Nothing Then found.TryGetValue(Format(row(own), t.Types(own)), mr)
                    Dim values As Object() = If(mr Is Nothing, New Object(at.Length - 1) {}, at.Select(Function(c) mr(c)).ToArray())
                    ReDim Preserve row(x.Names.Count - 1)
                    x.Rows(n) = row
                    If r(12) = "1" Then
                        Array.Copy(values, 0, row, added(0) - 1, values.Length)
                    ElseIf mr IsNot Nothing Then
                        row(added(0) - 1) = String.Join(" ", values.Select(Function(v, c) Format(v, m.Types(at(c)))).Where(Function(v) v.Length <> 0))
                    End If
                Next
                If r(12) <> "1" Then
                    ids(i) = added(0)
                    Continue For
                End If
                ids.InsertRange(i + 1, added)
                If axis(1) < 0 Then Continue For
                For Each k As Integer In {27, 28, 29}
                    flags(k).InsertRange(axis(1) + i + 1, added.Select(Function(a) If(k = 28, 1, 0)))
                    flags(k).RemoveRange(axis(1) + 64, added.Count)
                Next
            Next
            If axis(1) < 0 Then ids.Insert(0, ids.Count)
            req.Layout(axis(0)) = String.Join(",", ids.Select(Function(id) If(axis(1) < 0, id \ 100 & "," & id Mod 100, CStr(id))))
        Next
        For Each k As Integer In {27, 28, 29}
            req.Layout(k) = String.Join(",", flags(k))
        Next
        Return x
    End Function

    ''' <summary>
    ''' Key 825 of a join's table (QueryEngine.Join), as a layout line: the first layout's master records
    ''' of the fields on its axes (axis, its shown axis fields in column order), each renumbered to its column.
    ''' </summary>
    Private Shared Function JoinMasters(ByVal doc As Request, ByVal axis As List(Of Integer)) As String
        Dim recs As New List(Of String)
        For Each rec As String In doc.LayoutItem(825).Split({Delimiter}, StringSplitOptions.None).Skip(1)
            Dim f() As String = rec.Split(ControlChars.Tab)
            Dim parts() As String = f(0).Split(","c)
            Dim at As Integer = axis.IndexOf(CInt(Val(parts(0))))
            If at < 0 Then Continue For
            parts(0) = CStr(at + 1)
            f(0) = String.Join(",", parts)
            recs.Add(String.Join(ControlChars.Tab, f))
        Next
        Return vbLf & "825:=" & recs.Count & String.Concat(recs.Select(Function(r) Delimiter & r))
    End Function

    ''' <summary>
    ''' The field ids of key 34 or 37; for key 716 the columns of a list that List takes from it
    ''' (pairs id\100,id mod 100 after the count, when key 714 is set), else Nothing.
    ''' </summary>
    Private Shared Function LayoutIds(ByVal req As Request, ByVal key As Integer) As List(Of Integer)
        Dim list As List(Of Integer) = IntList(req.LayoutItem(key))
        If key <> 716 Then Return list
        If CInt(Val(req.LayoutItem(714))) = 0 OrElse list.Count < 4 Then Return Nothing
        Return Enumerable.Range(1, list.Count \ 2 - 1).Select(Function(i) list(2 * i) * 100 + list(2 * i + 1)).ToList()
    End Function

    ''' <summary>
    ''' rowAttr (key 34, hidden fields too), colAttr (key 37) or a list's colAttr (key 716, or the
    ''' shown fields of key 34 when it has none): 1 for each field, 0 for each master column shown
    ''' after it; "" when no master adds one.
    ''' </summary>
    Public Shared Function MasterAttr(ByVal req As Request, ByVal key As Integer, ByVal offset As Integer, ByVal hidden As Boolean) As String
        Dim links As Dictionary(Of Integer, String()) = Masters(req)
        Dim cols As List(Of Integer) = LayoutIds(req, key)
        Dim ids As List(Of Integer) = If(cols, LayoutIds(req, 34))
        Dim hide As List(Of Integer) = IntList(req.LayoutItem(27))
        Dim list As New List(Of String)
        For i As Integer = 0 To ids.Count - 1
            Dim shown As Boolean = key = 716 AndAlso cols IsNot Nothing OrElse At(hide, offset + i) <> 1
            If shown OrElse hidden Then list.Add("1")
            If shown AndAlso links.ContainsKey(ids(i)) AndAlso links(ids(i))(12) = "1" Then list.AddRange(links(ids(i))(5).Split(","c).Select(Function(c) "0"))
        Next
        Return If(list.Contains("0"), String.Join(",", list), "")
    End Function

    ''' <summary>
    ''' The display ranking pairs "field id*@/-*data pattern" of an axis (key 839 axis 1, 840 axis
    ''' 2), then those of the item list (key 767) for the fields the axis' pairs leave out.
    ''' </summary>
    Private Shared Function RankPairs(ByVal req As Request, ByVal key As Integer) As String()
        Dim pairs As New List(Of String)
        For Each k As Integer In {key, 767}
            For Each entry As String In req.LayoutItem(k).Split({Mask}, StringSplitOptions.RemoveEmptyEntries)
                Dim p() As String = entry.Split({Delimiter}, StringSplitOptions.None)
                If p.Length > 1 AndAlso (k = key OrElse Not pairs.Contains(p(0))) Then pairs.AddRange({p(0), p(1)})
            Next
        Next
        Return pairs.ToArray()
    End Function

    ''' <summary>
    ''' sumTitleAction: "1" (the summary titles offer Ranking) when the chosen filter pattern (key
    ''' 799) has a filter (key 798) ranked by a summary item (sumTarget 1) on the axis Ranking sets:
    ''' axis 2 with summary layout 0 (key 701), else axis 1.
    ''' </summary>
    Public Shared Function RankingAction(ByVal req As Request) As String
        Dim axis As Integer = If(req.LayoutItem(701) = "0", 2, 1)
        Dim keys As New List(Of String)
        For Each r As String In req.LayoutItem(798).Split({Delimiter}, StringSplitOptions.None).Skip(1)
            Dim f() As String = r.Split(ControlChars.Tab)
            If f.Length > 8 AndAlso f(5) = "1" Then keys.Add(f(1))
        Next
        For Each p As String In req.LayoutItem(799).Split({Delimiter}, StringSplitOptions.None).Skip(1)
            Dim f() As String = p.Split(ControlChars.Tab)
            If f.Length < 9 OrElse f(2) <> "1" OrElse f(8) <> "1" Then Continue For
            Dim key As String = (f(3) & ",").Split(","c)(axis - 1)
            If key.Length <> 0 AndAlso keys.Contains(key) Then Return "1"
        Next
        Return ""
    End Function
End Class
