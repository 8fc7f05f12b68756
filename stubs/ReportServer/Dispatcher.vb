' Stand-in for the reporting server, written for this project: the command dispatcher (session, catalogue, queries).
Imports System.Globalization
Imports System.Linq

''' <summary>
''' One request: the "KEY:=value" lines of the requestString. RS_ keys go to Keys (the last line
''' wins), numeric layout keys ("01:=", "736:=", ...) to Layout by their number.
''' </summary>
Public Class Request
    Public Command As String
    Public Keys As New Dictionary(Of String, String)
    Public Layout As New Dictionary(Of Integer, String)
    Public Lines As New List(Of String)

    Public Sub New(ByVal command As String, ByVal text As String)
        Me.Command = command
        For Each raw As String In text.Split(ChrW(10))
            Dim line As String = raw.TrimEnd(ChrW(13))
            If line.Length = 0 Then Continue For
            Lines.Add(line)
            Dim pos As Integer = line.IndexOf(":=", StringComparison.Ordinal)
            If pos < 0 Then Continue For
            Dim key As String = line.Substring(0, pos)
            Dim value As String = line.Substring(pos + 2)
            Dim n As Integer
            If Integer.TryParse(key, NumberStyles.None, CultureInfo.InvariantCulture, n) Then
                Layout(n) = value
            Else
                Keys(key) = value
            End If
        Next
    End Sub

    Public Function Item(ByVal key As String) As String
        Dim value As String = Nothing
        If Keys.TryGetValue(key, value) Then Return value
        Return ""
    End Function

    Public Function LayoutItem(ByVal key As Integer) As String
        Dim value As String = Nothing
        If Layout.TryGetValue(key, value) Then Return value
        Return ""
    End Function
End Class

''' <summary>The reply document the client parses: &lt;status&gt; first, then the named elements.</summary>
Public Class Reply
    Private ReadOnly items As New List(Of String())

    Public Sub New(Optional ByVal status As String = "")
        Add("status", status)
    End Sub

    Public Sub Add(ByVal name As String, ByVal value As String)
        items.Add(New String() {name, Program.XmlText(value), "0"})
    End Sub

    ''' <summary>An element whose content is already XML markup.</summary>
    Public Sub AddXml(ByVal name As String, ByVal innerXml As String)
        items.Add(New String() {name, innerXml, "1"})
    End Sub

    Public Overrides Function ToString() As String
        Dim sb As New StringBuilder("<response>")
        For Each item As String() In items
            sb.Append("<").Append(item(0)).Append(">").Append(item(1)).Append("</").Append(item(0)).Append(">")
        Next
        Return sb.Append("</response>").ToString()
    End Function
End Class

Public Class Session
    Public Code As String
    Public User As String
    Public Groups As String
    Public Edition As String
    Public Admin As String
    Public LastUse As DateTime
    Public Cancel As Boolean
End Class

''' <summary>
''' Runs one command against the data folder. The session code handed out at login comes back
''' as RS_ACD on every later call; an unknown or expired code gets P0040.
''' </summary>
Public Class Dispatcher

    Private Const ServerName As String = "LOCAL"

    Private ReadOnly dataDir As String
    Private ReadOnly timeoutMinutes As Integer
    Private ReadOnly pageRows As Integer
    Private ReadOnly engine As QueryEngine
    Private ReadOnly sessions As New Dictionary(Of String, Session)
    Private ReadOnly workFiles As New Dictionary(Of String, Queue(Of String))
    Private ReadOnly downloads As New Dictionary(Of String, Byte())
    Private ReadOnly lockObj As New Object()
    Private serial As Integer

    Public Sub New(ByVal dataDir As String, ByVal timeoutMinutes As Integer, ByVal pageSize As Integer)
        Me.dataDir = dataDir
        Me.timeoutMinutes = timeoutMinutes
        pageRows = pageSize
        engine = New QueryEngine(dataDir)
    End Sub

    Public Function GetDownload(ByVal id As String) As Byte()
        SyncLock lockObj
            Dim body() As Byte = Nothing
            downloads.TryGetValue(id, body)
            Return body
        End SyncLock
    End Function

    Public Function Execute(ByVal command As String, ByVal requestString As String, ByVal baseUrl As String) As String
        Dim req As New Request(command, requestString)
        Dim mode As String = req.Item("RS_MODE")
        Console.WriteLine(DateTime.Now.ToString("HH:mm:ss") & " " & command & " " & mode)

        ' A cancel must get through while the query it cancels still holds the lock.
        If command = "MDICANCEL" OrElse command = "JOINCANCEL" Then
            Dim s As Session = FindSession(req)
            If s Is Nothing Then Return Timeout().ToString()
            s.Cancel = True
            Return New Reply().ToString()
        End If

        SyncLock lockObj
            Try
                If command = "USERCTL" AndAlso mode = "LOGIN" Then Return Login(req).ToString()
                If command = "SYSINF" Then Return SystemInfo(req).ToString()
                Dim session As Session = FindSession(req)
                If command = "USERCTL" AndAlso mode = "LOGOUT" Then
                    If session IsNot Nothing Then sessions.Remove(session.Code)
                    Return New Reply().ToString()
                End If
                If session Is Nothing Then Return Timeout().ToString()
                session.LastUse = DateTime.Now
                session.Cancel = False
                Return Run(req, session, baseUrl).ToString()
            Catch ex As QueryException
                Dim r As New Reply(ex.Code)
                r.Add("message", ex.Message)
                Return r.ToString()
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                Dim r As New Reply("C9000")
                r.Add("message", ex.Message)
                Return r.ToString()
            End Try
        End SyncLock
    End Function

    Private Function Run(ByVal req As Request, ByVal session As Session, ByVal baseUrl As String) As Reply
        Dim mode As String = req.Item("RS_MODE")
        Dim r As Reply
        Select Case req.Command
            Case "USERCTL"
                If mode = "CHGPWD" Then Return ChangePassword(req, session)
            Case "DPVER"
                r = WithCode(session)
                r.Add("versionList", ReadText("versions.txt"))
                Return r
            Case "PROFCTL"
                Return Profile(req, session)
            Case "SQLFUNC"
                r = WithCode(session)
                r.AddXml("category", "")
                r.AddXml("data", "")
                Return r
            Case "SVRCHK"
                r = WithCode(session)
                r.Add("EA_status", ServerName & vbTab & If(req.Item("RS_SERVER").Length = 0 OrElse req.Item("RS_SERVER") = ServerName, "0", "2") & vbCrLf)
                Return r
            Case "EALST", "EXTLST"
                Return Catalogue(req, session)
            Case "COLUMNDATA"
                Return ColumnData(req, session)
            Case "DBDATA"
                Return DbData(req, session)
            Case "CLDBI"
                Return ListQuery(req, session)
            Case "DIVFILE"
                Return NextPage(req, session)
            Case "CLDBIFILE"
                Return CsvFile(req, session, baseUrl)
            Case "CLMDI"
                Return CrossQuery(req, session)
            Case "DIR"
                Return DirList(req, session)
            Case "SFLCTL"
                Return Definition(req, session)
            Case "FILEINF"
                Return FileInfo(req, session)
            Case "FILECTL"
                Return FileControl(req, session)
            Case "DIRCTL"
                Return DirControl(req, session)
        End Select
        Throw New QueryException("C9100", "The command " & req.Command & " " & mode & " is not supported by this server.")
    End Function

    ' ---------------------------------------------------------------- session

    Private Function FindSession(ByVal req As Request) As Session
        Dim s As Session = Nothing
        SyncLock sessions
            If Not sessions.TryGetValue(req.Item("RS_ACD"), s) Then Return Nothing
            If DateTime.Now - s.LastUse > TimeSpan.FromMinutes(timeoutMinutes) Then
                sessions.Remove(s.Code)
                Return Nothing
            End If
        End SyncLock
        Return s
    End Function

    Private Function Timeout() As Reply
        Dim r As New Reply("P0040")
        r.Add("message", "The session has timed out.<br>Please log in again.")
        Return r
    End Function

    Private Function WithCode(ByVal session As Session) As Reply
        Dim r As New Reply()
        r.Add("RS_ACD", session.Code)
        Return r
    End Function

    ''' <summary>users.csv: user,password,group,edition,admin. The password column holds the form
    ''' the client sends (PassWordEncryption2 of the password), compared as it arrives.</summary>
    Private Function ReadUsers() As List(Of String())
        Return QueryEngine.ReadCsv(Path.Combine(dataDir, "users.csv"))
    End Function

    Private Function Login(ByVal req As Request) As Reply
        Dim users As List(Of String()) = ReadUsers()
        For i As Integer = 1 To users.Count - 1
            Dim u() As String = users(i)
            If u(0) = req.Item("RS_ID") Then
                If u(1) <> req.Item("RS_PWD") Then Exit For
                Dim s As New Session()
                s.User = u(0)
                s.Groups = u(2)
                s.Edition = u(3)
                s.Admin = u(4)
                s.LastUse = DateTime.Now
                s.Code = Guid.NewGuid().ToString("N")
                SyncLock sessions
                    sessions(s.Code) = s
                End SyncLock
                Dim r As Reply = SessionReply(s)
                r.Add("version", req.Item("RS_VERSION"))
                r.Add("nickName", s.User)
                Return r
            End If
        Next
        Dim err As New Reply("C2100")
        err.Add("message", "The user name or the password is wrong.")
        Return err
    End Function

    Private Function ChangePassword(ByVal req As Request, ByVal session As Session) As Reply
        Dim users As List(Of String()) = ReadUsers()
        Dim found As Boolean = False
        For i As Integer = 1 To users.Count - 1
            If users(i)(0) = req.Item("RS_USER") AndAlso users(i)(0) = session.User Then
                If users(i)(1) <> req.Item("RS_OLDPWD") Then Exit For
                users(i)(1) = req.Item("RS_NEWPWD")
                found = True
            End If
        Next
        If Not found Then
            Dim err As New Reply("C2100")
            err.Add("message", "The user name or the current password is wrong.")
            Return err
        End If
        QueryEngine.WriteCsv(Path.Combine(dataDir, "users.csv"), users)
        Return SessionReply(session)
    End Function

    ''' <summary>What the client stores from a login, and again from a password change.</summary>
    Private Function SessionReply(ByVal s As Session) As Reply
        Dim r As Reply = WithCode(s)
        r.Add("edition", s.Edition)
        r.Add("groupList", s.Groups)
        r.Add("authGroup", s.Admin)
        Return r
    End Function

    ''' <summary>SYSINF: the settings in sysinf.txt (name=value lines), as the administrator set them.</summary>
    Private Function SystemInfo(ByVal req As Request) As Reply
        Dim r As New Reply()
        For Each line As String In ReadText("sysinf.txt").Split(ChrW(10))
            Dim pos As Integer = line.IndexOf("="c)
            If pos > 0 Then r.Add(line.Substring(0, pos).Trim(), line.Substring(pos + 1).TrimEnd(ChrW(13)))
        Next
        Return r
    End Function

    Private Function ReadText(ByVal name As String) As String
        Dim file As String = Path.Combine(dataDir, name)
        If Not IO.File.Exists(file) Then Return ""
        Return IO.File.ReadAllText(file, Encoding.UTF8)
    End Function

    ''' <summary>PROFCTL: the user's profile XML per RS_PROFID, kept under _profiles.</summary>
    Private Function Profile(ByVal req As Request, ByVal session As Session) As Reply
        Dim folder As String = Path.Combine(dataDir, "_profiles")
        Dim file As String = Path.Combine(folder, SafeName(session.User) & "_" & SafeName(req.Item("RS_PROFID")) & ".xml")
        Dim r As Reply = WithCode(session)
        Select Case req.Item("RS_MODE")
            Case "DATA"
                r.Add("data", If(IO.File.Exists(file), IO.File.ReadAllText(file, Encoding.UTF8), ""))
            Case "UPDATE"
                Directory.CreateDirectory(folder)
                IO.File.WriteAllText(file, req.Item("RS_PROFDATA"), Encoding.UTF8)
            Case "DELETE"
                If IO.File.Exists(file) Then IO.File.Delete(file)
        End Select
        Return r
    End Function

    Private Shared Function SafeName(ByVal s As String) As String
        For Each c As Char In Path.GetInvalidFileNameChars()
            s = s.Replace(c, "_"c)
        Next
        Return s
    End Function

    ' ---------------------------------------------------------------- catalogue

    Private Function Catalogue(ByVal req As Request, ByVal session As Session) As Reply
        Dim r As Reply = WithCode(session)
        Dim sb As New StringBuilder()
        Dim server As String = req.Item("RS_SERVER")
        Dim db As String = req.Item("RS_DATABASE")
        Select Case req.Item("RS_MODE")
            Case "SERVER"
                ' EALST: name, state flag. EXTLST: name, flag, server type.
                sb.Append(ServerName).Append(vbTab).Append("0")
                If req.Command = "EXTLST" Then sb.Append(vbTab).Append("0")
                sb.Append(vbCrLf)
            Case "DATABASE"
                CheckServer(server)
                For Each name As String In engine.Databases()
                    sb.Append(ServerName).Append(vbTab).Append(name).Append(vbCrLf)
                Next
            Case "TABLE"
                CheckServer(server)
                For Each name As String In engine.Tables(db)
                    ' server, database, table, comment, info, type (3 = table), link status
                    sb.Append(ServerName).Append(vbTab).Append(db).Append(vbTab).Append(name).Append(vbTab)
                    sb.Append(engine.Load(db, name).Comment).Append(vbTab).Append("").Append(vbTab).Append("3").Append(vbTab).Append("0").Append(vbCrLf)
                Next
            Case "FIELD"
                CheckServer(server)
                Dim t As Table = engine.Load(db, req.Item("RS_TABLENAME"))
                For i As Integer = 0 To t.Names.Count - 1
                    ' name, type, relation, comment, null info, multi info, id, relation count
                    sb.Append(t.Names(i)).Append(vbTab).Append(t.Types(i)).Append(vbTab).Append(t.Name).Append(vbTab)
                    sb.Append("").Append(vbTab).Append("0").Append(vbTab).Append("0").Append(vbTab).Append(CStr(i + 1)).Append(vbTab).Append("0").Append(vbCrLf)
                Next
                r.Add("timeStamp", t.TimeStamp)
            Case "GROUP"
                Dim seen As New List(Of String)
                Dim users As List(Of String()) = ReadUsers()
                For i As Integer = 1 To users.Count - 1
                    For Each g As String In users(i)(2).Split(":"c)
                        If g.Length <> 0 AndAlso Not seen.Contains(g) Then
                            seen.Add(g)
                            sb.Append(g).Append(vbTab).Append("").Append(vbCrLf)
                        End If
                    Next
                Next
            Case Else
                Throw New QueryException("C9100", "Unknown list mode " & req.Item("RS_MODE") & ".")
        End Select
        r.Add("data", sb.ToString())
        Return r
    End Function

    Private Sub CheckServer(ByVal server As String)
        If server.Length <> 0 AndAlso server <> ServerName Then Throw New QueryException("C3010", "The server " & server & " is unknown.")
    End Sub

    ' ---------------------------------------------------------------- queries

    ''' <summary>The table the layout names: key 16 database, key 17 table.</summary>
    Private Function LayoutTable(ByVal req As Request) As Table
        CheckServer(req.LayoutItem(802))
        Return engine.Load(req.LayoutItem(16), req.LayoutItem(17))
    End Function

    Private Function ColumnData(ByVal req As Request, ByVal session As Session) As Reply
        Dim t As Table = LayoutTable(req)
        Dim field As Integer = CInt(Val(req.Item("RS_FIELD")))
        If field < 1 OrElse field > t.Names.Count Then Throw New QueryException("C3020", "The field " & req.Item("RS_FIELD") & " is not in the table.")
        Dim rows As List(Of Object()) = engine.Filter(t, req.Item("RS_WHERE"), req.Item("RS_LINK"), session)
        Dim values As List(Of Object) = engine.DistinctValues(t, rows, field - 1)
        Dim nullText As String = req.Item("RS_REPLACE_NULL")
        Dim r As Reply = WithCode(session)
        If req.Item("RS_MODE") = "MAXMIN" Then
            Dim sbm As New StringBuilder()
            Dim present As List(Of Object) = values.FindAll(Function(v) v IsNot Nothing)
            If present.Count <> 0 Then
                sbm.Append(QueryEngine.Format(present(0), t.Types(field - 1))).Append(vbCrLf)
                sbm.Append(QueryEngine.Format(present(present.Count - 1), t.Types(field - 1))).Append(vbCrLf)
            End If
            r.Add("readCount", CStr(present.Count))
            r.Add("recordCount", CStr(If(present.Count = 0, 0, 2)))
            r.Add("data", sbm.ToString())
            Return r
        End If
        Dim texts As New List(Of String)
        Dim likeText As String = req.Item("RS_LIKE")
        For Each v As Object In values
            Dim s As String = If(v Is Nothing, nullText, QueryEngine.Format(v, t.Types(field - 1)))
            If v Is Nothing AndAlso s.Length = 0 Then Continue For
            If likeText.Length <> 0 AndAlso s.IndexOf(likeText, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            texts.Add(s)
        Next
        If req.Item("RS_SORT_TYPE") = "DESC" Then texts.Reverse()
        Dim start As Integer = Math.Max(1, CInt(Val(req.Item("RS_STARTNO"))))
        Dim count As Integer = CInt(Val(req.Item("RS_ROWCOUNT")))
        If count <= 0 Then count = Integer.MaxValue
        Dim sb As New StringBuilder()
        Dim sent As Integer = 0
        For i As Integer = start - 1 To texts.Count - 1
            If sent >= count Then Exit For
            sb.Append(QueryEngine.Cell(texts(i))).Append(vbCrLf)
            sent += 1
        Next
        r.Add("readCount", CStr(texts.Count))
        r.Add("recordCount", CStr(sent))
        r.Add("data", sb.ToString())
        Return r
    End Function

    ''' <summary>DBDATA: the values of RS_COLUMNNAME (comma list) in a table named directly.</summary>
    Private Function DbData(ByVal req As Request, ByVal session As Session) As Reply
        CheckServer(req.Item("RS_SERVER"))
        Dim t As Table = engine.Load(req.Item("RS_DATABASE"), req.Item("RS_TABLENAME"))
        Dim cols As New List(Of Integer)
        For Each name As String In req.Item("RS_COLUMNNAME").Split(","c)
            Dim c As Integer = t.Names.IndexOf(name.Trim())
            If c < 0 Then Throw New QueryException("C3020", "The field " & name & " is not in the table.")
            cols.Add(c)
        Next
        Dim lines As New List(Of String)
        Dim likeText As String = req.Item("RS_LIKE")
        For Each row As Object() In t.Rows
            Dim parts As New List(Of String)
            For Each c As Integer In cols
                parts.Add(QueryEngine.Cell(If(row(c) Is Nothing, req.Item("RS_REPLACE_NULL"), QueryEngine.Format(row(c), t.Types(c)))))
            Next
            Dim line As String = String.Join(vbTab, parts.ToArray())
            If likeText.Length <> 0 AndAlso line.IndexOf(likeText, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            If Not lines.Contains(line) Then lines.Add(line)
        Next
        lines.Sort(StringComparer.Ordinal)
        If req.Item("RS_SORT_TYPE").StartsWith("D", StringComparison.OrdinalIgnoreCase) Then lines.Reverse()
        Dim start As Integer = Math.Max(0, CInt(Val(req.Item("RS_STARTNO"))))
        Dim count As Integer = CInt(Val(req.Item("RS_ROWCOUNT")))
        If count <= 0 Then count = Integer.MaxValue
        Dim sb As New StringBuilder()
        Dim sent As Integer = 0
        For i As Integer = start To lines.Count - 1
            If sent >= count Then Exit For
            sb.Append(lines(i)).Append(vbCrLf)
            sent += 1
        Next
        Dim r As Reply = WithCode(session)
        r.Add("readCount", CStr(lines.Count))
        r.Add("recordCount", CStr(sent))
        r.Add("data", sb.ToString())
        Return r
    End Function

    ''' <summary>CLDBI: header line plus the matching rows; beyond one page the rest waits in a work file for DIVFILE.</summary>
    Private Function ListQuery(ByVal req As Request, ByVal session As Session) As Reply
        Dim t As Table = LayoutTable(req)
        Dim result As ListResult = engine.List(t, req, session)
        Dim limit As Integer = CInt(Math.Min(Val(req.Item("RS_ROWCOUNT")), Integer.MaxValue))
        If limit <= 0 Then limit = Integer.MaxValue
        Dim lines As New List(Of String)
        lines.Add(result.Header)
        For i As Integer = 0 To Math.Min(limit, result.Lines.Count) - 1
            lines.Add(result.Lines(i))
        Next
        Dim r As Reply = WithCode(session)
        r.Add("totalCount", CStr(result.Lines.Count))
        r.Add("rowCount", CStr(Math.Min(lines.Count, pageRows + 1)))
        r.Add("colCount", CStr(result.Columns))
        r.Add("data", JoinLines(lines, 0, pageRows + 1))
        If lines.Count > pageRows + 1 Then
            Dim rest As New Queue(Of String)
            For i As Integer = pageRows + 1 To lines.Count - 1
                rest.Enqueue(lines(i))
            Next
            serial += 1
            Dim name As String = session.Code & "_" & serial
            workFiles(name) = rest
            r.Add("next", "1")
            r.Add("workFile", name)
        Else
            r.Add("next", "0")
        End If
        Return r
    End Function

    Private Function NextPage(ByVal req As Request, ByVal session As Session) As Reply
        Dim name As String = req.Item("RS_WORKFILE")
        Dim rest As Queue(Of String) = Nothing
        If Not name.StartsWith(session.Code & "_", StringComparison.Ordinal) OrElse Not workFiles.TryGetValue(name, rest) Then
            Throw New QueryException("C3030", "The work file " & name & " does not exist.")
        End If
        Dim lines As New List(Of String)
        While rest.Count > 0 AndAlso lines.Count < pageRows
            lines.Add(rest.Dequeue())
        End While
        Dim r As Reply = WithCode(session)
        r.Add("rowCount", CStr(lines.Count))
        r.Add("data", JoinLines(lines, 0, lines.Count))
        If rest.Count > 0 Then
            r.Add("next", "1")
        Else
            workFiles.Remove(name)
            r.Add("next", "0")
        End If
        Return r
    End Function

    Private Shared Function JoinLines(ByVal lines As List(Of String), ByVal start As Integer, ByVal count As Integer) As String
        Dim sb As New StringBuilder()
        For i As Integer = start To Math.Min(lines.Count, start + count) - 1
            sb.Append(lines(i)).Append(vbCrLf)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>CLDBIFILE: every matching row as a CSV file, fetched from the returned URL.</summary>
    Private Function CsvFile(ByVal req As Request, ByVal session As Session, ByVal baseUrl As String) As Reply
        Dim t As Table = LayoutTable(req)
        Dim result As ListResult = engine.List(t, req, session)
        Dim sb As New StringBuilder()
        sb.Append(ToCsvLine(result.Header)).Append(vbCrLf)
        For Each line As String In result.Lines
            sb.Append(ToCsvLine(line)).Append(vbCrLf)
        Next
        Dim id As String = Guid.NewGuid().ToString("N")
        downloads(id) = Encoding.UTF8.GetPreamble().Concat(Encoding.UTF8.GetBytes(sb.ToString())).ToArray()
        Dim r As Reply = WithCode(session)
        r.Add("downloadUrl", baseUrl & "/Datalizer/download/" & id & "/" & Uri.EscapeDataString(t.Name) & ".csv")
        Return r
    End Function

    ''' <summary>A TAB data line (cells possibly "..."-quoted) as a comma CSV line.</summary>
    Private Shared Function ToCsvLine(ByVal line As String) As String
        Dim cells As List(Of String) = QueryEngine.SplitCells(line)
        For i As Integer = 0 To cells.Count - 1
            If cells(i).IndexOfAny(New Char() {","c, """"c, ChrW(13), ChrW(10)}) >= 0 Then cells(i) = """" & cells(i).Replace("""", """""") & """"
        Next
        Return String.Join(",", cells.ToArray())
    End Function

    Private Function CrossQuery(ByVal req As Request, ByVal session As Session) As Reply
        Dim started As DateTime = DateTime.Now
        Dim t As Table = LayoutTable(req)
        Dim x As CrossResult = engine.Cross(t, req, session)
        Dim r As Reply = WithCode(session)
        r.Add("EARows", CStr(x.FullRows))
        r.Add("EACols", CStr(x.FullCols))
        r.Add("RSRows", CStr(x.FullRows))
        r.Add("RSCols", CStr(x.FullCols))
        r.Add("rowCount", CStr(x.Rows.Count))
        r.Add("colCount", CStr(x.ColCount))
        r.Add("CRSTotalRows", CStr(t.Rows.Count))
        r.Add("CRSSumedRows", CStr(x.SummedRows))
        r.Add("colIndex", "0," & String.Join(",", x.ColIndex.ToArray()))
        r.Add("rowIndex", "0," & String.Join(",", x.RowIndex.ToArray()))
        r.Add("rankSortIndex", "")
        Dim ms As String = CStr(CInt((DateTime.Now - started).TotalMilliseconds))
        r.Add("totalTime", ms)
        r.Add("drsumTime", ms)
        r.Add("data", JoinLines(x.Rows, 0, x.Rows.Count))
        r.Add("next", "0")
        Return r
    End Function

    ' ---------------------------------------------------------------- definition library

    ''' <summary>
    ''' A folder of the library: Owner "" is the public tree ("/A/B/"), otherwise the user's own
    ''' tree ("user:/A/B/"). Kept under DATA/_library/public and DATA/_library/private/USER.
    ''' </summary>
    Private Class Place
        Public Owner As String = ""
        Public Parts As New List(Of String)
    End Class

    Private Function ParsePlace(ByVal text As String, ByVal session As Session) As Place
        Dim p As New Place()
        Dim s As String = text.Replace("\"c, "/"c)
        Dim colon As Integer = s.IndexOf(":"c)
        Dim slash As Integer = s.IndexOf("/"c)
        If colon > 0 AndAlso (slash < 0 OrElse colon < slash) Then
            p.Owner = s.Substring(0, colon)
            s = s.Substring(colon + 1)
            If p.Owner <> session.User Then Throw New QueryException("C6010", "The folder " & text & " belongs to another user.")
        End If
        For Each part As String In s.Split("/"c)
            If part.Length <> 0 AndAlso part <> "." AndAlso part <> ".." Then p.Parts.Add(part)
        Next
        Return p
    End Function

    Private Shared Function PlaceId(ByVal p As Place) As String
        Dim sb As New StringBuilder(If(p.Owner.Length = 0, "/", p.Owner & ":/"))
        For Each part As String In p.Parts
            sb.Append(part).Append("/"c)
        Next
        Return sb.ToString()
    End Function

    Private Function PlaceFolder(ByVal p As Place) As String
        Dim folder As String = Path.Combine(dataDir, "_library", If(p.Owner.Length = 0, "public", Path.Combine("private", SafeName(p.Owner))))
        For Each part As String In p.Parts
            folder = Path.Combine(folder, SafeName(part))
        Next
        Return folder
    End Function

    ''' <summary>The library path of a stored file or folder, e.g. "/A/B" or "user:/A".</summary>
    Private Function PathOf(ByVal file As String) As String
        Dim root As String = Path.Combine(dataDir, "_library")
        Dim rel As String = file.Substring(root.Length + 1).Replace("\"c, "/"c)
        If rel.EndsWith(".def") Then rel = rel.Substring(0, rel.Length - 4)
        If rel.StartsWith("public") Then Return "/" & rel.Substring(6).TrimStart("/"c)
        rel = rel.Substring(8)
        Dim cut As Integer = rel.IndexOf("/"c)
        If cut < 0 Then Return rel & ":/"
        Return rel.Substring(0, cut) & ":/" & rel.Substring(cut + 1)
    End Function

    ''' <summary>A definition file: "key:=value" header lines, an empty line, then the layout text.</summary>
    Private Shared Function ReadDef(ByVal file As String) As Dictionary(Of String, String)
        Dim def As New Dictionary(Of String, String)
        Dim text As String = IO.File.ReadAllText(file, Encoding.UTF8)
        Dim split As Integer = text.IndexOf(vbCrLf & vbCrLf, StringComparison.Ordinal)
        For Each line As String In text.Substring(0, split).Split(New String() {vbCrLf}, StringSplitOptions.None)
            Dim pos As Integer = line.IndexOf(":=", StringComparison.Ordinal)
            If pos > 0 Then def(line.Substring(0, pos)) = line.Substring(pos + 2)
        Next
        def("image") = text.Substring(split + 4)
        Return def
    End Function

    Private Shared Sub WriteDef(ByVal file As String, ByVal def As Dictionary(Of String, String))
        Dim sb As New StringBuilder()
        For Each key As String In New String() {"fileId", "name", "comment", "modifiedUser", "modifiedTimeStamp", "link", "kind", "auth"}
            Dim value As String = Nothing
            def.TryGetValue(key, value)
            sb.Append(key).Append(":=").Append(value).Append(vbCrLf)
        Next
        sb.Append(vbCrLf).Append(def("image"))
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, sb.ToString(), New UTF8Encoding(False))
    End Sub

    ''' <summary>The definition with this id in the public tree or the user's own tree.</summary>
    Private Function FindDef(ByVal id As String, ByVal session As Session) As String
        Dim roots() As String = {Path.Combine(dataDir, "_library", "public"), Path.Combine(dataDir, "_library", "private", SafeName(session.User))}
        For Each root As String In roots
            If Not Directory.Exists(root) Then Continue For
            For Each file As String In Directory.GetFiles(root, "*.def", SearchOption.AllDirectories)
                If ReadDef(file)("fileId") = id Then Return file
            Next
        Next
        Throw New QueryException("C6020", "The definition " & id & " does not exist.")
    End Function

    Private Shared Function NewId() As String
        Return "F" & Guid.NewGuid().ToString("N").Substring(0, 12).ToUpperInvariant()
    End Function

    Private Shared Function Stamp() As String
        Return DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>DIR: folder lines "/name, has sub-folders, folder id" then file lines of ten fields.</summary>
    Private Function DirList(ByVal req As Request, ByVal session As Session) As Reply
        Dim p As Place = ParsePlace(If(req.Item("RS_STARTDIRID").Length <> 0, req.Item("RS_STARTDIRID"), req.Item("RS_STARTDIR")), session)
        Dim folder As String = PlaceFolder(p)
        If p.Parts.Count = 0 Then Directory.CreateDirectory(folder)
        If Not Directory.Exists(folder) Then Throw New QueryException("C6021", "The folder " & PlaceId(p) & " does not exist.")
        Dim pattern As String = If(req.Item("RS_FILENAME").Length = 0, "*", req.Item("RS_FILENAME"))
        Dim sb As New StringBuilder()
        Dim dirs() As String = Directory.GetDirectories(folder)
        Array.Sort(dirs, StringComparer.Ordinal)
        For Each d As String In dirs
            Dim name As String = Path.GetFileName(d)
            sb.Append("/").Append(name).Append(vbTab).Append(If(Directory.GetDirectories(d).Length > 0, "1", "0")).Append(vbTab).Append(PlaceId(p)).Append(name).Append("/").Append(vbCrLf)
        Next
        Dim files() As String = Directory.GetFiles(folder, "*.def")
        Array.Sort(files, StringComparer.Ordinal)
        For Each f As String In files
            Dim def As Dictionary(Of String, String) = ReadDef(f)
            If req.Item("RS_FILEMODE") = "WEBXML" AndAlso def("link") <> "1" Then Continue For
            If Not def("name") Like pattern Then Continue For
            ' name, id, modified by, modified at, link (0 Excel, 1 Web), kind, comment, -, owner, view
            sb.Append(def("name")).Append(vbTab).Append(def("fileId")).Append(vbTab).Append(def("modifiedUser")).Append(vbTab)
            sb.Append(def("modifiedTimeStamp")).Append(vbTab).Append(def("link")).Append(vbTab).Append(def("kind")).Append(vbTab)
            sb.Append(def("comment")).Append(vbTab).Append("").Append(vbTab).Append(If(def("modifiedUser") = session.User, "1", "0")).Append(vbTab).Append("1").Append(vbCrLf)
        Next
        Dim r As Reply = WithCode(session)
        r.Add("dirList", sb.ToString())
        Return r
    End Function

    ''' <summary>SFLCTL READ / WRITE / DELETE: the layout text of a definition, stored as sent and returned as runImage.</summary>
    Private Function Definition(ByVal req As Request, ByVal session As Session) As Reply
        Dim id As String = req.Item("RS_FILEID")
        Dim r As Reply = WithCode(session)
        Select Case req.Item("RS_MODE")
            Case "READ"
                Dim file As String = FindDef(id, session)
                Dim def As Dictionary(Of String, String) = ReadDef(file)
                r.Add("runImage", def("image"))
                r.Add("runFile", PathOf(file))
                AddDefInfo(r, def)
            Case "WRITE"
                Dim target As Place = ParsePlace(req.Item("RS_RUNFILE"), session)
                If target.Parts.Count = 0 Then Throw New QueryException("C6022", "No definition name was given.")
                Dim name As String = target.Parts(target.Parts.Count - 1)
                target.Parts.RemoveAt(target.Parts.Count - 1)
                Dim file As String = Path.Combine(PlaceFolder(target), SafeName(name) & ".def")
                Dim old As String = Nothing
                Dim entry As Boolean = req.Item("RS_ENTRY") = "1"
                If id.Length <> 0 Then
                    Try
                        old = FindDef(id, session)
                    Catch ex As QueryException
                        id = ""
                    End Try
                End If
                Dim def As Dictionary(Of String, String)
                If old IsNot Nothing Then
                    def = ReadDef(old)
                    If Not entry AndAlso req.Item("RS_CHECK") = "1" AndAlso req.Item("RS_MODIFIEDTIMESTAMP").Length <> 0 AndAlso req.Item("RS_MODIFIEDTIMESTAMP") <> def("modifiedTimeStamp") Then
                        Return Prompt(def("name") & " was changed by " & def("modifiedUser") & " at " & def("modifiedTimeStamp") & ".<br>Overwrite it?")
                    End If
                ElseIf IO.File.Exists(file) Then
                    If Not entry Then Return Prompt(name & " already exists.<br>Overwrite it?")
                    old = file
                    def = ReadDef(old)
                Else
                    def = New Dictionary(Of String, String)
                    def("fileId") = NewId()
                    def("kind") = "0"
                    def("link") = "0"
                End If
                If Not Directory.Exists(PlaceFolder(target)) AndAlso target.Parts.Count <> 0 Then Throw New QueryException("C6021", "The folder " & PlaceId(target) & " does not exist.")
                Dim image As New StringBuilder()
                For Each line As String In req.Lines
                    Dim pos As Integer = line.IndexOf(":=", StringComparison.Ordinal)
                    Dim n As Integer
                    If pos > 0 AndAlso (Integer.TryParse(line.Substring(0, pos), n) OrElse line.StartsWith("RS_XML:=") OrElse line.StartsWith("RS_VIEW_PARAM:=")) Then image.Append(line).Append(vbCrLf)
                Next
                def("image") = image.ToString()
                def("name") = name
                def("comment") = req.LayoutItem(857)
                def("modifiedUser") = session.User
                def("modifiedTimeStamp") = Stamp()
                If req.Item("RS_FILETYPE") = "WEB" Then def("link") = "1"
                If old IsNot Nothing AndAlso old <> file Then IO.File.Delete(old)
                WriteDef(file, def)
                r.Add("runFile", req.Item("RS_RUNFILE"))
                AddDefInfo(r, def)
            Case "DELETE"
                IO.File.Delete(FindDef(id, session))
        End Select
        Return r
    End Function

    Private Shared Sub AddDefInfo(ByVal r As Reply, ByVal def As Dictionary(Of String, String))
        r.Add("fileId", def("fileId"))
        r.Add("modifiedUser", def("modifiedUser"))
        r.Add("modifiedTimeStamp", def("modifiedTimeStamp"))
    End Sub

    ''' <summary>M3823: the client asks the user and, on Yes, sends the request again with RS_ENTRY:=1.</summary>
    Private Shared Function Prompt(ByVal message As String) As Reply
        Dim r As New Reply("M3823")
        r.Add("message", message)
        Return r
    End Function

    Private Function FileInfo(ByVal req As Request, ByVal session As Session) As Reply
        Dim def As Dictionary(Of String, String) = ReadDef(FindDef(req.Item("RS_FILEID"), session))
        Dim r As Reply = WithCode(session)
        r.Add("type", def("kind"))
        r.Add("title", def("name"))
        r.Add("comment", def("comment"))
        r.Add("modifiedUser", def("modifiedUser"))
        r.Add("modifiedTimeStamp", def("modifiedTimeStamp"))
        Return r
    End Function

    ''' <summary>A free file name in a folder: NAME, then "NAME (2)", "NAME (3)", ...</summary>
    Private Shared Function FreeName(ByVal folder As String, ByVal name As String) As String
        Dim candidate As String = name
        Dim n As Integer = 1
        While IO.File.Exists(Path.Combine(folder, SafeName(candidate) & ".def"))
            n += 1
            candidate = name & " (" & n & ")"
        End While
        Return candidate
    End Function

    ''' <summary>FILECTL DELETE / MOVE (to RS_NEWRUNFILE or into RS_NEWDIRID) / COPY and PUBLIC (into RS_NEWDIRID) / AUTH.</summary>
    Private Function FileControl(ByVal req As Request, ByVal session As Session) As Reply
        Dim file As String = FindDef(req.Item("RS_FILEID"), session)
        Dim def As Dictionary(Of String, String) = ReadDef(file)
        Select Case req.Item("RS_MODE")
            Case "DELETE"
                IO.File.Delete(file)
            Case "MOVE"
                Dim folder As String
                If req.Item("RS_NEWRUNFILE").Length <> 0 Then
                    Dim p As Place = ParsePlace(req.Item("RS_NEWRUNFILE"), session)
                    def("name") = p.Parts(p.Parts.Count - 1)
                    p.Parts.RemoveAt(p.Parts.Count - 1)
                    folder = PlaceFolder(p)
                Else
                    folder = PlaceFolder(ParsePlace(req.Item("RS_NEWDIRID"), session))
                End If
                If Not Directory.Exists(folder) Then Throw New QueryException("C6021", "The target folder does not exist.")
                Dim target As String = Path.Combine(folder, SafeName(def("name")) & ".def")
                If target <> file AndAlso IO.File.Exists(target) Then Throw New QueryException("C6023", def("name") & " already exists there.")
                IO.File.Delete(file)
                WriteDef(target, def)
            Case "COPY", "PUBLIC"
                Dim folder As String = PlaceFolder(ParsePlace(req.Item("RS_NEWDIRID"), session))
                If Not Directory.Exists(folder) AndAlso req.Item("RS_NEWDIRID").Trim("/"c).Length <> 0 Then Throw New QueryException("C6021", "The target folder does not exist.")
                def("fileId") = NewId()
                def("name") = FreeName(folder, def("name"))
                def("modifiedUser") = session.User
                def("modifiedTimeStamp") = Stamp()
                WriteDef(Path.Combine(folder, SafeName(def("name")) & ".def"), def)
            Case "AUTH"
                def("auth") = req.Item("RS_AUTHTYPE") & "," & req.Item("RS_AUTHVALUE")
                WriteDef(file, def)
        End Select
        Return WithCode(session)
    End Function

    ''' <summary>DIRCTL ADD (RS_NEWDIR) / DELETE / RENAME / MOVE / COPY (RS_DIRID to RS_NEWDIRID) / AUTH.</summary>
    Private Function DirControl(ByVal req As Request, ByVal session As Session) As Reply
        Select Case req.Item("RS_MODE")
            Case "ADD"
                Dim folder As String = PlaceFolder(ParsePlace(req.Item("RS_NEWDIR"), session))
                If Directory.Exists(folder) Then Throw New QueryException("C6024", "The folder already exists.")
                Directory.CreateDirectory(folder)
            Case "DELETE", "RENAME", "MOVE", "COPY", "AUTH"
                Dim p As Place = ParsePlace(If(req.Item("RS_DIRID").Length <> 0, req.Item("RS_DIRID"), req.Item("RS_DIR")), session)
                Dim folder As String = PlaceFolder(p)
                If p.Parts.Count = 0 OrElse Not Directory.Exists(folder) Then Throw New QueryException("C6021", "The folder " & PlaceId(p) & " cannot be changed.")
                Select Case req.Item("RS_MODE")
                    Case "DELETE"
                        Directory.Delete(folder, True)
                    Case "RENAME"
                        Dim n As Place = ParsePlace(req.Item("RS_NEWDIR"), session)
                        Dim target As String = Path.Combine(Path.GetDirectoryName(folder), SafeName(n.Parts(n.Parts.Count - 1)))
                        If Directory.Exists(target) Then Throw New QueryException("C6024", "The folder already exists.")
                        Directory.Move(folder, target)
                    Case "MOVE", "COPY"
                        Dim parent As String = PlaceFolder(ParsePlace(req.Item("RS_NEWDIRID"), session))
                        Dim target As String = Path.Combine(parent, Path.GetFileName(folder))
                        If Directory.Exists(target) OrElse target.StartsWith(folder & Path.DirectorySeparatorChar) Then Throw New QueryException("C6024", "The folder cannot go there.")
                        If req.Item("RS_MODE") = "MOVE" Then
                            Directory.Move(folder, target)
                        Else
                            CopyFolder(folder, target)
                        End If
                    Case "AUTH"
                        IO.File.WriteAllText(Path.Combine(folder, ".auth"), req.Item("RS_GROUPID") & "," & req.Item("RS_AUTHTYPE"), Encoding.UTF8)
                End Select
        End Select
        Return WithCode(session)
    End Function

    ''' <summary>Copies a folder tree; every copied definition gets a new id.</summary>
    Private Sub CopyFolder(ByVal source As String, ByVal target As String)
        Directory.CreateDirectory(target)
        For Each f As String In Directory.GetFiles(source, "*.def")
            Dim def As Dictionary(Of String, String) = ReadDef(f)
            def("fileId") = NewId()
            WriteDef(Path.Combine(target, Path.GetFileName(f)), def)
        Next
        For Each d As String In Directory.GetDirectories(source)
            CopyFolder(d, Path.Combine(target, Path.GetFileName(d)))
        Next
    End Sub

End Class

Public Class QueryException
    Inherits Exception
    Public ReadOnly Code As String
    Public Sub New(ByVal code As String, ByVal message As String)
        MyBase.New(message)
        Me.Code = code
    End Sub
End Class
