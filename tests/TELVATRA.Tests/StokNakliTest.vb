Imports System.IO

Public Class StokNakliTest
    Private Shared Function Ekran_() As TELVATRA.frm_DepoSevkPLR
        Return Ekran.Form(Of TELVATRA.frm_DepoSevkPLR)()
    End Function

    ''' <summary>Picks an entry of a combo box: a warehouse, or the unit of the scanned item.</summary>
    Private Shared Function Depo(ByVal strKutu As String, ByVal objDeger As Object) As Func(Of Boolean)
        Return Function()
                   Dim frm = Ekran_()
                   If frm Is Nothing OrElse Not frm.Visible Then Return False
                   Dim cmb As ComboBox = Ekran.Alan(frm, strKutu)
                   Ekran.Yap(cmb, Sub() cmb.SelectedValue = objDeger)
                   Return True
               End Function
    End Function

    Private Shared Function Sekme(ByVal intSekme As Integer) As Func(Of Boolean)
        Return Function()
                   Dim tab As TabControl = Ekran.Alan(Ekran_(), "TabControl1")
                   Ekran.Yap(tab, Sub() tab.SelectedIndex = intSekme)
                   Return True
               End Function
    End Function

    Private Shared Function Yaz(ByVal strKutu As String, ByVal strMetin As String) As Func(Of Boolean)
        Return Function()
                   Ekran.Yaz(Ekran_(), strKutu, strMetin)
                   Return True
               End Function
    End Function

    ''' <summary>Adds STK001 by 5 and STK002 of batch P2025A, typed, by 3; saves and prints.</summary>
    Private Shared Function Adimlar(ByVal strKaynak As String, ByVal strHedef As String) As Func(Of Boolean)()
        Return {Depo("cmbKaynakDepo", strKaynak), Depo("cmbHedefDepo", strHedef), Sekme(1),
                Yaz("txtBarkod", "8690000000011"), Depo("cmbBirim", 1), Yaz("txtMiktar", "5"),
                Yaz("txtBarkod", "8690000000028"), Yaz("txtParti", "P2025A"), Depo("cmbBirim", 1), Yaz("txtMiktar", "3"),
                Function() Ekran.Tikla(Ekran_(), "btnSakla"),
                Function() Ekran.Tikla(Ekran_(), "btnYazdir"),
                Function() Ekran.Mesajlar.Count >= 2}
    End Function

    Private Shared Function Stok(ByVal strDepo As String, ByVal strKod As String, ByVal strParti As String) As Double
        Return Ortam.Tablo("Stock").Select(String.Format("WarehouseCode = '{0}' AND ItemCode = '{1}' AND BatchNumber = '{2}'", strDepo, strKod, strParti)).Sum(Function(dr) CDbl(dr("Quantity")))
    End Function

    Private Shared Function Satirlar(ByVal intBelge As Integer) As String()
        Dim lst As New List(Of String)
        For Each dr As DataRow In Ortam.Tablo("Lines").Select("DocEntry = " & intBelge, "LineNum")
            Dim strPartiler = Ortam.Tablo("LineBatches").Select("DocEntry = " & intBelge & " AND LineNum = " & dr("LineNum")).Select(Function(p) p("BatchNumber") & ":" & p("Quantity"))
            lst.Add(String.Format("{0} {1}>{2} {3} {4}", dr("ItemCode"), dr("FromWarehouseCode"), dr("WarehouseCode"), dr("Quantity"), String.Join(",", strPartiler)).Trim())
        Next
        Return lst.ToArray()
    End Function

    Private Shared Function SonBelge(ByVal strTur As String) As DataRow
        Return Ortam.Tablo("Documents").Select("ObjType = '" & strTur & "'", "DocEntry DESC")(0)
    End Function

    <Fact>
    Public Sub StokNakliNakliyeDeposunaTransferYazarVeYazdirir()
        Ortam.Hazirla()
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main, {Ortam.Giris(), Ortam.Menu("Stok Nakli")}.Concat(Adimlar("01", "03")).ToArray())
        Dim drBelge As DataRow = SonBelge("StockTransfers")
        Assert.Equal({drBelge("DocNum") & " no'lu Stok Nakli kaydedildi.", "Yazıcıya gönderildi."}, Ekran.Mesajlar)
        Assert.Equal("01|03|C", drBelge("FromWarehouse") & "|" & drBelge("ToWarehouse") & "|" & Ortam.Tablo("Documents").Select("DocEntry = " & drBelge("DraftEntry"))(0)("Status"))
        Assert.Equal({"STK001 01>15 5", "STK002 01>15 3 P2025A:3"}, Satirlar(drBelge("DocEntry")))
        Assert.Equal({95.0, 47.0, 10.0, 6.0}, {Stok("01", "STK001", ""), Stok("01", "STK002", "P2025A"), Stok("15", "STK001", ""), Stok("15", "STK002", "P2025A")})
        Assert.Contains("report=rpt_StokNakli.rpt; printer=Depo Yazıcısı; copies=1; Dockey@=" & drBelge("DocNum") & "; FIRMAADI=; KULLANICI=ali", File.ReadAllText(Path.Combine(Path.GetDirectoryName(Ortam.VeriDosyasi), "print.log")))
    End Sub

    <Fact>
    Public Sub NumuneAyniDepoyuReddederHedefeDogrudanTransferYazar()
        Ortam.Hazirla()
        Dim lstAdim As Func(Of Boolean)() = {Ortam.Giris(), Ortam.Menu("Stok Nakli Numune"), Depo("cmbKaynakDepo", "37"), Depo("cmbHedefDepo", "37"), Sekme(1),
                       Function() Ekran.Mesajlar.Count = 1, Sekme(0)}.Concat(Adimlar("07", "22")).ToArray()
        lstAdim(lstAdim.Length - 1) = Function() Ekran.Mesajlar.Count >= 3
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main, lstAdim)
        Dim drBelge As DataRow = SonBelge("StockTransfers")
        Assert.Equal({"Kaynak depo ile hedef depo aynı olamaz!", drBelge("DocNum") & " no'lu Stok Nakli kaydedildi.", "Yazıcıya gönderildi."}, Ekran.Mesajlar)
        Assert.Equal({"STK001 07>22 5", "STK002 07>22 3 P2025A:3"}, Satirlar(drBelge("DocEntry")))
        Assert.Equal({35.0, 7.0, 5.0, 3.0}, {Stok("07", "STK001", ""), Stok("07", "STK002", "P2025A"), Stok("22", "STK001", ""), Stok("22", "STK002", "P2025A")})
    End Sub
End Class
