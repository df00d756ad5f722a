''' <summary>
''' Drives the stock-transfer screen frm_DepoSevkPLR from its normal and sample menu entries.
''' Adimlar builds an eleven-step standard run: choose source and target, switch to the scan tab,
''' scan two items, save, print, and wait for two messages. The tests either splice extra steps
''' between slices of that array or replace its final wait. Results are checked through the
''' messages, the newest StockTransfers document and its lines, stock per warehouse and, in the
''' first test, the printer record.
''' </summary>
Public Class StokNakliTest
    Private Shared Function Adimlar(ByVal strKaynak As String, ByVal strHedef As String) As Func(Of Boolean)()
        ' STK001 by 5; STK002 of batch P2025A, typed, by 3; then Sakla and Yazdır.
        Return {Sec(Of TELVATRA.frm_DepoSevkPLR)("cmbKaynakDepo", strKaynak), Sec(Of TELVATRA.frm_DepoSevkPLR)("cmbHedefDepo", strHedef), Sekme(Of TELVATRA.frm_DepoSevkPLR)(1),
                Yazilir(Of TELVATRA.frm_DepoSevkPLR)("txtBarkod", "8690000000011"), Yazilir(Of TELVATRA.frm_DepoSevkPLR)("txtMiktar", "5"),
                Yazilir(Of TELVATRA.frm_DepoSevkPLR)("txtBarkod", "8690000000028"), Yazilir(Of TELVATRA.frm_DepoSevkPLR)("txtParti", "P2025A"), Yazilir(Of TELVATRA.frm_DepoSevkPLR)("txtMiktar", "3"),
                Tiklanir(Of TELVATRA.frm_DepoSevkPLR)("btnSakla"), Tiklanir(Of TELVATRA.frm_DepoSevkPLR)("btnYazdir"),
                Function() Ekran.Mesajlar.Count >= 2}
    End Function

    <Fact>
    Public Sub StokNakliNakliyeDeposunaTransferYazarVeYazdirir()
        ' Target 03 asks for a reason, so each scan passes the reason step.
        Ortam.Hazirla(Sub(v) v.Tablo("GeneralParameters").Rows(0)("DEPO SEVK NEDEN") = "03")
        ' The steps are used in slices: Take(3) sets warehouses and tab, a refused scan of 500 is
        ' inserted, Skip(3).Take(5) does both scans, Çıkış is inserted, and Skip(8).Take(2) saves
        ' and prints; the final wait is replaced by exact message counts.
        Dim lstAdim As Func(Of Boolean)() = Adimlar("01", "03")
        ' More than warehouse 01 has is refused; Çıkış with unsaved lines asks to save and, on Yes,
        ' stays; after Sakla, Yeni asks nothing.
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main, {Ortam.Giris(), Ortam.Menu("Stok Nakli")}.Concat(lstAdim.Take(3)).
                       Concat({Yazilir(Of TELVATRA.frm_DepoSevkPLR)("txtBarkod", "8690000000011"), Yazilir(Of TELVATRA.frm_DepoSevkPLR)("txtMiktar", "500"), Function() Ekran.Mesajlar.Count = 1}).
                       Concat(lstAdim.Skip(3).Take(5)).Concat({Tiklanir(Of TELVATRA.frm_DepoSevkPLR)("btnCikis"), Function() Ekran.Mesajlar.Count = 3}).Concat(lstAdim.Skip(8).Take(2)).
                       Concat({Function() Ekran.Mesajlar.Count = 5, Tiklanir(Of TELVATRA.frm_DepoSevkPLR)("btnYeni"),
                               Function() CType(Ekran.Alan(Form(Of TELVATRA.frm_DepoSevkPLR)(), "lblDurum"), Label).Text = "Yeni Fiş"}).ToArray())
        ' The newest StockTransfers document is the one this run saved.
        Dim drBelge As DataRow = SonBelge("StockTransfers")
        Assert.Equal({"Depoda yeterli miktar yok!", "Evrak kaydedilsin mi?", "Evrak Düzelt'e basıp işleminizi tamamlayın.", drBelge("DocNum") & " no'lu Stok Nakli kaydedildi.", "Yazıcıya gönderildi."}, Ekran.Mesajlar)
        ' The header runs from 01 to 03, and the draft it came from, found through DraftEntry,
        ' must have status C.
        Assert.Equal("01|03|C", drBelge("FromWarehouse") & "|" & drBelge("ToWarehouse") & "|" & Ortam.Tablo("Documents").Select("DocEntry = " & drBelge("DraftEntry"))(0)("Status"))
        ' The lines themselves move stock from 01 to 15, with the batch and its quantity shown on
        ' STK002.
        Assert.Equal({"STK001 01>15 5", "STK002 01>15 3 P2025A:3"}, Satirlar(drBelge("DocEntry")))
        ' Warehouse 01 batch P2025A starts at 50 in the shared data, so 50 − 3 = 47 remain.
        Assert.Equal({95.0, 47.0, 10.0, 6.0}, {Stok("01", "STK001", ""), Stok("01", "STK002", "P2025A"), Stok("15", "STK001", ""), Stok("15", "STK002", "P2025A")})
        Assert.Contains("report=rpt_StokNakli.rpt; printer=Depo Yazıcısı; copies=1; Dockey@=" & drBelge("DocNum") & "; FIRMAADI=; KULLANICI=ali", YaziciKaydi())
    End Sub

    <Fact>
    Public Sub NumuneAyniDepoyuReddederHedefeDogrudanTransferYazar()
        Ortam.Hazirla()
        ' Choosing 37 for both warehouses and switching tabs triggers the same-warehouse refusal;
        ' tab 0 then returns to selection before the standard steps with 07 and 22.
        Dim lstAdim As Func(Of Boolean)() = {Ortam.Giris(), Ortam.Menu("Stok Nakli Numune"), Sec(Of TELVATRA.frm_DepoSevkPLR)("cmbKaynakDepo", "37"), Sec(Of TELVATRA.frm_DepoSevkPLR)("cmbHedefDepo", "37"), Sekme(Of TELVATRA.frm_DepoSevkPLR)(1),
                       Function() Ekran.Mesajlar.Count = 1, Sekme(Of TELVATRA.frm_DepoSevkPLR)(0)}.Concat(Adimlar("07", "22")).ToArray()
        ' The standard final wait expects two messages; counting the earlier refusal, three are
        ' needed here.
        lstAdim(lstAdim.Length - 1) = Function() Ekran.Mesajlar.Count >= 3
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main, lstAdim)
        Dim drBelge As DataRow = SonBelge("StockTransfers")
        Assert.Equal({"Kaynak depo ile hedef depo aynı olamaz!", drBelge("DocNum") & " no'lu Stok Nakli kaydedildi.", "Yazıcıya gönderildi."}, Ekran.Mesajlar)
        Assert.Equal({"STK001 07>22 5", "STK002 07>22 3 P2025A:3"}, Satirlar(drBelge("DocEntry")))
        ' Warehouse 07 batch P2025A starts at 10 in the shared data, so 10 − 3 = 7 remain.
        Assert.Equal({35.0, 7.0, 5.0, 3.0}, {Stok("07", "STK001", ""), Stok("07", "STK002", "P2025A"), Stok("22", "STK001", ""), Stok("22", "STK002", "P2025A")})
    End Sub
End Class
