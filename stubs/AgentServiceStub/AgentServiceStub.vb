' Stand-in for the agent web service, which can't be had here. It answers the SOAP operations of
' src/AgentService/Reference.vb on localhost, keeps what every call carried, prints one line a
' call, and answers transAgentEntry and agentAliveStatus with how many calls it holds for that
' academyCode. setAgentBizLogic is one-way and gets no reply body.
Public Module AgentServiceStub
    ' The address of the setting EnteranceWS_AgentService_AgentService.
    Public Const DefaultPrefix As String = "http://localhost:8090/AgentService/"

    Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"

    ' Every call kept: the operation and the fields that it carried.
    Public ReadOnly Calls As New List(Of KeyValuePair(Of String, Dictionary(Of String, String)))

    Sub Main(ByVal args() As String)
        Dim prefix As String = If(args.Length > 0, args(0), DefaultPrefix)
        Start(prefix)
        Console.WriteLine("AgentServiceStub listening on " & prefix)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Function Start(ByVal prefix As String) As HttpListener
        Dim listener As New HttpListener
        listener.Prefixes.Add(prefix)
        listener.Start()
        Dim server As New Threading.Thread(Sub() Serve(listener))
        server.IsBackground = True
        server.Start()
        Return listener
    End Function

    Private Sub Serve(ByVal listener As HttpListener)
        Do
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As HttpListenerException
                Return ' closed
            End Try
            Try
                Answer(context)
            Catch ex As Exception
                Console.WriteLine("request refused: " & ex.Message)
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim action As String = context.Request.Headers("SOAPAction").Trim(""""c)
        Dim request As New XmlDocument
        request.Load(context.Request.InputStream)
        ' The Body holds one element named after the operation, wrapping its one parameter.
        Dim operation As XmlElement = CType(request.DocumentElement("Body", SoapNamespace).FirstChild, XmlElement)
        Dim fields As New Dictionary(Of String, String)
        For Each field As XmlNode In operation.FirstChild.ChildNodes
            If field.NodeType = XmlNodeType.Element AndAlso CType(field, XmlElement).GetAttribute("nil", "http://www.w3.org/2001/XMLSchema-instance") <> "true" Then
                fields(field.LocalName) = field.InnerText
            End If
        Next
        If action <> "urn:" & operation.LocalName OrElse Not {"transAgentEntry", "agentAliveStatus", "setAgentBizLogic"}.Contains(operation.LocalName) Then
            Throw New InvalidOperationException("unknown SOAPAction " & action)
        End If

        Dim held As Integer
        SyncLock Calls
            Calls.Add(New KeyValuePair(Of String, Dictionary(Of String, String))(operation.LocalName, fields))
            Console.WriteLine(operation.LocalName & " " & String.Join(" ", fields.Select(Function(f) f.Key & "=" & f.Value)))
            held = Calls.Where(Function(c) c.Value.ContainsKey("academyCode") AndAlso fields.ContainsKey("academyCode") AndAlso c.Value("academyCode") = fields("academyCode")).Count()
        End SyncLock

        If operation.LocalName = "setAgentBizLogic" Then
            context.Response.StatusCode = 202
            Return
        End If
        Dim reply As Byte() = Text.Encoding.UTF8.GetBytes(
            "<?xml version=""1.0"" encoding=""utf-8""?><soapenv:Envelope xmlns:soapenv=""" & SoapNamespace & """><soapenv:Body>" &
            "<ns:" & operation.LocalName & "Response xmlns:ns=""" & operation.NamespaceURI & """><ns:return>" & held & "</ns:return></ns:" & operation.LocalName & "Response>" &
            "</soapenv:Body></soapenv:Envelope>")
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.OutputStream.Write(reply, 0, reply.Length)
    End Sub
End Module
