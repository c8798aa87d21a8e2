'' Stand-in for the licence server: it always refuses.
'' Serves the seven web methods of the ServiceSoap binding (SOAP 1.1, document/literal wrapped)
'' at http://+:PORT/Service.asmx and answers False, 0 or an empty list to every one of them.
'' Start: mono LicenceServer.exe [PORT], PORT defaults to 8080.
Imports System.Net
Imports System.Threading
Imports System.Xml

Public Module LicenceServer
    Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const ServiceNamespace As String = "http://microsoft.com/webservices/"

    '' Result of each web method
    Private ReadOnly Results As New Dictionary(Of String, String) From {
        {"IsRegistered", "false"}, {"Activate", "false"}, {"Deactivate", "false"}, {"ValidateUser", "false"},
        {"GetRemainingLicensesForUser", "0"}, {"GetDemoDaysRemaining", "0"}, {"GetActiveComputerList", ""}}

    Public Sub Main(ByVal Args() As String)
        Dim Port As Integer = If(Args.Length > 0, CInt(Args(0)), 8080)
        Start(Port)
        Console.WriteLine("Licence server stand-in: http://localhost:" & Port & "/Service.asmx")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    '' Listens on the port for any host name, and serves on a background thread
    Public Function Start(ByVal Port As Integer) As HttpListener
        Dim Listener As New HttpListener()
        Listener.Prefixes.Add("http://+:" & Port & "/")
        Listener.Start()
        Dim Worker As New Thread(Sub() Serve(Listener))
        Worker.IsBackground = True
        Worker.Start()
        Return Listener
    End Function

    Private Sub Serve(ByVal Listener As HttpListener)
        While Listener.IsListening
            Dim Context As HttpListenerContext
            Try
                Context = Listener.GetContext()
            Catch vError As Exception
                Exit While
            End Try
            Try
                Answer(Context)
            Catch vError As Exception
                Console.WriteLine("Error: " & vError.Message)
            End Try
        End While
    End Sub

    Private Sub Answer(ByVal Context As HttpListenerContext)
        Dim Status As Integer = 200
        Dim Body As String
        If Not Context.Request.Url.AbsolutePath.Equals("/Service.asmx", StringComparison.OrdinalIgnoreCase) Then
            Status = 404
            Body = ""
        Else
            Dim Request As New XmlDocument()
            Request.Load(Context.Request.InputStream)
            Dim Manager As New XmlNamespaceManager(Request.NameTable)
            Manager.AddNamespace("soap", SoapNamespace)
            Dim Operation As XmlElement = CType(Request.SelectSingleNode("/soap:Envelope/soap:Body/*", Manager), XmlElement)
            '' The method is the last part of SOAPAction, else the body's first element
            Dim Method As String = If(Context.Request.Headers("SOAPAction"), "").Trim(""""c)
            Method = If(Method.Length > 0, Method.Substring(Method.LastIndexOf("/"c) + 1), Operation.LocalName)
            Dim Line As String = Method
            For Each Parameter As XmlNode In Operation.ChildNodes
                If TypeOf Parameter Is XmlElement Then
                    Line &= " " & Parameter.LocalName & "=" & Parameter.InnerText
                End If
            Next
            Console.WriteLine(Line)
            If Results.ContainsKey(Method) Then
                Body = "<" & Method & "Response xmlns=""" & ServiceNamespace & """><" & Method & "Result>" &
                       Results(Method) & "</" & Method & "Result></" & Method & "Response>"
            Else
                Status = 500
                Body = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>Unknown method " &
                       System.Security.SecurityElement.Escape(Method) & "</faultstring></soap:Fault>"
            End If
            Body = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & SoapNamespace & """><soap:Body>" &
                   Body & "</soap:Body></soap:Envelope>"
        End If
        Dim Bytes() As Byte = Text.Encoding.UTF8.GetBytes(Body)
        Context.Response.StatusCode = Status
        Context.Response.ContentType = "text/xml; charset=utf-8"
        Context.Response.ContentLength64 = Bytes.Length
        Context.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
        Context.Response.Close()
    End Sub
End Module
