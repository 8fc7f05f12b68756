''' <summary>
''' Shows an HTML page held in a string, such as a PDF pattern's guide from CmdUtility.PdfHtml.
''' Title and HtmlData are set before Show.
''' </summary>
Public Class HTMlDisplayDialog
    Private comTitle As String = String.Empty
    Private comHtml As String = String.Empty

    Private Sub HTMlDisplayDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The title is added to the designer caption, as the other dialogs do with their subject.
        If comTitle.Length > 0 Then
            Me.Text = Me.Text & " - [" & comTitle & "]"
        End If
        WebBrowser1.DocumentText = comHtml
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Public Property Title() As String
        Get
            Return comTitle
        End Get
        Set(ByVal Value As String)
            comTitle = Value
        End Set
    End Property

    Public Property HtmlData() As String
        Get
            Return comHtml
        End Get
        Set(ByVal Value As String)
            comHtml = Value
        End Set
    End Property
End Class
