' Replaces the MELRATO web service (http://api.renvatia.com/) for runs and tests on this machine:
' an HTTP server on 127.0.0.1 that answers the SOAP operations of the proxy MelraTo.MELRATO and
' serves the download, share-link and setup-file URLs it hands out.
' Command line: MelratoServer.exe <port> <storage folder> [client version]
' Port 0 picks a free port. When it listens it prints one line:
'   MelratoServer listening on http://127.0.0.1:<port>/MELRATO.asmx

Module Program

    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const ServiceNs As String = "http://api.renvatia.com/"

    ''' <summary>
    ''' One operation of the proxy: the serializers of its request and response elements, built
    ''' as SoapHttpClientProtocol builds them (document/literal, wrapped), and the method of
    ''' MelratoService that does its work.
    ''' </summary>
    Private Class Operation
        Public Request As XmlSerializer
        Public Response As XmlSerializer
        Public Work As Reflection.MethodInfo
    End Class

    Private ReadOnly _operations As New Dictionary(Of String, Operation)
    Private _service As MelratoService

    Function Main(ByVal args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: MelratoServer.exe <port> <storage folder> [client version]")
            Return 2
        End If
        Dim port As Integer = CInt(args(0))
        If port = 0 Then
            Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
        End If
        Dim users As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "users.txt")
        _service = New MelratoService(Path.GetFullPath(args(1)), users, If(args.Length > 2, args(2), "1.0.0.0"))
        LoadOperations()

        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Prefixes.Add("http://localhost:" & port & "/")
        listener.Start()
        Console.WriteLine("MelratoServer listening on http://127.0.0.1:{0}/MELRATO.asmx", port)
        Console.Out.Flush()
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Handle(context))
        Loop
    End Function

    Private Sub LoadOperations()
        Dim importer As New XmlReflectionImporter(ServiceNs)
        For Each method As Reflection.MethodInfo In GetType(MelraTo.MELRATO).GetMethods()
            If method.GetCustomAttributes(GetType(Web.Services.Protocols.SoapDocumentMethodAttribute), False).Length = 0 Then Continue For
            Dim members = method.GetParameters().Select(Function(p) New XmlReflectionMember With {.MemberName = p.Name, .MemberType = p.ParameterType}).ToArray()
            Dim result As New XmlReflectionMember With {.MemberName = method.Name & "Result", .MemberType = method.ReturnType}
            Dim serializers = XmlSerializer.FromMappings(New XmlMapping() { _
                importer.ImportMembersMapping(method.Name, ServiceNs, members, True), _
                importer.ImportMembersMapping(method.Name & "Response", ServiceNs, New XmlReflectionMember() {result}, True)})
            _operations(method.Name) = New Operation With {.Request = serializers(0), .Response = serializers(1), _
                                                          .Work = GetType(MelratoService).GetMethod(method.Name)}
        Next
    End Sub

    Private Sub Handle(ByVal context As HttpListenerContext)
        Try
            If context.Request.HttpMethod = "POST" Then
                HandleSoap(context)
            Else
                HandleGet(context)
            End If
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
        Finally
            context.Response.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the operation element of the SOAP body, runs the operation and answers its result. A
    ''' ServiceError becomes the ErrorMessage of the result; any other exception a SOAP fault.
    ''' </summary>
    Private Sub HandleSoap(ByVal context As HttpListenerContext)
        Dim answer As Byte()
        Try
            Dim request As New XmlDocument
            request.Load(context.Request.InputStream)
            Dim body As XmlElement = request.DocumentElement.Item("Body", SoapNs)
            Dim opElement As XmlElement = body.ChildNodes.OfType(Of XmlElement)().First()
            Dim op As Operation = Nothing
            If opElement.NamespaceURI <> ServiceNs OrElse Not _operations.TryGetValue(opElement.LocalName, op) Then
                Throw New InvalidOperationException("Unknown operation " & opElement.LocalName)
            End If
            Dim args As Object() = CType(op.Request.Deserialize(New XmlNodeReader(opElement)), Object())
            Dim result As Object
            Try
                result = _service.Run(op.Work, args, context.Request.Url.GetLeftPart(UriPartial.Authority))
            Catch ex As Reflection.TargetInvocationException When TypeOf ex.InnerException Is ServiceError
                result = ErrorResult(op.Work.ReturnType, ex.InnerException.Message)
            End Try
            answer = Envelope(Sub(w) op.Response.Serialize(w, New Object() {result}))
        Catch ex As Exception
            Dim fault As Exception = If(TypeOf ex Is Reflection.TargetInvocationException, ex.InnerException, ex)
            Console.Error.WriteLine(fault.ToString())
            context.Response.StatusCode = 500
            answer = Envelope(Sub(w)
                                  w.WriteStartElement("soap", "Fault", SoapNs)
                                  w.WriteElementString("faultcode", "soap:Server")
                                  w.WriteElementString("faultstring", fault.Message)
                                  w.WriteEndElement()
                              End Sub)
        End Try
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.ContentLength64 = answer.Length
        context.Response.OutputStream.Write(answer, 0, answer.Length)
    End Sub

    ''' <summary>
    ''' A result of the given type that carries only the error: arrays are empty, not Nothing,
    ''' since the client walks them without a check.
    ''' </summary>
    Private Function ErrorResult(ByVal resultType As Type, ByVal message As String) As Object
        Dim result As Object = Activator.CreateInstance(resultType)
        For Each prop As Reflection.PropertyInfo In resultType.GetProperties()
            If prop.PropertyType.IsArray Then prop.SetValue(result, Array.CreateInstance(prop.PropertyType.GetElementType(), 0))
        Next
        resultType.GetProperty("ErrorMessage").SetValue(result, message)
        Return result
    End Function

    Private Function Envelope(ByVal writeBody As Action(Of XmlWriter)) As Byte()
        Using buffer As New MemoryStream
            Using w As XmlWriter = XmlWriter.Create(buffer, New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
                w.WriteStartDocument()
                w.WriteStartElement("soap", "Envelope", SoapNs)
                w.WriteStartElement("soap", "Body", SoapNs)
                writeBody(w)
                w.WriteEndElement()
                w.WriteEndElement()
            End Using
            Return buffer.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' GET /download/&lt;ticket&gt;, /elink/&lt;id&gt;[/&lt;index&gt;][?pw=] and /clientapp/&lt;file&gt; stream a file,
    ''' or a share link's page.
    ''' </summary>
    Private Sub HandleGet(ByVal context As HttpListenerContext)
        Dim status As Integer = 404, page As String = Nothing
        Dim file As String = _service.FileForGet(context.Request.Url, status, page)
        context.Response.StatusCode = status
        If page IsNot Nothing Then
            Dim html As Byte() = Text.Encoding.UTF8.GetBytes(page)
            context.Response.ContentType = "text/html; charset=utf-8"
            context.Response.OutputStream.Write(html, 0, html.Length)
        End If
        If file Is Nothing Then Return
        context.Response.ContentType = "application/octet-stream"
        Using input As FileStream = IO.File.OpenRead(file)
            context.Response.ContentLength64 = input.Length
            input.CopyTo(context.Response.OutputStream)
        End Using
    End Sub
End Module
