' Stand-in for the reporting server, written for this project: the SOAP/HTTP layer that the add-in's two proxies talk to.
Imports System.IO.Compression
Imports System.Net
Imports System.Threading
Imports System.Xml

''' <summary>
''' Listens on 127.0.0.1 and answers the add-in's "execute" calls: the RPC/encoded proxy
''' (gzip both ways, Content-Encoding: gzip on every reply) and the document/literal proxy
''' (plain, unqualified &lt;return&gt;). GET requests serve the files that CLDBIFILE and LINKCTL
''' hand out and the plain pages the add-in opens (help, update file, management page); a POST
''' to .../pcon/ExcResolver is the web condition page.
''' </summary>
Public Module Program

    Private Const RpcNamespace As String = "http://127.0.0.1:8080/drsumSOAP/services/RSAddinService"
    Private Const DocNamespace As String = "http://wservice.datalizer.lornevio.co.jp/xsd"

    Private dispatcher As Dispatcher

    Public Function Main(ByVal args() As String) As Integer
        Dim port As Integer = 0
        Dim dataDir As String = ""
        Dim timeout As Integer = 30
        Dim page As Integer = 1000
        Dim i As Integer
        For i = 0 To args.Length - 2
            Select Case args(i)
                Case "--port" : port = CInt(args(i + 1))
                Case "--data" : dataDir = args(i + 1)
                Case "--timeout" : timeout = CInt(args(i + 1))
                Case "--page" : page = CInt(args(i + 1))
            End Select
        Next
        If port <= 0 OrElse dataDir.Length = 0 OrElse Not Directory.Exists(dataDir) Then
            Console.Error.WriteLine("usage: ReportServer.exe --port PORT --data DATAFOLDER [--timeout MINUTES] [--page ROWS]")
            Return 2
        End If

        dispatcher = New Dispatcher(Path.GetFullPath(dataDir), timeout, page)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("ReportServer listening on http://127.0.0.1:" & port & "/ with data " & Path.GetFullPath(dataDir))
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            ThreadPool.QueueUserWorkItem(AddressOf Handle, ctx)
        Loop
    End Function

    Private Sub Handle(ByVal state As Object)
        Dim ctx As HttpListenerContext = CType(state, HttpListenerContext)
        Try
            If ctx.Request.HttpMethod = "GET" OrElse ctx.Request.Url.AbsolutePath.EndsWith("/pcon/ExcResolver", StringComparison.Ordinal) Then
                HandleGet(ctx)
            Else
                HandlePost(ctx)
            End If
        Catch ex As Exception
            Console.Error.WriteLine("request failed: " & ex.ToString())
            Try
                ctx.Response.StatusCode = 500
                ctx.Response.Close()
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' The download URLs handed out by CLDBIFILE and LINKCTL (.../Datalizer/download/ID/NAME.csv
    ''' or .xml), else a page: the query string, or the form of a POST, goes to Dispatcher.Page.
    ''' </summary>
    Private Sub HandleGet(ByVal ctx As HttpListenerContext)
        Dim parts() As String = ctx.Request.Url.AbsolutePath.Split("/"c)
        Dim pos As Integer = Array.IndexOf(parts, "download")
        Dim body() As Byte = Nothing
        Dim contentType As String = If(parts(parts.Length - 1).EndsWith(".xml"), "text/xml; charset=utf-8", "text/csv; charset=utf-8")
        If pos >= 0 AndAlso pos + 1 < parts.Length Then
            body = dispatcher.GetDownload(parts(pos + 1))
            If body IsNot Nothing Then ctx.Response.AddHeader("Content-Disposition", "attachment; filename=""" & parts(parts.Length - 1) & """")
        Else
            Dim query As String = ctx.Request.Url.Query.TrimStart("?"c)
            If ctx.Request.HttpMethod = "POST" Then
                Using reader As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                    query = reader.ReadToEnd()
                End Using
            End If
            Dim args As New Dictionary(Of String, String)
            For Each pair As String In query.Split("&"c)
                Dim eq As Integer = pair.IndexOf("="c)
                If eq > 0 Then args(Uri.UnescapeDataString(pair.Substring(0, eq).Replace("+", " "))) = Uri.UnescapeDataString(pair.Substring(eq + 1).Replace("+", " "))
            Next
            Dim fileName As String = Nothing
            body = dispatcher.Page(ctx.Request.Url.AbsolutePath, args, contentType, fileName)
            If fileName IsNot Nothing Then ctx.Response.AddHeader("Content-Disposition", "attachment; filename=""" & fileName & """")
        End If
        If body Is Nothing Then
            ctx.Response.StatusCode = 404
            ctx.Response.Close()
            Return
        End If
        ctx.Response.ContentType = contentType
        ctx.Response.ContentLength64 = body.Length
        ctx.Response.OutputStream.Write(body, 0, body.Length)
        ctx.Response.Close()
    End Sub

    Private Sub HandlePost(ByVal ctx As HttpListenerContext)
        Dim gzip As Boolean = String.Equals(ctx.Request.Headers("Content-Encoding"), "gzip", StringComparison.OrdinalIgnoreCase)
        Dim input As Stream = ctx.Request.InputStream
        If gzip Then input = New GZipStream(input, CompressionMode.Decompress)
        Dim requestXml As String
        Using reader As New StreamReader(input, Encoding.UTF8)
            requestXml = reader.ReadToEnd()
        End Using

        Dim doc As New XmlDocument()
        doc.LoadXml(requestXml)
        Dim command As String = ElementText(doc, "command")
        Dim requestString As String = ElementText(doc, "requestString")

        ' The base address the client used, e.g. http://127.0.0.1:8080/ctx, for the URLs a reply hands out.
        Dim url As Uri = ctx.Request.Url
        Dim basePath As String = url.AbsolutePath
        Dim cut As Integer = basePath.IndexOf("/services/", StringComparison.Ordinal)
        If cut >= 0 Then basePath = basePath.Substring(0, cut)
        Dim baseUrl As String = url.Scheme & "://" & url.Authority & basePath

        Dim reply As String = dispatcher.Execute(command, requestString, baseUrl)

        Dim envelope As New StringBuilder()
        envelope.Append("<?xml version=""1.0"" encoding=""utf-8""?>")
        envelope.Append("<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""><soapenv:Body>")
        If gzip Then
            envelope.Append("<ns1:executeResponse soapenv:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/"" xmlns:ns1=""" & RpcNamespace & """>")
            envelope.Append("<executeReturn xsi:type=""xsd:string"">").Append(XmlText(reply)).Append("</executeReturn></ns1:executeResponse>")
        Else
            envelope.Append("<ns:executeResponse xmlns:ns=""" & DocNamespace & """>")
            envelope.Append("<return>").Append(XmlText(reply)).Append("</return></ns:executeResponse>")
        End If
        envelope.Append("</soapenv:Body></soapenv:Envelope>")

        Dim body() As Byte = Encoding.UTF8.GetBytes(envelope.ToString())
        If gzip Then
            Using buffer As New MemoryStream()
                Using zip As New GZipStream(buffer, CompressionMode.Compress)
                    zip.Write(body, 0, body.Length)
                End Using
                body = buffer.ToArray()
            End Using
            ctx.Response.AddHeader("Content-Encoding", "gzip")
        End If
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.ContentLength64 = body.Length
        ctx.Response.OutputStream.Write(body, 0, body.Length)
        ctx.Response.Close()
    End Sub

    Private Function ElementText(ByVal doc As XmlDocument, ByVal localName As String) As String
        Dim list As XmlNodeList = doc.GetElementsByTagName(localName)
        If list.Count = 0 Then list = doc.SelectNodes("//*[local-name()='" & localName & "']")
        If list.Count = 0 Then Return ""
        Return list(0).InnerText
    End Function

    ''' <summary>
    ''' Escapes text for an XML element. CR is written as a character reference so that it
    ''' survives the parse; the replies go through two parses (SOAP, then the reply document).
    ''' </summary>
    Public Function XmlText(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbCr, "&#13;")
    End Function

End Module
