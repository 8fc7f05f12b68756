' Client proxy for a SOAP 1.1 web service with a single execute operation, which sends a command
' and a request string and receives one string back. V3ExcelService serializes execute into the
' request body and deserializes executeResponse from the reply, either synchronously or through
' executeAsync, whose completion raises executeCompleted with an executeCompletedEventArgs. The
' endpoint comes from application settings, and the Url and UseDefaultCredentials overrides work
' together so default Windows credentials follow the endpoint only until the caller sets them
' explicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace jp.netvolante.aa0.lornevio
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="V3ExcelServiceSOAP11Binding", [Namespace]:="http://wservice.datalizer.lornevio.co.jp/xsd")>  _
    Partial Public Class V3ExcelService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback, created on the first asynchronous call and reused for later ones.
        ''' </summary>
        Private executeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether a caller chose the credentials; while False, moving away from a local
        ''' endpoint switches default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            Me.Url = My.Settings.Datalizer_jp_netvolante_aa0_lornevio_V3ExcelService
            ' The shadowing UseDefaultCredentials setter marks the choice as explicit, so the flag
            ' is reset on the next line to keep it automatic for local endpoints.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are withdrawn only when they were turned on automatically:
                ' the previous URL is local, no explicit choice was made, and the new URL is not
                ' local. For example, moving from localhost on port 8080 to a remote host turns
                ' them off, while moving from localhost on port 80 leaves them as they were.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any assignment, even of the current value, stops the Url setter from changing
                ' credentials later.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event executeCompleted As executeCompletedEventHandler
        
        ''' <summary>
        ''' Bare parameter style sends the execute object itself as the body element; Invoke returns
        ''' the deserialized reply as the first array element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:execute", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function execute(<System.Xml.Serialization.XmlElementAttribute("execute", [Namespace]:="http://wservice.datalizer.lornevio.co.jp/xsd")> ByVal execute1 As execute) As <System.Xml.Serialization.XmlElementAttribute("executeResponse", [Namespace]:="http://wservice.datalizer.lornevio.co.jp/xsd")> executeResponse
            Dim results() As Object = Me.Invoke("execute", New Object() {execute1})
            Return CType(results(0),executeResponse)
        End Function
        
        Public Overloads Sub executeAsync(ByVal execute1 As execute)
            Me.executeAsync(execute1, Nothing)
        End Sub
        
        Public Overloads Sub executeAsync(ByVal execute1 As execute, ByVal userState As Object)
            If (Me.executeOperationCompleted Is Nothing) Then
                Me.executeOperationCompleted = AddressOf Me.OnexecuteOperationCompleted
            End If
            ' The call returns immediately; the reply arrives through OnexecuteOperationCompleted
            ' with userState passed along, which CancelAsync can use to identify the call.
            Me.InvokeAsync("execute", New Object() {execute1}, Me.executeOperationCompleted, userState)
        End Sub
        
        Private Sub OnexecuteOperationCompleted(ByVal arg As Object)
            ' executeCompletedEvent is the event's hidden backing delegate; with no subscribers,
            ' the reply, and any error, is dropped.
            If (Not (Me.executeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent executeCompleted(Me, New executeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats only localhost names, compared ignoring case, on ports 1024 and above as local,
        ''' so a numeric loopback address is not local. Nothing or empty returns False, but any
        ''' other string that is not an absolute URI makes the Uri constructor throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://wservice.datalizer.lornevio.co.jp/xsd")>  _
    Partial Public Class execute
        
        Private commandField As String
        
        Private requestStringField As String
        
        ''' <summary>
        ''' Both properties serialize as unprefixed elements; Nothing is written as an explicit nil
        ''' element rather than omitted.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property command() As String
            Get
                Return Me.commandField
            End Get
            Set
                Me.commandField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property requestString() As String
            Get
                Return Me.requestStringField
            End Get
            Set
                Me.requestStringField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://wservice.datalizer.lornevio.co.jp/xsd")>  _
    Partial Public Class executeResponse
        
        ''' <summary>
        ''' Holds the service's single string reply, read back through the bracketed return property
        ''' since return is a keyword.
        ''' </summary>
        Private returnField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property [return]() As String
            Get
                Return Me.returnField
            End Get
            Set
                Me.returnField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Partial Class executeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw deserialized values from the completed call; only the first element is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As executeResponse
            Get
                ' Throws the call's error wrapped in a TargetInvocationException, or an
                ' InvalidOperationException if the call was cancelled, before the result is
                ' touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),executeResponse)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub executeCompletedEventHandler(ByVal sender As Object, ByVal e As executeCompletedEventArgs)
    
End Namespace
