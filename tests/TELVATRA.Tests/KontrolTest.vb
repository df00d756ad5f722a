''' <summary>
''' Checks the two lookup screens reached from the menu. Each test scans a known barcode, captures
''' what the form shows, then scans an unknown barcode and ends once a message is recorded, so the
''' found and not-found paths are both covered in one run.
''' </summary>
Public Class KontrolTest
    ''' <summary>
    ''' Reads the Text of the named form field through Control.
    ''' </summary>
    Private Shared Function Yazi(ByVal frm As Form, ByVal strAd As String) As String
        Return CType(Ekran.Alan(frm, strAd), Control).Text
    End Function

    <Fact>
    Public Sub BarkodKontrolStoguGosterirBilinmeyeniBildirir()
        Ortam.Hazirla()
        Dim strGorulen As String = ""
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main, Ortam.Giris(), Ortam.Menu("Barkod Kontrol"),
                       Ekran.Yazilir(Of TELVATRA.frm_BarkodKontrol)("txtBarkod", "8690000000011"),
                       Function()
                           Dim frm = Ekran.Form(Of TELVATRA.frm_BarkodKontrol)()
                           ' An empty stock code means the labels are not filled yet, so the step
                           ' waits.
                           If Yazi(frm, "lblStokKodu") = "" Then Return False
                           strGorulen = String.Join("|", Yazi(frm, "lblBarkod"), Yazi(frm, "lblStokKodu"), Yazi(frm, "lblStokAdi"), Yazi(frm, "lblBirim"))
                           ' A second barcode with no stock record, which should end in "Stok
                           ' bulunamadı!".
                           Ekran.Yaz(frm, "txtBarkod", "8690000009999")
                           Return True
                       End Function,
                       Function() Ekran.Mesajlar.Count > 0)
        Assert.Equal("8690000000011|STK001|Vida M6|ADET", strGorulen)
        Assert.Equal({"Stok bulunamadı!"}, Ekran.Mesajlar)
    End Sub

    <Fact>
    Public Sub MiktarKontrolDepoVePartiyeGoreStoguListelerStoksuzuBildirir()
        Ortam.Hazirla()
        Dim lstSatir As New List(Of String)
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main, Ortam.Giris(), Ortam.Menu("Miktar Kontrol"),
                       Ekran.Yazilir(Of TELVATRA.frm_MiktarKontrol)("txtBarkod", "8690000000028"),
                       Function()
                           Dim frm = Ekran.Form(Of TELVATRA.frm_MiktarKontrol)()
                           ' grdMiktar is bound to a DataView, and each row supplies warehouse
                           ' number, warehouse name, batch and quantity.
                           Dim dv As DataView = CType(Ekran.Alan(frm, "grdMiktar"), DataGrid).DataSource
                           ' Waits until the view exists and has rows.
                           If dv Is Nothing OrElse dv.Count = 0 Then Return False
                           For Each drv As DataRowView In dv
                               lstSatir.Add(String.Format("{0}|{1}|{2}|{3}", drv("DEPO_NO"), drv("DEPO_ADI"), drv("PARTI"), drv("MIKTAR")))
                           Next
                           ' This barcode yields no stock rows and should produce "Kayıt yok!".
                           Ekran.Yaz(frm, "txtBarkod", "8690000000035")
                           Return True
                       End Function,
                       Function() Ekran.Mesajlar.Count > 0)
        ' One row per warehouse and batch: two batches in warehouse 01, one in 07.
        Assert.Equal({"01|Merkez Depo|P2025A|50", "01|Merkez Depo|P2025B|30", "07|Bitmiş Ürün Depo|P2025A|10"}, lstSatir)
        Assert.Equal({"Kayıt yok!"}, Ekran.Mesajlar)
    End Sub
End Class
