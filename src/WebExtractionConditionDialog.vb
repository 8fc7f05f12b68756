' Loads a server page that, once parsed, feeds an XML result to the add-in's sheet display
' routine. On load, the access code and the Common properties are posted as a form to a resolver
' URL built from the client settings. When the page finishes, its text is cleaned into XML and
' parsed. A /data/status node marks an error reply shown in a message box; otherwise the XML goes
' to WebRunSheetDisplayPro, and a return of 0 sets CommonStatus.
Imports System.Windows.Forms

Public Class WebExtractionConditionDialog
    ''' <summary>
    ''' Kept from the constructor and used only to hand the parsed XML on.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    Private comFileId As String
    Private comOutputType As String
    ''' <summary>
    ''' Starts False and is only ever set to True, after the display routine returns 0.
    ''' </summary>
    Private comStatus As Boolean
    Private comLocale As String
    Private comFileName As String

    Public Sub New(ByVal app As AddinDatalizerClass)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
    End Sub

    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Panel2.Dock = DockStyle.Fill
        Me.ResultXml.Visible = False
        Me.Label2.Visible = False

        Dim url As String
        Dim postString As String
        Dim header As Object
        Dim postBytes As Object

        ' The Common properties are read once here, so the caller must set them before the form is
        ' shown.
        postString = "_aCode=" & cClientSettings.Instance.AccessCode & _
                 "&_f=" & Me.CommonFileId & _
                 "&_outputType=" & Me.CommonOutputType & _
                 "&_locale=" & Me.CommonLocale

        header = "Content-Type: application/x-www-form-urlencoded" & vbCrLf
        postBytes = System.Text.Encoding.ASCII.GetBytes(postString)

        url = Mid(cClientSettings.Instance.Address, 1, cClientSettings.Instance.Address.Length - 10) + "/pcon/ExcResolver"
        ' The form goes in the URL too: Mono's WebBrowser hands its engine the URL alone.
        Me.WebBrowser1.Navigate(url & "?" & postString, Nothing, postBytes, header)
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Dim doc As HtmlDocument
        Dim hcollection As HtmlElementCollection
        Dim H As HtmlElement

        doc = Me.WebBrowser1.Document
        ' Reads the rendered text of the first html element rather than raw markup.
        hcollection = doc.GetElementsByTagName("html")
        H = hcollection(0)

        Me.ResultXml.Text = ""
        Dim eposition As Integer
        Dim sText As String
        sText = H.InnerText

        If sText Is Nothing Then
            Me.Visible = False
            Exit Sub
        End If

        ' Text with no XML declaration is ignored and leaves the dialog showing.
        If sText.IndexOf("<?xml") < 0 Then
            Exit Sub
        End If

        ' Removes line breaks, the " - " between adjacent tags and <br> markers so the text
        ' parses. For example, "<a> - <b>" becomes "<a><b>".
        sText = sText.Replace(vbCrLf, "")
        sText = sText.Replace("> - <", "><")
        sText = sText.Replace("<br>", "")
        sText = sText.Replace("<BR>", "")

        ' Drops everything up to the first "?>", so parsing starts at the root element.
        eposition = sText.IndexOf("?>")
        sText = sText.Substring(eposition + "?>".Length)
        Me.ResultXml.Text = sText

        Dim doc2 As Xml.XmlDocument
        Dim str As System.IO.StringReader
        Dim Nodes As Xml.XmlNode
        str = New System.IO.StringReader(sText)

        doc2 = New Xml.XmlDocument
        Try
            ' A parse failure hides the dialog silently and leaves CommonStatus False.
            doc2.Load(str)
        Catch ex As Exception
            Me.Visible = False
            Exit Sub
        End Try

        Nodes = doc2.SelectSingleNode("/data/status")
        If Nodes IsNot Nothing Then
            Me.Visible = False
            ' An empty status hides the dialog with no message. A /data/message node is shown in
            ' preference to the status text.
            If Nodes.InnerXml <> "" Then
                Dim MessageNodes As Xml.XmlNode
                MessageNodes = doc2.SelectSingleNode("/data/message")
                If MessageNodes Is Nothing Then
                    MessageBox.Show("Erroe:" & Nodes.InnerXml, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    MessageBox.Show(MessageNodes.InnerXml, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

            End If
        Else
            Dim result As Integer
            Me.Visible = False
            ' Success is signalled only by a return value of 0.
            result = appclass.cSub.WebRunSheetDisplayPro(0, CommonFileName, CommonOutputType, doc2.InnerXml)
            If result = 0 Then
                CommonStatus = True
            End If
        End If

    End Sub

    ' Mono gives the forms a modal dialog disabled back only when its DialogResult is set, which hiding the dialog leaves unset.
    Private Sub WebExtractionConditionDialog_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' This runs on each hide above, so a modal caller gets Cancel even on success.
        ' CommonStatus is the real result.
        If Not Me.Visible AndAlso Me.Modal Then Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Public Property CommonFileId() As String
        Get
            Return comFileId
        End Get
        Set(ByVal value As String)
            comFileId = value
        End Set
    End Property

    Public Property CommonOutputType() As String
        Get
            Return comOutputType
        End Get
        Set(ByVal value As String)
            comOutputType = value
        End Set
    End Property

    Public Property CommonLocale() As String
        Get
            Return comLocale
        End Get
        Set(ByVal value As String)
            comLocale = value
        End Set
    End Property

    ''' <summary>
    ''' Read by the caller after the dialog closes to learn whether the sheet was displayed.
    ''' </summary>
    Public Property CommonStatus() As Boolean
        Get
            Return comStatus
        End Get
        Set(ByVal value As Boolean)
            comStatus = value
        End Set
    End Property

    Public Property CommonFileName() As String
        Get
            Return comFileName
        End Get
        Set(ByVal value As String)
            comFileName = value
        End Set
    End Property

End Class
