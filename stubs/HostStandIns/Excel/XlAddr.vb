' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel) written for this project: A1 addresses, typing of entered text and the shown text of values.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Excel

    Friend Module XlAddr
        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        Public Function IsMissing(o As Object) As Boolean
            Return o Is Nothing OrElse TypeOf o Is Global.System.Reflection.Missing
        End Function

        Public Function Opt(Of T)(o As Object, dflt As T) As T
            If IsMissing(o) Then Return dflt
            Return CType(o, T)
        End Function

        Public Function ColName(c As Integer) As String
            Dim s = ""
            Do While c > 0
                s = ChrW(AscW("A"c) + (c - 1) Mod 26) & s
                c = (c - 1) \ 26
            Loop
            Return s
        End Function

        Public Function ColNum(s As String) As Integer
            Dim n = 0
            For Each ch In s.ToUpperInvariant()
                n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            Return n
        End Function

        ''' <summary>Parses "A1", "$B$4", "A1:C3", "A:C", "1:3" (a sheet prefix is ignored) into {r1, c1, r2, c2}.</summary>
        Public Function Parse(addr As String) As Integer()
            Dim s = addr.Trim()
            ' Any sheet prefix is dropped, so a reference to another sheet resolves on this one,
            ' where Excel raises an error. Defined names and comma-separated unions are refused,
            ' though Excel accepts both.
            If s.Contains("!") Then s = s.Substring(s.LastIndexOf("!"c) + 1)
            s = s.Replace("$", "").ToUpperInvariant()
            Dim a As Integer() = Nothing
            For Each part In s.Split(":"c)
                Dim m = Regex.Match(part, "^([A-Z]{0,3})([0-9]{0,7})$")
                If Not m.Success OrElse part = "" Then Throw New ArgumentException("Invalid reference: " & addr)
                Dim b As Integer()
                If m.Groups(1).Value = "" Then
                    Dim r = Integer.Parse(m.Groups(2).Value)
                    b = {r, 1, r, Worksheet.MaxCol}
                ElseIf m.Groups(2).Value = "" Then
                    Dim c = ColNum(m.Groups(1).Value)
                    b = {1, c, Worksheet.MaxRow, c}
                Else
                    Dim r = Integer.Parse(m.Groups(2).Value), c = ColNum(m.Groups(1).Value)
                    b = {r, c, r, c}
                End If
                If b(0) < 1 OrElse b(2) > Worksheet.MaxRow OrElse b(1) < 1 OrElse b(3) > Worksheet.MaxCol Then Throw New ArgumentException("Invalid reference: " & addr)
                a = If(a Is Nothing, b, {Math.Min(a(0), b(0)), Math.Min(a(1), b(1)), Math.Max(a(2), b(2)), Math.Max(a(3), b(3))})
            Next
            Return a
        End Function

        Public Function Format(a As Integer(), rowAbs As Boolean, colAbs As Boolean, r1c1 As Boolean) As String
            Dim rp = If(rowAbs, "$", ""), cp = If(colAbs, "$", "")
            ' In R1C1 style rowAbs and colAbs are ignored and the address always comes out
            ' absolute, whereas Excel writes relative parts as bracketed offsets.
            If r1c1 Then
                Dim one = Function(r As Integer, c As Integer) "R" & r & "C" & c
                Return one(a(0), a(1)) & If(a(0) = a(2) AndAlso a(1) = a(3), "", ":" & one(a(2), a(3)))
            End If
            If a(1) = 1 AndAlso a(3) = Worksheet.MaxCol Then Return rp & a(0) & ":" & rp & a(2)
            If a(0) = 1 AndAlso a(2) = Worksheet.MaxRow Then Return cp & ColName(a(1)) & ":" & cp & ColName(a(3))
            Dim first = cp & ColName(a(1)) & rp & a(0)
            If a(0) = a(2) AndAlso a(1) = a(3) Then Return first
            Return first & ":" & cp & ColName(a(3)) & rp & a(2)
        End Function

        ' ---- typing entered text as Excel does ----
        Private ReadOnly NumRx As New Regex("^[+-]?(\d{1,3}(,\d{3})+|\d*)(\.\d*)?([eE][+-]?\d+)?%?$")
        Private ReadOnly DateForms As String() = {"yyyy/M/d", "yyyy-M-d", "yyyy/M/d H:mm", "yyyy/M/d H:mm:ss", "yyyy-M-d H:mm:ss", "yyyy-M-dTH:mm:ss"}
        Private ReadOnly TimeForms As String() = {"H:mm", "H:mm:ss"}

        ''' <summary>What a cell holds once text is entered into it: Nothing, a Double, a Boolean, a Date or the String itself.</summary>
        Public Function Coerce(s As String, asText As Boolean, ByRef impliedFormat As String) As Object
            impliedFormat = Nothing
            If s Is Nothing OrElse s = "" Then Return Nothing
            If asText Then Return s
            If s.StartsWith("'") Then Return s.Substring(1)
            Dim t = s.Trim()
            If t <> "" AndAlso t <> "." AndAlso NumRx.IsMatch(t) AndAlso t.IndexOfAny("0123456789".ToCharArray()) >= 0 Then
                Dim pct = t.EndsWith("%")
                Dim d = Double.Parse(t.TrimEnd("%"c), NumberStyles.Float Or NumberStyles.AllowThousands, Inv)
                If pct Then impliedFormat = "0%" : Return d / 100
                If t.Contains(",") Then impliedFormat = "#,##0"
                Return d
            End If
            If String.Compare(t, "TRUE", True) = 0 Then Return True
            If String.Compare(t, "FALSE", True) = 0 Then Return False
            Dim dt As DateTime
            ' Only these invariant forms become dates, while Excel also reads the date forms of
            ' the system locale.
            If DateTime.TryParseExact(t, DateForms, Inv, DateTimeStyles.None, dt) Then
                impliedFormat = If(dt.TimeOfDay.Ticks = 0, "yyyy/m/d", "yyyy/m/d h:mm")
                Return dt
            End If
            If DateTime.TryParseExact(t, TimeForms, Inv, DateTimeStyles.NoCurrentDateDefault, dt) Then
                impliedFormat = If(t.Length > 5, "h:mm:ss", "h:mm")
                Return dt.TimeOfDay.TotalDays
            End If
            ' Text beginning with "=" ends up here as a plain string, where Excel would enter it
            ' as a formula.
            Return s
        End Function

        ' ---- shown text ----
        Public Function IsGeneral(fmt As String) As Boolean
            Return String.IsNullOrEmpty(fmt) OrElse String.Compare(fmt, "General", True) = 0 OrElse fmt = "G/標準" OrElse fmt = "G/通用格式"
        End Function

        ''' <summary>The text Excel shows for a value under a number format (a plain subset: sections, #,0?.%, _x, literals, dates).</summary>
        Public Function Show(v As Object, fmt As String) As String
            If v Is Nothing Then Return ""
            If TypeOf v Is Boolean Then Return If(CBool(v), "TRUE", "FALSE")
            If TypeOf v Is String Then
                If Not IsGeneral(fmt) AndAlso fmt <> "@" Then
                    Dim secs = SplitSections(fmt)
                    If secs.Count >= 4 Then Return secs(3).Replace("@", CStr(v)).Replace("""", "")
                End If
                Return CStr(v)
            End If
            Dim d As Double
            If TypeOf v Is DateTime Then d = DirectCast(v, DateTime).ToOADate() Else d = Convert.ToDouble(v, Inv)
            If IsGeneral(fmt) OrElse fmt = "@" Then
                If TypeOf v Is DateTime Then Return Show(v, If(d = Math.Floor(d), "yyyy/m/d", "yyyy/m/d h:mm"))
                Return General(d)
            End If
            Dim sections = SplitSections(fmt)
            Dim sec = sections(0)
            Dim neg = False
            If d < 0 AndAlso sections.Count >= 2 Then
                sec = sections(1) : d = -d : neg = True
            ElseIf d = 0 AndAlso sections.Count >= 3 Then
                sec = sections(2)
            End If
            If Regex.IsMatch(StripLiterals(sec), "[yYdDhHsS]|[mM]") AndAlso Not Regex.IsMatch(StripLiterals(sec), "[0#?]") Then
                Return ShowDate(d, sec)
            End If
            Return ShowNumber(d, sec)
        End Function

        Private Function SplitSections(fmt As String) As List(Of String)
            Dim l As New List(Of String), sb As New StringBuilder(), q = False
            For Each ch In fmt
                If ch = """"c Then q = Not q
                If ch = ";"c AndAlso Not q Then l.Add(sb.ToString()) : sb.Clear() Else sb.Append(ch)
            Next
            l.Add(sb.ToString())
            Return l
        End Function

        Private Function StripLiterals(sec As String) As String
            Return Regex.Replace(sec, """[^""]*""|\\.|_.|\[[^\]]*\]", "")
        End Function

        Private Function General(d As Double) As String
            If d = Math.Floor(d) AndAlso Math.Abs(d) < 100000000000.0 Then Return d.ToString("0", Inv)
            Dim s As String
            For digits = 10 To 1 Step -1
                s = d.ToString("G" & digits, Inv)
                If s.Length <= 11 Then Return s.Replace("E+0", "E+").Replace("E-0", "E-")
            Next
            Return d.ToString("0.00E+00", Inv)
        End Function

        Private Function ShowNumber(d As Double, sec As String) As String
            ' Build a .NET custom format: literals quoted, "_x" as a space, "?" as "#" plus padding.
            Dim sb As New StringBuilder(), i = 0, qmarks = 0, afterPoint = False
            Do While i < sec.Length
                Dim ch = sec(i)
                Select Case ch
                    Case """"c
                        Dim j = sec.IndexOf(""""c, i + 1)
                        If j < 0 Then j = sec.Length
                        sb.Append("'").Append(sec.Substring(i + 1, j - i - 1).Replace("'", "\'")).Append("'")
                        i = j
                    Case "\"c
                        If i + 1 < sec.Length Then sb.Append("\").Append(sec(i + 1))
                        i += 1
                    Case "_"c
                        sb.Append("' '")
                        i += 1
                    ' Excel repeats the character after "*" to fill the column, but here both
                    ' characters are dropped.
                    Case "*"c
                        i += 1
                    ' Bracketed parts are skipped, so colours and conditions such as [>100] have
                    ' no effect, unlike in Excel.
                    Case "["c
                        Dim j = sec.IndexOf("]"c, i)
                        i = If(j < 0, sec.Length, j)
                    Case "?"c
                        sb.Append("#")
                        If afterPoint Then qmarks += 1
                    Case "."c
                        afterPoint = True
                        sb.Append(ch)
                    Case "0"c, "#"c, ","c, "%"c, "E"c, "e"c, "+"c, "-"c
                        sb.Append(ch)
                    Case Else
                        sb.Append("\").Append(ch)
                End Select
                i += 1
            Loop
            Dim s = d.ToString(sb.ToString(), Inv)
            If qmarks > 0 Then
                ' pad the decimals that "?" left out with spaces so the points line up
                Dim m = Regex.Match(s, "\.(\d*)")
                If m.Success Then
                    s = s.Insert(m.Index + m.Length, New String(" "c, Math.Max(0, qmarks - m.Groups(1).Length)))
                End If
            End If
            Return s
        End Function

        Private Function ShowDate(d As Double, sec As String) As String
            ' Serials below 61 come out one day earlier than Excel shows, since Excel counts 1900
            ' as a leap year.
            Dim dt = DateTime.FromOADate(d)
            Dim sb As New StringBuilder(), i = 0, lastWasHour = False
            Do While i < sec.Length
                Dim ch = Char.ToLowerInvariant(sec(i))
                Dim n = 1
                Do While i + n < sec.Length AndAlso Char.ToLowerInvariant(sec(i + n)) = ch : n += 1 : Loop
                Select Case ch
                    Case "y"c : sb.Append(If(n <= 2, dt.ToString("yy", Inv), dt.Year.ToString("0000")))
                    Case "d"c : sb.Append(If(n = 1, dt.Day.ToString(), If(n = 2, dt.Day.ToString("00"), dt.ToString(If(n = 3, "ddd", "dddd"), Inv))))
                    Case "h"c : sb.Append(If(n = 1, dt.Hour.ToString(), dt.Hour.ToString("00"))) : lastWasHour = True
                    Case "s"c : sb.Append(If(n = 1, dt.Second.ToString(), dt.Second.ToString("00")))
                    ' Three or more m's still give a number, where Excel shows the month name.
                    Case "m"c
                        Dim rest = sec.Substring(i + n).TrimStart(":"c).ToLowerInvariant()
                        Dim minute = lastWasHour OrElse rest.StartsWith("s")
                        Dim v = If(minute, dt.Minute, dt.Month)
                        sb.Append(If(n = 1, v.ToString(), v.ToString("00")))
                        lastWasHour = False
                    Case """"c
                        Dim j = sec.IndexOf(""""c, i + 1)
                        If j < 0 Then j = sec.Length
                        sb.Append(sec.Substring(i + 1, j - i - 1))
                        n = j - i + 1
                    Case "\"c
                        If i + 1 < sec.Length Then sb.Append(sec(i + 1))
                        n = 2
                    ' AM/PM is copied as literal letters and hours stay on the 24-hour clock,
                    ' though Excel switches to 12 hours.
                    Case Else : sb.Append(sec, i, n)
                End Select
                i += n
            Loop
            Return sb.ToString()
        End Function
    End Module

End Namespace
