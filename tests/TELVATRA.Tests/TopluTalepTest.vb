''' <summary>
''' Drives the bulk-request form frm_DepoSevkTlpTaslak on draft 5: it rejects a malformed number,
''' picks the draft from a list, scans two items, selects and deletes the STK002 group row, answers
''' Çıkış, then saves and prints. Assertions check the GRUP table after the deletion, the messages,
''' that the saved transfer holds only STK001, the stock left in warehouse 01, that draft 5 leaves
''' the server's draft list view, and the printer log.
''' </summary>
Public Class TopluTalepTest
    Private Shared Function T(ByVal strKutu As String, ByVal strMetin As String) As Func(Of Boolean)
        Return Yazilir(Of TELVATRA.frm_DepoSevkTlpTaslak)(strKutu, strMetin)
    End Function

    <Fact>
    Public Sub TaslakOkutulupSilinenSatirsizTransfereDonerVeYazdirilir()
        ' The draft's target 03 asks for a reason, so each scan passes the reason step.
        Ortam.Hazirla(Sub(v) v.Tablo("GeneralParameters").Rows(0)("DEPO SEVK NEDEN") = "03")
        Dim strGrup As String = ""
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Ortam.Giris(), Ortam.Menu("Stok Nakli Toplu Talep Karşılama"),
                       T("txtTalepNo", "5A"), Function() Ekran.Mesajlar.Count = 1,
                       Tiklanir(Of TELVATRA.frm_DepoSevkTlpTaslak)("btnTalepNo"), Ekran.Listeden(),
                       Function() CType(Ekran.Alan(Form(Of TELVATRA.frm_DepoSevkTlpTaslak)(), "dsListe"), DataSet).Tables("value").Rows.Count = 2,
                       Sekme(Of TELVATRA.frm_DepoSevkTlpTaslak)(1),
                       T("txtBarkod", "8690000000011"), T("txtMiktar", "4"),
                       T("txtBarkod", "8690000000028"), T("txtParti", "P2025A"), T("txtMiktar", "2"),
                       Function()
                           Dim frm = Form(Of TELVATRA.frm_DepoSevkTlpTaslak)()
                           Dim dt As DataTable = CType(Ekran.Alan(frm, "dsListe"), DataSet).Tables("GRUP")
                           ' Returns False until both scans, 4 plus 2, show in GRUP, so the row is
                           ' not picked too early.
                           If dt.Compute("SUM(MIKTAR)", "") <> 6 Then Return False
                           Dim grd As DataGrid = Ekran.Alan(frm, "grdListe")
                           ' Uses STK002's position in the GRUP table as the grid row to select.
                           Dim intSatir As Integer = dt.Rows.IndexOf(dt.Select("KODU = 'STK002'")(0))
                           Ekran.Yap(grd, Sub() grd.CurrentRowIndex = intSatir)
                           Return True
                       End Function,
                       Tiklanir(Of TELVATRA.frm_DepoSevkTlpTaslak)("btnSatirSil"),
                       Function()
                           Dim dt As DataTable = CType(Ekran.Alan(Form(Of TELVATRA.frm_DepoSevkTlpTaslak)(), "dsListe"), DataSet).Tables("GRUP")
                           ' Sorted by KODU; after deletion STK002 stays in GRUP with MIKTAR 0
                           ' rather than being removed.
                           strGrup = String.Join(",", dt.Select("", "KODU").Select(Function(dr) dr("KODU") & ":" & dr("MIKTAR")))
                           Return True
                       End Function,
                       Tiklanir(Of TELVATRA.frm_DepoSevkTlpTaslak)("btnCikis"), Function() Ekran.Mesajlar.Count = 3,
                       Tiklanir(Of TELVATRA.frm_DepoSevkTlpTaslak)("btnSakla"), Tiklanir(Of TELVATRA.frm_DepoSevkTlpTaslak)("btnYazdir"),
                       Function() Ekran.Mesajlar.Count >= 5)
        ' The saved transfer is found through DraftEntry 5, its link to the draft.
        Dim drBelge As DataRow = Ortam.Tablo("Documents").Select("DraftEntry = 5")(0)
        Assert.Equal("STK001:4,STK002:0", strGrup)
        ' A number that is no number; Çıkış with unsaved lines asks to save and, on Yes, stays.
        Assert.Equal({"Evrak bulunamadı!", "Evrak kaydedilsin mi?", "Evrak Düzelt'e basıp işleminizi tamamlayın.", drBelge("DocNum") & " no'lu Stok Nakli kaydedildi.", "Yazıcıya gönderildi."}, Ekran.Mesajlar)
        Assert.Equal({"STK001 01>15 4"}, Satirlar(drBelge("DocEntry")))
        ' 96 reflects the 4 of STK001 taken out; STK002 stays at 50 because its line was deleted
        ' before saving.
        Assert.Equal({96.0, 50.0}, {Stok("01", "STK001", ""), Stok("01", "STK002", "P2025A")})
        ' Draft 5 must be absent from the server's draft list view once transferred.
        Assert.Empty(New Server.Gorunum(New Server.Veri(Ortam.VeriDosyasi)).Getir("EBYS_CAL_STK_TRF_DRF_LIST").Select("ID = 5"))
        Assert.Contains("report=rpt_StokNakli.rpt; printer=Depo Yazıcısı; copies=1; DOC_NUM=" & drBelge("DocNum") & ";", YaziciKaydi())
    End Sub
End Class
