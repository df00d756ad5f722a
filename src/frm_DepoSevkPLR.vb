' Drives a handheld stock-transfer screen: the user picks a source and a target warehouse, scans
' item barcodes into a list, and saves the list through a remote service as a transfer draft,
' which may then be turned into a posted document and printed. Load builds every in-memory table
' and fills the warehouse combos according to pbytTip before FormDurumu_Yeni resets the screen, so
' the tables must exist first. Each scan flows through BarkodOkundu and BarkoddanStokGetir, then
' batch, shelf or reason entry, then Button_Ekle and ListeyeEkle. The current item is carried in
' the m-prefixed fields until BarkodTemizle wipes them. Lines live in dsListe, keyed by item code
' and batch; Button_EvrakSakla copies them into dsJson, posts it, and FormDurumu_Sakla locks the
' screen.
Imports System.Data.SqlServerCe
Imports System.Data.Common
Imports DataGridCustomColumns

''' <summary>
''' One instance handles one document at a time; callers set the public fields before showing it,
''' and Load reads pbytTip, pblnDegistir and pstrEvrakNo once.
''' </summary>
Public Class frm_DepoSevkPLR

    Inherits System.Windows.Forms.Form

    Public pblnDepoDetayTakip As Boolean = False
    ''' <summary>
    ''' Document number handed in by the caller; Load moves it into txtBelgeNo and clears it, so the
    ''' value is consumed once per load.
    ''' </summary>
    Public pstrEvrakNo As String = ""
    Public pblnDegistir As Boolean = False

    Dim mblnDegistir As Boolean = False
    ''' <summary>
    ''' pbytTip picks the caption, the warehouse lists in Load, the WarehouseCode rule in
    ''' Button_EvrakSakla, the early return in EvrakDurum and the target rebuild in
    ''' cmbKaynakDepo_SelectedIndexChanged.
    ''' </summary>
    Public pbytTip As Byte = 0 '0:Depo Sevk, 1:Depo Sevk Numune, 2:Taşıma İrsaliyesi
    ''' <summary>
    ''' State of the item currently being scanned, from mstrNeden through mstrPartiKodu;
    ''' BarkodTemizle and FormDurumu_Yeni empty it after every add, failure or new document, and
    ''' ListeyeEkle does nothing while mstrStokKodu is empty.
    ''' </summary>
    Dim mstrNeden As String = ""
    Dim mdblStokMiktar As Double = 0
    Dim mdblStokMiktar1 As Double = 0
    Dim mstrRaf As String = ""
    Dim mstrStokBarkodu As String = ""
    Dim mstrStokKodu As String = ""
    Dim mstrStokAdi As String = ""
    ''' <summary>
    ''' Base unit name (BIRIM_1) of the scanned item; it is stored on list rows because ListeyeEkle
    ''' converts every quantity to that unit.
    ''' </summary>
    Dim mstrBirim1 As String = ""
    Dim mstrBirim As String = ""
    Dim mstrPartiKodu As String = ""
    Dim mintSatirNo As Integer = -1
    ''' <summary>
    ''' Unit index 1 to 3 taken from BIRIM_PNTR; BarkoddanStokGetir turns a 0 into 1 so the unit
    ''' combo always gets a valid default.
    ''' </summary>
    Dim mintBirimPntr As Integer = 0
    ''' <summary>
    ''' Set when the item's PARTI_TAKIP is "Y"; it switches ListeyeEkle to the batch-level stock
    ''' check and BarkodOkundu to batch entry.
    ''' </summary>
    Dim mblnStokPartiLotTakip As Boolean = False
    ''' <summary>
    ''' Raised by ListeyeEkle and cleared by FormDurumu_Sakla and FormDurumu_Yeni; while it is set,
    ''' the new-document and exit paths ask whether to save.
    ''' </summary>
    Dim mblnDegisiklikVar As Boolean = False
    ''' <summary>
    ''' Mirrors chkMiktar; when on, the quantity panel is hidden and the next-step routines call
    ''' Button_Ekle directly, so the amount is whatever txtMiktar holds, which is "1" after
    ''' BarkodTemizle.
    ''' </summary>
    Dim mblnMiktarOtomatik As Boolean = False
    ''' <summary>
    ''' Only counts together with the global pblnRafTakibi; both must be True for the shelf panel
    ''' and the shelf step.
    ''' </summary>
    Dim mblnRafTakip As Boolean = False
    ''' <summary>
    ''' True when the chosen target warehouse is in pstrGnParDepoSevkNeden; it drives pnlNeden
    ''' visibility after a line is added.
    ''' </summary>
    Dim mblnNeden As Boolean = False

    ''' <summary>
    ''' Approval rows used for pbytTip 2 only, read by DEPONO, KARSIDEPOLARI and OTOSEVKDEPOLARI;
    ''' dsIndx is the row of the selected source warehouse and keeps its old value when no row
    ''' matches.
    ''' </summary>
    Dim dsDepoOnay As DataSet
    Dim dsIndx As Integer = 0

    ''' <summary>
    ''' Stays False during Load so the combo SelectedIndexChanged handlers ignore the selections
    ''' made while the combos are filled.
    ''' </summary>
    Dim blnFormLoaded As Boolean = False
    ''' <summary>
    ''' True while the list may be edited; grdListe_CurrentCellChanged only enables row deletion in
    ''' that state.
    ''' </summary>
    Private blnEvrakDuzelt As Boolean = False
    Private blnGonderildi As Boolean = False

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' dsListe holds the document lines bound to grdListe. dsBarkod receives the barcode lookup and
    ''' stays readable afterward, because ListeyeEkle takes unit factors from its first row. dsBirim
    ''' feeds cmbBirim, dsMiktar the stock checks, dsJson the save payload and dsYeniStokNakli the
    ''' posted document number.
    ''' </summary>
    Dim dsListe As New DataSet
    Dim dsBarkod As New DataSet
    Dim dsJson As New DataSet
    Dim dsBirim As New DataSet
    Dim dsMiktar As New DataSet
    Dim dsYeniStokNakli As New DataSet

    ''' <summary>
    ''' WindowState comes from the shared intWindowsState value rather than from the designer.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        WindowState = CType(intWindowsState, FormWindowState)

    End Sub

#End Region

