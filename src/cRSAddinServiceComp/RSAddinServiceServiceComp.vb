' Client proxy for a SOAP RPC service with two string-in, string-out operations, execute and
' executeXML, each offered as a blocking call and as a Begin/End asynchronous pair built on
' SoapHttpClientProtocol. Requests go to the URL set in the constructor unless callers reassign
' Url. The blocking execute treats the first character of its command as a flag and sends only the
' rest.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace cRSAddinServiceComp

    <System.ComponentModel.DesignerCategory("code"), _
     System.Diagnostics.DebuggerStepThrough(), _
     WebServiceBinding(Name:="RSAddinServiceSoapBinding", Namespace:="http://127.0.0.1:8080/drsumSOAP/services/RSAddinService")> _
    Public Class RSAddinServiceServiceComp
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            Me.Url = "http://127.0.0.1:8080/drsumSOAP/services/RSAddinService"
        End Sub

        <SoapRpcMethod("", RequestNamespace:="http://addin.drsum.org", ResponseNamespace:="http://127.0.0.1:8080/drsumSOAP/services/RSAddinService"), _
         CompressionExtension()> _
        Public Function execute(ByVal command As String, ByVal requestString As String) As <SoapElement("executeReturn")> String
            Dim results() As Object
            Dim proxy As System.Net.WebProxy
            ' A leading "0" installs a WebProxy addressed to the service URL, and only once, since
            ' later calls find Proxy already set; an empty command matches no flag.
            If Left(command, 1).Equals("0") AndAlso Me.Proxy Is Nothing Then
                proxy = New System.Net.WebProxy(Me.Url)
                proxy.IsBypassed(New System.Uri(Me.Url))
                Me.Proxy = proxy
            End If
            ' Mid drops the flag character: "0getList" and "1getList" both send "getList", and
            ' only the first also sets the proxy.
            results = Me.Invoke("execute", New Object() {Mid(command, 2), requestString})
            ' The single return part, executeReturn, arrives as the first element of the results.
            Return CStr(results(0))
        End Function

        Public Function Beginexecute(ByVal command As String, ByVal requestString As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("execute", New Object() {command, requestString}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Takes the IAsyncResult returned by Beginexecute and blocks until the response has
        ''' arrived.
        ''' </summary>
        Public Function Endexecute(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CStr(results(0))
        End Function

        <SoapRpcMethod("", RequestNamespace:="http://addin.drsum.org", ResponseNamespace:="http://127.0.0.1:8080/drsumSOAP/services/RSAddinService"), _
         CompressionExtension()> _
        Public Function executeXML(ByVal xmlStr As String) As <SoapElement("executeXMLReturn")> String
            Dim results() As Object
            ' Sends the XML string unchanged, with no flag handling or proxy setup.
            results = Me.Invoke("executeXML", New Object() {xmlStr})
            Return CStr(results(0))
        End Function

        Public Function BeginexecuteXML(ByVal xmlStr As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("executeXML", New Object() {xmlStr}, callback, asyncState)
        End Function

        Public Function EndexecuteXML(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CStr(results(0))
        End Function

    End Class

End Namespace
