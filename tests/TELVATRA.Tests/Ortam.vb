Imports System.IO

''' <summary>
''' The program's surroundings for a test: a fresh stand-in web service on 127.0.0.1 with its own
''' copy of the data, and EBI.ini pointing at it.
''' </summary>
Public Module Ortam
    Public Port As Integer
    Public VeriDosyasi As String
    Private mobjSunucu As Process

    ''' <summary>
    ''' Starts the stand-in (Server.exe, on a free port of 127.0.0.1) on a fresh copy of its data,
    ''' changed first by degistir where a test needs other data.
    ''' </summary>
    Public Sub SunucuBaslat(Optional ByVal degistir As Action(Of Server.Veri) = Nothing)
        If mobjSunucu IsNot Nothing AndAlso Not mobjSunucu.HasExited Then mobjSunucu.Kill()
        Dim strKlasor As String = Path.Combine(Path.GetTempPath(), "telvatra-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strKlasor)
        VeriDosyasi = Path.Combine(strKlasor, "Data.xml")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data.xml"), VeriDosyasi)
        If degistir IsNot Nothing Then
            Dim objVeri As New Server.Veri(VeriDosyasi)
            degistir(objVeri)
            objVeri.Kaydet()
        End If
        Dim tcp As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        tcp.Start()
        Port = CType(tcp.LocalEndpoint, Net.IPEndPoint).Port
        tcp.Stop()
        mobjSunucu = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Server.exe"), Port, VeriDosyasi)) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        mobjSunucu.StandardOutput.ReadLine()
        Dim objSunucu As Process = mobjSunucu
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not objSunucu.HasExited Then objSunucu.Kill()
    End Sub

    Public Function Adres() As String
        Return String.Format("127.0.0.1:{0}", Port)
    End Function

    ''' <summary>Starts the stand-in and writes EBI.ini for it, as the settings screen does.</summary>
    Public Sub Hazirla(Optional ByVal degistir As Action(Of Server.Veri) = Nothing)
        SunucuBaslat(degistir)
        Directory.CreateDirectory(Path.GetDirectoryName(TELVATRA.mod_Genel.strIniPath))
        File.WriteAllLines(TELVATRA.mod_Genel.strIniPath, {"URL1 = http://" & Adres() & "/FENBEDOR_SAP_B1_WS/FENBEDOR_SAP_B1_WS_Service.asmx", "URL2 = ", "Firm = FENBEDOR"})
    End Sub

    ''' <summary>A table of the stand-in's data as it stands now.</summary>
    Public Function Tablo(ByVal strAd As String) As DataTable
        Return New Server.Veri(VeriDosyasi).Tablo(strAd)
    End Function

    ''' <summary>The step that logs in at the login screen that the program opens.</summary>
    Public Function Giris(Optional ByVal strKullanici As String = "ali", Optional ByVal strSifre As String = "1234") As Func(Of Boolean)
        Return Function()
                   Dim frm = Ekran.Form(Of TELVATRA.frm_Giris)()
                   If frm Is Nothing OrElse Not frm.Visible Then Return False
                   Ekran.Yaz(frm, "txtKullanici", strKullanici)
                   Ekran.Yaz(frm, "txtSifre", strSifre)
                   Return True
               End Function
    End Function

    ''' <summary>A step that waits for the menu entry, then opens it.</summary>
    Public Function Menu(ByVal strAd As String) As Func(Of Boolean)
        Return Function()
                   Dim frm = Ekran.Form(Of TELVATRA.frm_Main1)()
                   If frm Is Nothing Then Return False
                   Dim ctl() As Control = frm.Controls.Find(strAd, True)
                   If ctl.Length = 0 Then Return False
                   Ekran.Yap(ctl(0), AddressOf CType(ctl(0), Button).PerformClick)
                   Return True
               End Function
    End Function
End Module
