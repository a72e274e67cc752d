' Wraps a remote SOAP service as a client proxy over SoapHttpClientProtocol, exposing three
' operations: transAgentEntry, setAgentBizLogic and agentAliveStatus. Each operation has a
' blocking method that calls Invoke and an Async method that calls InvokeAsync. The Async path
' caches a callback delegate on first use; the base class later calls the matching
' On...OperationCompleted method, which wraps the outcome in event args and raises the matching
' event. The data classes (AgentData, HaksaCommon, AgentBiz and the empty DAO classes) are
' serialized by XmlSerializer as the message bodies. The shadowed Url and UseDefaultCredentials
' properties share a flag, so credentials switched on automatically for a localhost endpoint are
' switched off when the endpoint moves elsewhere.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AgentService
    
    <System.Web.Services.WebServiceBindingAttribute(Name:="AgentServiceSoap11Binding", [Namespace]:="http://service.agent.haksa"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2053.0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(HaksaCommon)),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class AgentService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created lazily on the first transAgentEntryAsync call and reused by every later call, so
        ''' repeated async calls allocate no new delegate.
        ''' </summary>
        Private transAgentEntryOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily cached like the transAgentEntry callback; its handler has no result to hand on
        ''' because the operation returns nothing.
        ''' </summary>
        Private setAgentBizLogicOperationCompleted As System.Threading.SendOrPostCallback
        
        Private agentAliveStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor enabled default credentials itself for a localhost URL;
        ''' the UseDefaultCredentials setter and the non-local branch of the constructor make it
        ''' True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Assigning Me.Url goes through the shadowed setter below, so it runs while this flag
        ''' still has its default value of False.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = Global.hasWindowsApplication.My.MySettings.Default.EnteranceWS_AgentService_AgentService
            ' A URL with host localhost and port 8080 passes the test (port 8080 is at least
            ' 1024), so default credentials are enabled and marked as not explicit. A localhost
            ' URL on the default HTTP port 80 fails it, so credentials are left as they are and
            ' the flag is set to True.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides rather than overrides, so only callers holding an AgentService-typed
        ''' reference reach this logic; a call through a base-class reference sets the URL directly.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The old URL must be tested before MyBase.Url is overwritten. Credentials are
                ' dropped only when all three hold: the old endpoint was local, the credentials
                ' were turned on automatically, and the new endpoint is not local. Writing
                ' MyBase.UseDefaultCredentials directly leaves the flag False.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment counts as explicit, even one that repeats the current value. After it,
        ''' later Url changes never alter the credentials.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the completion callbacks, and only when at least one handler is attached at
        ''' completion time.
        ''' </summary>
        Public Event transAgentEntryCompleted As transAgentEntryCompletedEventHandler
        
        Public Event setAgentBizLogicCompleted As setAgentBizLogicCompletedEventHandler
        
        Public Event agentAliveStatusCompleted As agentAliveStatusCompletedEventHandler
        
        ''' <summary>
        ''' Invoke serializes entry as a wrapped literal element and blocks until the reply is read.
        ''' A SOAP fault surfaces as an exception from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:transAgentEntry", RequestNamespace:="http://service.agent.haksa", ResponseNamespace:="http://service.agent.haksa", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function transAgentEntry(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal entry As AgentData) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=true)> String
            Dim results() As Object = Me.Invoke("transAgentEntry", New Object() {entry})
            ' results(0) holds the nullable "return" element, so a nil reply comes back as
            ' Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so a call made through this overload carries no object for
        ''' CancelAsync or handlers to identify it by.
        ''' </summary>
        Public Overloads Sub transAgentEntryAsync(ByVal entry As AgentData)
            Me.transAgentEntryAsync(entry, Nothing)
        End Sub
        
        ''' <summary>
        ''' InvokeAsync returns at once. The outcome arrives later through
        ''' OntransAgentEntryOperationCompleted, not as a return value.
        ''' </summary>
        Public Overloads Sub transAgentEntryAsync(ByVal entry As AgentData, ByVal userState As Object)
            If (Me.transAgentEntryOperationCompleted Is Nothing) Then
                Me.transAgentEntryOperationCompleted = AddressOf Me.OntransAgentEntryOperationCompleted
            End If
            Me.InvokeAsync("transAgentEntry", New Object() {entry}, Me.transAgentEntryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' transAgentEntryCompletedEvent is the hidden backing field that VB declares for the
        ''' event. Checking it skips building event args when nobody is subscribed.
        ''' </summary>
        Private Sub OntransAgentEntryOperationCompleted(ByVal arg As Object)
            If (Not (Me.transAgentEntryCompletedEvent) Is Nothing) Then
                ' The base class always hands this callback an InvokeCompletedEventArgs; its
                ' Results, Error, Cancelled and UserState are copied into the typed args.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent transAgentEntryCompleted(Me, New transAgentEntryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' OneWay means the client does not wait for a response message, so the method has nothing
        ''' to return and the value from Invoke is discarded.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:setAgentBizLogic", RequestNamespace:="http://service.agent.haksa", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, OneWay:=true)>  _
        Public Sub setAgentBizLogic(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal agentBizLogic As AgentBiz)
            Me.Invoke("setAgentBizLogic", New Object() {agentBizLogic})
        End Sub
        
        Public Overloads Sub setAgentBizLogicAsync(ByVal agentBizLogic As AgentBiz)
            Me.setAgentBizLogicAsync(agentBizLogic, Nothing)
        End Sub
        
        Public Overloads Sub setAgentBizLogicAsync(ByVal agentBizLogic As AgentBiz, ByVal userState As Object)
            If (Me.setAgentBizLogicOperationCompleted Is Nothing) Then
                Me.setAgentBizLogicOperationCompleted = AddressOf Me.OnsetAgentBizLogicOperationCompleted
            End If
            Me.InvokeAsync("setAgentBizLogic", New Object() {agentBizLogic}, Me.setAgentBizLogicOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Uses the plain AsyncCompletedEventArgs, which carries only error, cancellation and
        ''' userState, because a one-way operation has no results.
        ''' </summary>
        Private Sub OnsetAgentBizLogicOperationCompleted(ByVal arg As Object)
            If (Not (Me.setAgentBizLogicCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent setAgentBizLogicCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same AgentData type as transAgentEntry and returns a nullable string the same
        ''' way, through results(0).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:agentAliveStatus", RequestNamespace:="http://service.agent.haksa", ResponseNamespace:="http://service.agent.haksa", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function agentAliveStatus(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal entry As AgentData) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=true)> String
            Dim results() As Object = Me.Invoke("agentAliveStatus", New Object() {entry})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub agentAliveStatusAsync(ByVal entry As AgentData)
            Me.agentAliveStatusAsync(entry, Nothing)
        End Sub
        
        ''' <summary>
        ''' Follows the same lazy-delegate and InvokeAsync pattern as transAgentEntryAsync,
        ''' completing through OnagentAliveStatusOperationCompleted.
        ''' </summary>
        Public Overloads Sub agentAliveStatusAsync(ByVal entry As AgentData, ByVal userState As Object)
            If (Me.agentAliveStatusOperationCompleted Is Nothing) Then
                Me.agentAliveStatusOperationCompleted = AddressOf Me.OnagentAliveStatusOperationCompleted
            End If
            Me.InvokeAsync("agentAliveStatus", New Object() {entry}, Me.agentAliveStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnagentAliveStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.agentAliveStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent agentAliveStatusCompleted(Me, New agentAliveStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes userState through to the base class. A caller must pass the same object it gave
        ''' to the Async method to cancel that call.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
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
    
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2053.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://entry.agent.haksa/xsd")>  _
    Partial Public Class AgentData
        
        ''' <summary>
        ''' AgentData is the request body for transAgentEntry and agentAliveStatus. Every member is
        ''' a plain string, so this class enforces no format on codes, dates, times or addresses;
        ''' whatever the caller sets is sent as is.
        ''' </summary>
        Private academyCodeField As String
        
        Private academyCodeOldField As String
        
        Private academyNameField As String
        
        Private academyTelNoField As String
        
        Private insertDateField As String
        
        Private ipAddrField As String
        
        Private macAddrField As String
        
        Private modDateField As String
        
        Private modTimeField As String
        
        Private modifySysDateField As String
        
        Private versionInfoField As String
        
        Private compCodeField As String
        
        ''' <summary>
        ''' IsNullable:=true makes XmlSerializer write a property left as Nothing as an element
        ''' marked xsi:nil rather than omitting it. The same applies to each property below.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property academyCode() As String
            Get
                Return Me.academyCodeField
            End Get
            Set
                Me.academyCodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property academyCodeOld() As String
            Get
                Return Me.academyCodeOldField
            End Get
            Set
                Me.academyCodeOldField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property academyName() As String
            Get
                Return Me.academyNameField
            End Get
            Set
                Me.academyNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property academyTelNo() As String
            Get
                Return Me.academyTelNoField
            End Get
            Set
                Me.academyTelNoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property insertDate() As String
            Get
                Return Me.insertDateField
            End Get
            Set
                Me.insertDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property ipAddr() As String
            Get
                Return Me.ipAddrField
            End Get
            Set
                Me.ipAddrField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property macAddr() As String
            Get
                Return Me.macAddrField
            End Get
            Set
                Me.macAddrField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property modDate() As String
            Get
                Return Me.modDateField
            End Get
            Set
                Me.modDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property modTime() As String
            Get
                Return Me.modTimeField
            End Get
            Set
                Me.modTimeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property modifySysDate() As String
            Get
                Return Me.modifySysDateField
            End Get
            Set
                Me.modifySysDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property versionInfo() As String
            Get
                Return Me.versionInfoField
            End Get
            Set
                Me.versionInfoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property compCode() As String
            Get
                Return Me.compCodeField
            End Get
            Set
                Me.compCodeField = value
            End Set
        End Property
    End Class
    
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2053.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dao.common.driveSchool.haksa/xsd")>  _
    Partial Public Class CommonDao
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2053.0"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dao.agent.haksa/xsd"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class AgentDao
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2053.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://common.driveSchool.haksa/xsd"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentBiz)),  _
     System.Serializable()>  _
    Partial Public Class HaksaCommon
        
        ''' <summary>
        ''' The only state in the base class. Through inheritance it is also serialized as part of
        ''' every AgentBiz.
        ''' </summary>
        Private clientIPField As String
        
        ''' <summary>
        ''' XmlInclude(GetType(AgentBiz)) on this class, together with
        ''' XmlInclude(GetType(HaksaCommon)) on the proxy, lets XmlSerializer handle the derived
        ''' type it is given.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property clientIP() As String
            Get
                Return Me.clientIPField
            End Get
            Set
                Me.clientIPField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2053.0"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://biz.agent.haksa/xsd"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class AgentBiz
        Inherits HaksaCommon
        
        ''' <summary>
        ''' AgentDao and CommonDao declare no members, so each serializes as an empty element when
        ''' set, or as a nil element when left as Nothing.
        ''' </summary>
        Private agentDaoField As AgentDao
        
        Private commonDaoField As CommonDao
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property agentDao() As AgentDao
            Get
                Return Me.agentDaoField
            End Get
            Set
                Me.agentDaoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property commonDao() As CommonDao
            Get
                Return Me.commonDaoField
            End Get
            Set
                Me.commonDaoField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2053.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class transAgentEntryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the array the base class returned for the call. Only index 0 is read, by Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' RaiseExceptionIfNecessary throws a TargetInvocationException wrapping Error when the
        ''' call failed, or an InvalidOperationException when it was cancelled. Otherwise the first
        ''' result is cast to String and may be Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2053.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class agentAliveStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Behaves like the transAgentEntry Result: a failed or cancelled call throws on read
        ''' instead of returning a value.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handlers for transAgentEntryCompleted receive the proxy as sender and the typed args, whose
    ''' Result property holds the reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2053.0")>  _
    Public Delegate Sub transAgentEntryCompletedEventHandler(ByVal sender As Object, ByVal e As transAgentEntryCompletedEventArgs)
    
    ''' <summary>
    ''' Uses the plain base args because setAgentBizLogic returns nothing; only Error, Cancelled and
    ''' UserState are meaningful.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2053.0")>  _
    Public Delegate Sub setAgentBizLogicCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' Handlers receive agentAliveStatusCompletedEventArgs and should read Result only after
    ''' checking Error and Cancelled, since reading it rethrows.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2053.0")>  _
    Public Delegate Sub agentAliveStatusCompletedEventHandler(ByVal sender As Object, ByVal e As agentAliveStatusCompletedEventArgs)
    
End Namespace
