' Stand-in for the reporting server, written for this project: the summary methods of the measures beyond sum, maximum, minimum, average and count, and the header cell marked for the summary sort.
Imports System.Linq

Partial Public Class CrossResult
    ''' <summary>rankSortIndex: "column,row" (from 1 at the block's corner) of the header cell the summary sort goes by; "" when none.</summary>
    Public SortMark As String = ""
End Class

Partial Public Class QueryEngine

    Partial Private Class Group
        ''' <summary>Per field: its distinct values, its first value (table order), and for a total the largest and smallest sum of the groups it merges.</summary>
        Public Distinct() As HashSet(Of Object)
        Public Firsts() As Object
        Public SumMaxs() As Decimal
        Public SumMins() As Decimal
    End Class

    ''' <summary>Notes a row's value (not NULL) of field col in its group, after Counts has counted it.</summary>
    Private Shared Sub Note(ByVal g As Group, ByVal col As Integer, ByVal value As Object)
        If g.Distinct Is Nothing Then
            ReDim g.Distinct(g.Counts.Length - 1)
            ReDim g.Firsts(g.Counts.Length - 1)
        End If
        If g.Distinct(col) Is Nothing Then g.Distinct(col) = New HashSet(Of Object)
        g.Distinct(col).Add(value)
        If g.Counts(col) = 1 Then g.Firsts(col) = value
    End Sub

    ''' <summary>Merges group g's values of field col into total m, before m's counts take g's.</summary>
    Private Shared Sub Merge(ByVal m As Group, ByVal g As Group, ByVal col As Integer)
        If m.SumMaxs Is Nothing Then
            ReDim m.SumMaxs(m.Counts.Length - 1)
            ReDim m.SumMins(m.Counts.Length - 1)
        End If
        If m.Counts(col) = 0 OrElse g.Sums(col) > m.SumMaxs(col) Then m.SumMaxs(col) = g.Sums(col)
        If m.Counts(col) = 0 OrElse g.Sums(col) < m.SumMins(col) Then m.SumMins(col) = g.Sums(col)
        If g.Distinct Is Nothing OrElse g.Distinct(col) Is Nothing Then Return
        For Each v As Object In g.Distinct(col)
            Note(m, col, v)
        Next
        If m.Counts(col) = 0 Then m.Firsts(col) = g.Firsts(col)
    End Sub

    ''' <summary>
    ''' A group's value of a field by summary methods 4 to 11 (key 27 from 128): 10 weighted
    ''' average (the sum over the count, so a total weights each group by its count), 4 / 11 the
    ''' largest / smallest sum of the groups a total merges (a group's own sum otherwise), 5 / 6 the
    ''' sum / average of the distinct values, 7 the first value in table order, 8 the count of
    ''' distinct values.
    ''' </summary>
    Private Shared Function MethodValue(ByVal g As Group, ByVal col As Integer, ByVal how As Integer) As Decimal
        Dim values As IEnumerable(Of Object) = If(g.Distinct Is Nothing OrElse g.Distinct(col) Is Nothing, Enumerable.Empty(Of Object)(), g.Distinct(col))
        Select Case how
            Case 4 : Return If(g.SumMaxs Is Nothing, g.Sums(col), g.SumMaxs(col))
            Case 11 : Return If(g.SumMins Is Nothing, g.Sums(col), g.SumMins(col))
            Case 5 : Return values.Sum(Function(v) CDec(v))
            Case 6 : Return If(values.Any(), values.Average(Function(v) CDec(v)), 0D)
            Case 7 : Return If(g.Firsts IsNot Nothing AndAlso TypeOf g.Firsts(col) Is Decimal, CDec(g.Firsts(col)), 0D)
            Case 8 : Return values.Count()
        End Select
        Return If(g.Counts(col) = 0, 0D, g.Sums(col) / g.Counts(col))
    End Function

    ''' <summary>
    ''' rankSortIndex for a cross-tab whose summary sort (keys 52, 55) goes by the axis value keyed
    ''' basis: with axis-1 groups ordered by an axis-2 value, that value's measure title (key 701
    ''' layout 1) or its cell in the last axis-2 row; with axis-2 groups ordered by an axis-1
    ''' value, that value's measure title (layout 0) or its cell in the last axis-1 column.
    ''' </summary>
    Private Shared Function SortMark(ByVal t As Table, ByVal req As Request, ByVal x As CrossResult, ByVal basis As String, ByVal gKeys As List(Of Object()), ByVal gIds As List(Of Integer), ByVal rKeys As List(Of Object()), ByVal rIds As List(Of Integer), ByVal mX As List(Of Integer), ByVal mY As List(Of Integer)) As String
        If basis Is Nothing Then Return ""
        Dim byColumn As Boolean = req.LayoutItem(52) = "1"
        Dim layout1 As Boolean = req.LayoutItem(701) <> "0"
        Dim keys As List(Of Object()) = If(byColumn, rKeys, gKeys)
        Dim e As Integer = If(keys.Count = 0, 0, keys.FindIndex(Function(k) KeyOf(t, k, If(byColumn, rIds, gIds)) = basis))
        Dim m As Integer = Math.Min(Math.Max(CInt(Val(req.LayoutItem(55))), 0), mX.Count - 1)
        Dim headRows As Integer = x.RowIndex.TakeWhile(Function(i) i = "0").Count()
        Dim lead As Integer = x.ColIndex.TakeWhile(Function(i) i = "0").Count()
        Dim r, c As Integer
        If byColumn Then
            c = lead + e * (mY.Max() + 1)
            If layout1 Then r = rIds.Count + mX(m) : c += mY(m) Else r = rIds.Count - 1
        Else
            r = headRows + e * (mX.Max() + 1)
            If layout1 Then c = gIds.Count - 1 Else r += mX(m) : c = gIds.Count + mY(m)
        End If
        If e < 0 OrElse r < 0 OrElse c < 0 OrElse r >= x.Rows.Count OrElse c >= x.ColCount Then Return ""
        Return (c + 1) & "," & (r + 1)
    End Function

End Class
