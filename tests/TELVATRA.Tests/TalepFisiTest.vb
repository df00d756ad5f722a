''' <summary>
''' Drives the request-slip form frm_TalepFisi through mod_Genel.Main as a scripted run, then checks
''' messages, stored rows, the printer log and a server view. Each step is a Func(Of Boolean) handed
''' to Ekran.Calistir in order, and the helpers T, Liste and Satir either build such steps or read
''' the form's dataset and grid. Values needed after the run, such as blnSilinir and lstSatirlar,
''' are captured into locals by closures and asserted once Calistir returns. Ortam.Hazirla runs
''' first in each test so the seeded data the steps read is in place.
''' </summary>
Public Class TalepFisiTest
    ''' <summary>
    ''' Shorthand step that types strMetin into the named box via Yazilir, fixing the form type to
    ''' frm_TalepFisi for every call in this class.
    ''' </summary>
    Private Shared Function T(ByVal strKutu As String, ByVal strMetin As String) As Func(Of Boolean)
        Return Yazilir(Of TELVATRA.frm_TalepFisi)(strKutu, strMetin)
    End Function

    Private Shared Function Liste() As DataTable
        ' Reads the first table of dsListe at each call, so a row count taken right after a step
        ' reflects the lines present at that moment.
        Return CType(Ekran.Alan(Form(Of TELVATRA.frm_TalepFisi)(), "dsListe"), DataSet).Tables(0)
    End Function

    ''' <summary>Picks a line of the grid.</summary>
    Private Shared Function Satir(ByVal intSatir As Integer) As Func(Of Boolean)
        Return Function()
                   Dim grd As DataGrid = Ekran.Alan(Form(Of TELVATRA.frm_TalepFisi)(), "grdListe")
                   ' The step always returns True, so picking a row never holds back the next
                   ' step.
                   Ekran.Yap(grd, Sub() grd.CurrentRowIndex = intSatir)
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub TalepYazilirSatirSilinirGonderilipYazdirilir()
        Ortam.Hazirla()
        Dim blnSilinir As Boolean = False
        ' Trace of the run: quantity 0 yields one message and no line, two scans give two lines,
        ' deleting row 1 leaves one, rescanning with 3 gives two again, Gonder brings the message
        ' count to 3 and Yazdir to 4, and Yeni empties the list before a fresh line is added for
        ' the deletability check.
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Ortam.Giris(), Ortam.Menu("Stok Nakli Talebi"), Tiklanir(Of TELVATRA.frm_TalepFisiGiris)("btnYeni"),
                       Sec(Of TELVATRA.frm_TalepFisi)("cmbHedefDepo", "03"), Sec(Of TELVATRA.frm_TalepFisi)("cmbKaynakDepo", "01"), Sekme(Of TELVATRA.frm_TalepFisi)(1),
                       T("txtBarkod", "8690000000011"), T("txtMiktar", "0"), Function() Ekran.Mesajlar.Count = 1,
                       T("txtBarkod", "8690000000011"), T("txtMiktar", "4"), Function() Liste().Rows.Count = 1,
                       T("txtBarkod", "8690000000028"), T("txtMiktar", "2"), Function() Liste().Rows.Count = 2,
                       Satir(1),
                       Tiklanir(Of TELVATRA.frm_TalepFisi)("btnSatirSil"), Function() Liste().Rows.Count = 1,
                       T("txtBarkod", "8690000000028"), T("txtMiktar", "3"), Function() Liste().Rows.Count = 2,
                       Tiklanir(Of TELVATRA.frm_TalepFisi)("btnGonder"), Function() Ekran.Mesajlar.Count = 3,
                       Tiklanir(Of TELVATRA.frm_TalepFisi)("btnYazdir"), Function() Ekran.Mesajlar.Count = 4,
                       Tiklanir(Of TELVATRA.frm_TalepFisi)("btnYeni"), Function() Liste().Rows.Count = 0,
                       Sec(Of TELVATRA.frm_TalepFisi)("cmbHedefDepo", "03"), Sec(Of TELVATRA.frm_TalepFisi)("cmbKaynakDepo", "01"), Sekme(Of TELVATRA.frm_TalepFisi)(1),
                       T("txtBarkod", "8690000000011"), T("txtMiktar", "1"), Function() Liste().Rows.Count = 1,
                       Satir(0),
                       Function()
                           ' Captured on the second, unsent request after a line exists on it,
                           ' then returns True so the run can finish.
                           blnSilinir = CType(Ekran.Alan(Form(Of TELVATRA.frm_TalepFisi)(), "btnSatirSil"), Button).Enabled
                           Return True
                       End Function)
        ' A new request after a sent one has its lines deletable again.
        Assert.True(blnSilinir)
        ' Picks the newest request with Flag 1 by sorting DocEntry descending and taking the first
        ' row.
        Dim drTalep As DataRow = Ortam.Tablo("Documents").Select("ObjType = 'InventoryTransferRequests' AND Flag = 1", "DocEntry DESC")(0)
        ' The four messages follow the zero quantity, the deletion, the send and the print, in
        ' that order; the second request adds none.
        Assert.Equal({"Miktar sıfır olamaz!", "STK002 silindi!", drTalep("EvrakNo") & " no'lu fiş gönderildi.", "Karşı yazıcıya gönderildi."}, Ekran.Mesajlar)
        Assert.Equal("01>03 1 Ali Yılmaz", drTalep("FromWarehouse") & ">" & drTalep("ToWarehouse") & " " & drTalep("Flag") & " " & drTalep("CreatorName"))
        ' The deleted 2 of STK002 is gone and only the later 3 remains beside STK001's 4.
        Assert.Equal({"STK001 01>03 4", "STK002 01>03 3"}, Satirlar(drTalep("DocEntry")))
        Assert.Contains("report=rpt_Talep.rpt; printer=Merkez Yazıcı; copies=1; @EVRAKNO=" & drTalep("EvrakNo"), YaziciKaydi())
        ' The server's request list view must hold exactly one row whose ID is this DocEntry.
        Assert.Single(New Server.Gorunum(New Server.Veri(Ortam.VeriDosyasi)).Getir("EBYS_CAL_STK_TRF_REQ_LIST").Select("ID = " & drTalep("DocEntry")))
    End Sub
    ''' <summary>
    ''' Opens the same stored request twice, once picked from the list form and once by typing its
    ''' number, and expects identical grid lines and label text each time.
    ''' </summary>
    <Fact>
    Public Sub EskiTalepListedenVeNumarasiylaAcilipSatirlariGosterilir()
        Ortam.Hazirla()
        Dim lstSatirlar As New List(Of String)
        ' Returns False while the form is missing or its list is empty, and records KODU:MIKTAR
        ' pairs plus the shown number only once lines are loaded.
        Dim satirlariOku As Func(Of Boolean) =
            Function()
                Dim frm = Form(Of TELVATRA.frm_TalepFisi)()
                If frm Is Nothing OrElse Liste().Rows.Count = 0 Then Return False
                Dim dv As DataView = CType(Ekran.Alan(frm, "grdListe"), DataGrid).DataSource
                lstSatirlar.Add(String.Join(",", dv.Cast(Of DataRowView).Select(Function(r) r("KODU") & ":" & r("MIKTAR"))) & " " & CType(Ekran.Alan(frm, "lblTxtEvrakNo"), Label).Text)
                Return True
            End Function
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Ortam.Giris(), Ortam.Menu("Stok Nakli Talebi"), Tiklanir(Of TELVATRA.frm_TalepFisiGiris)("btnEvrakNo"),
                       Function()
                           Dim frm = Form(Of TELVATRA.frm_TalepListe)()
                           ' Clicks btnSec only when the list form exists and its grid has a
                           ' current row; otherwise the step returns False.
                           If frm Is Nothing OrElse CType(Ekran.Alan(frm, "grdListe"), DataGrid).CurrentRowIndex < 0 Then Return False
                           Return Ekran.Tikla(frm, "btnSec")
                       End Function,
                       satirlariOku, Tiklanir(Of TELVATRA.frm_TalepFisi)("btnCikis"), Function() Form(Of TELVATRA.frm_TalepFisi)() Is Nothing,
                       Ortam.Menu("Stok Nakli Talebi"), Yazilir(Of TELVATRA.frm_TalepFisiGiris)("txtEvrakNo", "TF00000009990"), Function() Ekran.Mesajlar.Count = 1,
                       Yazilir(Of TELVATRA.frm_TalepFisiGiris)("txtEvrakNo", "TF00000000010"), satirlariOku)
        ' The number typed first matches no request and produces the only message of the run.
        Assert.Equal({"999 no'lu evrak bulunamadı."}, Ekran.Mesajlar)
        ' Both ways of opening give the same two lines and the same label text.
        Assert.Equal({"STK001:10,STK002:5 1", "STK001:10,STK002:5 1"}, lstSatirlar)
    End Sub
End Class
