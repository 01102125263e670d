' Stand-in for the keycode web service, the licence server that issues controller keycodes. It answers
' the SOAP 1.1 POSTs that the proxy in src/com/dalbetor/usservice/Reference.vb sends to
' http://localhost:PORT/webservices/webservice.asmx (PORT is the first argument, 8731 if none is given):
' ControllerConfig always refuses, with a text that names the serial number and controller ID it was
' sent and holds no commas; TodaysDate answers this machine's date as mm/dd/yyyy.
Imports System.Globalization
Imports System.Net
Imports System.Security
Imports System.Text
Imports System.Xml

Module KeycodeService
    Private Const ServiceNamespace As String = "http://usservice.dalbetor.com/webservices/"

    Sub Main(ByVal args As String())
        Dim port As String = If(args.Length > 0, args(0), "8731")
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://localhost:" + port + "/webservices/")
        listener.Start()
        Console.WriteLine("Keycode web service stand-in on http://localhost:" + port + "/webservices/webservice.asmx")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            context.Response.Close()
        Loop
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim action As String = If(context.Request.Headers("SOAPAction"), "").Trim(""""c)
        If context.Request.HttpMethod <> "POST" OrElse Not context.Request.Url.AbsolutePath.Equals("/webservices/webservice.asmx", StringComparison.OrdinalIgnoreCase) _
            OrElse Not action.StartsWith(ServiceNamespace) Then
            context.Response.StatusCode = 404
            Return
        End If
        Dim request As New XmlDocument
        request.Load(context.Request.InputStream)
        Dim names As New XmlNamespaceManager(request.NameTable)
        names.AddNamespace("ws", ServiceNamespace)
        Dim operation As String = action.Substring(ServiceNamespace.Length)
        Dim result As String
        Select Case operation
            Case "ControllerConfig"
                Dim serialNumber As String = request.SelectSingleNode("//ws:ControllerConfig/ws:SerialNumber", names).InnerText
                Dim controllerID As String = request.SelectSingleNode("//ws:ControllerConfig/ws:ControllerID", names).InnerText
                result = ("No controller keycode is issued for serial number " + serialNumber + " and controller ID " + controllerID).Replace(",", " ")
            Case "TodaysDate"
                result = Date.Today.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)
            Case Else
                context.Response.StatusCode = 404
                Return
        End Select
        Dim body As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" +
            "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" +
            "<" + operation + "Response xmlns=""" + ServiceNamespace + """><" + operation + "Result>" + SecurityElement.Escape(result) +
            "</" + operation + "Result></" + operation + "Response></soap:Body></soap:Envelope>")
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.OutputStream.Write(body, 0, body.Length)
    End Sub
End Module
