''' <summary>
''' Drives the receiving screens from login to receipt: open a Kabul Kontrol menu entry, pick or
''' type a document, scan items with quantities, then press Kontrol Et and Teslim Al. Each test
''' builds one array of steps by concatenating the helper arrays in the order the screens need them.
''' The helpers look up frm_DepoSevkKontrolPLR anew on every call, because that form exists only
''' once a document has been opened. Each test then checks the recorded messages, the document
''' written to the server data and the resulting stock.
''' </summary>
Public Class KabulTest
    Private Shared Function Kontrol() As TELVATRA.frm_DepoSevkKontrolPLR
        Return Ekran.Form(Of TELVATRA.frm_DepoSevkKontrolPLR)()
    End Function

    ''' <summary>
    ''' Two steps: press btnEvrakNo on entry form T, then choose from the list that opens.
    ''' </summary>
    Private Shared Function Listeden(Of T As Form)() As Func(Of Boolean)()
        Return {Ekran.Tiklanir(Of T)("btnEvrakNo"), Ekran.Listeden()}
    End Function

    ''' <summary>Scans a barcode (and batch) and enters the quantity.</summary>
    Private Shared Function Okut(ByVal strBarkod As String, ByVal strMiktar As String) As Func(Of Boolean)()
        ' Waits until mdsListe holds at least one row, that is, until the document's lines are
        ' loaded, before the barcode is typed.
        Return {Function()
                    Dim frm = Kontrol()
                    If frm Is Nothing OrElse CType(Ekran.Alan(frm, "mdsListe"), DataSet).Tables(0).Rows.Count = 0 Then Return False
                    Ekran.Yaz(frm, "txtBarkod", strBarkod)
                    Return True
                End Function,
                Function()
                    ' Runs right after the barcode step and types the quantity into the same form.
                    Ekran.Yaz(Kontrol(), "txtMiktar", strMiktar)
                    Return True
                End Function}
    End Function

    ''' <summary>
    ''' Run once after all scans, in this order: check first, then receive.
    ''' </summary>
    Private Shared ReadOnly KontrolEtTeslimAl As Func(Of Boolean)() = {
        Function() Ekran.Tikla(Kontrol(), "btnKontrolEt"),
        Function() Ekran.Tikla(Kontrol(), "btnTeslimAl")}

    <Fact>
    Public Sub StokNakliListedenSecilipOkutularakTeslimAlinir()
        Ortam.Hazirla()
        Dim blnGirisAcik As Boolean = False
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       {Ortam.Giris(), Ortam.Menu("Stok Nakli Kabul Kontrol")}.Concat(Listeden(Of TELVATRA.frm_DepoSevkKontrolGirisPLR)()).
                       Concat(Okut("8690000000011", "5")).Concat(Okut("8690000000028P2025A", "3")).Concat(KontrolEtTeslimAl).
                       Concat({Function()
                                   ' The final step waits for the entry form to reopen after
                                   ' receiving, and records that it did.
                                   blnGirisAcik = Ekran.Form(Of TELVATRA.frm_DepoSevkKontrolGirisPLR)() IsNot Nothing
                                   Return blnGirisAcik
                               End Function}).ToArray())
        ' The document written on receipt is found through its RefDocEntr of 4.
        Dim drKabul As DataRow = Ortam.Tablo("Documents").Select("RefDocEntr = 4")(0)
        Assert.Equal({drKabul("DocNum") & " no'lu fiş kaydedildi.", "Teslim alındı!"}, Ekran.Mesajlar)
        Assert.True(blnGirisAcik)
        ' The receipt must be a StockTransfers document from warehouse 01 to 03.
        Assert.Equal("StockTransfers 01>03", drKabul("ObjType") & " " & drKabul("FromWarehouse") & ">" & drKabul("ToWarehouse"))
        ' After receipt, warehouse 15 is empty for both items, and warehouse 03 holds 25 of STK001
        ' and 3 of STK002 batch P2025A.
        Assert.Equal({0.0, 0.0, 25.0, 3.0}, {Stok("15", "STK001", ""), Stok("15", "STK002", "P2025A"), Stok("03", "STK001", ""), Stok("03", "STK002", "P2025A")})
        ' The view is read straight from the data file and must be empty once the transfer has
        ' been received.
        Assert.Empty(New Server.Gorunum(New Server.Veri(Ortam.VeriDosyasi)).Getir("EBYS_CAL_STK_TRF_LIST").Rows)
    End Sub

    <Fact>
    Public Sub OkutulanNumaraylaAcilirYanlisOkutmaGeriAlinir()
        Ortam.Hazirla()
        ' -1 shows that the row count was never read.
        Dim intFazla As Integer = -1
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       {Ortam.Giris(), Ortam.Menu("Stok Nakli Kabul Kontrol"),
                        Ekran.Yazilir(Of TELVATRA.frm_DepoSevkKontrolGirisPLR)("txtEvrakNo", "TR00000000041")}.
                       Concat(Okut("8690000000035", "1")).
                       Concat({Function()
                                   Dim grd As DataGrid = Ekran.Alan(Kontrol(), "grdFazlaListe")
                                   ' Waits until the scan has produced a row in mdsKontrol.
                                   If CType(Ekran.Alan(Kontrol(), "mdsKontrol"), DataSet).Tables(0).Rows.Count = 0 Then Return False
                                   ' Selects row 0 of grdFazlaListe and raises the protected
                                   ' OnKeyUp with Backspace through reflection, the key that
                                   ' undoes the surplus scan.
                                   Ekran.Yap(grd, Sub()
                                                      grd.CurrentRowIndex = 0
                                                      Dim m = GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                                      m.Invoke(grd, New Object() {New KeyEventArgs(Keys.Back)})
                                                  End Sub)
                                   Return True
                               End Function,
                               Function()
                                   intFazla = CType(Ekran.Alan(Kontrol(), "mdsKontrol"), DataSet).Tables(0).Rows.Count
                                   ' Waits until mdsKontrol is empty, so the undo has removed the
                                   ' wrong scan before the correct items are scanned.
                                   Return intFazla = 0
                               End Function}).
                       Concat(Okut("8690000000011", "5")).Concat(Okut("8690000000028P2025A", "3")).Concat(KontrolEtTeslimAl).
                       Concat({Function() Ekran.Mesajlar.Count >= 2}).ToArray())
        Assert.Equal(0, intFazla)
        Assert.Equal({Ortam.Tablo("Documents").Select("RefDocEntr = 4")(0)("DocNum") & " no'lu fiş kaydedildi.", "Teslim alındı!"}, Ekran.Mesajlar)
    End Sub

    <Fact>
    Public Sub BitmisUrunTaslagiTeslimAlinincaTransfereDoner()
        Ortam.Hazirla()
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       {Ortam.Giris(), Ortam.Menu("Bitmiş Ürün Kabul Kontrol")}.Concat(Listeden(Of TELVATRA.frm_DepoSevkKontrolGirisPLR2)()).
                       Concat(Okut("8690000000011", "5")).Concat(Okut("8690000000028P2025A", "4")).Concat(KontrolEtTeslimAl).
                       Concat({Function() Ekran.Form(Of TELVATRA.frm_DepoSevkKontrolGirisPLR2)() IsNot Nothing}).ToArray())
        ' Here the document is found by DraftEntry 3, because this entry starts from a draft that
        ' becomes a transfer on receipt.
        Dim drBelge As DataRow = Ortam.Tablo("Documents").Select("DraftEntry = 3")(0)
        Assert.Equal({drBelge("DocNum") & " no'lu Stok Nakli kaydedildi.", "Teslim alındı!"}, Ekran.Mesajlar)
        ' After receipt: warehouse 07 holds 45 STK001 and 14 STK002 batch P2025A, and warehouse 01
        ' holds 95 STK001.
        Assert.Equal({45.0, 14.0, 95.0}, {Stok("07", "STK001", ""), Stok("07", "STK002", "P2025A"), Stok("01", "STK001", "")})
    End Sub
End Class
