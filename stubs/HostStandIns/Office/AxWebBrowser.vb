' Stand-in for the Web browser ActiveX control's wrapper (AxSHDocVw.AxWebBrowser) written for this project: it fetches the URL with WebClient, shows an HTML or text page as plain text and saves a download to the user's Downloads folder.
Imports System.ComponentModel
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace AxSHDocVw

    Public Class AxWebBrowser
        Inherits Panel ' not Control: Mono lays out a plain Control's docked page only on a later resize
        Implements ISupportInitialize

        Private ReadOnly view As New TextBox()

        Public Sub New()
            view.Multiline = True
            view.ReadOnly = True
            view.ScrollBars = ScrollBars.Both
            view.Dock = DockStyle.Fill
            Controls.Add(view)
        End Sub

        ''' <summary>The control's saved state from a form's resources; kept, not used.</summary>
        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' Fetches URL, posting PostData when it is a byte array, with Headers when it is a
        ''' string. An HTML or plain text page is shown as text; anything else, or a response sent as an attachment, is
        ''' saved to the Downloads folder under the name the server gives (or the URL's last part).
        ''' Other arguments are ignored.
        ''' </summary>
        Public Sub Navigate2(ByRef URL As Object, Optional ByRef Flags As Object = Nothing, _
                             Optional ByRef TargetFrameName As Object = Nothing, _
                             Optional ByRef PostData As Object = Nothing, Optional ByRef Headers As Object = Nothing)
            Dim address As String = CStr(URL)
            If address.Equals("about:blank", StringComparison.OrdinalIgnoreCase) Then
                view.Text = ""
                Return
            End If
            Try
                Fetch(address, PostData, Headers)
            Catch ex As WebException
                ' As a browser does, a page that cannot be had shows why instead of failing the caller.
                view.Text = address & vbCrLf & ex.Message
            End Try
        End Sub

        Private Sub Fetch(ByVal address As String, ByVal PostData As Object, ByVal Headers As Object)
            Using wc As New WebClient()
                If TypeOf Headers Is String Then
                    For Each line As String In CStr(Headers).Split(New Char() {ChrW(13), ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
                        Dim colon As Integer = line.IndexOf(":"c)
                        If colon > 0 Then wc.Headers.Add(line.Substring(0, colon).Trim(), line.Substring(colon + 1).Trim())
                    Next
                End If
                Dim body As Byte()
                If TypeOf PostData Is Byte() Then
                    body = wc.UploadData(address, "POST", DirectCast(PostData, Byte()))
                Else
                    body = wc.DownloadData(address)
                End If
                Dim contentType As String = If(wc.ResponseHeaders("Content-Type"), "")
                Dim disposition As String = If(wc.ResponseHeaders("Content-Disposition"), "")
                Dim page As Boolean = contentType.ToLowerInvariant().StartsWith("text/html") OrElse contentType.ToLowerInvariant().StartsWith("text/plain")
                If disposition.ToLowerInvariant().Contains("attachment") OrElse Not page Then
                    SaveDownload(address, disposition, body)
                Else
                    Dim charset As Match = Regex.Match(contentType, "charset=""?([\w-]+)", RegexOptions.IgnoreCase)
                    Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8
                    If charset.Success Then enc = System.Text.Encoding.GetEncoding(charset.Groups(1).Value)
                    Dim shown As String = enc.GetString(body)
                    If contentType.ToLowerInvariant().StartsWith("text/html") Then shown = PageText(shown)
                    view.Text = shown
                End If
            End Using
        End Sub

        ''' <summary>An HTML page's text: scripts, styles and tags dropped, block ends as line breaks.</summary>
        Private Shared Function PageText(ByVal html As String) As String
            Dim s As String = Regex.Replace(html, "<(script|style)[^>]*>.*?</\1>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            s = Regex.Replace(s, "\s+", " ")
            s = Regex.Replace(s, "<(br|/p|/div|/tr|/h\d|/li|/title)[^>]*>", vbCrLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<[^>]*>", "")
            Return WebUtility.HtmlDecode(s).Trim()
        End Function

        Private Shared Sub SaveDownload(ByVal address As String, ByVal disposition As String, ByVal body As Byte())
            Dim name As String = ""
            Dim m As Match = Regex.Match(disposition, "filename\*?=(?:UTF-8'')?""?([^"";]+)", RegexOptions.IgnoreCase)
            If m.Success Then name = Uri.UnescapeDataString(m.Groups(1).Value)
            If name.Length = 0 Then name = System.IO.Path.GetFileName(New Uri(address).AbsolutePath)
            If name.Length = 0 Then name = "download"
            name = System.IO.Path.GetFileName(name.Replace("\"c, "/"c))
            Dim folder As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Downloads")
            System.IO.Directory.CreateDirectory(folder)
            System.IO.File.WriteAllBytes(System.IO.Path.Combine(folder, name), body)
            Console.Error.WriteLine("AxWebBrowser stand-in: saved " & System.IO.Path.Combine(folder, name))
        End Sub
    End Class

End Namespace
