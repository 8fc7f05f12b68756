' Stand-in for the reporting server, written for this project: the command dispatcher (session, catalogue, queries, definition library, patterns, joins, rendered output and pages).
Imports System.Globalization
Imports System.Linq
Imports System.Text.RegularExpressions
Imports System.Xml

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

    ''' <summary>The blocks framed by RS_START***** and RS_END***** lines (join and multi requests), each as a request.</summary>
    Public Function Sections() As List(Of Request)
        Dim list As New List(Of Request)
        Dim block As List(Of String) = Nothing
        For Each line As String In Lines
            If line = "RS_START*****" Then
                block = New List(Of String)
            ElseIf line = "RS_END*****" AndAlso block IsNot Nothing Then
                list.Add(New Request(Command, String.Join(vbLf, block.ToArray())))
                block = Nothing
            ElseIf block IsNot Nothing Then
                block.Add(line)
            End If
        Next
        Return list
    End Function
End Class

''' <summary>
''' The reply document the client parses: &lt;status&gt; first, then the named elements. Type,
''' when set, is the root's first attribute (CLWEBRUN reads it).
''' </summary>
Public Class Reply
    Private ReadOnly items As New List(Of String())
    Public Type As String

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

    ''' <summary>A whole element given as markup (one with attributes).</summary>
    Public Sub AddElement(ByVal outerXml As String)
        items.Add(New String() {"", outerXml, "2"})
    End Sub

    Public Overrides Function ToString() As String
        Dim sb As New StringBuilder("<response")
        If Type IsNot Nothing Then sb.Append(" type=""").Append(Program.XmlText(Type)).Append("""")
        sb.Append(">")
        For Each item As String() In items
            If item(2) = "2" Then
                sb.Append(item(1))
                Continue For
            End If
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
    Public LoggedOut As Boolean
End Class

''' <summary>
''' Runs one command against the data folder. The session code handed out at login comes back
''' as RS_ACD on every later call; an unknown or expired code gets P0040.
''' </summary>
Partial Public Class Dispatcher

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
                ' The client uploads its profiles (PROFCTL) with the code it has just logged out with;
                ' the ended session then only expires.
                If command = "USERCTL" AndAlso mode = "LOGOUT" Then
                    If session IsNot Nothing Then session.LoggedOut = True
                    Return New Reply().ToString()
                End If
                If session Is Nothing OrElse (session.LoggedOut AndAlso command <> "PROFCTL") Then Return Timeout().ToString()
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
                For Each part As String In New String() {"category", "data"}
                    Dim e As XmlNode = Admin("sqlfunc").SelectSingleNode(part)
                    r.AddXml(part, If(e Is Nothing, "", e.InnerXml))
                Next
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
            Case "CLMDI", "CLMDIV"
                Return CrossQuery(req, session)
            Case "CLDBIV"
                Return ListQuery(req, session)
            Case "DIR"
                Return DirList(req, session)
            Case "SFLCTL", "MSFCTL"
                Return Definition(req, session)
            Case "FILEINF"
                Return FileInfo(req, session)
            Case "FILECTL"
                Return FileControl(req, session)
            Case "DIRCTL"
                Return DirControl(req, session)
            Case "DSICNV"
                r = WithCode(session)
                r.Add("runImage", LayoutImage(req, req.Item("RS_VERSION")))
                Return r
            Case "LINKCTL"
                Return LinkControl(req, session, baseUrl)
            Case "FAVCTL", "CHARTCTL", "USERVAR"
                Return UserStore(req, session)
            Case "CACHECTL"
                Return CacheControl(req, session)
            Case "CALCINF", "LIMITCALC"
                Return Calculation(req, session)
            Case "SEARCHPTN"
                Return SearchPattern(req, session)
            Case "MASTERPTN"
                Return MasterPattern(req, session)
            Case "DLPTN"
                Return DataPattern(req, session)
            Case "SQLPTN", "EACALCPTN", "EXTFILTER", "SYSVAR"
                Return AdminList(req, session)
            Case "GUIDEDATA"
                Return GuideData(req, session)
            Case "JOINFIELD"
                Return JoinFields(req, session)
            Case "CLMDIJOIN", "CLMDIJOINV", "CLMLTV"
                Return Compound(req, session)
            Case "CLWEBRUN"
                Return WebRun(req, session)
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

    Private Function WithCode(ByVal session As Session, Optional ByVal status As String = "") As Reply
        Dim r As New Reply(status)
        r.Add("RS_ACD", session.Code)
        Return r
    End Function

    ''' <summary>users.csv: user,password,group,edition,admin,expires. The password column holds the form
    ''' the client sends (PassWordEncryption2 of the password), compared as it arrives; expires is the
    ''' day the password runs out (yyyy-MM-dd, empty for never).</summary>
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
                ' From the day it expires the password must be changed (C2140); in the week before, the user is warned (C2150).
                Dim left As Integer = If(u.Length > 5 AndAlso u(5).Length > 0, CInt((Date.Parse(u(5)) - Date.Today).TotalDays), 8)
                Dim r As Reply = SessionReply(s, If(left <= 0, "C2140", If(left <= 7, "C2150", "")))
                If left > 0 AndAlso left <= 7 Then r.Add("passwordLimit", CStr(left))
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
                If users(i).Length > 5 Then users(i)(5) = ""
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
    Private Function SessionReply(ByVal s As Session, Optional ByVal status As String = "") As Reply
        Dim r As Reply = WithCode(s, status)
        r.Add("edition", s.Edition)
        r.Add("groupList", s.Groups)
        r.Add("authGroup", s.Admin)
        ' The server's password setting (sysinf.txt); 1, by default, lets the user change the password kept in users.csv (USERCTL CHGPWD).
        r.Add("passwordType", Setting("passwordType", "1"))
        Return r
    End Function

    ''' <summary>SYSINF: the settings in sysinf.txt, as the administrator set them.</summary>
    Private Function SystemInfo(ByVal req As Request) As Reply
        Dim r As New Reply()
        For Each pair As KeyValuePair(Of String, String) In Settings()
            r.Add(pair.Key, pair.Value)
        Next
        Return r
    End Function

    ''' <summary>The settings in sysinf.txt (name=value lines).</summary>
    Private Function Settings() As Dictionary(Of String, String)
        Dim all As New Dictionary(Of String, String)
        For Each line As String In ReadText("sysinf.txt").Split(ChrW(10))
            Dim pos As Integer = line.IndexOf("="c)
            If pos > 0 Then all(line.Substring(0, pos).Trim()) = line.Substring(pos + 1).TrimEnd(ChrW(13))
        Next
        Return all
    End Function

    ''' <summary>One setting of sysinf.txt, or byDefault when it is not set.</summary>
    Private Function Setting(ByVal name As String, ByVal byDefault As String) As String
        Dim all As Dictionary(Of String, String) = Settings()
        Return If(all.ContainsKey(name), all(name), byDefault)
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
        ' The columns of the outside masters (QueryEngine.Master.vb).
        r.Add("colAttr", QueryEngine.MasterAttr(req, 716, 0, False))
        r.Add("data", JoinLines(lines, 0, pageRows + 1))
        If req.Command = "CLDBIV" Then
            ' View mode: every row goes into the rendered file; nothing waits for DIVFILE.
            AddFile(r, OutputKind(req.Item("RS_VIEW_PARAM")), t.Name, New List(Of String) From {t.Name}, New List(Of List(Of String)) From {lines})
            r.Add("next", "0")
        ElseIf lines.Count > pageRows + 1 Then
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
        ' CLMDI sends one page of rows; the rest waits in a work file for DIVFILE, as in CLDBI.
        Dim sent As Integer = If(req.Command = "CLMDI", Math.Min(x.Rows.Count, pageRows), x.Rows.Count)
        r.Add("rowCount", CStr(sent))
        r.Add("colCount", CStr(x.ColCount))
        r.Add("CRSTotalRows", CStr(t.Rows.Count))
        r.Add("CRSSumedRows", CStr(x.SummedRows))
        r.Add("colIndex", "0," & String.Join(",", x.ColIndex.ToArray()))
        r.Add("rowIndex", "0," & String.Join(",", x.RowIndex.ToArray()))
        r.Add("rankSortIndex", x.SortMark)
        ' The header columns and rows of the outside masters, and whether the summary titles offer Ranking (QueryEngine.Master.vb).
        r.Add("rowAttr", QueryEngine.MasterAttr(req, 34, 0, True))
        r.Add("colAttr", QueryEngine.MasterAttr(req, 37, 64, True))
        r.Add("sumTitleAction", QueryEngine.RankingAction(req))
        ' The actions of each header column (rowAction) and header row (colAction), one flag each: drill, inquiry (a looked-up item, none here), drill-through, narrowing.
        r.Add("rowAction", String.Join(",", x.ColIndex.Where(Function(c) c = "0").Select(Function(c) "1011").ToArray()))
        r.Add("colAction", String.Join(",", x.RowIndex.Where(Function(c) c = "0").Select(Function(c) "1011").ToArray()))
        Dim ms As String = CStr(CInt((DateTime.Now - started).TotalMilliseconds))
        r.Add("totalTime", ms)
        r.Add("drsumTime", ms)
        r.Add("dbVerName", Setting("dbVerName", ""))
        r.Add("data", JoinLines(x.Rows, 0, sent))
        If sent < x.Rows.Count Then
            serial += 1
            Dim name As String = session.Code & "_" & serial
            workFiles(name) = New Queue(Of String)(x.Rows.Skip(sent))
            r.Add("next", "1")
            r.Add("workFile", name)
        Else
            r.Add("next", "0")
        End If
        If req.Command = "CLMDIV" Then AddFile(r, OutputKind(req.Item("RS_VIEW_PARAM")), t.Name, New List(Of String) From {t.Name}, New List(Of List(Of String)) From {x.Rows})
        Return r
    End Function

    ' ---------------------------------------------------------------- rendered output

    ''' <summary>"pdf", "xls" or "xlsx" from a viewParam XML: outType PDF, else its excel.fileType item.</summary>
    Private Shared Function OutputKind(ByVal viewParam As String) As String
        If viewParam.Length = 0 Then Return "xlsx"
        Dim doc As New XmlDocument()
        doc.LoadXml(viewParam)
        If doc.DocumentElement.GetAttribute("outType") = "PDF" Then Return "pdf"
        Dim item As XmlElement = CType(doc.SelectSingleNode("//item[@key='excel.fileType']"), XmlElement)
        Return If(item IsNot Nothing AndAlso item.GetAttribute("value") = "xls", "xls", "xlsx")
    End Function

    ''' <summary>
    ''' fileData (base64), fileName and mimeType: the grids (TAB lines) as a plain PDF, or as a
    ''' workbook in the Excel stand-in's own file format, one sheet per grid.
    ''' </summary>
    Private Shared Function AddFile(ByVal r As Reply, ByVal kind As String, ByVal name As String, ByVal titles As List(Of String), ByVal grids As List(Of List(Of String))) As Byte()
        Dim body() As Byte
        Dim mime As String
        Select Case kind
            Case "pdf"
                body = QueryEngine.RenderPdf(titles, grids)
                mime = "application/pdf"
            Case "xls"
                body = QueryEngine.RenderWorkbook(titles, grids, 56)
                mime = "application/vnd.ms-excel"
            Case Else
                kind = "xlsx"
                body = QueryEngine.RenderWorkbook(titles, grids, 51)
                mime = "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet"
        End Select
        r.Add("fileData", Convert.ToBase64String(body))
        r.Add("fileName", SafeName(name) & "." & kind)
        r.Add("mimeType", mime)
        Return body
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

    Private Function ParsePlace(ByVal text As String, ByVal session As Session, Optional ByVal follow As Boolean = True) As Place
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
        For Each old As String In movedFolders.Keys
            If follow AndAlso PlaceId(p).StartsWith(old, StringComparison.Ordinal) AndAlso Not Directory.Exists(PlaceFolder(p)) Then Return ParsePlace(movedFolders(old) & PlaceId(p).Substring(old.Length), session, False)
        Next
        Return p
    End Function

    ''' <summary>
    ''' Where renamed and moved folders are now, by their old ids: the add-in keeps the folder ids
    ''' it was given, so an old id (or one below it) still leads to the folder.
    ''' </summary>
    Private ReadOnly movedFolders As New Dictionary(Of String, String)

    Private Sub Moved(ByVal oldId As String, ByVal folder As String)
        Dim newId As String = PathOf(folder) & "/"
        For Each key As String In movedFolders.Keys.ToList()
            If movedFolders(key).StartsWith(oldId, StringComparison.Ordinal) Then movedFolders(key) = newId & movedFolders(key).Substring(oldId.Length)
        Next
        movedFolders.Remove(newId)
        movedFolders(oldId) = newId
    End Sub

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
        For Each key As String In New String() {"fileId", "name", "comment", "modifiedUser", "modifiedTimeStamp", "link", "kind", "UPDATE", "DELETE", "view"}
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
            ' then the groups that may use and that may write in it (DIRCTL AUTH; none is everyone)
            Dim auth = Function(type As String) If(IO.File.Exists(Path.Combine(d, ".auth" & type)), IO.File.ReadAllText(Path.Combine(d, ".auth" & type)), "")
            sb.Append("/").Append(name).Append(vbTab).Append(If(Directory.GetDirectories(d).Length > 0, "1", "0")).Append(vbTab).Append(PlaceId(p)).Append(name).Append("/")
            sb.Append(vbTab).Append(auth("")).Append(vbTab).Append(auth("WRITE")).Append(vbCrLf)
        Next
        Dim files() As String = Directory.GetFiles(folder, "*.def")
        Array.Sort(files, StringComparer.Ordinal)
        For Each f As String In files
            Dim def As Dictionary(Of String, String) = ReadDef(f)
            If req.Item("RS_FILEMODE") = "WEBXML" AndAlso def("link") <> "1" Then Continue For
            If Not def("name") Like pattern Then Continue For
            ' name, id, modified by, modified at, link (0 Excel, 1 Web), kind, comment, -, update and delete flags (FILECTL AUTH; by default the owner's and "1")
            Dim flag = Function(key As String, byDefault As String) If(def.ContainsKey(key) AndAlso def(key).Length <> 0, def(key), byDefault)
            sb.Append(def("name")).Append(vbTab).Append(def("fileId")).Append(vbTab).Append(def("modifiedUser")).Append(vbTab)
            sb.Append(def("modifiedTimeStamp")).Append(vbTab).Append(def("link")).Append(vbTab).Append(def("kind")).Append(vbTab)
            sb.Append(def("comment")).Append(vbTab).Append("").Append(vbTab).Append(flag("UPDATE", If(def("modifiedUser") = session.User, "1", "0"))).Append(vbTab).Append(flag("DELETE", "1")).Append(vbCrLf)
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
                If req.Command = "MSFCTL" Then r.Add("viewImage", If(def.ContainsKey("view"), def("view"), ""))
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
                    def("kind") = If(req.Command = "MSFCTL", "1", "0")
                    def("link") = "0"
                End If
                If Not Directory.Exists(PlaceFolder(target)) AndAlso target.Parts.Count <> 0 Then Throw New QueryException("C6021", "The folder " & PlaceId(target) & " does not exist.")
                If req.Command = "MSFCTL" Then
                    ' A multi-sheet definition: the multi XML (RS_INFO) and its view parameters.
                    def("image") = req.Item("RS_INFO")
                    def("view") = req.Item("RS_VIEW_PARAM")
                Else
                    def("image") = LayoutImage(req, "")
                End If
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

    ''' <summary>
    ''' The layout lines of a request (numbered keys, RS_XML, RS_VIEW_PARAM) as stored for a
    ''' definition; with a version, key 00 is set to it (DSICNV, the layout in today's version).
    ''' </summary>
    Private Shared Function LayoutImage(ByVal req As Request, ByVal version As String) As String
        Dim image As New StringBuilder()
        For Each line As String In req.Lines
            Dim pos As Integer = line.IndexOf(":=", StringComparison.Ordinal)
            Dim n As Integer
            If pos > 0 AndAlso (Integer.TryParse(line.Substring(0, pos), n) OrElse line.StartsWith("RS_XML:=") OrElse line.StartsWith("RS_VIEW_PARAM:=")) Then
                If version.Length <> 0 AndAlso line.StartsWith("00:=") Then line = "00:=" & version
                image.Append(line).Append(vbCrLf)
            End If
        Next
        Return image.ToString()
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
        ' The edition the dialog shows: 0 for Excel, 1 for Web.
        r.Add("type", def("link"))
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
                ' RS_NEWRUNFILE is the new name (a rename sends no folder: the file stays where it is).
                If req.Item("RS_NEWRUNFILE").Length <> 0 Then def("name") = req.Item("RS_NEWRUNFILE")
                Dim folder As String = If(req.Item("RS_NEWDIRID").Length = 0, Path.GetDirectoryName(file), PlaceFolder(ParsePlace(req.Item("RS_NEWDIRID"), session)))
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
                ' The update and delete permission flags, fields 8 and 9 of DIR's file lines.
                def(req.Item("RS_AUTHTYPE")) = req.Item("RS_AUTHVALUE")
                WriteDef(file, def)
        End Select
        Return WithCode(session)
    End Function

    ''' <summary>DIRCTL ADD (RS_NEWDIR) / DELETE / RENAME / MOVE / COPY (RS_DIRID to RS_NEWDIRID) / AUTH.</summary>
    Private Function DirControl(ByVal req As Request, ByVal session As Session) As Reply
        Select Case req.Item("RS_MODE")
            Case "ADD"
                ' The new folder's path as the add-in sends it: an old id left by a renamed or moved folder is not followed.
                Dim folder As String = PlaceFolder(ParsePlace(req.Item("RS_NEWDIR"), session, False))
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
                        Moved(PlaceId(p), target)
                    Case "MOVE", "COPY"
                        Dim parent As String = PlaceFolder(ParsePlace(req.Item("RS_NEWDIRID"), session))
                        Dim target As String = Path.Combine(parent, Path.GetFileName(folder))
                        If Directory.Exists(target) OrElse target.StartsWith(folder & Path.DirectorySeparatorChar) Then Throw New QueryException("C6024", "The folder cannot go there.")
                        If req.Item("RS_MODE") = "MOVE" Then
                            Directory.Move(folder, target)
                            Moved(PlaceId(p), target)
                        Else
                            CopyFolder(folder, target)
                        End If
                    Case "AUTH"
                        IO.File.WriteAllText(Path.Combine(folder, ".auth" & req.Item("RS_AUTHTYPE")), req.Item("RS_GROUPID"), Encoding.UTF8)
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

    ' ---------------------------------------------------------------- stored lists

    ''' <summary>A CSV list kept under DATA/_store, header row first (only the header when there is no file yet).</summary>
    Private Function ReadStore(ByVal name As String, ByVal ParamArray header() As String) As List(Of String())
        Dim file As String = Path.Combine(dataDir, "_store", SafeName(name) & ".csv")
        If Not IO.File.Exists(file) Then Return New List(Of String()) From {header}
        Return QueryEngine.ReadCsv(file)
    End Function

    Private Sub WriteStore(ByVal name As String, ByVal rows As List(Of String()))
        Directory.CreateDirectory(Path.Combine(dataDir, "_store"))
        QueryEngine.WriteCsv(Path.Combine(dataDir, "_store", SafeName(name) & ".csv"), rows)
    End Sub

    ''' <summary>A section of DATA/admin.xml, the lists the administrator keeps on the server (an empty one when absent).</summary>
    Private Function Admin(ByVal section As String) As XmlElement
        Return engine.Admin(section)
    End Function

    Private Shared Function NodeText(ByVal node As XmlNode, ByVal xpath As String) As String
        Dim found As XmlNode = node.SelectSingleNode(xpath)
        Return If(found Is Nothing, "", found.InnerText)
    End Function

    ''' <summary>The stored definition at a library path ("user:/A/name" or "/A/name").</summary>
    Private Function DefAt(ByVal runFile As String, ByVal session As Session) As String
        Dim p As Place = ParsePlace(runFile, session)
        If p.Parts.Count = 0 Then Throw New QueryException("C6022", "No definition name was given.")
        Dim name As String = p.Parts(p.Parts.Count - 1)
        p.Parts.RemoveAt(p.Parts.Count - 1)
        Dim file As String = Path.Combine(PlaceFolder(p), SafeName(name) & ".def")
        If Not IO.File.Exists(file) Then Throw New QueryException("C6020", "The definition " & runFile & " does not exist.")
        Return file
    End Function

    ''' <summary>
    ''' LINKCTL CREATE: a shortcut file, one line of XML naming the definition and the job (RS_JOB),
    ''' at the download URL it returns. GET reads such a file back (RS_INFO): fileId, fileType
    ''' (0 definition, 1 multi-sheet definition) and job.
    ''' </summary>
    Private Function LinkControl(ByVal req As Request, ByVal session As Session, ByVal baseUrl As String) As Reply
        Dim r As Reply = WithCode(session)
        Dim doc As New XmlDocument()
        If req.Item("RS_MODE") = "CREATE" Then
            Dim def As Dictionary(Of String, String) = ReadDef(FindDef(req.Item("RS_FILEID"), session))
            doc.LoadXml("<shortcut/>")
            Dim values() As String = {"fileId", def("fileId"), "fileType", If(def("kind") = "1", "1", "0"), "job", req.Item("RS_JOB"),
                                      "title", If(req.Item("RS_TITLE").Length <> 0, req.Item("RS_TITLE"), def("name")), "server", baseUrl}
            For i As Integer = 0 To values.Length - 1 Step 2
                doc.DocumentElement.AppendChild(doc.CreateElement(values(i))).InnerText = values(i + 1)
            Next
            Dim id As String = Guid.NewGuid().ToString("N")
            downloads(id) = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8""?>" & doc.DocumentElement.OuterXml)
            r.Add("downloadUrl", baseUrl & "/Datalizer/download/" & id & "/" & Uri.EscapeDataString(SafeName(def("name"))) & ".xml")
        Else
            Try
                doc.LoadXml(req.Item("RS_INFO").Trim())
            Catch ex As XmlException
                Throw New QueryException("C6040", "The file is not a shortcut of this server.")
            End Try
            Dim def As Dictionary(Of String, String) = ReadDef(FindDef(NodeText(doc, "/shortcut/fileId"), session))
            r.Add("fileId", def("fileId"))
            r.Add("fileType", If(def("kind") = "1", "1", "0"))
            r.Add("job", NodeText(doc, "/shortcut/job"))
        End If
        Return r
    End Function

    ''' <summary>
    ''' The user's own lists, "key, value" under _store: FAVCTL favourites (ADD RS_RUNFILE, DELETE
    ''' RS_FILEID; LIST lines "name TAB fileId TAB path" of those still stored), CHARTCTL charts
    ''' (ADD and COPY of RS_CHARYPATH give a new chartPath, DELETE) and USERVAR variables (WRITE
    ''' RS_VARCODE with RS_VALUE, DELETE RS_VARCODE; LIST lines "code TAB value"). LIST answers "data".
    ''' </summary>
    Private Function UserStore(ByVal req As Request, ByVal session As Session) As Reply
        Dim mode As String = req.Item("RS_MODE")
        Dim name As String = req.Command.ToLowerInvariant() & "_" & session.User
        Dim rows As List(Of String()) = ReadStore(name, "key", "value")
        Dim key As String = ""
        Dim value As String = ""
        Select Case req.Command
            Case "FAVCTL"
                If mode = "ADD" Then
                    Dim file As String = DefAt(req.Item("RS_RUNFILE"), session)
                    key = ReadDef(file)("fileId")
                    value = PathOf(file)
                Else
                    key = req.Item("RS_FILEID")
                End If
            Case "CHARTCTL"
                key = req.Item("RS_CHARYPATH")
                If mode = "COPY" AndAlso Not rows.Exists(Function(row) row(0) = key) Then Throw New QueryException("C6050", "The chart " & key & " does not exist.")
                If mode = "ADD" OrElse mode = "COPY" Then
                    key = "chart/" & session.User & "/" & NewId()
                    value = Stamp()
                End If
            Case "USERVAR"
                key = req.Item("RS_VARCODE")
                value = req.Item("RS_VALUE")
        End Select
        Dim r As Reply = WithCode(session)
        Dim at As Integer = rows.FindIndex(1, Function(row) row(0) = key)
        Select Case mode
            Case "LIST"
                Dim sb As New StringBuilder()
                For i As Integer = 1 To rows.Count - 1
                    If req.Command = "FAVCTL" Then
                        Try
                            Dim file As String = FindDef(rows(i)(0), session)
                            sb.Append(ReadDef(file)("name")).Append(vbTab).Append(rows(i)(0)).Append(vbTab).Append(PathOf(file)).Append(vbCrLf)
                        Catch ex As QueryException
                        End Try
                    Else
                        sb.Append(rows(i)(0)).Append(vbTab).Append(rows(i)(1)).Append(vbCrLf)
                    End If
                Next
                r.Add("data", sb.ToString())
                Return r
            Case "ADD", "COPY", "WRITE"
                If key.Length = 0 Then Throw New QueryException("C6051", "No name was given.")
                If at > 0 Then rows(at)(1) = value Else rows.Add(New String() {key, value})
                If req.Command = "CHARTCTL" Then r.Add("chartPath", key)
            Case "DELETE"
                If at < 1 Then Throw New QueryException("C6050", key & " does not exist.")
                rows.RemoveAt(at)
        End Select
        WriteStore(name, rows)
        Return r
    End Function

    ''' <summary>CACHECTL CHECK (cache 1 when a result of the definition is kept in _cache, by CLWEBRUN) and DELETE.</summary>
    Private Function CacheControl(ByVal req As Request, ByVal session As Session) As Reply
        Dim folder As String = Path.Combine(dataDir, "_cache")
        Dim files() As String = If(Directory.Exists(folder), Directory.GetFiles(folder, SafeName(req.Item("RS_FILEID")) & ".*"), New String() {})
        Dim r As Reply = WithCode(session)
        If req.Item("RS_MODE") = "CHECK" Then
            r.Add("cache", If(files.Length <> 0, "1", "0"))
        Else
            For Each f As String In files
                IO.File.Delete(f)
            Next
        End If
        Return r
    End Function

    ''' <summary>
    ''' CALCINF LIST: the calculations of admin.xml ("calc TAB title" lines in calcList). CALCINF
    ''' CALC and LIMITCALC CALC work out RS_CALCSTRING, a run of steps UNIT=+n or UNIT=-n (move)
    ''' and UNIT=n (set; DAY=0 is the day before the 1st) with the units YEAR, MONTH, DAY, HOUR,
    ''' MINUTE, SECOND, from now or from RS_BASETIME, and answer returnString.
    ''' </summary>
    Private Function Calculation(ByVal req As Request, ByVal session As Session) As Reply
        Dim r As Reply = WithCode(session)
        If req.Item("RS_MODE") = "LIST" Then
            Dim sb As New StringBuilder()
            For Each item As XmlElement In Admin("calc").SelectNodes("item")
                sb.Append(item.GetAttribute("calc")).Append(vbTab).Append(item.GetAttribute("title")).Append(vbCrLf)
            Next
            r.Add("calcList", sb.ToString())
            Return r
        End If
        Dim calc As String = req.Item("RS_CALCSTRING")
        Dim t As DateTime = DateTime.Now
        If req.Item("RS_BASETIME").Length <> 0 Then
            Dim b As Object = QueryEngine.Parse(req.Item("RS_BASETIME"), "TIMESTAMP")
            If b Is Nothing Then Throw New QueryException("C4040", "The base time " & req.Item("RS_BASETIME") & " is not a date.")
            t = CDate(b)
        End If
        Dim steps As MatchCollection = Regex.Matches(calc, "(YEAR|MONTH|DAY|HOUR|MINUTE|SECOND)=([+-]?)(\d*)")
        If Regex.Replace(calc, "(YEAR|MONTH|DAY|HOUR|MINUTE|SECOND)=([+-]?)(\d*)", "").Trim().Length <> 0 OrElse steps.Count = 0 Then
            Throw New QueryException("C4040", "The calculation " & calc & " could not be read.")
        End If
        Dim timeOfDay As Boolean = req.Command = "LIMITCALC"
        For Each m As Match In steps
            Dim n As Integer = If(m.Groups(3).Value.Length = 0, 0, CInt(m.Groups(3).Value)) * If(m.Groups(2).Value = "-", -1, 1)
            Dim relative As Boolean = m.Groups(2).Value.Length <> 0
            Select Case m.Groups(1).Value
                Case "YEAR" : t = t.AddYears(If(relative, n, n - t.Year))
                Case "MONTH" : t = t.AddMonths(If(relative, n, n - t.Month))
                Case "DAY" : t = t.AddDays(If(relative, n, n - t.Day))
                Case "HOUR" : t = t.AddHours(If(relative, n, n - t.Hour)) : timeOfDay = True
                Case "MINUTE" : t = t.AddMinutes(If(relative, n, n - t.Minute)) : timeOfDay = True
                Case "SECOND" : t = t.AddSeconds(If(relative, n, n - t.Second)) : timeOfDay = True
            End Select
        Next
        r.Add("returnString", t.ToString(If(timeOfDay, "yyyy/MM/dd HH:mm:ss", "yyyy/MM/dd"), CultureInfo.InvariantCulture))
        Return r
    End Function

    ' ---------------------------------------------------------------- patterns and lists

    ''' <summary>
    ''' SEARCHPTN: saved search conditions, shared (RS_PERSONALAREA 0) or the user's own (1), kept
    ''' as code, title, RS_WHERE, RS_LINK. LIST (all) and DATA (RS_SEARCHID) answer lines
    ''' "code*@/-*title*@/-*[item]*@/-*operator*@/-*value", the condition term split at its
    ''' operator; ADD, UPDATE, DELETE, and COPY into the area RS_COPYAREA.
    ''' </summary>
    Private Function SearchPattern(ByVal req As Request, ByVal session As Session) As Reply
        Dim areaName = Function(area As String) If(area = "1", "searchptn_" & session.User, "searchptn")
        Dim name As String = areaName(req.Item("RS_PERSONALAREA"))
        Dim rows As List(Of String()) = ReadStore(name, "code", "title", "where", "link")
        Dim code As String = req.Item("RS_SEARCHID")
        Dim at As Integer = rows.FindIndex(1, Function(row) row(0) = code)
        Dim mode As String = req.Item("RS_MODE")
        If at < 1 AndAlso (mode = "DATA" OrElse mode = "UPDATE" OrElse mode = "DELETE" OrElse mode = "COPY") Then Throw New QueryException("C6060", "The search pattern " & code & " does not exist.")
        Dim nextCode = Function(list As List(Of String())) CStr(list.Skip(1).Select(Function(row) CInt(Val(row(0)))).DefaultIfEmpty(0).Max() + 1)
        Dim r As Reply = WithCode(session)
        Dim sb As New StringBuilder()
        Select Case mode
            Case "LIST", "DATA"
                For i As Integer = 1 To rows.Count - 1
                    If mode = "DATA" AndAlso i <> at Then Continue For
                    Dim term As String = rows(i)(3)
                    Dim cut As Integer = term.IndexOf("]$=", StringComparison.Ordinal)
                    If cut >= 0 Then term = term.Substring(cut + 3)
                    If term.Length = 0 Then term = rows(i)(2)
                    ' The value as the client typed it: unquoted, a list ("|" or "&" terms) joined by *-/@*, a range by :*@:/-*.
                    Dim parts As String() = QueryEngine.SplitTerm(term)
                    parts(2) = String.Join("*-/@*", parts(2).Split({"|" & parts(0) & parts(1), "&" & parts(0) & parts(1)}, StringSplitOptions.None).Select(Function(v) String.Join(":*@:/-*", v.Split({":*@:/-*"}, StringSplitOptions.None).Select(Function(s) If(s.Length > 1 AndAlso s.StartsWith("""") AndAlso s.EndsWith(""""), s.Substring(1, s.Length - 2), s)))))
                    sb.Append(rows(i)(0)).Append("*@/-*").Append(rows(i)(1)).Append("*@/-*").Append(String.Join("*@/-*", parts)).Append(vbCrLf)
                Next
            Case "ADD"
                rows.Add(New String() {nextCode(rows), req.Item("RS_TITLE"), req.Item("RS_WHERE"), req.Item("RS_LINK")})
            Case "UPDATE"
                rows(at) = New String() {code, req.Item("RS_TITLE"), req.Item("RS_WHERE"), req.Item("RS_LINK")}
            Case "DELETE"
                rows.RemoveAt(at)
            Case "COPY"
                Dim target As String = areaName(req.Item("RS_COPYAREA"))
                Dim targetRows As List(Of String()) = If(target = name, rows, ReadStore(target, "code", "title", "where", "link"))
                targetRows.Add(New String() {nextCode(targetRows), rows(at)(1), rows(at)(2), rows(at)(3)})
                WriteStore(target, targetRows)
        End Select
        If mode <> "LIST" AndAlso mode <> "DATA" Then WriteStore(name, rows)
        r.Add("data", sb.ToString())
        Return r
    End Function

    ''' <summary>
    ''' MASTERPTN: the external-master patterns, the item elements the client writes (RS_INFO),
    ''' kept in _store/masterptn.xml with their id and title (RS_TITLE); LIST answers them in "data".
    ''' </summary>
    Private Function MasterPattern(ByVal req As Request, ByVal session As Session) As Reply
        Dim file As String = Path.Combine(dataDir, "_store", "masterptn.xml")
        Dim doc As New XmlDocument()
        If IO.File.Exists(file) Then doc.Load(file) Else doc.LoadXml("<data/>")
        Dim mode As String = req.Item("RS_MODE")
        Dim id As String = req.Item("RS_MASTERID")
        Dim old As XmlElement = Nothing
        For Each item As XmlElement In doc.DocumentElement.SelectNodes("item")
            If item.GetAttribute("id") = id Then old = item
        Next
        If old Is Nothing AndAlso (mode = "UPDATE" OrElse mode = "DELETE") Then Throw New QueryException("C6061", "The master pattern " & id & " does not exist.")
        Dim r As Reply = WithCode(session)
        Select Case mode
            Case "LIST"
                r.AddXml("data", doc.DocumentElement.InnerXml)
                Return r
            Case "ADD", "UPDATE"
                Dim info As New XmlDocument()
                info.LoadXml(req.Item("RS_INFO"))
                Dim sent As XmlNode = info.SelectSingleNode("//item")
                If sent Is Nothing Then Throw New QueryException("C6062", "RS_INFO holds no master pattern.")
                Dim item As XmlElement = CType(doc.ImportNode(sent, True), XmlElement)
                item.SetAttribute("id", If(old Is Nothing, NewId(), id))
                item.SetAttribute("title", req.Item("RS_TITLE"))
                If old Is Nothing Then doc.DocumentElement.AppendChild(item) Else doc.DocumentElement.ReplaceChild(item, old)
            Case "DELETE"
                doc.DocumentElement.RemoveChild(old)
        End Select
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        doc.Save(file)
        Return r
    End Function

    ''' <summary>
    ''' DLPTN, the data patterns of admin.xml: value lists (list: v elements, or the values of the
    ''' field named by source="database/table/field") and groups (rank: named groups of values;
    ''' date and num: bands from-to). LIST and GRPLIST (RS_GROUPTYPE 1 rank, 2 date, 3 num, 0 all):
    ''' "name*@/-*comment*@/-*kind*@/-*" lines; CHK: the line of RS_DATAPATTERNID if there is one;
    ''' DATA: its values; PTNDATA: "name*@/-*comment*@/-*values..." for each name given;
    ''' NORMALGRP, GRPDATA: "group*@/-**@/-*values..."; DATEGRP, NUMGRP: "name*@/-*band*@/-*from*@/-*to".
    ''' RS_DATACOUNT caps the values.
    ''' </summary>
    Private Function DataPattern(ByVal req As Request, ByVal session As Session) As Reply
        Const D As String = "*@/-*"
        Dim kinds As New Dictionary(Of String, String) From {{"list", "0"}, {"rank", "1"}, {"date", "2"}, {"num", "3"}}
        Dim mode As String = req.Item("RS_MODE")
        Dim id As String = req.Item("RS_DATAPATTERNID")
        Dim ids As New List(Of String)(id.Split(New String() {D}, StringSplitOptions.None))
        Dim groupType As String = If(req.Item("RS_GROUPTYPE").Length = 0, "0", req.Item("RS_GROUPTYPE"))
        Dim limit As Integer = CInt(Val(req.Item("RS_DATACOUNT")))
        If limit <= 0 Then limit = Integer.MaxValue
        Dim values = Function(p As XmlElement) engine.ListValues(p).Take(limit)
        Dim sb As New StringBuilder()
        For Each p As XmlElement In Admin("dlptn").ChildNodes.OfType(Of XmlElement)()
            If Not kinds.ContainsKey(p.Name) Then Continue For
            Dim kind As String = kinds(p.Name)
            Dim name As String = p.GetAttribute("name")
            Dim head As String = name & D & p.GetAttribute("comment") & D
            Select Case mode
                Case "LIST"
                    If kind = "0" Then sb.Append(head).Append(kind).Append(D).Append(vbCrLf)
                Case "GRPLIST"
                    If kind <> "0" AndAlso (groupType = "0" OrElse groupType = kind) Then sb.Append(head).Append(kind).Append(D).Append(vbCrLf)
                Case "CHK"
                    If name = id Then sb.Append(head).Append(kind).Append(D).Append(vbCrLf)
                Case "DATA"
                    If name = id AndAlso kind = "0" Then
                        For Each v As String In values(p)
                            sb.Append(v).Append(vbCrLf)
                        Next
                    End If
                Case "PTNDATA"
                    If kind = "0" AndAlso ids.Contains(name) Then sb.Append(head).Append(String.Join(D, values(p).ToArray())).Append(vbCrLf)
                Case "NORMALGRP", "GRPDATA"
                    If name = id AndAlso kind = "1" Then
                        For Each g As XmlElement In p.SelectNodes("group")
                            sb.Append(g.GetAttribute("name")).Append(D).Append(D).Append(String.Join(D, values(g).ToArray())).Append(vbCrLf)
                        Next
                    End If
                Case "DATEGRP", "NUMGRP"
                    If name = id AndAlso kind = If(mode = "DATEGRP", "2", "3") Then
                        For Each b As XmlElement In p.SelectNodes("band")
                            sb.Append(name).Append(D).Append(b.GetAttribute("name")).Append(D).Append(b.GetAttribute("from")).Append(D).Append(b.GetAttribute("to")).Append(vbCrLf)
                        Next
                    End If
            End Select
        Next
        Dim r As Reply = WithCode(session)
        r.Add("data", sb.ToString())
        Return r
    End Function

    ''' <summary>
    ''' Lists the server keeps, from admin.xml: SQLPTN LIST ("id TAB title" lines) and PARAMETER
    ''' (title, calc, param, returnType of RS_PTNID); EACALCPTN ("id*@/-*title*@/-*row*@/-*column"
    ''' lines); EXTFILTER (the filters of RS_FILTER_MODE, "id TAB title"). SYSVAR: the system
    ''' variables of the session ("name TAB value").
    ''' </summary>
    Private Function AdminList(ByVal req As Request, ByVal session As Session) As Reply
        Dim r As Reply = WithCode(session)
        Dim sb As New StringBuilder()
        Select Case req.Command
            Case "SQLPTN"
                For Each item As XmlElement In Admin("sqlptn").SelectNodes("item")
                    If req.Item("RS_MODE") <> "PARAMETER" Then
                        sb.Append(item.GetAttribute("id")).Append(vbTab).Append(item.GetAttribute("title")).Append(vbCrLf)
                    ElseIf item.GetAttribute("id") = req.Item("RS_PTNID") Then
                        For Each key As String In New String() {"title", "calc", "param", "returnType"}
                            r.Add(key, item.GetAttribute(key))
                        Next
                        Return r
                    End If
                Next
                If req.Item("RS_MODE") = "PARAMETER" Then Throw New QueryException("C6070", "The SQL pattern " & req.Item("RS_PTNID") & " does not exist.")
            Case "EACALCPTN"
                For Each item As XmlElement In Admin("eacalc").SelectNodes("item")
                    sb.Append(String.Join("*@/-*", New String() {item.GetAttribute("id"), item.GetAttribute("title"), item.GetAttribute("row"), item.GetAttribute("column")})).Append(vbCrLf)
                Next
            Case "EXTFILTER"
                For Each item As XmlElement In Admin("extfilter").SelectNodes("item")
                    If item.GetAttribute("mode") = req.Item("RS_FILTER_MODE") Then sb.Append(item.GetAttribute("id")).Append(vbTab).Append(item.GetAttribute("title")).Append(vbCrLf)
                Next
            Case "SYSVAR"
                Dim now As DateTime = DateTime.Now
                Dim vars() As String = {"USER", session.User, "GROUP", session.Groups, "DATE", now.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture),
                                        "TIME", now.ToString("HH:mm:ss", CultureInfo.InvariantCulture), "LOCALE", req.Item("RS_LOCALE"), "SERVER", ServerName}
                For i As Integer = 0 To vars.Length - 1 Step 2
                    sb.Append(vars(i)).Append(vbTab).Append(vars(i + 1)).Append(vbCrLf)
                Next
        End Select
        r.Add("data", sb.ToString())
        Return r
    End Function

    ''' <summary>
    ''' GUIDEDATA from the guide section of admin.xml: COMMENT (a data element of items with
    ''' description and comment), FORMAT (guide: its category and data; init: the default formats
    ''' per type), PTN (one data element per type of RS_PTNTYPES or RS_PTNTYPE, items with id and
    ''' title) and PTNDETAIL (data: the detail page of pattern RS_PTNID of type RS_PTNTYPE, or of all its patterns).
    ''' </summary>
    Private Function GuideData(ByVal req As Request, ByVal session As Session) As Reply
        Dim guide As XmlElement = Admin("guide")
        Dim r As Reply = WithCode(session)
        Select Case req.Item("RS_MODE")
            Case "COMMENT"
                Dim comment As XmlNode = guide.SelectSingleNode("comment")
                r.AddElement("<data type=""COMMENT"">" & If(comment Is Nothing, "", comment.InnerXml) & "</data>")
            Case "FORMAT"
                Dim sb As New StringBuilder()
                For Each part As XmlNode In guide.SelectNodes("format/category | format/data")
                    sb.Append(part.OuterXml)
                Next
                r.AddXml("guide", sb.ToString())
                Dim init As XmlNode = guide.SelectSingleNode("format/init")
                r.AddXml("init", If(init Is Nothing, "", init.InnerXml))
            Case "PTN"
                Dim types As String = If(req.Item("RS_PTNTYPES").Length <> 0, req.Item("RS_PTNTYPES"), req.Item("RS_PTNTYPE"))
                For Each type As String In types.Split(","c)
                    Dim doc As New XmlDocument()
                    Dim data As XmlElement = doc.CreateElement("data")
                    data.SetAttribute("type", type)
                    For Each item As XmlElement In guide.SelectNodes("patterns/data/item")
                        If CType(item.ParentNode, XmlElement).GetAttribute("type") <> type Then Continue For
                        Dim e As XmlElement = doc.CreateElement("item")
                        e.SetAttribute("id", item.GetAttribute("id"))
                        e.SetAttribute("title", item.GetAttribute("title"))
                        data.AppendChild(e)
                    Next
                    r.AddElement(data.OuterXml)
                Next
            Case "PTNDETAIL"
                ' The client names the pattern for the PDF types only; without RS_PTNID every pattern of the type is described.
                Dim sb As New StringBuilder()
                For Each item As XmlElement In guide.SelectNodes("patterns/data/item")
                    If CType(item.ParentNode, XmlElement).GetAttribute("type") = req.Item("RS_PTNTYPE") AndAlso (req.Item("RS_PTNID").Length = 0 OrElse item.GetAttribute("id") = req.Item("RS_PTNID")) Then sb.Append(item.InnerText)
                Next
                If sb.Length = 0 AndAlso req.Item("RS_PTNID").Length <> 0 Then Throw New QueryException("C6071", "The pattern " & req.Item("RS_PTNID") & " does not exist.")
                r.Add("data", sb.ToString())
        End Select
        Return r
    End Function

    ' ---------------------------------------------------------------- joins and compound reports

    ''' <summary>The 1-based file-list positions of the files run (execute 1), in order: the layout blocks follow them.</summary>
    Private Shared Function ExecutedPositions(ByVal info As XmlDocument) As List(Of Integer)
        Dim list As New List(Of Integer)
        Dim i As Integer = 0
        For Each item As XmlElement In info.SelectNodes("/drsumWeb/fileList/item")
            i += 1
            If item.GetAttribute("execute") = "1" OrElse Not item.HasAttribute("execute") Then list.Add(i)
        Next
        Return list
    End Function

    ''' <summary>
    ''' The join fields: per file run, one SUM field for each visible measure (id "position_fieldId",
    ''' srcField the field id), as the stored list has it when it holds that id (title, enabled,
    ''' format), and the stored calculated fields, in the stored order; new fields at the end.
    ''' </summary>
    Private Function JoinFieldList(ByVal info As XmlDocument, ByVal docs As List(Of Request), ByVal positions As List(Of Integer)) As List(Of XmlElement)
        Dim stored As New Dictionary(Of String, XmlElement)
        For Each jf As XmlElement In info.SelectNodes("/drsumWeb/joinFieldList/joinField")
            stored(jf.GetAttribute("id")) = jf
        Next
        Dim list As New List(Of XmlElement)
        For k As Integer = 0 To Math.Min(docs.Count, positions.Count) - 1
            Dim t As Table = LayoutTable(docs(k))
            For Each f As Integer In QueryEngine.MeasureIds(t, docs(k))
                Dim id As String = positions(k) & "_" & f
                Dim jf As XmlElement = Nothing
                Dim name As String = If(f <= t.Names.Count, t.Names(f - 1), QueryEngine.CalcItemName(docs(k), f))
                If Not stored.TryGetValue(id, jf) Then
                    jf = info.CreateElement("joinField")
                    Dim attrs() As String = {"bgcolor", "", "enabled", "1", "id", id, "sumtype", "", "type", "SUM"}
                    For a As Integer = 0 To attrs.Length - 1 Step 2
                        jf.SetAttribute(attrs(a), attrs(a + 1))
                    Next
                    jf.AppendChild(info.CreateElement("title")).InnerText = name
                    jf.AppendChild(info.CreateElement("comment"))
                    Dim src As XmlElement = CType(jf.AppendChild(info.CreateElement("srcField")), XmlElement)
                    src.SetAttribute("external", "")
                    src.SetAttribute("srcTitle", name)
                    src.SetAttribute("sumtype", "")
                    src.SetAttribute("type", If(f <= t.Types.Count, t.Types(f - 1), "NUMERIC"))
                    src.InnerText = CStr(f)
                    jf.AppendChild(info.CreateElement("format"))
                End If
                list.Add(jf)
            Next
        Next
        ' The stored fields keep their order (the join field tab's Up and Down), new SUM fields follow.
        Dim ordered As New List(Of XmlElement)
        For Each jf As XmlElement In stored.Values
            If IsCalculated(jf) OrElse list.Contains(jf) Then ordered.Add(jf)
        Next
        ordered.AddRange(list.Where(Function(jf) Not ordered.Contains(jf)))
        Return ordered
    End Function

    ''' <summary>A calculated join field: sumtype postCalcEx (as the client makes them), or a type other than SUM.</summary>
    Private Shared Function IsCalculated(ByVal jf As XmlElement) As Boolean
        Return jf.GetAttribute("sumtype") = "postCalcEx" OrElse jf.GetAttribute("type") <> "SUM"
    End Function

    ''' <summary>JOINFIELD: the join fields of the files sent (joinFieldList) and the stored calculations (postCalc).</summary>
    Private Function JoinFields(ByVal req As Request, ByVal session As Session) As Reply
        Dim sections As List(Of Request) = req.Sections()
        If sections.Count < 2 Then Throw New QueryException("C4050", "The request holds no definition.")
        Dim info As New XmlDocument()
        info.LoadXml(sections(0).Item("RS_INFO"))
        Dim sb As New StringBuilder()
        For Each jf As XmlElement In JoinFieldList(info, sections.GetRange(1, sections.Count - 1), ExecutedPositions(info))
            sb.Append(jf.OuterXml)
        Next
        Dim r As Reply = WithCode(session)
        r.AddXml("joinFieldList", sb.ToString())
        Dim post As XmlNode = info.SelectSingleNode("/drsumWeb/postCalc")
        r.AddXml("postCalc", If(post Is Nothing, "", post.InnerXml))
        Return r
    End Function

    ''' <summary>
    ''' The join of the files' cross-tabs (QueryEngine.Join) with the join fields as columns, the enabled ones shown:
    ''' a SUM field sums its field in the file at its position; a calculated field (srcField = the
    ''' postCalc id) works out the postCalc formula, whose param n names a join field by id.
    ''' Appends one result element per file.
    ''' </summary>
    Private Function JoinRun(ByVal info As XmlDocument, ByVal docs As List(Of Request), ByVal positions As List(Of Integer), ByVal session As Session, ByVal results As StringBuilder) As CrossResult
        Dim started As DateTime = DateTime.Now
        Dim cols As New List(Of JoinColumn)
        Dim ids As New List(Of String)
        Dim calcs As New List(Of XmlElement)
        For Each jf As XmlElement In JoinFieldList(info, docs, positions)
            Dim c As New JoinColumn With {.Title = NodeText(jf, "title"), .Shown = jf.GetAttribute("enabled") <> "0"}
            Dim src As String = NodeText(jf, "srcField")
            If Not IsCalculated(jf) Then
                Dim parts() As String = jf.GetAttribute("id").Split("_"c)
                c.Doc = positions.IndexOf(CInt(Val(parts(0))))
                c.Field = CInt(Val(If(src.Length <> 0, src, parts(parts.Length - 1))))
                If c.Doc < 0 OrElse c.Doc >= docs.Count Then Continue For
                calcs.Add(Nothing)
            Else
                Dim post As XmlElement = Nothing
                For Each item As XmlElement In info.SelectNodes("/drsumWeb/postCalc/item")
                    If item.GetAttribute("id") = src Then post = item
                Next
                If post Is Nothing Then Continue For
                c.Calc = NodeText(post, "calc")
                calcs.Add(post)
            End If
            If c.Title.Length = 0 Then c.Title = jf.GetAttribute("id")
            ids.Add(jf.GetAttribute("id"))
            cols.Add(c)
        Next
        For i As Integer = 0 To cols.Count - 1
            If calcs(i) Is Nothing Then Continue For
            For Each param As XmlElement In calcs(i).SelectNodes("param")
                cols(i).Params(param.GetAttribute("id")) = ids.IndexOf(param.InnerText)
            Next
        Next
        Dim tables As New List(Of Table)
        For Each doc As Request In docs
            tables.Add(LayoutTable(doc))
        Next
        Dim counts As New List(Of Integer())
        Dim x As CrossResult = engine.Join(tables, docs, cols, session, counts)
        For k As Integer = 0 To docs.Count - 1
            results.Append(ResultElement(positions(k), counts(k), started))
        Next
        Return x
    End Function

    ''' <summary>Runs one layout, a cross-tab when it has measures, else a list; appends its result element and returns its grid.</summary>
    Private Function RunLayout(ByVal doc As Request, ByVal session As Session, ByVal results As StringBuilder, ByVal position As Integer) As List(Of String)
        Dim started As DateTime = DateTime.Now
        Dim t As Table = LayoutTable(doc)
        If QueryEngine.MeasureIds(t, doc).Count <> 0 Then
            Dim x As CrossResult = engine.Cross(t, doc, session)
            results.Append(ResultElement(position, New Integer() {x.FullRows, x.FullCols, x.FullRows, x.FullCols, t.Rows.Count, x.SummedRows}, started))
            Return x.Rows
        End If
        Dim l As ListResult = engine.List(t, doc, session)
        Dim grid As New List(Of String) From {l.Header}
        grid.AddRange(l.Lines)
        results.Append(ResultElement(position, New Integer() {grid.Count, l.Columns, grid.Count, l.Columns, t.Rows.Count, l.Lines.Count}, started))
        Return grid
    End Function

    ''' <summary>The result element of one file: its position (first attribute) and its counters.</summary>
    Private Shared Function ResultElement(ByVal position As Integer, ByVal counts() As Integer, ByVal started As DateTime) As String
        Dim names() As String = {"EARows", "EACols", "RSRows", "RSCols", "CRSTotalRows", "CRSSumedRows"}
        Dim sb As New StringBuilder("<result id=""" & position & """>")
        For i As Integer = 0 To names.Length - 1
            sb.Append("<").Append(names(i)).Append(">").Append(counts(i)).Append("</").Append(names(i)).Append(">")
        Next
        Dim ms As String = CStr(CInt((DateTime.Now - started).TotalMilliseconds))
        Return sb.Append("<totalTime>").Append(ms).Append("</totalTime><drsumTime>").Append(ms).Append("</drsumTime></result>").ToString()
    End Function

    ''' <summary>
    ''' CLMDIJOIN / CLMDIJOINV: the files joined (JoinRun) into one grid, with the cross-tab
    ''' elements of CLMDI; CLMLTV: each file's own result, one sheet each. The first block holds
    ''' the multi XML (RS_INFO), RS_RUNFILE and RS_VIEW_PARAM; the V commands and CLMLTV reply with
    ''' the rendered file. Results come after the other elements, one per file.
    ''' </summary>
    Private Function Compound(ByVal req As Request, ByVal session As Session) As Reply
        Dim sections As List(Of Request) = req.Sections()
        If sections.Count < 2 Then Throw New QueryException("C4050", "The request holds no definition to run.")
        Dim head As Request = sections(0)
        Dim info As New XmlDocument()
        info.LoadXml(head.Item("RS_INFO"))
        Dim docs As List(Of Request) = sections.GetRange(1, sections.Count - 1)
        Dim positions As List(Of Integer) = ExecutedPositions(info)
        If positions.Count < docs.Count Then Throw New QueryException("C4051", "More definitions were sent than the multi-sheet definition runs.")
        Dim title As String = If(head.Item("RS_RUNFILE").Length <> 0, head.Item("RS_RUNFILE"), NodeText(info, "/drsumWeb/common/title"))
        If title.Length = 0 Then title = "Datalizer"
        Dim titles As New List(Of String)
        Dim grids As New List(Of List(Of String))
        Dim results As New StringBuilder()
        Dim r As Reply = WithCode(session)
        If req.Command = "CLMLTV" Then
            For k As Integer = 0 To docs.Count - 1
                grids.Add(RunLayout(docs(k), session, results, positions(k)))
                titles.Add(If(docs(k).LayoutItem(729).Length <> 0, docs(k).LayoutItem(729), docs(k).LayoutItem(17)))
            Next
            r.Add("rowCount", CStr(grids(0).Count))
            r.Add("colCount", CStr(QueryEngine.SplitCells(grids(0)(0)).Count))
        Else
            Dim x As CrossResult = JoinRun(info, docs, positions, session, results)
            r.Add("rowCount", CStr(x.Rows.Count))
            r.Add("colCount", CStr(x.ColCount))
            r.Add("colIndex", "0," & String.Join(",", x.ColIndex.ToArray()))
            r.Add("rowIndex", "0," & String.Join(",", x.RowIndex.ToArray()))
            r.Add("rowAttr", QueryEngine.MasterAttr(docs(0), 34, 0, True))
            r.Add("colAttr", QueryEngine.MasterAttr(docs(0), 37, 64, True))
            r.Add("data", JoinLines(x.Rows, 0, x.Rows.Count))
            r.Add("next", "0")
            titles.Add(title)
            grids.Add(x.Rows)
        End If
        If req.Command <> "CLMDIJOIN" Then AddFile(r, OutputKind(head.Item("RS_VIEW_PARAM")), title.Substring(title.LastIndexOf("/"c) + 1), titles, grids)
        r.Add("dbVerName", Setting("dbVerName", ""))
        r.AddElement(results.ToString())
        Return r
    End Function

    ''' <summary>
    ''' CLWEBRUN: runs the stored definition named in RS_QUERYXML (the web condition page's query)
    ''' and replies with the file in its outType (pdf, xls, xlsx): a definition (type DSI), or the
    ''' files of a multi-sheet definition, each on its own (MSF) or joined (JOIN, action JOIN_SUM).
    ''' The file is also kept in _cache under the definition's id, for CACHECTL.
    ''' </summary>
    Private Function WebRun(ByVal req As Request, ByVal session As Session) As Reply
        Dim query As New XmlDocument()
        query.LoadXml(req.Item("RS_QUERYXML"))
        Dim id As String = NodeText(query, "//fileId")
        Dim kind As String = NodeText(query, "//outType").ToLowerInvariant()
        Dim def As Dictionary(Of String, String) = ReadDef(FindDef(id, session))
        Dim titles As New List(Of String)
        Dim grids As New List(Of List(Of String))
        Dim results As New StringBuilder()
        Dim r As Reply = WithCode(session)
        If def("kind") = "1" Then
            Dim info As New XmlDocument()
            info.LoadXml(def("image"))
            Dim positions As List(Of Integer) = ExecutedPositions(info)
            Dim items As XmlNodeList = info.SelectNodes("/drsumWeb/fileList/item")
            Dim docs As New List(Of Request)
            For Each p As Integer In positions
                Dim part As Dictionary(Of String, String) = ReadDef(FindDef(items(p - 1).InnerText, session))
                docs.Add(New Request(req.Command, part("image")))
                titles.Add(part("name"))
            Next
            If NodeText(info, "/drsumWeb/common/actionType") = "JOIN_SUM" Then
                r.Type = "JOIN"
                grids.Add(JoinRun(info, docs, positions, session, results).Rows)
                titles = New List(Of String) From {def("name")}
            Else
                r.Type = "MSF"
                For k As Integer = 0 To docs.Count - 1
                    grids.Add(RunLayout(docs(k), session, results, positions(k)))
                Next
            End If
        Else
            r.Type = "DSI"
            grids.Add(RunLayout(New Request(req.Command, def("image")), session, results, 1))
            titles.Add(def("name"))
        End If
        If kind <> "pdf" AndAlso kind <> "xls" Then kind = "xlsx"
        Dim body() As Byte = AddFile(r, kind, def("name"), titles, grids)
        r.AddElement(results.ToString())
        Dim cache As String = Path.Combine(dataDir, "_cache")
        Directory.CreateDirectory(cache)
        IO.File.WriteAllBytes(Path.Combine(cache, SafeName(id) & "." & kind), body)
        Return r
    End Function

    ' ---------------------------------------------------------------- pages

    ''' <summary>
    ''' The plain pages on the server, Nothing for any other path: .../pcon/ExcResolver, the web
    ''' condition page (form _aCode, _f, _outputType, _locale: the query XML for CLWEBRUN, or
    ''' data/status and message); .../Help.rse, the help page; .../Datalizer/GetDeployFile, the
    ''' package DATA/deploy/VERSION.* of an update DPVER lists, sent as an attachment named fileName;
    ''' .../Datalizer, the management page.
    ''' </summary>
    Public Function Page(ByVal urlPath As String, ByVal args As Dictionary(Of String, String), ByRef contentType As String, Optional ByRef fileName As String = Nothing) As Byte()
        Dim arg = Function(name As String) If(args.ContainsKey(name), args(name), "")
        Dim html = Function(s As String) Net.WebUtility.HtmlEncode(s)
        Dim sb As New StringBuilder()
        contentType = "text/html; charset=utf-8"
        If urlPath.EndsWith("/pcon/ExcResolver", StringComparison.Ordinal) Then
            contentType = "text/xml; charset=utf-8"
            Dim doc As New XmlDocument()
            Try
                Dim session As Session = FindSession(New Request("", "RS_ACD:=" & arg("_aCode")))
                If session Is Nothing Then Throw New QueryException("P0040", "The session has timed out.")
                Dim def As Dictionary(Of String, String)
                SyncLock lockObj
                    def = ReadDef(FindDef(arg("_f"), session))
                End SyncLock
                doc.LoadXml("<query/>")
                Dim values() As String = {"fileId", def("fileId"), "title", def("name"), "outType", arg("_outputType").ToLowerInvariant(), "locale", arg("_locale")}
                For i As Integer = 0 To values.Length - 1 Step 2
                    doc.DocumentElement.AppendChild(doc.CreateElement(values(i))).InnerText = values(i + 1)
                Next
            Catch ex As QueryException
                doc.LoadXml("<data><status/><message/></data>")
                doc.SelectSingleNode("/data/status").InnerText = ex.Code
                doc.SelectSingleNode("/data/message").InnerText = ex.Message
            End Try
            Return Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8""?>" & doc.DocumentElement.OuterXml)
        ElseIf urlPath.EndsWith("/Help.rse", StringComparison.Ordinal) Then
            sb.Append("<html><head><title>Datalizer help</title></head><body><h1>Datalizer for Excel</h1>")
            sb.Append("<p>Help for version ").Append(html(arg("version"))).Append(" (").Append(html(arg("system"))).Append(", locale ").Append(html(arg("locale"))).Append(").</p>")
            sb.Append("<p>Log in, pick a table in the new-definition dialog, place its fields on the axes and run the definition into the sheet. ")
            sb.Append("Definitions are kept in the server's library: your own folder and the public folders.</p></body></html>")
        ElseIf urlPath.EndsWith("/Datalizer/GetDeployFile", StringComparison.Ordinal) Then
            Dim folder As String = Path.Combine(dataDir, "deploy")
            Dim files() As String = If(Directory.Exists(folder), Directory.GetFiles(folder, SafeName(arg("version")) & ".*"), New String() {})
            If files.Length = 0 Then Return Nothing
            contentType = "application/octet-stream"
            fileName = Path.GetFileName(files(0))
            Return IO.File.ReadAllBytes(files(0))
        ElseIf urlPath.TrimEnd("/"c).EndsWith("/Datalizer", StringComparison.Ordinal) Then
            Dim session As Session = FindSession(New Request("", "RS_ACD:=" & arg("_acd")))
            sb.Append("<html><head><title>Datalizer server management</title></head><body><h1>Datalizer server management</h1>")
            If session Is Nothing Then
                sb.Append("<p>Log in from the add-in to open this page.</p>")
            Else
                sb.Append("<p>User ").Append(html(session.User)).Append(", groups ").Append(html(session.Groups)).Append(".</p><h2>Databases</h2><ul>")
                For Each db As String In engine.Databases()
                    sb.Append("<li>").Append(html(db)).Append(": ").Append(html(String.Join(", ", engine.Tables(db).ToArray()))).Append("</li>")
                Next
                sb.Append("</ul>")
                If session.Admin = "1" Then
                    sb.Append("<h2>Users</h2><table><tr><th>user</th><th>groups</th><th>edition</th><th>admin</th></tr>")
                    Dim users As List(Of String()) = ReadUsers()
                    For i As Integer = 1 To users.Count - 1
                        sb.Append("<tr><td>").Append(html(users(i)(0))).Append("</td><td>").Append(html(users(i)(2))).Append("</td><td>").Append(html(users(i)(3))).Append("</td><td>").Append(html(users(i)(4))).Append("</td></tr>")
                    Next
                    sb.Append("</table>")
                End If
            End If
            sb.Append("</body></html>")
        Else
            Return Nothing
        End If
        Return Encoding.UTF8.GetBytes(sb.ToString())
    End Function

End Class

Public Class QueryException
    Inherits Exception
    Public ReadOnly Code As String
    Public Sub New(ByVal code As String, ByVal message As String)
        MyBase.New(message)
        Me.Code = code
    End Sub
End Class
