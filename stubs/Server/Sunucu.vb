' Stand-in for the SOAP web service of src/ESWS/Reference.vb, which can't be had here. It listens
' on 127.0.0.1 only and answers at any path: SOAP 1.1 document/literal calls in namespace
' http://tempuri.org/, and plain GET /download/<file> for the update files of files/.
' Start: Server.exe <port> [data file]; the data file (Data.xml beside the program by default)
' is read at start and written back after every change, and print.log beside it records what
' RaporCrystal was asked to print.
Imports System.IO
Imports System.Net
Imports System.Text

Public Class Sunucu
    Public Const SoapNs As String = "http://tempuri.org/"
    Public ReadOnly Veri As Veri
    Public ReadOnly Port As Integer
    Private ReadOnly mobjDinleyici As New HttpListener

    Public Shared Sub Main(ByVal args() As String)
        Dim strDosya As String = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data.xml"))
        Dim objSunucu As New Sunucu(CInt(args(0)), strDosya)
        Console.WriteLine("Listening on http://127.0.0.1:{0}/ with {1}", objSunucu.Port, strDosya)
        objSunucu.Dinle()
    End Sub

    Public Sub New(ByVal intPort As Integer, ByVal strVeriDosyasi As String)
        Port = intPort
        Veri = New Veri(strVeriDosyasi)
        mobjDinleyici.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", intPort))
        mobjDinleyici.Start()
    End Sub

    ''' <summary>Answers requests one at a time until the process ends.</summary>
    Public Sub Dinle()
        Do
            Dim ctx As HttpListenerContext = mobjDinleyici.GetContext()
            Try
                Cevapla(ctx)
            Catch ex As Exception
                Console.Error.WriteLine(ex)
            End Try
        Loop
    End Sub

    Private Sub Cevapla(ByVal ctx As HttpListenerContext)
        Dim strYol As String = ctx.Request.Url.AbsolutePath
        If ctx.Request.HttpMethod = "GET" AndAlso strYol.StartsWith("/download/") Then
            Dim strDosya As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "files", Path.GetFileName(strYol))
            If File.Exists(strDosya) Then
                Gonder(ctx, 200, "application/octet-stream", File.ReadAllBytes(strDosya))
            Else
                Gonder(ctx, 404, "text/plain", Encoding.UTF8.GetBytes("Not found"))
            End If
            Return
        End If

        Dim xml As New XmlDocument
        xml.Load(ctx.Request.InputStream)
        Dim ns As New XmlNamespaceManager(xml.NameTable)
        ns.AddNamespace("soap", "http://schemas.xmlsoap.org/soap/envelope/")
        Dim elmIstek As XmlElement = xml.SelectSingleNode("/soap:Envelope/soap:Body/*", ns)
        Dim objCagri As New Cagri(elmIstek, Me)
        Dim intDurum As Integer = 200
        Dim strGovde As String
        Try
            SyncLock Veri
                strGovde = objCagri.Calistir()
            End SyncLock
        Catch ex As Exception
            Console.Error.WriteLine(ex)
            intDurum = 500
            strGovde = "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & System.Security.SecurityElement.Escape(ex.Message) & "</faultstring></soap:Fault>"
        End Try
        Dim strZarf As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body>" & strGovde & "</soap:Body></soap:Envelope>"
        Gonder(ctx, intDurum, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(strZarf))
    End Sub

    Private Sub Gonder(ByVal ctx As HttpListenerContext, ByVal intDurum As Integer, ByVal strTur As String, ByVal bytIcerik() As Byte)
        ctx.Response.StatusCode = intDurum
        ctx.Response.ContentType = strTur
        ctx.Response.ContentLength64 = bytIcerik.Length
        ctx.Response.OutputStream.Write(bytIcerik, 0, bytIcerik.Length)
        ctx.Response.Close()
    End Sub
End Class
