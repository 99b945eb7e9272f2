' Stand-in for the provider's server-list and account service, which can't be had here.
' It listens on http://127.0.0.1:8888/ and builds every answer from data.xml beside the exe and the request.
Public Module Program
    Public Sub Main()
        Dim dataFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.xml")
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:8888/")
        listener.Start()
        Do
            Dim context = listener.GetContext()
            Dim status = 200
            Dim body = Answer(XDocument.Load(dataFile), context.Request, status)
            Dim bytes = Encoding.UTF8.GetBytes(body)
            context.Response.StatusCode = status
            context.Response.ContentType = "text/xml; charset=utf-8"
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

    ' The last value of a query parameter, as a PHP service reads a parameter given twice.
    Private Function Parameter(request As HttpListenerRequest, name As String) As String
        Dim values = request.QueryString.GetValues(name)
        Return If(values Is Nothing, Nothing, values.Last())
    End Function

    Private Function Answer(data As XDocument, request As HttpListenerRequest, ByRef status As Integer) As String
        Const Head = "<?xml version='1.0' encoding='utf-8'?>"
        Dim action = Parameter(request, "action")
        If (request.Url.AbsolutePath = "/api.php" AndAlso Parameter(request, "serverlist") = "1") OrElse
           (request.Url.AbsolutePath = "/api/api.php" AndAlso action = "listserver") Then
            Return Head & New XElement("response", data.Root.Elements("server")).ToString()
        End If
        If request.Url.AbsolutePath = "/api/api.php" AndAlso action = "listpubvpn" Then
            Dim account = data.Root.Elements("account").FirstOrDefault(
                Function(a) a.Element("user").Value = Parameter(request, "user") AndAlso a.Element("pass").Value = Parameter(request, "pass"))
            If account Is Nothing Then Return "error: wrong user or password"
            Return Head & New XElement("response", account.Elements().Where(Function(e) e.Name <> "user" AndAlso e.Name <> "pass")).ToString()
        End If
        status = 404
        Return "error: unknown request"
    End Function
End Module