#Region " Form Operations "

    ''' <summary>
    ''' F3 goes through Button_Cikis, so it gets the same unsaved-change prompt as the exit button.
    ''' </summary>
    Private Sub frm_DepoSevk_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.F3 Then '-------------------------------------------------------------------------------------BACK
            Button_Cikis()
        End If

    End Sub

    Private Sub frm_DepoSevk_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mblnDegistir = pblnDegistir 'Değişken kaybolmasın diye.

        ' The caption follows pbytTip; any other value keeps the designer caption.
        Select Case pbytTip
            Case 0
                Text = "Stok Nakli"
            Case 1
                Text = "Stok Nakli Numune"
            Case 2
                Text = "Taşıma İrsaliyesi"
        End Select

        GenelParametreler()
        KullaniciParametreAl()

        ' These tables are created before any combo is filled or FormDurumu_Yeni runs, because
        ' FormDurumu_Yeni and BarkodTemizle clear and count rows in them.
        DatasetTabloHazirlaMiktar()
        DatasetTabloHazirlaBarkod(dsBarkod)
        DatasetTabloHazirlaJson()
        DatasetTabloHazirlaYeniStokNakli()

        DatasetTabloHazirlaBirim(dsBirim, cmbBirim)

        Select Case pbytTip

            Case 0 'Depo Sevk

                ' For types 0 and 1, a False result on the source list closes the form at once;
                ' the result for the target list is not checked.
                If Not ComboDepoDoldur(cmbKaynakDepo, pstrParamKaynakDepo) Then
                    Close()
                    Return
                End If

                ComboDepoDoldur(cmbHedefDepo, pstrParamHedefDepo)

            Case 1 'Depo Sevk Numune

                ' Type 1 uses fixed code lists instead of user parameters.
                If Not ComboDepoDoldur(cmbKaynakDepo, "07,37") Then
                    Close()
                    Return
                End If

                ComboDepoDoldur(cmbHedefDepo, "22,23,29,37")

            Case 2 'Taşıma İrsaliyesi

                ' Type 2 keeps only approval rows whose DEPONO is also in the user's source list.
                ' Both sides are wrapped in commas so a code only matches whole: searching ",1,"
                ' in ",10,11," finds nothing, while a bare "1" would match. With parameter "01,05"
                ' and rows 01, 02 and 05, the list becomes "01,05,", which is trimmed below to
                ' "01,05".
                dsDepoOnay = DepoOnayParametreler(0, True)
                Dim strDepoListe As String = ""
                Dim Sayac As Integer

                If Not dsDepoOnay Is Nothing Then

                    For Sayac = 0 To dsDepoOnay.Tables(0).Rows.Count - 1

                        If InStr("," & pstrParamKaynakDepo & ",", "," & dsDepoOnay.Tables(0).Rows(Sayac).Item("DEPONO").ToString() & ",", CompareMethod.Text) > 0 Then
                            strDepoListe &= dsDepoOnay.Tables(0).Rows(Sayac).Item("DEPONO").ToString() & ","
                        End If

                    Next

                Else
                    Close()
                    Return
                End If

                ' No overlap between the approval rows and the user's sources leaves nothing to
                ' transfer from, so the form closes.
                If strDepoListe = "" Then
                    MsgBox("Kaynak depo bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                    Close()
                    Return
                End If

                If strDepoListe.Substring(Len(strDepoListe) - 1, 1) = "," Then
                    strDepoListe = strDepoListe.Substring(0, Len(strDepoListe) - 1)
                End If

                ' The target combo is not filled here for type 2;
                ' cmbKaynakDepo_SelectedIndexChanged builds it from the chosen source's
                ' KARSIDEPOLARI.
                If Not ComboDepoDoldur(cmbKaynakDepo, strDepoListe) Then
                    Close()
                    Return
                End If

        End Select

        GridKolonHazirla()
        ComboNedenDoldur()
        ' dsListe is built after GridKolonHazirla has set the column styles and before
        ' FormDurumu_Yeni, which clears its rows and whose BarkodTemizle call counts them.
        DatasetTabloHazirla()
        FormDurumu_Yeni()

        ' A document number handed in opens that document read-only; otherwise a blank document
        ' starts. blnFormLoaded is raised in both branches before the follow-up calls, so combo
        ' changes are handled from then on.
        txtBelgeNo.Text = pstrEvrakNo
        pstrEvrakNo = ""

        If txtBelgeNo.Text <> "" Then

            blnFormLoaded = True

            EvrakGetir()
            FormDurumu_EvrakGetir()

        Else

            blnFormLoaded = True
            AskidaKalanKontrol()

        End If

    End Sub

    ''' <summary>
    ''' Read-only view of an existing document: the header panel is locked, the entry panels are
    ''' hidden and the list tab is shown; printing depends on blnGonderildi.
    ''' </summary>
    Private Sub FormDurumu_EvrakGetir()

        blnEvrakDuzelt = False
        pnlEvrak.Enabled = False
        btnYazdir.Enabled = blnGonderildi
        pnlMiktar.Visible = False
        pnlBarkod.Visible = False
        pnlNeden.Visible = False
        pnlPartiLot.Visible = False
        pnlRaf.Visible = False
        TabControl1.SelectedIndex = 1

    End Sub

    ''' <summary>
    ''' Resets the form to an empty document. A failed VersiyonKontrol returns with nothing reset,
    ''' and a server date of Date.MinValue is taken as a failed fetch that closes the form. Only the
    ''' date part of the server time is kept, so the picker holds midnight of the server day.
    ''' </summary>
    Private Sub FormDurumu_Yeni()

        If Not VersiyonKontrol() Then
            Return
        End If

        dtpTarih.Enabled = pblnParamSevkTarihEnabled
        Dim GnTarihi As DateTime = ServerTarihi()

        If GnTarihi = Date.MinValue Then
            Close()
            Return
        Else
            GnTarihi = GnTarihi.Date
        End If

        mblnNeden = False
        mblnDegisiklikVar = False
        mintSatirNo = -1
        mdblStokMiktar = 0
        mdblStokMiktar1 = 0
        mintBirimPntr = 0
        mintSatirNo = -1
        mstrRaf = ""
        mstrStokBarkodu = ""
        mstrBirim = ""
        mstrBirim1 = ""
        mstrNeden = ""
        mstrPartiKodu = ""
        mstrStokAdi = ""
        mstrStokKodu = ""

        blnEvrakDuzelt = True

        lblDurum.Text = "Yeni Fiş"

        txtBelgeNo.Text = ""
        txtTalepNo.Text = ""
        txtTalepNo.Tag = 0

        dtpTarih.Value = GnTarihi

        lblTxtEvrakNo.Text = ""

        cmbKaynakDepo.SelectedIndex = -1
        cmbKaynakDepo.SelectedIndex = -1
        cmbHedefDepo.SelectedIndex = -1
        cmbHedefDepo.SelectedIndex = -1

        ' Rows are cleared but the tables and their primary keys stay, so the later Contains and
        ' Find calls keep working.
        If Not dsListe Is Nothing Then
            dsListe.Tables(0).Rows.Clear()
        End If

        If Not dsJson Is Nothing Then
            dsJson.Tables("stoknaklitaslak").Rows.Clear()
        End If

        mblnRafTakip = False

        ' Line entry stays disabled until a switch to tab 1 passes KontrolEvrakAnaBaslik.
        pnlListeyeEkle.Enabled = False
        pnlEvrak.Enabled = True

        btnSakla.Enabled = False
        btnSatirSil.Enabled = False

        btnYazdir.Enabled = False

        TabControl1.SelectedIndex = 0

        BarkodTemizle()

        txtTalepNo.Focus()

    End Sub

#End Region

