' Stand-in for the bank-code (BLZ) lookup service: answers the SOAP operation getBank on
' localhost from the Bundesbank bank-code file that Debian's package libktoblzcheck1v5 installs.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml.Linq

''' <summary>
''' Serves getBank on a background thread: Start binds the listener and loops on GetContext, and
''' Answer takes the first blz element's code and looks it up in the last blz_*.txt file in name
''' order. The reply is a SOAP envelope with either the bank's name, BIC, city and postal code, cut
''' from fixed columns, or a fault with status 500.
''' </summary>
Public Module BLZServer

    Private ReadOnly Envelope As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly Blz As XNamespace = "http://thomas-bayer.com/blz/"

    ' Usage: BLZServer.exe port; serves until the process is ended.
    Sub Main(ByVal args As String())
        Console.WriteLine("BLZService: {0}", Start(Integer.Parse(args(0))).Prefixes.First())
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ' Listens at http://localhost:port/axis2/services/BLZService until the listener is closed.
    Public Function Start(ByVal port As Integer) As HttpListener
        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://localhost:{0}/axis2/services/BLZService/", port))
        listener.Start()
        Dim serving As New Threading.Thread(Sub()
                                                 While listener.IsListening
                                                     Try
                                                         Answer(listener.GetContext())
                                                     Catch ex As HttpListenerException
                                                     Catch ex As ObjectDisposedException
                                                     End Try
                                                 End While
                                             End Sub) With {.IsBackground = True}
        serving.Start()
        Return listener
    End Function

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim code As String = XDocument.Load(context.Request.InputStream).Descendants(Blz + "blz").First().Value.Trim()
        Dim body As XElement
        Dim bank As String = FindBank(code)
        If bank Is Nothing Then
            context.Response.StatusCode = 500
            body = New XElement(Envelope + "Fault",
                New XElement("faultcode", "soapenv:Server"),
                New XElement("faultstring", "Keine Bank zur BLZ " & code & " gefunden"),
                New XElement("detail"))
        Else
            body = New XElement(Blz + "getBankResponse",
                New XElement(Blz + "details",
                    New XElement(Blz + "bezeichnung", bank.Substring(9, 58).Trim()),
                    New XElement(Blz + "bic", bank.Substring(139, 11).Trim()),
                    New XElement(Blz + "ort", bank.Substring(72, 35).Trim()),
                    New XElement(Blz + "plz", bank.Substring(67, 5))))
        End If
        Dim answerText As String = New XElement(Envelope + "Envelope",
            New XAttribute(XNamespace.Xmlns + "soapenv", Envelope.NamespaceName),
            New XElement(Envelope + "Body", body)).ToString(SaveOptions.DisableFormatting)
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(answerText)
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    ' The bank's main entry (Merkmal 1) in the fixed-width file, or Nothing for an unknown code.
    Private Function FindBank(ByVal code As String) As String
        Dim file As String = Directory.GetFiles("/usr/share/ktoblzcheck", "blz_*.txt").Max()
        Return IO.File.ReadLines(file, Encoding.GetEncoding("ISO-8859-1")).FirstOrDefault(
            Function(line) code.Length = 8 AndAlso line.StartsWith(code & "1", StringComparison.Ordinal))
    End Function

End Module
