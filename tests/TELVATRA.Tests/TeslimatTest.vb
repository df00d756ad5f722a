Public Class TeslimatTest
    Private Shared Function T(ByVal strKutu As String, ByVal strMetin As String, Optional ByVal tus As Keys = Keys.Enter) As Func(Of Boolean)
        Return Yazilir(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)(strKutu, strMetin, tus)
    End Function

    Private Shared Function Toplanan(ByVal strKod As String) As Double
        Dim ds As DataSet = Ekran.Alan(Form(Of TELVATRA.frm_SiparisIrsaliyeHazirlaPL)(), "dsListe")
        Return ds.Tables("value").Select("KODU = '" & strKod & "'").Sum(Function(dr) CDbl(dr("P_MIKTAR")))
    End Function

    <Fact>
    Public Sub TeslimatSatirSatirToplanirGeriAlinirFazlasiReddedilir()
        Ortam.Hazirla()
        Dim strYeniden As String = ""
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
                           strYeniden = Toplanan("STK001") & "," & Toplanan("STK002")
                           Return True
                       End Function)
        Assert.Equal({"Girmek istediğiniz miktar fazla!"}, Ekran.Mesajlar)
        Assert.Equal("3,4", strYeniden)
        Assert.Equal({"0::3", "1:P2025A:4"}, Ortam.Tablo("LineBatches").Select("DocEntry = 2", "LineNum").Select(Function(dr) dr("LineNum") & ":" & dr("BatchNumber") & ":" & dr("Quantity")))
    End Sub
End Class
