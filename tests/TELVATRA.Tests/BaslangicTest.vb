Imports System.IO

Public Class BaslangicTest
    <Fact>
    Public Sub IniDosyasiYoksaAyarEkraniAdresiSinayipIniYazar()
        Ortam.SunucuBaslat()
        File.Delete(TELVATRA.mod_Genel.strIniPath)
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Function()
                           Dim frm = Ekran.Form(Of TELVATRA.frm_Parametre)()
                           If frm Is Nothing Then Return False
                           Ekran.Yaz(frm, "txtIP1", "127.0.0.1:1")
                           Return True
                       End Function,
                       Function()
                           Ekran.Yaz(Ekran.Form(Of TELVATRA.frm_Parametre)(), "txtIP1", Ortam.Adres())
                           Return True
                       End Function,
                       Function() Ekran.Tikla(Ekran.Form(Of TELVATRA.frm_Parametre)(), "btnTamam"))
        Assert.StartsWith("Bağlantı başarısız.", Ekran.Mesajlar(0))
        Assert.Equal("Bağlantı başarılı.", Ekran.Mesajlar(1))
        Assert.Equal({"URL1 = http://" & Ortam.Adres() & "/FENBEDOR_SAP_B1_WS/FENBEDOR_SAP_B1_WS_Service.asmx", "URL2 = ", "Firm = FENBEDOR"}, File.ReadAllLines(TELVATRA.mod_Genel.strIniPath))
    End Sub
End Class
