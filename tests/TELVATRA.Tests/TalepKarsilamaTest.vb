''' <summary>
''' Drives the request-fulfilment form frm_DepoSevkTlp: it picks source warehouse 01, rejects two
''' typed numbers, picks a request from a list, scans two items (one with a batch), answers Çıkış,
''' then saves and prints. Afterwards it checks the messages, the transfer's lines and their links
''' back to the request, stock left in warehouse 01, the fulfilled amounts in the server detail
''' view, and the printer log.
''' </summary>
Public Class TalepKarsilamaTest
    Private Shared Function T(ByVal strKutu As String, ByVal strMetin As String) As Func(Of Boolean)
        Return Yazilir(Of TELVATRA.frm_DepoSevkTlp)(strKutu, strMetin)
    End Function

    <Fact>
    Public Sub ListedenSecilenTalepKarsilanipYazdirilir()
        ' The request's target 03 asks for a reason, so each scan passes the reason step.
        Ortam.Hazirla(Sub(v) v.Tablo("GeneralParameters").Rows(0)("DEPO SEVK NEDEN") = "03")
        ' The message-count check after the two typed numbers confirms both were rejected before
        ' the list button is used.
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Ortam.Giris(), Ortam.Menu("Stok Nakli Talep Karşılama"),
                       Sec(Of TELVATRA.frm_DepoSevkTlp)("cmbKaynakDepo", "01"), T("txtTalepNo", "TF0000000X991"), T("txtTalepNo", "TF00000000991"), Function() Ekran.Mesajlar.Count = 2,
                       Tiklanir(Of TELVATRA.frm_DepoSevkTlp)("btnTalepNo"), Ekran.Listeden(),
                       Function() CType(Ekran.Alan(Form(Of TELVATRA.frm_DepoSevkTlp)(), "dsListe"), DataSet).Tables("value").Rows.Count = 2,
                       Sekme(Of TELVATRA.frm_DepoSevkTlp)(1),
                       T("txtBarkod", "8690000000011"), T("txtMiktar", "10"),
                       T("txtBarkod", "8690000000028"), T("txtParti", "P2025A"), T("txtMiktar", "5"),
                       Tiklanir(Of TELVATRA.frm_DepoSevkTlp)("btnCikis"), Function() Ekran.Mesajlar.Count = 4,
                       Tiklanir(Of TELVATRA.frm_DepoSevkTlp)("btnSakla"), Tiklanir(Of TELVATRA.frm_DepoSevkTlp)("btnYazdir"),
                       Function() Ekran.Mesajlar.Count >= 6)
        ' Every later assertion is keyed to this transfer's DocNum and DocEntry.
        Dim drBelge As DataRow = SonBelge("StockTransfers")
        ' A number that is no number, then one that no request has; Çıkış with unsaved lines asks
        ' to save and, on Yes, stays.
        Assert.Equal({"Evrak bulunamadı!", "Evrak bulunamadı!", "Evrak kaydedilsin mi?", "Evrak Düzelt'e basıp işleminizi tamamlayın.", drBelge("DocNum") & " no'lu fiş kaydedildi.", "Yazıcıya gönderildi."}, Ekran.Mesajlar)
        Assert.Equal({"STK001 01>15 10", "STK002 01>15 5 P2025A:5"}, Satirlar(drBelge("DocEntry")))
        ' In LineNum order, each transfer line points at request 1 with BaseLine 0 and then 1, so
        ' the lines stay tied to the request rows they fulfil.
        Assert.Equal({"1:0", "1:1"}, Ortam.Tablo("Lines").Select("DocEntry = " & drBelge("DocEntry"), "LineNum").Select(Function(dr) dr("BaseEntry") & ":" & dr("BaseLine")))
        ' Stock left in warehouse 01 after the 10 of STK001 and the 5 of batch P2025A leave it.
        Assert.Equal({90.0, 45.0}, {Stok("01", "STK001", ""), Stok("01", "STK002", "P2025A")})
        ' KARSILANAN on request 1's detail rows, in SATIR order, equals the scanned quantities 10
        ' and 5.
        Assert.Equal({10.0, 5.0}, New Server.Gorunum(New Server.Veri(Ortam.VeriDosyasi)).Getir("EBYS_CAL_STK_TRF_REQ_DTL").Select("EVRAK_NO = 1", "SATIR").Select(Function(dr) CDbl(dr("KARSILANAN"))))
        ' The print entry carries this transfer's DocNum as DOC_NUM.
        Assert.Contains("report=rpt_StokNakli.rpt; printer=Depo Yazıcısı; copies=1; DOC_NUM=" & drBelge("DocNum") & ";", YaziciKaydi())
    End Sub
End Class
