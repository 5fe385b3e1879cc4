' Stand-in for the Workshop web service (SQLCEWS/Workshop.asmx) that PocketWebservice calls, a
' server that can't be had here. It answers the SOAP calls of Workshop.DataService: GetUgiUser
' returns the UgiUser table it holds, UpdateUgiUser merges the rows it is sent into that table by
' key. The table is loaded at start from UgiUser.xml beside it and kept in memory.
' Start: mono WorkshopService.exe [port]; clients reach it with http_proxy=http://127.0.0.1:port.
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Xml.Serialization

Public Class Service

    Const Tempuri As String = "http://tempuri.org/"
    Const Soap As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Private ReadOnly users As New DataSet
    Private ReadOnly listener As New HttpListener

    Public Shared Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8081)
        Dim svc As New Service(port)
        Console.WriteLine("Workshop stand-in listening on port " & port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub New(ByVal port As Integer)
        users.ReadXml(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UgiUser.xml"))
        ' Mono answers a proxied request only under a wildcard host.
        listener.Prefixes.Add("http://*:" & port & "/")
        listener.Start()
        listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Private Sub Answer(ByVal ar As IAsyncResult)
        Dim context As HttpListenerContext = listener.EndGetContext(ar)
        listener.BeginGetContext(AddressOf Answer, Nothing)
        Dim request As New XmlDocument
        request.Load(context.Request.InputStream)
        Dim method As XmlElement = request.GetElementsByTagName("Body", Soap)(0).FirstChild
        context.Response.ContentType = "text/xml; charset=utf-8"
        Using writer As XmlWriter = XmlWriter.Create(context.Response.OutputStream)
            writer.WriteStartElement("soap", "Envelope", Soap)
            writer.WriteStartElement("soap", "Body", Soap)
            writer.WriteStartElement(method.LocalName & "Response", Tempuri)
            SyncLock users
                Select Case method.LocalName
                    Case "GetUgiUser"
                        Serializer("GetUgiUserResult").Serialize(writer, users)
                    Case "UpdateUgiUser"
                        users.Merge(Serializer("ds").Deserialize(New XmlNodeReader(method("ds", Tempuri))))
                        users.AcceptChanges()
                End Select
            End SyncLock
            writer.WriteEndDocument()
        End Using
        context.Response.Close()
    End Sub

    Private Shared Function Serializer(ByVal root As String) As XmlSerializer
        Return New XmlSerializer(GetType(DataSet), New XmlRootAttribute(root) With {.Namespace = Tempuri})
    End Function

End Class
