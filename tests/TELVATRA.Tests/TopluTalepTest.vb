Public Class TopluTalepTest
    Private Shared Function T(ByVal strKutu As String, ByVal strMetin As String) As Func(Of Boolean)
        Return Yazilir(Of TELVATRA.frm_DepoSevkTlpTaslak)(strKutu, strMetin)
    End Function

    <Fact>
    Public Sub TaslakOkutulupSilinenSatirsizTransfereDonerVeYazdirilir()
        Ortam.Hazirla()
        Dim strGrup As String = ""
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Ortam.Giris(), Ortam.Menu("Stok Nakli Toplu Talep Karşılama"),
                       Tiklanir(Of TELVATRA.frm_DepoSevkTlpTaslak)("btnTalepNo"), Ekran.Listeden(),
                       Function() CType(Ekran.Alan(Form(Of TELVATRA.frm_DepoSevkTlpTaslak)(), "dsListe"), DataSet).Tables("value").Rows.Count = 2,
                       Sekme(Of TELVATRA.frm_DepoSevkTlpTaslak)(1),
                       T("txtBarkod", "8690000000011"), T("txtMiktar", "4"),
                       T("txtBarkod", "8690000000028"), T("txtParti", "P2025A"), T("txtMiktar", "2"),
                       Function()
                           Dim frm = Form(Of TELVATRA.frm_DepoSevkTlpTaslak)()
                           Dim dt As DataTable = CType(Ekran.Alan(frm, "dsListe"), DataSet).Tables("GRUP")
                           If dt.Compute("SUM(MIKTAR)", "") <> 6 Then Return False
                           Dim grd As DataGrid = Ekran.Alan(frm, "grdListe")
                           Dim intSatir As Integer = dt.Rows.IndexOf(dt.Select("KODU = 'STK002'")(0))
                           Ekran.Yap(grd, Sub() grd.CurrentRowIndex = intSatir)
                           Return True
                       End Function,
                       Tiklanir(Of TELVATRA.frm_DepoSevkTlpTaslak)("btnSatirSil"),
                       Function()
                           Dim dt As DataTable = CType(Ekran.Alan(Form(Of TELVATRA.frm_DepoSevkTlpTaslak)(), "dsListe"), DataSet).Tables("GRUP")
                           strGrup = String.Join(",", dt.Select("", "KODU").Select(Function(dr) dr("KODU") & ":" & dr("MIKTAR")))
                           Return True
                       End Function,
                       Tiklanir(Of TELVATRA.frm_DepoSevkTlpTaslak)("btnSakla"), Tiklanir(Of TELVATRA.frm_DepoSevkTlpTaslak)("btnYazdir"),
                       Function() Ekran.Mesajlar.Count >= 2)
        Dim drBelge As DataRow = Ortam.Tablo("Documents").Select("DraftEntry = 5")(0)
        Assert.Equal("STK001:4,STK002:0", strGrup)
        Assert.Equal({drBelge("DocNum") & " no'lu Stok Nakli kaydedildi.", "Yazıcıya gönderildi."}, Ekran.Mesajlar)
        Assert.Equal({"STK001 01>15 4"}, Satirlar(drBelge("DocEntry")))
        Assert.Equal({96.0, 50.0}, {Stok("01", "STK001", ""), Stok("01", "STK002", "P2025A")})
        Assert.Empty(New Server.Gorunum(New Server.Veri(Ortam.VeriDosyasi)).Getir("EBYS_CAL_STK_TRF_DRF_LIST").Select("ID = 5"))
        Assert.Contains("report=rpt_StokNakli.rpt; printer=Depo Yazıcısı; copies=1; DOC_NUM=" & drBelge("DocNum") & ";", YaziciKaydi())
    End Sub
End Class