#Region " Evrak Operations "

    Private Function EvrakGetir() As Boolean

    End Function

    Private Sub EvrakSil()


    End Sub

    ''' <summary>
    ''' Tells whether the document in txtBelgeNo may be worked on, using the first row of the status
    ''' procedure. For type 1, or for type 2 when TeslimAlinacak is False, any found record is
    ''' enough. Otherwise FLAG does not change the outcome: SEVKDURUM 0 allows work, and any other
    ''' value asks for 'Evrak Düzelt' first. No dataset or no row returns False.
    ''' </summary>
    Private Function EvrakDurum() As Boolean

        'Fiş sadece DepoSevkımı?

        Dim dsTest As DataSet = WebServisIslem(0, "sp_EB_DepoNakliyeEvrakDurumSec", "@EVRAKNO", txtBelgeNo.Text)

        If Not dsTest Is Nothing Then

            If dsTest.Tables(0).Rows.Count > 0 Then

                If pbytTip = 1 Or (pbytTip = 2 And TeslimAlinacak() = False) Then
                    Return True
                End If

                Dim intFlag As Integer = CType(dsTest.Tables(0).Rows(0).Item("FLAG"), Integer)
                Dim intSevkDurum As Integer = CType(dsTest.Tables(0).Rows(0).Item("SEVKDURUM"), Integer)

                If intFlag = 1 Then

                    If intSevkDurum = 0 Then
                        Return True
                    Else
                        MsgBox("İşlem yapmadan önce 'Evrak Düzelt'e basınız!", MsgBoxStyle.Exclamation, "UYARI")
                        Return False
                    End If

                Else

                    If intSevkDurum = 0 Then
                        Return True
                    Else
                        MsgBox("İşlem yapmadan önce 'Evrak Düzelt'e basınız!", MsgBoxStyle.Exclamation, "UYARI")
                        Return False
                    End If

                End If

            Else

                MsgBox("Evrak bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")

            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Receives the posted-document lookup in Button_EvrakSakla; only EVRAK_NO is read back, for
    ''' the message and lblTxtEvrakNo.
    ''' </summary>
    Private Sub DatasetTabloHazirlaYeniStokNakli()

        Try

            dsYeniStokNakli = New DataSet
            dsYeniStokNakli.Tables.Add("value")

            With dsYeniStokNakli.Tables("value")

                .Columns.Add("EVRAK_NO", System.Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("TASLAK_EVRAK_NO", System.Type.GetType("System.Int32")).DefaultValue = 0

            End With

        Catch oExcep As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaYeniStokNakli" & vbCrLf & "Mesaj:" & oExcep.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    ''' <summary>
    ''' Shared by MiktarKontrol and MiktarKontrolPartili, which each clear it before their call and
    ''' read KULLANILABILIR from the first row.
    ''' </summary>
    Private Sub DatasetTabloHazirlaMiktar()

        Try

            dsMiktar = New DataSet
            dsMiktar.Tables.Add("value")

            With dsMiktar.Tables("value")

                .Columns.Add("PARTI", System.Type.GetType("System.String")).DefaultValue = 0
                .Columns.Add("KULLANILABILIR", System.Type.GetType("System.Double")).DefaultValue = 0.0

            End With

        Catch oExcep As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaMiktar" & vbCrLf & "Mesaj:" & oExcep.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    ''' <summary>
    ''' Line table behind the grid. The primary key on KODU and PARTI allows one row per item and
    ''' batch: ListeyeEkle adds to an existing row's MIKTAR, and ListedeVarsaNedenGetir and
    ''' Button_SatirSil find rows by the same pair. Key columns reject nulls, so an item without a
    ''' batch is stored with PARTI as an empty string.
    ''' </summary>
    Private Sub DatasetTabloHazirla()

        Try

            dsListe = New DataSet
            dsListe.Tables.Add("value")

            With dsListe.Tables("value")

                .Columns.Add("SATIR", System.Type.GetType("System.Int32"))
                .Columns.Add("BARKOD", System.Type.GetType("System.String"))
                .Columns.Add("KODU", System.Type.GetType("System.String"))
                .Columns.Add("ADI", System.Type.GetType("System.String"))
                .Columns.Add("BIRIM", System.Type.GetType("System.String"))
                .Columns.Add("PARTI", System.Type.GetType("System.String"))
                .Columns.Add("MIKTAR", System.Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("NEDEN", System.Type.GetType("System.String")).DefaultValue = ""

                Dim PrimaryKeyColumns(1) As DataColumn
                PrimaryKeyColumns(0) = .Columns("KODU")
                PrimaryKeyColumns(1) = .Columns("PARTI")
                .PrimaryKey = PrimaryKeyColumns

            End With

            ' Deleting through the grid is turned off; rows are removed only by Button_SatirSil,
            ' which works on the table itself.
            Dim dv As DataView = dsListe.Tables(0).DefaultView
            dv.AllowDelete = False

            ' The table is named value, so grdTableStyle, whose MappingName is value, applies the
            ' column styles built in GridKolonHazirla.
            grdListe.DataSource = dv

        Catch oExcep As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirla" & vbCrLf & "Mesaj:" & oExcep.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    Private Function ComboNedenDoldur() As Boolean

    End Function

#End Region

#Region " Barkod Operations "

    ''' <summary>
    ''' Looks up the barcode in mstrStokBarkodu and loads the item into the m-fields and its units
    ''' into dsBirim. Only the success path leaves through Exit Sub. Every other path ends in
    ''' BarkodTemizle, which empties mstrStokKodu and mblnStokPartiLotTakip, so callers see a failed
    ''' lookup as an empty item. mstrPartiKodu is not reset at the start, so a batch suffix taken
    ''' from the scan survives a successful lookup.
    ''' </summary>
    Private Sub BarkoddanStokGetir()


        mstrStokKodu = ""
        mstrStokAdi = ""
        mstrRaf = ""
        mintBirimPntr = 0
        mblnStokPartiLotTakip = False

        dsBarkod.Tables("value").Rows.Clear()
        dsBirim.Tables("value").Rows.Clear()

        '---- barkod numarası alındı ----

        Dim strServisLinki As String = pstrSLGETViewPath & "EBYS_CAL_ITEM_BARCODE" & "?$filter=BARKOD eq '" & mstrStokBarkodu.Replace("'", "''") & "'"
        ' The OData filter compares BARKOD to the scanned code with single quotes doubled; a reply
        ' starting with OK means success, and any other reply is shown as the error text.
        Dim strWebServis As String = WebServisSAPIslem(strServisLinki, "GET", dsBarkod, "", "", Nothing)

        If strWebServis.StartsWith("OK") Then

            If Not dsBarkod Is Nothing Then


                ' When a barcode returns several rows, only the first matching row is used.
                If dsBarkod.Tables("value").Rows.Count > 0 Then

                    Dim sayi As Integer
                    Dim dr2 As DataRow

                    Try
                        Dim dr As DataRow

                        dr = dsBarkod.Tables("value").Rows(0)
                        mstrStokKodu = CStr(dr.Item("KODU"))
                        mstrStokAdi = CStr(dr.Item("ADI"))
                        mintBirimPntr = CType(dr.Item("BIRIM_PNTR"), Integer)
                        mstrBirim1 = CStr(dr.Item("BIRIM_1"))

                        If mintBirimPntr = 0 Then
                            mintBirimPntr = 1
                        End If

                        pnlMiktar.Enabled = True
                        mblnStokPartiLotTakip = (dr.Item("PARTI_TAKIP") = "Y")

                        ' Unit slots 1 to 3 that have a non-blank name become combo rows; slot 1
                        ' always has factor 1, and the others take BIRIM_n_KTSY. Example: BIRIM_1
                        ' pcs, BIRIM_2 box with factor 12 and a blank BIRIM_3 give two rows, with
                        ' factors 1 and 12.
                        For sayi = 1 To 3

                            If dr.Item("BIRIM_" & sayi.ToString()).ToString().Trim() <> "" Then

                                dr2 = dsBirim.Tables("value").NewRow()
                                dr2.Item("BIRIMPNTR") = sayi
                                dr2.Item("BIRIM") = dr.Item("BIRIM_" & sayi.ToString())

                                If sayi = 1 Then
                                    dr2.Item("KATSAYI") = 1
                                Else
                                    dr2.Item("KATSAYI") = dr.Item("BIRIM_" & sayi.ToString() & "_KTSY")
                                End If
                                dsBirim.Tables("value").Rows.Add(dr2)
                            End If

                        Next
                        ' Preselects the item's default unit.
                        cmbBirim.SelectedValue = mintBirimPntr
                        dr = Nothing
                    Catch oExcep As Exception
                        ' A read error on any expected column drops the whole scan through
                        ' BarkodTemizle.
                        MsgBox("Hata! Blok:BarkoddanStokGetir" & vbCrLf & "Mesaj:" & oExcep.Message, MsgBoxStyle.Critical, "HATA")
                        BarkodTemizle()
                    End Try

                    Exit Sub

                Else
                    MsgBox(txtBarkod.Text & " barkodlu stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                End If

            Else
                MsgBox(txtBarkod.Text & " barkodlu stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
            End If
        Else
            MsgBox("Hata! Blok:BarkoddanStokGetir" & vbCrLf & "Mesaj:" & strWebServis, MsgBoxStyle.Critical, "HATA")
        End If

        BarkodTemizle()

    End Sub

    ''' <summary>
    ''' Readies the form for the next scan. It empties every per-item field, puts "1" in the
    ''' quantity box, hides or shows panels from the auto-quantity and shelf flags, and enables Save
    ''' only when dsListe has rows. Quantity stays disabled until BarkoddanStokGetir finds an item,
    ''' and dsListe must already have its table.
    ''' </summary>
    Private Sub BarkodTemizle()


        mblnStokPartiLotTakip = False
        pnlBarkod.Visible = True
        pnlMiktar.Visible = Not mblnMiktarOtomatik
        pnlPartiLot.Visible = True
        pnlPartiLot.Enabled = False
        pnlRaf.Visible = pblnRafTakibi And mblnRafTakip
        pnlNeden.Enabled = False
        cmbNeden.SelectedIndex = -1
        cmbNeden.SelectedIndex = -1
        mintBirimPntr = 0
        mstrNeden = ""
        mdblStokMiktar1 = 0
        mdblStokMiktar = 0
        mstrRaf = ""
        mstrStokBarkodu = ""
        mstrStokKodu = ""
        mstrStokAdi = ""
        mstrBirim1 = ""
        mstrBirim = ""
        mstrPartiKodu = ""
        txtMiktar.Text = "1"
        txtBarkod.Text = ""
        txtParti.Text = ""
        txtParti.Tag = 0
        txtRaf.Text = ""

        pnlMiktar.Enabled = False

        ' Drops the grid highlight so a stale selection is not taken as a delete target.
        If grdListe.CurrentRowIndex >= 0 Then
            grdListe.UnSelect(grdListe.CurrentRowIndex)
        End If

        If dsListe.Tables(0).Rows.Count = 0 Then
            btnSakla.Enabled = False
        Else
            btnSakla.Enabled = True
        End If

        btnSatirSil.Enabled = False

        txtBarkod.Focus()

    End Sub

#End Region

#Region " Button Operations "

    ''' <summary>
    ''' With unsaved lines, Yes saves first, and a failed save keeps the current document; No
    ''' discards the lines.
    ''' </summary>
    Private Sub btnYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYeni.Click

        If mblnDegisiklikVar Then
            If MsgBox("Evrak kaydedilsin mi?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Yeni Kayıt") = MsgBoxResult.Yes Then
                If Not Button_EvrakSakla() Then
                    Return
                End If
            End If
        End If

        FormDurumu_Yeni()
        AskidaKalanKontrol()

    End Sub

#End Region


#Region " Grid Operations "

    ''' <summary>
    ''' Builds the grid's column styles. Widths are percentages of the grid width, and width 0 hides
    ''' SATIR, BARKOD and ADI while keeping them as styles. Example: a 240-pixel grid gives KODU 72,
    ''' Br 12, Miktar 60 and Parti 48 pixels. The order of the Add calls matters, because
    ''' Button_SatirSil reads KODU at column 3 and PARTI at column 6.
    ''' </summary>
    Private Sub GridKolonHazirla()

        Dim grdColBarkod As DataGridCustomTextBoxColumn
        Dim grdColBirim As DataGridCustomTextBoxColumn
        Dim grdColMiktar As DataGridCustomTextBoxColumn
        Dim grdColParti As DataGridCustomTextBoxColumn
        Dim grdColSatir As DataGridCustomTextBoxColumn
        Dim grdColAdi As DataGridCustomTextBoxColumn
        Dim grdColKodu As DataGridCustomTextBoxColumn
        Dim grdColRaf As DataGridCustomTextBoxColumn

        Try
            Dim grdColStyleBck As Color

            grdColStyleBck = pclrAlternate
            grdTableStyle.GridColumnStyles.Clear()

            grdColSatir = New DataGridCustomTextBoxColumn
            With grdColSatir
                .Owner = grdListe
                .HeaderText = "Satir"
                .MappingName = "SATIR"
                .Width = 0
                .AlternatingBackColor = grdColStyleBck
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColSatir)

            grdColBarkod = New DataGridCustomTextBoxColumn
            With grdColBarkod
                .Owner = grdListe
                .HeaderText = "Barkod"
                .MappingName = "BARKOD"
                .Width = 0
                .AlternatingBackColor = grdColStyleBck
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColBarkod)

            grdColAdi = New DataGridCustomTextBoxColumn
            With grdColAdi
                .Owner = grdListe
                .HeaderText = "Adı"
                .MappingName = "ADI"
                .Width = 0
                .AlternatingBackColor = grdColStyleBck
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColAdi)

            grdColKodu = New DataGridCustomTextBoxColumn
            With grdColKodu
                .Owner = grdListe
                .HeaderText = "Kodu"
                .MappingName = "KODU"
                .Width = CInt(grdListe.Width * 30 / 100)
                .AlternatingBackColor = grdColStyleBck
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColKodu)

            grdColBirim = New DataGridCustomTextBoxColumn
            With grdColBirim
                .Owner = grdListe
                .HeaderText = "Br"
                .MappingName = "BIRIM"
                .Width = CInt(grdListe.Width * 5 / 100)
                .AlternatingBackColor = grdColStyleBck
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColBirim)

            grdColMiktar = New DataGridCustomTextBoxColumn
            With grdColMiktar
                .Owner = grdListe
                .HeaderText = "Miktar"
                .MappingName = "MIKTAR"
                .Format = "#,##0.0000"
                .Width = CInt(grdListe.Width * 25 / 100)
                .Alignment = HorizontalAlignment.Right
                .AlternatingBackColor = grdColStyleBck
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColMiktar)

            grdColParti = New DataGridCustomTextBoxColumn
            With grdColParti
                .Owner = grdListe
                .HeaderText = "Parti"
                .MappingName = "PARTI"
                .Width = CInt(grdListe.Width * 20 / 100)
                .AlternatingBackColor = grdColStyleBck
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColParti)

            ' The shelf column only exists when the global shelf flag is on, and it is appended
            ' last so positions 3 and 6 stay the same.
            If pblnRafTakibi Then

                grdColRaf = New DataGridCustomTextBoxColumn
                With grdColRaf
                    .Owner = grdListe
                    .HeaderText = "Raf"
                    .MappingName = "RAF"
                    .Width = CInt(grdListe.Width * 10 / 100)
                    .AlternatingBackColor = grdColStyleBck
                    .ReadOnly = True
                End With
                grdTableStyle.GridColumnStyles.Add(grdColRaf)

            End If


            grdTableStyle.MappingName = "value"

        Catch oExcep As Exception
            MsgBox("Hata! Blok:GridKolonHazirla" & vbCrLf & "Mesaj:" & oExcep.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub


#End Region

    Private Sub txtBarkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown

        If e.KeyCode = Keys.Enter Then
            BarkodOkundu()
        End If

    End Sub

    ''' <summary>
    ''' Splits a scan into a 13-character barcode and an optional batch suffix: a 16-character read
    ''' keeps the first 13 characters as the barcode and the last 3 as mstrPartiKodu. Anything
    ''' shorter than 13 clears the scan. The box is trimmed back to the barcode so later messages
    ''' show only that part.
    ''' </summary>
    Private Sub BarkodOkundu()


        If txtBarkod.TextLength >= 13 Then
            mstrStokBarkodu = txtBarkod.Text.Substring(0, 13)
        Else
            BarkodTemizle()
            Return
        End If

        If txtBarkod.TextLength > 13 Then
            mstrPartiKodu = txtBarkod.Text.Substring(13)
        End If

        txtBarkod.Text = mstrStokBarkodu

        BarkoddanStokGetir()
        'AKTIF BURASI.
        If mblnStokPartiLotTakip Then
            pnlPartiLot.Enabled = True
            txtParti.Focus()
            txtParti.Text = mstrPartiKodu
        Else
            pnlPartiLot.Enabled = False

            If (pblnRafTakibi And mblnRafTakip) Then
                txtRaf.Focus()
            Else
                NedenKontrol()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Header check used on tab change, on Enter in the target combo and before saving. A date
    ''' before the year in pstrYil, or equal source and target, is refused with a message; a missing
    ''' source or target is refused silently.
    ''' </summary>
    Private Function KontrolEvrakAnaBaslik() As Boolean


        If dtpTarih.Value.Year < CInt(pstrYil) Then
            MsgBox("Geçmiş yıla veri girilemez.", MsgBoxStyle.Exclamation, "UYARI")
            TabControl1.SelectedIndex = 0
            dtpTarih.Focus()
            Return False
        End If

        If cmbKaynakDepo.SelectedIndex = -1 Then
            Return False
        ElseIf cmbHedefDepo.SelectedIndex = -1 Then
            Return False
        ElseIf cmbKaynakDepo.SelectedValue = cmbHedefDepo.SelectedValue Then
            MsgBox("Kaynak depo ile hedef depo aynı olamaz!", MsgBoxStyle.Exclamation, "UYARI")
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Entering tab 1 re-runs the header check. On success lines can be added and the header locks;
    ''' on failure the header stays editable and lines cannot be added.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Select Case TabControl1.SelectedIndex
            Case 0
                cmbKaynakDepo.Focus()
            Case 1
                Dim blnKontrolEvrakAnaBaslik As Boolean = KontrolEvrakAnaBaslik()
                pnlListeyeEkle.Enabled = blnKontrolEvrakAnaBaslik
                pnlEvrak.Enabled = Not blnKontrolEvrakAnaBaslik
                txtBarkod.Focus()
        End Select

    End Sub

    Private Sub btnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikis.Click

        Button_Cikis()

    End Sub

    ''' <summary>
    ''' Yes only shows a hint and switches tab, and the form stays open for the save. Nothing is
    ''' saved here.
    ''' </summary>
    Private Sub Button_Cikis()

        ' No closes the form, and the unsaved lines are lost.
        If mblnDegisiklikVar Then
            If MsgBox("Evrak kaydedilsin mi?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Çıkış") = MsgBoxResult.Yes Then
                MsgBox("Evrak Düzelt'e basıp işleminizi tamamlayın.", MsgBoxStyle.Information, "BİLGİ")
                TabControl1.SelectedIndex = 0
                Exit Sub
            End If
        End If
        Close()

    End Sub

    ''' <summary>
    ''' Payload table for the draft service. Its ItemCode plus BatchNumber key mirrors dsListe, so
    ''' copying lines never collides. The date defaults are captured when Load runs, but
    ''' Button_EvrakSakla writes the dates on every row anyway.
    ''' </summary>
    Private Sub DatasetTabloHazirlaJson()


        Try

            dsJson = New DataSet
            dsJson.Tables.Add("stoknaklitaslak")

            With dsJson.Tables("stoknaklitaslak")
                .Columns.Add("DocDate", System.Type.GetType("System.DateTime")).DefaultValue = dtpTarih.Value.Date
                .Columns.Add("TaxDate", System.Type.GetType("System.DateTime")).DefaultValue = dtpTarih.Value.Date
                .Columns.Add("U_EBYS_CreateUserCode", System.Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_CreateUserName", System.Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("FromWarehouse", System.Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("ToWarehouse", System.Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("LineNum", System.Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("ItemCode", System.Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("WarehouseCode", System.Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("FromWarehouseCode", System.Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BatchNumber", System.Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("Quantity", System.Type.GetType("System.Double")).DefaultValue = 0

                Dim PrimaryKeyColumns(1) As DataColumn
                PrimaryKeyColumns(0) = .Columns("ItemCode")
                PrimaryKeyColumns(1) = .Columns("BatchNumber")
                .PrimaryKey = PrimaryKeyColumns

            End With

        Catch oExcep As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaJson" & vbCrLf & "Mesaj:" & oExcep.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    ''' <summary>
    ''' Turns the entry fields into a list line: it parses the quantity, converts it to the base
    ''' unit, refuses zero, checks source stock, then adds to or merges into dsListe. Every exit
    ''' after the item check goes through BarkodTemizle, so the scan is cleared whether the line was
    ''' added or refused.
    ''' </summary>
    Private Sub ListeyeEkle()

        Cursor.Current = Cursors.WaitCursor

        Dim drSatir As DataRow

        Try
            If mstrStokKodu = "" Then
                Exit Sub
            End If

            Cursor.Current = Cursors.WaitCursor

            Dim dblMiktar As Double
            Dim dblKtsy As Double
            Try
                ' Unparseable text counts as 0 and is handled by the zero check below.
                dblMiktar = Convert.ToDouble(txtMiktar.Text)
            Catch ex As Exception
                dblMiktar = 0
            End Try

            dblKtsy = dblMiktar

            ' Non-base units multiply by BIRIM_n_KTSY from the barcode row, and a negative factor
            ' is flipped so the result stays positive. Example: 3 of unit 2 with factor 12, or
            ' with factor -12, both give 36 base units. Unit 1 keeps the typed amount.
            If cmbBirim.SelectedValue <> 1 Then
                If dsBarkod.Tables(0).Rows(0).Item("BIRIM_" & cmbBirim.SelectedValue.ToString() & "_KTSY") < 0 Then
                    dblKtsy = dblMiktar * -1 * (dsBarkod.Tables(0).Rows(0).Item("BIRIM_" & cmbBirim.SelectedValue.ToString() & "_KTSY"))
                Else
                    dblKtsy = dblMiktar * (dsBarkod.Tables(0).Rows(0).Item("BIRIM_" & cmbBirim.SelectedValue.ToString() & "_KTSY"))
                End If
            End If

            ' A zero result drops the scan; in auto mode it does so without a message.
            If dblKtsy = 0 Then
                If chkMiktar.Checked Then
                Else
                    MsgBox("Miktar sıfır hesaplandı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
                Cursor.Current = Cursors.Default
                BarkodTemizle()
                Exit Sub
            End If

            Dim blnMiktarKontrol As Boolean = True

            ' Batch items are checked per batch and other items per item; only the amount being
            ' added now is compared.
            If mblnStokPartiLotTakip Then
                blnMiktarKontrol = MiktarKontrolPartili(dblKtsy)
            Else
                blnMiktarKontrol = MiktarKontrol(dblKtsy)
            End If

            ' More than the warehouse has is refused, as the check has shown, and the scan cleared.
            If Not blnMiktarKontrol Then Exit Try

            Dim SearchKey(1) As Object
            SearchKey(0) = mstrStokKodu
            SearchKey(1) = mstrPartiKodu

            ' If the same item and batch are already listed, the amount is added to that row,
            ' which keeps its first barcode. Otherwise a new row stores the base unit name, since
            ' the amount is already converted.
            If dsListe.Tables("value").Rows.Contains(SearchKey) Then

                drSatir = dsListe.Tables("value").Rows.Find(SearchKey)
                With drSatir
                    .Item("MIKTAR") += dblKtsy
                End With

            Else

                drSatir = dsListe.Tables("value").NewRow()
                ' Every new row gets the same SATIR value, so the key, not SATIR, identifies a
                ' row.
                drSatir.Item("SATIR") = 10000
                drSatir.Item("BARKOD") = mstrStokBarkodu
                drSatir.Item("KODU") = mstrStokKodu
                drSatir.Item("ADI") = mstrStokAdi
                drSatir.Item("BIRIM") = mstrBirim1
                drSatir.Item("PARTI") = mstrPartiKodu
                drSatir.Item("MIKTAR") = dblKtsy
                dsListe.Tables("value").Rows.Add(drSatir)

            End If

            If pnlNeden.Visible Then
                mstrNeden = cmbNeden.SelectedValue
            Else
                mstrNeden = ""
            End If

            ' Marks the document as changed and switches to the editing state.
            mblnDegisiklikVar = True
            FormDurumu_Ekle_SatirSil_EvrakDuzelt()

        Catch oExcep As Exception
            MsgBox(oExcep.Message)
        End Try

        BarkodTemizle()

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Asks the batch stock view about the source warehouse, item and batch, and allows the add
    ''' when KULLANILABILIR is at least the amount. Example: 10 available and 12 being added is
    ''' refused. No row counts as no stock, and a service error or missing dataset shows the reply
    ''' with the item code. Every refusal returns False.
    ''' </summary>
    Private Function MiktarKontrolPartili(ByVal dblEklenen As Double) As Boolean

        dsMiktar.Tables("value").Rows.Clear()

        Dim strServisFilter As String = "?$filter=DEPO_NO eq '" & cmbKaynakDepo.SelectedValue & "' and KODU eq '" & mstrStokKodu.Replace("'", "''") & "' and PARTI eq '" & mstrPartiKodu.Replace("'", "''") & "'"
        Dim strServisLinki As String = pstrSLGETViewPath & "EBYS_CAL_DEL_DRF_BATCH_QTY_CTRL" & strServisFilter
        Dim strWebServis As String = WebServisSAPIslem(strServisLinki, "GET", dsMiktar, "", "", Nothing)

        If strWebServis.StartsWith("OK") Then

            If Not dsMiktar Is Nothing Then


                If dsMiktar.Tables("value").Rows.Count > 0 Then
                    Dim dblKullanilabilir As Double = dsMiktar.Tables("value").Rows(0).Item("KULLANILABILIR")

                    If dblKullanilabilir >= dblEklenen Then
                        Return True
                    Else
                        MsgBox("Bu partiden depoda yeterli miktar yok!", MsgBoxStyle.Information, "BİLGİ")
                        Return False
                    End If
                Else
                    MsgBox("Bu partiden depoda yeterli miktar yok!", MsgBoxStyle.Information, "BİLGİ")
                    Return False
                End If
            Else
                MsgBox("Hata! Blok:MiktarKontrolPartili" & vbCrLf & "Stok:" & mstrStokKodu & vbCrLf & strWebServis, MsgBoxStyle.Critical, "HATA")
                Return False
            End If

        Else
            MsgBox("Hata! Blok:MiktarKontrolPartili" & vbCrLf & "Stok:" & mstrStokKodu & vbCrLf & strWebServis, MsgBoxStyle.Critical, "HATA")
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same check per item without a batch filter, against the item stock view.
    ''' </summary>
    Private Function MiktarKontrol(ByVal dblEklenen As Double) As Boolean

        dsMiktar.Tables("value").Rows.Clear()

        Dim strServisFilter As String = "?$filter=DEPO_NO eq '" & cmbKaynakDepo.SelectedValue & "' and KODU eq '" & mstrStokKodu.Replace("'", "''") & "'"
        Dim strServisLinki As String = pstrSLGETViewPath & "EBYS_CAL_DEL_DRF_QTY_CTRL" & strServisFilter
        Dim strWebServis As String = WebServisSAPIslem(strServisLinki, "GET", dsMiktar, "", "", Nothing)

        If strWebServis.StartsWith("OK") Then

            If Not dsMiktar Is Nothing Then

                If dsMiktar.Tables("value").Rows.Count > 0 Then
                    Dim dblKullanilabilir As Double = dsMiktar.Tables("value").Rows(0).Item("KULLANILABILIR")

                    If dblKullanilabilir >= dblEklenen Then
                        Return True
                    Else
                        MsgBox("Depoda yeterli miktar yok!", MsgBoxStyle.Information, "BİLGİ")
                        Return False
                    End If
                Else
                    MsgBox("Depoda yeterli miktar yok!", MsgBoxStyle.Information, "BİLGİ")
                    Return False
                End If
            Else
                MsgBox("Hata! Blok:MiktarKontrol" & vbCrLf & "Stok:" & mstrStokKodu & vbCrLf & strWebServis, MsgBoxStyle.Critical, "HATA")
                Return False
            End If

        Else
            MsgBox("Hata! Blok:MiktarKontrol" & vbCrLf & "Stok:" & mstrStokKodu & vbCrLf & strWebServis, MsgBoxStyle.Critical, "HATA")
            Return False
        End If

    End Function

    ''' <summary>
    ''' Saves the current item's lines to a draft: POST creates a new draft when lblTxtEvrakNo is
    ''' empty, and PATCH updates the numbered draft. On a POST, the part of the reply after the
    ''' first colon becomes lblTxtEvrakNo; a reply without a colon raises in GetValue and is
    ''' reported as SatirTaslakSakla2.
    ''' </summary>
    Private Function SatirTaslakSakla() As Boolean

        Try

            Dim strLink As String = ""
            Dim strMethod As String = ""

            If lblTxtEvrakNo.Text = "" Then
                strLink = pstrSLPath & "StockTransferDrafts"
                strMethod = "POST"
            Else
                strLink = pstrSLPath & "StockTransferDrafts(" & lblTxtEvrakNo.Text & ")"
                strMethod = "PATCH"
            End If

            Dim strSelect As String = ""
            Dim strGroupBy As String = ""
            Dim strWhere As String = ""

            Dim objHelper = New DataSetHelper(dsJson)
            strSelect = "MIN(LineNum) LineNum,ItemCode,FromWarehouseCode,WarehouseCode,SUM(Quantity) Quantity"
            strGroupBy = "ItemCode,FromWarehouseCode,WarehouseCode"
            strWhere = "Quantity<>0 and ItemCode ='" & mstrStokKodu & "'"
            ' The grouping asks for one entry per item and warehouse pair, with the smallest
            ' LineNum and summed Quantity, limited to the non-zero lines of mstrStokKodu.
            objHelper.SelectGroupByInto("SATIR", dsJson.Tables("stoknaklitaslak"), strSelect, strWhere, strGroupBy, False)

            Dim strWebServis As String = WebServisSAPIslem(strLink, strMethod, dsJson, "B1S-ReplaceCollectionsOnPatch", "false", Nothing)

            If strWebServis.StartsWith("OK") Then

                If strMethod = "POST" Then
                    lblTxtEvrakNo.Text = strWebServis.Split(":").GetValue(1).ToString()
                End If

                Return True

            Else

                MsgBox(strWebServis & vbCrLf & "Blok :SatirTaslakSakla1", MsgBoxStyle.Critical, "HATA")
                Return False

            End If

        Catch ex As Exception

            MsgBox(ex.Message & vbCrLf & "Blok :SatirTaslakSakla2", MsgBoxStyle.Critical, "HATA")
            Return False

        End Try

    End Function

    Private Sub btnSakla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSakla.Click

        Button_EvrakSakla()

    End Sub

    ''' <summary>
    ''' Saves the whole list. Checks run first: the date must not be before pdGnParTarihLimit, which
    ''' GenelParametreler refreshes; the header must be valid; and there must be at least one line.
    ''' dsJson is then rebuilt from dsListe and posted as a draft. Unless the source is the transit
    ''' warehouse pintGnParNakliyeDepo, the draft is turned into a document whose number is looked
    ''' up. Returns True only after FormDurumu_Sakla; the Blok numbers 1 to 5 in messages tell which
    ''' step failed.
    ''' </summary>
    Private Function Button_EvrakSakla() As Boolean

        txtBarkod.Focus()

        GenelParametreler()

        If dtpTarih.Value.Date < pdGnParTarihLimit Then
            MsgBox(Format(pdGnParTarihLimit, "dd.MM.yyyy") & " tarihinden öncesine işlem yapamazsınız!", MsgBoxStyle.Exclamation, "UYARI")
            Return False
        End If

        If Not KontrolEvrakAnaBaslik() Then
            Return False
        End If

        If dsListe Is Nothing Then
            Return False
        End If

        If dsListe.Tables("value").Rows.Count = 0 Then
            Return False
        End If

        ' Both the payload and result tables are emptied, so a repeated save sends only the
        ' current lines.
        dsJson.Tables("stoknaklitaslak").Rows.Clear()
        dsYeniStokNakli.Tables("value").Rows.Clear()

        Cursor.Current = Cursors.WaitCursor

        Try

            Dim dr As DataRow
            Dim I As Integer

            For I = 0 To dsListe.Tables("value").Rows.Count - 1

                With dsListe.Tables("value").Rows(I)

                    dr = dsJson.Tables("stoknaklitaslak").NewRow

                    dr("DocDate") = dtpTarih.Value.Date
                    dr("TaxDate") = dtpTarih.Value.Date
                    dr("U_EBYS_CreateUserCode") = pstrUserName
                    dr("U_EBYS_CreateUserName") = pstrUserLongName
                    dr("FromWarehouse") = cmbKaynakDepo.SelectedValue
                    dr("ToWarehouse") = cmbHedefDepo.SelectedValue
                    dr("LineNum") = 10000
                    dr("ItemCode") = .Item("KODU")

                    ' WarehouseCode rule: type 1 ships straight to the target, while other types
                    ' route through the transit warehouse. With transit T, source A and target B,
                    ' the line goes from A to T; a source that is T itself goes from T to B.
                    If pbytTip = 1 Then
                        dr("WarehouseCode") = cmbHedefDepo.SelectedValue
                    Else
                        dr("WarehouseCode") = IIf(cmbKaynakDepo.SelectedValue = pintGnParNakliyeDepo, cmbHedefDepo.SelectedValue, pintGnParNakliyeDepo)
                    End If

                    dr("FromWarehouseCode") = cmbKaynakDepo.SelectedValue
                    dr("BatchNumber") = .Item("PARTI")
                    dr("Quantity") = .Item("MIKTAR")
                    dsJson.Tables("stoknaklitaslak").Rows.Add(dr)

                End With

            Next

            Dim strServisLinki As String = ""
            Dim strWebServis As String = ""

            Dim strSelect As String = ""
            Dim strGroupBy As String = ""
            Dim strWhere As String = ""

            Dim objHelper = New DataSetHelper(dsJson)
            strSelect = "ItemCode,FromWarehouseCode,WarehouseCode,min(LineNum) LineNum,sum(Quantity) Quantity"
            strGroupBy = "ItemCode,FromWarehouseCode,WarehouseCode"
            strWhere = "Quantity<>0"
            ' Builds a grouped SATIR table in dsJson next to the detail rows, with one entry per
            ' item and warehouse pair, the smallest LineNum and the summed non-zero Quantity.
            objHelper.SelectGroupByInto("SATIR", dsJson.Tables("stoknaklitaslak"), strSelect, strWhere, strGroupBy, False)


            strServisLinki = pstrSLPath & "StockTransferDrafts"
            strWebServis = WebServisSAPIslem(strServisLinki, "POST", dsJson, "B1S-ReplaceCollectionsOnPatch", "true", Nothing)


            If strWebServis.StartsWith("OK") Then

                ' The draft number is the part of the reply after the first colon.
                Dim strYeniEvrakNo As String = strWebServis.Split(":").GetValue(1).ToString()

                ' From any warehouse other than transit, the draft is converted to a document, and
                ' the new number is read from the view that links it to TASLAK_EVRAK_NO. From
                ' transit the draft itself is the result, and printing later picks the draft
                ' report.
                If cmbKaynakDepo.SelectedValue <> pintGnParNakliyeDepo Then

                    strServisLinki = pstrSLPath & "StockTransferDrafts(" & strYeniEvrakNo & ")/SaveDraftToDocument"
                    strWebServis = WebServisSAPIslem(strServisLinki, "POST", dsJson, "B1S-ReplaceCollectionsOnPatch", "true", Nothing)

                    If strWebServis.StartsWith("OK") Then

                        strServisLinki = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_FROM_DRF" & "?$filter=TASLAK_EVRAK_NO eq " & strYeniEvrakNo
                        strWebServis = WebServisSAPIslem(strServisLinki, "GET", dsYeniStokNakli, "B1S-ReplaceCollectionsOnPatch", "true", Nothing)

                        If strWebServis.StartsWith("OK") Then

                            If Not dsYeniStokNakli Is Nothing Then
                                ' An empty lookup shows no number but still counts as saved below.
                                If dsYeniStokNakli.Tables("value").Rows.Count > 0 Then
                                    lblTxtEvrakNo.Text = CStr(dsYeniStokNakli.Tables("value").Rows(0).Item("EVRAK_NO"))
                                    Cursor.Current = Cursors.Default
                                    MsgBox(lblTxtEvrakNo.Text & " no'lu Stok Nakli kaydedildi.", MsgBoxStyle.Information, "BİLGİ")
                                End If
                            Else
                                Cursor.Current = Cursors.Default
                                MsgBox(strWebServis & vbCrLf & "4Blok :Button_EvrakSakla", MsgBoxStyle.Critical, "HATA")
                                Return False
                            End If

                        Else
                            Cursor.Current = Cursors.Default
                            MsgBox(strWebServis & vbCrLf & "3Blok :Button_EvrakSakla", MsgBoxStyle.Critical, "HATA")
                            Return False
                        End If

                    Else
                        Cursor.Current = Cursors.Default
                        MsgBox(strWebServis & vbCrLf & "2Blok :Button_EvrakSakla", MsgBoxStyle.Critical, "HATA")
                        Return False
                    End If

                Else
                    lblTxtEvrakNo.Text = strYeniEvrakNo
                    Cursor.Current = Cursors.Default
                    MsgBox(strYeniEvrakNo & " no'lu Stok Nakli Taslak kaydedildi.", MsgBoxStyle.Information, "BİLGİ")
                End If

                FormDurumu_Sakla()
                Return True

            Else
                Cursor.Current = Cursors.Default
                MsgBox(strWebServis & vbCrLf & "1Blok :Button_EvrakSakla", MsgBoxStyle.Critical, "HATA")
                Return False
            End If


        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.Message & vbCrLf & "5Blok :Button_EvrakSakla", MsgBoxStyle.Critical, "HATA")
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Editing state after a line is added: Save is on, deletion waits for a grid selection, and
    ''' Print stays off until the document is saved.
    ''' </summary>
    Private Sub FormDurumu_Ekle_SatirSil_EvrakDuzelt()

        blnEvrakDuzelt = True
        btnSakla.Enabled = True
        btnSatirSil.Enabled = False
        btnYazdir.Enabled = False
        pnlMiktar.Visible = True
        pnlBarkod.Visible = True
        pnlNeden.Visible = mblnNeden
        pnlPartiLot.Visible = True
        pnlRaf.Visible = (pblnRafTakibi And mblnRafTakip)

    End Sub

    ''' <summary>
    ''' Locked state after a save: the entry panels are hidden, Print is enabled, and the change
    ''' flag is cleared so New and Exit stop asking.
    ''' </summary>
    Private Sub FormDurumu_Sakla()

        blnEvrakDuzelt = False
        mblnDegisiklikVar = False

        btnSakla.Enabled = False
        btnSatirSil.Enabled = False
        btnYazdir.Enabled = True
        pnlMiktar.Visible = False
        pnlBarkod.Visible = False
        pnlNeden.Visible = False
        pnlPartiLot.Visible = False
        pnlRaf.Visible = False
        lblDurum.Text = ""

    End Sub

    ''' <summary>
    ''' True when the shipment needs to be received. It returns False only when the target is listed
    ''' in OTOSEVKDEPOLARI of approval row dsIndx, and an empty list returns True. Example: list
    ''' "X,Y" with target Y gives False. It reads dsDepoOnay, which only the type 2 branch of Load
    ''' fills.
    ''' </summary>
    Private Function TeslimAlinacak() As Boolean

        Dim ListStr As String = dsDepoOnay.Tables(0).Rows(dsIndx).Item("OTOSEVKDEPOLARI").ToString()
        Dim List As String()
        Dim I As Integer
        List = ListStr.Split(",")

        If List Is Nothing Then
            Return True
        End If

        If List(0) = "" Then
            Return True
        End If

        For I = 0 To List.GetUpperBound(0)
            If cmbHedefDepo.SelectedValue = List(I) Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Builds an HTML summary: a header table with the document number, warehouses, date and user,
    ''' then one row per dsListe line with the amount in N4. Any exception returns an empty string
    ''' instead of partial HTML.
    ''' </summary>
    Private Function MailHazirla(ByVal strEvrakNo As String) As String

        Dim strHTML As String = ""

        Try

            strHTML &= "<body><table style='width: 630px; font-size: x-small; font-family: Tahoma;' border='0' cellpadding='0' cellspacing='0'>"
            strHTML &= "<tr style='font-weight: bold'><td colspan='6' style='text-align: center'>ONAYLANAN STOKLAR</td></tr>"
            strHTML &= "<tr><td valign='top' colspan='2' style='font-weight: bold'>EVRAK NO : </td><td valign='top'>" & strEvrakNo & "</td>" & "<td valign='top' colspan='2' style='font-weight: bold'>KAYNAK DEPO : </td><td valign='top'>" & cmbKaynakDepo.Text & "</td></tr>"
            strHTML &= "<tr><td valign='top' colspan='2' style='font-weight: bold'>TARİH : </td><td valign='top'>" & Format(dtpTarih.Value, "dd.MM.yyyy") & "</td>" & "<td valign='top' colspan='2' style='font-weight: bold'>HEDEF DEPO : </td><td valign='top'>" & cmbHedefDepo.Text & "</td></tr>"
            strHTML &= "<tr><td valign='top' colspan='2' style='font-weight: bold'>ONAYLAYAN : </td><td valign='top'>" & pstrUserName & "</td>" & "<td valign='top' colspan='2' style='font-weight: bold'></td><td valign='top'></td></tr>"


            strHTML &= "<tr><td colspan='6'><hr/></td></tr>"

            strHTML &= "<tr style='font-weight: bold'><td>NO</td><td style='padding-left: 5px;'>STOK KODU</td><td style='padding-left: 5px;'>STOK ADI</td><td style='padding-left: 5px;'>LOT</td><td style='padding-left: 5px;'>BIRIM</td><td style='text-align: right;padding-right: 5px;padding-left: 5px;'>MIKTAR</td></tr>"
            strHTML &= "<tr><td colspan='6'><hr/></td></tr>"

            Dim I As Integer

            For I = 0 To dsListe.Tables(0).Rows.Count - 1

                With dsListe.Tables(0).Rows(I)

                    strHTML += "<tr><td valign='top'>" & .Item("SATIR NO") & "</td>" & "<td valign='top' style='padding-left: 5px;'>" & .Item("STOK KODU") & "</td>" & "<td valign='top' style='padding-left: 5px;'>" & .Item("STOK ADI") & "</td>" & "<td valign='top' style='padding-left: 5px;'>" & .Item("PARTI KODU") & "</td>" & "<td valign='top' style='padding-left: 5px;'>" & .Item("BIRIM") & "</td>" & "<td valign='top' style='text-align: right;padding-right: 5px;'>" & Format(.Item("MIKTAR"), "N4") & "</td>" & "</tr>"

                End With

            Next

        Catch oExcep As Exception
            strHTML = ""
        End Try

        Return strHTML

    End Function

    Private Sub btnEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEkle.Click

        Button_Ekle()

    End Sub

    ''' <summary>
    ''' Single entry point for adding a line; Enter in the quantity or unit box, auto mode and the
    ''' Add button all go through it.
    ''' </summary>
    Private Sub Button_Ekle()

        ListeyeEkle()

    End Sub

    ''' <summary>
    ''' True when the target code is in the comma list held in the first cell returned for the
    ''' source warehouse, type and firm. Example: cell "X,Y" with target Y gives True. No dataset or
    ''' no row gives False.
    ''' </summary>
    Private Function DIRHakKontrol(ByVal intKaynakDepo As Integer, ByVal intHedefDepo As Integer, ByVal strTur As String) As Boolean

        Dim dsDirHakKont As DataSet = WebServisIslem(0, "sp_EB_DepoNakliyeDIRHakKontrol", "@DEPO|@TUR|@FIRMA", intKaynakDepo, strTur, pstrIniFirma)

        If dsDirHakKont Is Nothing Then
            Return False
        Else
            If dsDirHakKont.Tables(0).Rows.Count = 0 Then
                Return False
            End If

            Return (InStr("," & dsDirHakKont.Tables(0).Rows(0).Item(0) & ",", "," & intHedefDepo.ToString() & ",", CompareMethod.Text) <> 0)
        End If

    End Function

    ''' <summary>
    ''' Selecting all the text lets the next keystroke replace the default 1, and the on-screen
    ''' input panel opens for typing.
    ''' </summary>
    Private Sub txtMiktar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.GotFocus

        txtMiktar.Select(0, txtMiktar.TextLength)
        inputPanel1.Enabled = True

    End Sub

    ''' <summary>
    ''' Keeps the quantity box a valid amount with a comma as the decimal mark. Empty text or a lone
    ''' comma becomes 1, a leading zero is dropped from two-character text such as "05" to give "5",
    ''' and a second comma is cut off so "1,5," becomes "1,5". Add is enabled only for a positive
    ''' parse. Each Text assignment raises this handler again on the corrected text.
    ''' </summary>
    Private Sub txtMiktar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.TextChanged

        With txtMiktar

            If .TextLength = 0 Or .Text = "," Then
                .Text = 1
                .Select(0, 1)
            End If

            If .Text.IndexOf(",") < 0 And .TextLength = 2 And .Text.StartsWith("0") Then
                .Text = .Text.Substring(1)
                .Select(1, 0)
            End If

            If .Text.IndexOf(",") <> .Text.LastIndexOf(",") Then
                .Text = .Text.Substring(0, Len(.Text) - 1)
                .Select(.TextLength, 0)
            End If

            Dim dblMiktar As Double = 0
            btnEkle.Enabled = False

            Try
                dblMiktar = Convert.ToDouble(.Text)
                If dblMiktar > 0 Then
                    btnEkle.Enabled = True
                End If
            Catch ex As Exception
            End Try

        End With

    End Sub

    Private Sub txtParti_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParti.GotFocus, txtRaf.GotFocus
        inputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Enter accepts the typed batch and moves on to the next step.
    ''' </summary>
    Private Sub txtParti_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtParti.KeyDown

        If e.KeyCode = Keys.Enter Then
            mstrPartiKodu = txtParti.Text
            StokPartiGetir()
        End If

    End Sub

    ''' <summary>
    ''' Routes after batch entry: to the shelf box when shelf tracking is on. Otherwise it goes to
    ''' the reason combo if that panel shows, with auto mode adding at once only when a reason is
    ''' already known. Failing that, it goes to quantity entry, or adds immediately in auto mode.
    ''' </summary>
    Private Sub StokPartiGetir()

        If pblnRafTakibi And mblnRafTakip Then
            txtRaf.Focus()
        Else

            If pnlNeden.Visible Then
                pnlNeden.Enabled = True
                If mstrNeden = "" Then
                    cmbNeden.Focus()
                Else
                    If mblnMiktarOtomatik Then '2016 07 18
                        Button_Ekle()
                    Else
                        cmbNeden.Focus()
                    End If
                End If
            Else
                If mblnMiktarOtomatik Then '2016 07 18
                    Button_Ekle()
                Else
                    txtMiktar.Focus()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' When the same item and batch are already listed, reuses that row's reason and preselects it
    ''' in cmbNeden, so NedenGetir can skip asking in auto mode. mstrNeden ends empty when no row
    ''' matches.
    ''' </summary>
    Private Sub ListedeVarsaNedenGetir()

        ' The list's key: KODU, then PARTI.
        Dim SearchKey(1) As Object

        SearchKey(0) = mstrStokKodu
        SearchKey(1) = mstrPartiKodu

        Dim blnRowExist As Boolean = dsListe.Tables(0).Rows.Contains(SearchKey)
        mstrNeden = ""

        If blnRowExist Then

            Dim drTemp As DataRow

            drTemp = dsListe.Tables(0).Rows.Find(SearchKey)
            mstrNeden = drTemp.Item("NEDEN")

            If drTemp.Item("NEDEN") <> "" Then

                If (cmbNeden.Items.Count > 0) Then
                    cmbNeden.SelectedIndex = -1
                    cmbNeden.SelectedValue = drTemp.Item("NEDEN")
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' The helper's result becomes Handled, and a True value swallows the key.
    ''' </summary>
    Private Sub txtMiktar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMiktar.KeyPress
        e.Handled = RestrictTxtDecimal(Asc(e.KeyChar))
    End Sub

    Private Sub btnYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYazdir.Click
        Button_Yazdir()
    End Sub

    ''' <summary>
    ''' Prints the saved document through RaporCrystal_2 on the user's current printer, which
    ''' KullaniciParametreAl refreshes first. A transit source prints the draft report, matching
    ''' what Button_EvrakSakla saved.
    ''' </summary>
    Private Sub Button_Yazdir()

        Try
            Cursor.Current = Cursors.WaitCursor

            KullaniciParametreAl()

            Dim objParamValues() As Object
            Dim strFormulas As String

            strFormulas = ""
            ReDim objParamValues(2)

            ' Formula names and objParamValues are paired by position: Dockey@, FIRMAADI and
            ' KULLANICI take indices 0, 1 and 2. Adding a formula means growing the ReDim too.
            strFormulas = strFormulas & "Dockey@"
            objParamValues(0) = lblTxtEvrakNo.Text

            strFormulas = strFormulas & "|FIRMAADI"
            objParamValues(1) = pstrFirma

            strFormulas = strFormulas & "|KULLANICI"
            objParamValues(2) = pstrUserName

            Dim strRaporAdi As String = "rpt_StokNakli.rpt"

            If cmbKaynakDepo.SelectedValue = pintGnParNakliyeDepo Then
                strRaporAdi = "rpt_StokNakliTaslak.rpt"
            End If

            If Not RaporCrystal_2(strRaporAdi, strFormulas, pstrParamCurrentPrinter, 1, objParamValues) Then
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            Cursor.Current = Cursors.Default

            MsgBox("Yazıcıya gönderildi.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "BİLGİ")

        Catch oExcep As Exception

            Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:Yazdır " & vbCrLf & "Mesaj:" & oExcep.Message, MsgBoxStyle.Critical, "HATA")

        End Try

    End Sub


    Private Sub Button_Yazdir_1()

    End Sub

    Private Sub Button_Yazdir_2()

    End Sub

    Private Sub cmbKaynakDepo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbKaynakDepo.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True : cmbHedefDepo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the list tab only if the header passes, and the tab change checks it once
    ''' more.
    ''' </summary>
    Private Sub cmbHedefDepo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbHedefDepo.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            If KontrolEvrakAnaBaslik() Then
                TabControl1.SelectedIndex = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter adds the line; Escape toggles the on-screen input panel.
    ''' </summary>
    Private Sub txtMiktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMiktar.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                Button_Ekle()
            Case Keys.Escape
                inputPanel1.Enabled = Not inputPanel1.Enabled
        End Select

    End Sub

    Private Sub txtMiktar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.LostFocus
        inputPanel1.Enabled = False
    End Sub

    Private Sub dtpBelgeTarihi_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            cmbKaynakDepo.Focus()
        End If
    End Sub

    Private Sub Button_EvrakSil()


    End Sub

    Private Sub btnSatirSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSatirSil.Click
        Button_SatirSil()
    End Sub

    ''' <summary>
    ''' Deletes the selected list line. The key is read from grid columns 3 and 6, which
    ''' GridKolonHazirla fills with KODU and PARTI; with no selection the index is -1, and the read
    ''' fails into the catch. A row still in the Added state is removed from the table outright, and
    ''' the m-fields used for the key are cleared afterward.
    ''' </summary>
    Private Sub Button_SatirSil()

        Try

            Cursor.Current = Cursors.WaitCursor

            Dim I As Integer = grdListe.CurrentRowIndex
            mstrStokKodu = grdListe(I, 3)
            mstrPartiKodu = grdListe(I, 6)

            Dim SearchKey(1) As Object
            SearchKey(0) = mstrStokKodu
            SearchKey(1) = mstrPartiKodu

            dsListe.Tables("value").Rows.Find(SearchKey).Delete()

            MsgBox(mstrStokKodu & " / " & mstrPartiKodu & " silindi!", MsgBoxStyle.Information, "UYARI")

            mstrStokKodu = ""
            mstrPartiKodu = ""

            If grdListe.CurrentRowIndex >= 0 Then
                grdListe.UnSelect(grdListe.CurrentRowIndex)
            End If

        Catch oExcep As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:SatirSil" & vbCrLf & "Mesaj:" & oExcep.Message, MsgBoxStyle.Critical, "HATA")
        End Try

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub SatirSil()

    End Sub

    Private Function StokTeslimAlindi(ByVal intID As Integer, ByVal strBelgeNo As String, ByVal intSatirNo As Integer) As Boolean

    End Function

    ''' <summary>
    ''' Only in the editing state does clicking a cell select its whole row and enable deletion.
    ''' </summary>
    Private Sub grdListe_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdListe.CurrentCellChanged
        If blnEvrakDuzelt Then
            grdListe.Select(grdListe.CurrentCell.RowNumber)
            btnSatirSil.Enabled = True
        End If
    End Sub

    Private Sub btnEvrakSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Button_EvrakSil()
    End Sub

    Private Sub AskidaKalanKontrol()

    End Sub

    Private Sub cmbBirim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbBirim.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button_Ekle()
        End If
    End Sub

    ''' <summary>
    ''' A 13-character request number loads the request; Enter always moves on to the source combo.
    ''' </summary>
    Private Sub txtTalepNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTalepNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txtTalepNo.TextLength = 13 Then
                TalepGetir()
            End If
            cmbKaynakDepo.Focus()
        End If
    End Sub

    Private Sub TalepGetir()


    End Sub

    Private Sub cmbHedefDepo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbHedefDepo.KeyPress
    End Sub

    ''' <summary>
    ''' Shows the reason panel when the chosen target is in the comma list pstrGnParDepoSevkNeden.
    ''' The panel is hidden first, so choosing a target outside the list hides it. Example: list
    ''' "X,Y" with target Y shows it, and an empty parameter leaves it hidden.
    ''' </summary>
    Private Sub cmbHedefDepo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHedefDepo.SelectedIndexChanged

        If Not blnFormLoaded Then
            Exit Sub
        End If

        If cmbHedefDepo Is Nothing Then
            Exit Sub
        End If

        If cmbHedefDepo.SelectedIndex = -1 Then
            Exit Sub
        End If

        If cmbHedefDepo.SelectedValue Is Nothing Then
            Exit Sub
        End If

        mblnNeden = False
        pnlNeden.Visible = False
        pnlNeden.Enabled = False

        Dim List As String() = pstrGnParDepoSevkNeden.Split(",")
        Dim I As Integer '2013 12 30

        If List Is Nothing Then
            Exit Sub
        End If

        If List(0) = "" Then
            Exit Sub
        End If

        For I = 0 To List.GetUpperBound(0)

            If cmbHedefDepo.SelectedValue.ToString() = List(I) Then
                mblnNeden = True
                pnlNeden.Visible = True
                cmbNeden.SelectedIndex = -1
                Exit For
            End If

        Next

    End Sub

    Private Sub cmbNeden_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbNeden.KeyDown
        If e.KeyCode = Keys.Enter Then
            txtMiktar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' For type 2, rebuilds the target list from the selected source's approval row. It keeps the
    ''' KARSIDEPOLARI entries that are non-blank, are not the source itself and are in the user's
    ''' target parameter. Example: KARSIDEPOLARI "A,B,C" with source A and parameter "B,D" leaves
    ''' "B". Clearing the source clears the target list. For every type, the shelf flag is then
    ''' refreshed.
    ''' </summary>
    Private Sub cmbKaynakDepo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKaynakDepo.SelectedIndexChanged

        If Not blnFormLoaded Then
            Exit Sub
        End If

        If pbytTip = 2 Then

            If cmbKaynakDepo.SelectedIndex = -1 Then

                cmbHedefDepo.DataSource = Nothing

            Else

                Dim Sayac As Integer

                For Sayac = 0 To dsDepoOnay.Tables(0).Rows.Count - 1

                    ' This also sets dsIndx, which TeslimAlinacak reads later.
                    If dsDepoOnay.Tables(0).Rows(Sayac).Item("DEPONO") = cmbKaynakDepo.SelectedValue Then
                        dsIndx = Sayac : Exit For
                    End If

                Next

                Dim strDepoListe As String = ""

                Dim List As String() = dsDepoOnay.Tables(0).Rows(dsIndx).Item("KARSIDEPOLARI").ToString().Split(",")
                Dim I As Integer
                For I = 0 To List.GetUpperBound(0)

                    If Not (List(I) = "" Or List(I) = cmbKaynakDepo.SelectedValue.ToString()) Then

                        If InStr("," & pstrParamHedefDepo & ",", "," & List(I) & ",", CompareMethod.Text) > 0 Then
                            strDepoListe &= List(I) & ","
                        End If

                    End If

                Next

                If strDepoListe <> "" Then
                    If strDepoListe.Substring(Len(strDepoListe) - 1, 1) = "," Then
                        strDepoListe = strDepoListe.Substring(0, Len(strDepoListe) - 1)
                    End If

                End If

                ComboDepoDoldur(cmbHedefDepo, strDepoListe)

            End If

        End If

        If pblnRafTakibi Then
            mblnRafTakip = DepodaRafTakibiVar()
            pnlRaf.Visible = mblnRafTakip
        Else
            mblnRafTakip = False
            pnlRaf.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Returns False, so a source change leaves shelf tracking off.
    ''' </summary>
    Private Function DepodaRafTakibiVar() As Boolean

        Return False

    End Function

    Private Sub btnEvrakDüzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Button_EvrakDuzelt()
    End Sub

    Private Sub Button_EvrakDuzelt()
    End Sub

    ''' <summary>
    ''' Next step once the item, and its batch or shelf, is known: reason entry if that panel shows,
    ''' otherwise an immediate add in auto mode or quantity entry.
    ''' </summary>
    Private Sub NedenKontrol()

        If pnlNeden.Visible Then
            NedenGetir()
        Else
            If mblnMiktarOtomatik Then '2016 07 18
                Button_Ekle()
            Else
                txtMiktar.Focus()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Enter in the shelf box continues only when the shelf checks out.
    ''' </summary>
    Private Sub RafGetir()

        If RafKontrol() Then
            NedenKontrol()
        End If

    End Sub

    ''' <summary>
    ''' Loads a reason from an existing line. If one is found and auto mode is on, the line is added
    ''' without asking; otherwise the reason combo gets focus.
    ''' </summary>
    Private Sub NedenGetir()

        ListedeVarsaNedenGetir()
        pnlNeden.Enabled = True

        If mstrNeden = "" Then
            cmbNeden.Focus()
        Else
            If mblnMiktarOtomatik Then '2016 07 18
                Button_Ekle()
            Else
                cmbNeden.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Needs a non-blank shelf that the shelf procedure finds for the source warehouse. A blank
    ''' shelf also unticks chkMiktar, whose change handler shows the quantity panel again. A missing
    ''' result clears the box without a message here.
    ''' </summary>
    Private Function RafKontrol() As Boolean

        mstrRaf = txtRaf.Text.Trim

        If mstrRaf = "" Then
            MsgBox("Lütfen raf giriniz!", MsgBoxStyle.Exclamation, "UYARI")
            chkMiktar.Checked = False
            txtRaf.Focus()
            Return False
        End If

        Dim dsRaf As DataSet = WebServisIslem(0, "sp_EB_DepoRafSec", "@DEPO|@RAFKODU", cmbKaynakDepo.SelectedValue, txtRaf.Text)

        If Not dsRaf Is Nothing Then

            If dsRaf.Tables(0).Rows.Count > 0 Then
                Return True
            Else
                MsgBox("Raf sistemde tanımlı değil!", MsgBoxStyle.Exclamation, "UYARI")
                txtRaf.Text = ""
                txtRaf.Focus()
            End If

        Else
            txtRaf.Text = ""
            txtRaf.Focus()
        End If

        Return False

    End Function

#Region " Parti Operations "

    Private Sub txtParti_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParti.LostFocus, txtRaf.LostFocus
        inputPanel1.Enabled = False
    End Sub

    Private Sub btnParti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParti.Click
        Button_Parti()
    End Sub


#End Region

    ''' <summary>
    ''' Opens the batch picker for the current item in the source warehouse. OK takes the chosen
    ''' batch, then runs NedenKontrol, which may add the line at once in auto mode, and finally puts
    ''' focus on quantity.
    ''' </summary>
    Private Sub Button_Parti()

        Cursor.Current = Cursors.WaitCursor

        txtParti.Focus()

        Using frmPartiListe As New frm_PartiListe

            frmPartiListe.pstrStok = mstrStokKodu
            frmPartiListe.pstrDepoNo = CStr(cmbKaynakDepo.SelectedValue)
            frmPartiListe.pblnSayimIcin = False
            frmPartiListe.Owner = Me

            If frmPartiListe.ShowDialog() = Windows.Forms.DialogResult.OK Then

                txtParti.Text = frmPartiListe.pstrParti
                mstrPartiKodu = frmPartiListe.pstrParti
                NedenKontrol()
                txtMiktar.Focus()

            End If

        End Using

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub chkMiktar_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkMiktar.KeyDown

        If e.KeyCode = Keys.Enter Then
            chkMiktar.Checked = Not chkMiktar.Checked
        End If

    End Sub

