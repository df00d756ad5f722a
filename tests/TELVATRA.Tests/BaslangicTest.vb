Imports System.IO

Public Class BaslangicTest
    <Fact>
    Public Sub IniDosyasiYoksaAyarEkraniAdresiSinayipIniYazar()
        Ortam.SunucuBaslat()
        File.Delete(TELVATRA.mod_Genel.strIniPath)
        ' The first address is expected to fail and the second to succeed; each typing step waits
        ' until frm_Parametre is open and shown, and Tamam is pressed only after the working
        ' address.
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Ekran.Yazilir(Of TELVATRA.frm_Parametre)("txtIP1", "127.0.0.1:1"),
                       Ekran.Yazilir(Of TELVATRA.frm_Parametre)("txtIP1", Ortam.Adres()),
                       Function() Ekran.Tikla(Ekran.Form(Of TELVATRA.frm_Parametre)(), "btnTamam"))
        Assert.StartsWith("Bağlantı başarısız.", Ekran.Mesajlar(0))
        Assert.Equal("Bağlantı başarılı.", Ekran.Mesajlar(1))
        ' The ini then holds URL1 built from the typed address and the service path, an empty URL2
        ' and the firm name.
        Assert.Equal({"URL1 = http://" & Ortam.Adres() & "/FENBEDOR_SAP_B1_WS/FENBEDOR_SAP_B1_WS_Service.asmx", "URL2 = ", "Firm = FENBEDOR"}, File.ReadAllLines(TELVATRA.mod_Genel.strIniPath))
    End Sub
End Class
