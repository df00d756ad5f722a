''' <summary>
''' Runs a whole count on frm_DepoSayimPLR. Counts are kept in a local SQL Server CE file, sent to
''' the server as a control copy, then reopened by count number and finished. The single test chains
''' every step in one Ekran.Calistir call and uses Mesajlar.Count to know how far it has got, so
''' each such wait depends on all earlier messages. At the end it checks the messages, the two
''' server tables and the local SAYIM table.
''' </summary>
Public Class SayimTest
    ''' <summary>
    ''' Types into a text box of the count form and sends the given key, Enter by default; F1 and F2
    ''' are passed for the subtract and delete cases.
    ''' </summary>
    Private Shared Function T(ByVal strKutu As String, ByVal strMetin As String, Optional ByVal tus As Keys = Keys.Enter) As Func(Of Boolean)
        Return Yazilir(Of TELVATRA.frm_DepoSayimPLR)(strKutu, strMetin, tus)
    End Function

    ''' <summary>
    ''' Sorts the current rows by BARKOD and joins them as barcode/batch/quantity with commas, for
    ''' example "8690000000011/L1/2"; this serves as both a wait condition and the compared result.
    ''' </summary>
    Private Shared Function Satirlar() As String
        Dim ds As DataSet = Ekran.Alan(Form(Of TELVATRA.frm_DepoSayimPLR)(), "dsListe")
        Return String.Join(",", ds.Tables(0).Select("", "BARKOD").Select(Function(dr) dr("BARKOD") & "/" & dr("PARTI") & "/" & dr("MIKTAR")))
    End Function

    <Fact>
    Public Sub SayimYerelDosyadaTutulurKontrolVeBitirSunucuyaYazilir()
        Ortam.Hazirla()
        ' The local count file is deleted so that no count from an earlier run remains.
        IO.File.Delete("\BACKUP\FENBEDOR2025.sdf")
        Dim strSonra As String = ""
        Dim strYeniden As String = ""
        Dim blnBitirilir As Boolean = False
        ' Trace: 8690000000028 with a batch from the list gets 5; 8690000000011 batch L1 gets 3;
        ' F1 with 1 gives 3 − 1 = 2; F1 with 5 is refused because 5 exceeds 2 (message 1); F2 on
        ' P2025A asks to delete (message 2), leaving only L1/2.
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Ortam.Giris(), Ortam.Menu("Sayım"),
                       Function() Form(Of TELVATRA.frm_DepoSayimPLR)() IsNot Nothing AndAlso Form(Of TELVATRA.frm_DepoSayimPLR)().Visible,
                       Sec(Of TELVATRA.frm_DepoSayimPLR)("cmbDepo", "03"), Tiklanir(Of TELVATRA.frm_DepoSayimPLR)("btnYeni"),
                       T("txtBarkod", "8690000000028"), Tiklanir(Of TELVATRA.frm_DepoSayimPLR)("btnParti"),
                       Function()
                           Dim frm = Form(Of TELVATRA.frm_PartiListe)()
                           ' Waits for the batch list to open with a selected row before pressing
                           ' btnSec.
                           If frm Is Nothing OrElse CType(Ekran.Alan(frm, "grdListe"), DataGrid).CurrentRowIndex < 0 Then Return False
                           Return Ekran.Tikla(frm, "btnSec")
                       End Function,
                       T("txtMiktar", "5"), Function() Satirlar() <> "",
                       T("txtBarkod", "8690000000011"), T("txtParti", "L1"), T("txtMiktar", "3"), Function() Satirlar().Contains("/L1/"),
                       T("txtBarkod", "8690000000011L1"), T("txtMiktar", "1", Keys.F1), Function() Satirlar().Contains("/L1/2"),
                       T("txtBarkod", "8690000000011L1"), T("txtMiktar", "5", Keys.F1), Function() Ekran.Mesajlar.Count = 1,
                       T("txtBarkod", "8690000000028P2025A"), T("txtMiktar", "1", Keys.F2), Function() Ekran.Mesajlar.Count = 2 AndAlso Not Satirlar().Contains("P2025A"),
                       Function()
                           ' Snapshot after the edits, expected to hold only L1 with 2.
                           strSonra = Satirlar()
                           Return True
                       End Function,
                       Sekme(Of TELVATRA.frm_DepoSayimPLR)(0), Tiklanir(Of TELVATRA.frm_DepoSayimPLR)("btnYazdir"),
                       Function() Ekran.Mesajlar.Count = 3,
                       Function()
                           ' Records whether btnSakla, which finishes the count, is already
                           ' enabled after the control copy.
                           blnBitirilir = CType(Ekran.Alan(Form(Of TELVATRA.frm_DepoSayimPLR)(), "btnSakla"), Button).Enabled
                           Return True
                       End Function,
                       Tiklanir(Of TELVATRA.frm_DepoSayimPLR)("btnCikis"), Function() Form(Of TELVATRA.frm_DepoSayimPLR)() Is Nothing, Ortam.Menu("Sayım"),
                       Function() Form(Of TELVATRA.frm_DepoSayimPLR)() IsNot Nothing AndAlso Form(Of TELVATRA.frm_DepoSayimPLR)().Visible,
                       Sec(Of TELVATRA.frm_DepoSayimPLR)("cmbDepo", "03"),
                       Function()
                           ' Choosing warehouse 03 loads dsSayimNo; the step waits for a count
                           ' number, selects the first row and presses Enter on the grid to reload
                           ' that count.
                           Dim grd As DataGrid = Ekran.Alan(Form(Of TELVATRA.frm_DepoSayimPLR)(), "grdSayim")
                           If CType(Ekran.Alan(Form(Of TELVATRA.frm_DepoSayimPLR)(), "dsSayimNo"), DataSet).Tables(0).Rows.Count = 0 Then Return False
                           Ekran.Yap(grd, Sub() grd.CurrentRowIndex = 0)
                           Ekran.Tus(grd, Keys.Enter)
                           Return True
                       End Function,
                       Function()
                           ' The reloaded rows must equal the snapshot, which shows the local file
                           ' kept them after the form closed.
                           strYeniden = Satirlar()
                           Return strYeniden <> ""
                       End Function,
                       Tiklanir(Of TELVATRA.frm_DepoSayimPLR)("btnSakla"),
                       Function() Ekran.Mesajlar.Count = 6)
        Assert.Equal("8690000000011/L1/2", strSonra)
        ' After the control copy, the count can be finished at once.
        Assert.True(blnBitirilir)
        Assert.Equal(strSonra, strYeniden)
        Assert.Equal({"Çıkartılacak miktar mevcut miktardan küçük olmalıdır.", " 8690000000028 P2025A silinsin mi?", "Kontrol için kaydedildi.", "Çıkmak istediğinize emin misiniz?", "1 no'lu sayım bitirilsin mi?", "1 no'lu sayım kaydedildi."}, Ekran.Mesajlar)
        ' The control copy carries revision 1; the finished count below holds the same row without
        ' it.
        Assert.Equal({"03|1|8690000000011|L1|2|1"}, Ortam.Tablo("U_EBYS_SAYIMYAZDIR").Select().Select(Function(dr) String.Join("|", dr("U_EBYS_Depo"), dr("U_EBYS_SayimNo"), dr("U_EBYS_Barkod"), dr("U_EBYS_Parti"), dr("U_EBYS_Miktar"), dr("U_EBYS_Revizyon"))))
        Assert.Equal({"03|1|8690000000011|L1|2"}, Ortam.Tablo("U_EBYS_SAYIM").Select().Select(Function(dr) String.Join("|", dr("U_EBYS_Depo"), dr("U_EBYS_SayimNo"), dr("U_EBYS_Barkod"), dr("U_EBYS_Parti"), dr("U_EBYS_Miktar"))))
        ' Reads the local file directly with the program's own connection string; only the L1 row
        ' with quantity 2 may remain.
        Using cnn As New System.Data.SqlServerCe.SqlCeConnection(TELVATRA.mod_Genel.mstrConnString), cmd As New System.Data.SqlServerCe.SqlCeCommand("SELECT sym_barkod, sym_miktar, sym_flag FROM SAYIM", cnn), da As New System.Data.SqlServerCe.SqlCeDataAdapter(cmd)
            cnn.Open()
            Dim ds As New DataSet
            da.Fill(ds)
            Assert.Equal({"8690000000011|2|1"}, ds.Tables(0).Select().Select(Function(dr) String.Join("|", dr(0), dr(1), dr(2))))
        End Using
    End Sub
End Class
