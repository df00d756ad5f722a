''' <summary>
''' Drives the delivery picking form frm_SiparisIrsaliyeHazirlaPL on delivery 2, where a quantity
''' sent with Enter adds to the pick and one sent with F1 takes it back. The first test checks that
''' over-picking is refused and that picks survive reopening the delivery from the list. The second
''' test alters the seed so one batch spans two lines and STK001's second unit has factor -2.
''' Toplanan sums picked P_MIKTAR per item code from the form's value table, read afresh at each
''' call.
''' </summary>
Public Class TeslimatTest
    ''' <summary>
    ''' tus defaults to Enter; with F1 the typed amount is taken back, as the later step where 5
    ''' picked minus 2 leaves 3 shows.
    ''' </summary>
    Private Shared Function T(ByVal strKutu As String, ByVal strMetin As String, Optional ByVal tus As Keys = Keys.Enter) As Func(Of Boolean)
        Return Yazilir(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)(strKutu, strMetin, tus)
    End Function

    Private Shared Function Toplanan(ByVal strKod As String) As Double
        Dim ds As DataSet = Ekran.Alan(Form(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)(), "dsListe")
        ' Sums every line carrying the code, so an item spread over several lines is totalled; no
        ' matching line gives 0.
        Return ds.Tables("value").Select("KODU = '" & strKod & "'").Sum(Function(dr) CDbl(dr("P_MIKTAR")))
    End Function

    <Fact>
    Public Sub TeslimatSatirSatirToplanirGeriAlinirFazlasiReddedilir()
        Ortam.Hazirla()
        Dim strYeniden As String = ""
        ' Trace: 5 of STK001 picked, 4 of P2025A, 2 taken back leaving 3, then 20 refused with one
        ' message; Yeni followed by reopening from the list reloads the stored picks.
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Ortam.Giris(), Ortam.Menu("Teslimat"),
                       T("txtTeslimatNo", "2"),
                       Function() CType(Ekran.Alan(Form(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)(), "dsListe"), DataSet).Tables("value").Rows.Count = 2,
                       Sekme(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)(1),
                       T("txtBarkod", "8690000000011"), T("txtMiktar", "5"), Function() Toplanan("STK001") = 5,
                       T("txtBarkod", "8690000000028P2025A"), T("txtParti", "P2025A"), T("txtMiktar", "4"), Function() Toplanan("STK002") = 4,
                       T("txtBarkod", "8690000000011"), T("txtMiktar", "2", Keys.F1), Function() Toplanan("STK001") = 3,
                       T("txtBarkod", "8690000000011"), T("txtMiktar", "20"), Function() Ekran.Mesajlar.Count = 1,
                       Tiklanir(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)("btnYeni"),
                       Tiklanir(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)("btnEvrakNo"), Ekran.Listeden(),
                       Function()
                           If CType(Ekran.Alan(Form(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)(), "dsListe"), DataSet).Tables("value").Rows.Count = 0 Then Return False
                           ' Captured only after the reloaded list has rows, so the totals come
                           ' from what was stored.
                           strYeniden = Toplanan("STK001") & "," & Toplanan("STK002")
                           Return True
                       End Function)
        Assert.Equal({"Girmek istediğiniz miktar fazla!"}, Ekran.Mesajlar)
        Assert.Equal("3,4", strYeniden)
        Assert.Equal({"0::3", "1:P2025A:4"}, Ortam.Tablo("LineBatches").Select("DocEntry = 2", "LineNum").Select(Function(dr) dr("LineNum") & ":" & dr("BatchNumber") & ":" & dr("Quantity")))
    End Sub

    ''' <summary>
    ''' Expects a batch quantity to fill lines in order and a negative-factor unit to scale the
    ''' typed amount.
    ''' </summary>
    <Fact>
    Public Sub PartiIkiSatiraYayilirEksiKatsayiliBirimleCikarilir()
        ' Draft 2 gets a second STK002 line; both STK002 lines hold 1 of P2025B. STK001's KOLI is -2.
        Ortam.Hazirla(Sub(v)
                          Dim dt As DataTable = v.Tablo("Lines")
                          dt.ImportRow(dt.Select("DocEntry = 2 AND LineNum = 1")(0))
                          dt.Rows(dt.Rows.Count - 1)("LineNum") = 2
                          v.Tablo("LineBatches").Rows.Add(2, 1, "P2025B", 1.0)
                          v.Tablo("LineBatches").Rows.Add(2, 2, "P2025B", 1.0)
                          v.Tablo("Items").Select("ItemCode = 'STK001'")(0)("Factor2") = -2
                      End Sub)
        Dim strParti As String = ""
        Dim dblKalan As Double = 0
        ' With unit 2 selected, typing 3 picks 6 of STK001, so the factor -2 counts as 2 per unit;
        ' taking back 1 in that unit leaves 6 - 2 = 4.
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Ortam.Giris(), Ortam.Menu("Teslimat"),
                       T("txtTeslimatNo", "2A"), Function() Ekran.Mesajlar.Count = 1,
                       T("txtTeslimatNo", "2"),
                       Function() CType(Ekran.Alan(Form(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)(), "dsListe"), DataSet).Tables("value").Rows.Count = 3,
                       Sekme(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)(1),
                       T("txtBarkod", "8690000000028P2025A"), T("txtParti", "P2025A"), T("txtMiktar", "8"),
                       Function()
                           Dim drSatirlar() As DataRow = CType(Ekran.Alan(Form(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)(), "dsListe"), DataSet).Tables("value").Select("PARTI = 'P2025A'", "SATIR")
                           If drSatirlar.Length = 0 Then Return False
                           strParti = String.Join(",", drSatirlar.Select(Function(dr) dr("SATIR") & ":" & dr("P_MIKTAR")))
                           Return True
                       End Function,
                       T("txtBarkod", "8690000000011"), Sec(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)("cmbBirim", 2), T("txtMiktar", "3"), Function() Toplanan("STK001") = 6,
                       T("txtBarkod", "8690000000011"), Sec(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)("cmbBirim", 2), T("txtMiktar", "1", Keys.F1),
                       Function()
                           dblKalan = Toplanan("STK001")
                           ' Returns False while the total is still 6, so the value is recorded
                           ' only after the take-back applies.
                           Return dblKalan <> 6
                       End Function)
        ' A number that is no number; 8 of P2025A fills line 1's open 5, then 3 on line 2.
        Assert.Equal({"Kayıt bulunamadı!"}, Ekran.Mesajlar)
        Assert.Equal("1:5,2:3", strParti)
        ' 6 picked minus one unit of 2.
        Assert.Equal(4.0, dblKalan)
    End Sub
End Class