#Region " Raf Operations "

    ''' <summary>
    ''' Switching auto mode on while a 13-character barcode is already in the box adds that item
    ''' right away, using the amount in txtMiktar.
    ''' </summary>
    Private Sub chkMiktar_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMiktar.CheckStateChanged
        mblnMiktarOtomatik = chkMiktar.Checked

        pnlMiktar.Visible = Not mblnMiktarOtomatik
        pnlPartiLot.Enabled = mblnStokPartiLotTakip
        pnlRaf.Visible = pblnRafTakibi And mblnRafTakip
        txtBarkod.Focus()

        If mblnMiktarOtomatik And txtBarkod.TextLength = 13 Then
            Button_Ekle()
        End If

    End Sub

    Private Sub btnRaf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRaf.Click
        Button_Raf()
    End Sub

    Private Sub Button_Raf()


    End Sub

    Private Sub txtRaf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRaf.KeyDown

        If e.KeyCode = Keys.Enter Then
            RafGetir()
        End If

    End Sub

#End Region

    Private Sub btnEvrakNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvrakNo.Click

        Button_EvrakNo()

    End Sub



    Private Sub btnTalepNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTalepNo.Click

        Button_TalepNo()

    End Sub

    ''' <summary>
    ''' Opens the request picker; a chosen non-empty number leads to TalepGetir.
    ''' </summary>
    Private Sub Button_TalepNo()

        Cursor.Current = Cursors.WaitCursor
        txtTalepNo.Focus()

        Using frmTalepListe As New frm_TalepListe
            frmTalepListe.Owner = Me
            If frmTalepListe.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim strEvrakNo As String = frmTalepListe.pstrEvrakNo
                If strEvrakNo <> "" Then
                    TalepGetir()
                    Cursor.Current = Cursors.Default
                    Return
                End If
            End If
        End Using

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub Button_EvrakNo()

    End Sub


End Class
