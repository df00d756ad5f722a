' Runs a handheld stock-transfer screen that sends goods from a source warehouse to a target
' warehouse, optionally starting from a transfer request. The user fills the header (date,
' warehouses, request number) on the first tab, then scans barcodes on the second tab; each scan
' is resolved to an item, units and batch, checked against available stock and merged into
' dsListe, the grid's backing table keyed by request line, item and batch. Saving flattens dsListe
' into dsJsonPost, groups it per line and posts it as one StockTransfers document. The form-state
' routines switch panels and buttons between new, editing and saved modes, and module-level
' m-prefixed fields carry the scan in progress between the key handlers.
Imports DataGridCustomColumns

Public Class frm_DepoSevkTlp
    Inherits System.Windows.Forms.Form

    '-------------
    '#Genel Değişkenler
    '-------------
    Public pblnDepoDetayTakip As Boolean = False
    ''' <summary>
    ''' Record number handed in from outside the form; nothing in this form reads it back.
    ''' </summary>
    Public pstrEvrakNo As String = ""
    ''' <summary>
    ''' Set by the caller before the form is shown; copied into mblnDegistir on load and from then
    ''' on only that copy decides whether the edit button may be enabled.
    ''' </summary>
    Public pblnDegistir As Boolean = False
    Private mblnDegistir As Boolean = False
    Private mstrNeden As String = ""
    ''' <summary>
    ''' Quantity fields of the scan in progress; both are zeroed by BarkodTemizle and
    ''' FormDurumu_Yeni, and nothing in the shown code reads them back.
    ''' </summary>
    Private mdblStokMiktar As Double = 0
    Private mdblStokMiktar1 As Double = 0
    Private mstrRaf As String = ""
    Private mstrStokBarkodu As String = ""
    Private mstrStokKodu As String = ""
    Private mstrStokAdi As String = ""
    Private mstrBirim1 As String = ""
    Private mstrBirim As String = ""
    ''' <summary>
    ''' Batch code of the current scan, taken either from the text after the first 13 barcode
    ''' characters, from txtParti on Enter, or from the batch picker. It is the third key part when
    ''' rows are merged in ListeyeEkle, so an empty string means a line without a batch.
    ''' </summary>
    Private mstrPartiKodu As String = ""
    Private mintSatirNo As Integer = -1
    ''' <summary>
    ''' Unit pointer (1 to 3) of the scanned item, read from BIRIM_PNTR; a value of 0 from the
    ''' server is turned into 1 so the unit combo always has a selection.
    ''' </summary>
    Private mintBirimPntr As Integer = 0
    ''' <summary>
    ''' True when the scanned item's PARTI_TAKIP flag is "Y"; it routes the scan through batch entry
    ''' and the batch-level stock check instead of the plain one.
    ''' </summary>
    Private mblnStokPartiLotTakip As Boolean = False
    ''' <summary>
    ''' Raised by each successful add in ListeyeEkle and lowered only after a successful save;
    ''' btnYeni and exit ask about saving while it is set.
    ''' </summary>
    Private mblnDegisiklikVar As Boolean = False
    ''' <summary>
    ''' Mirrors chkMiktar: when set, the quantity panel is hidden and each completed scan is added
    ''' at once with the quantity box's reset value of "1".
    ''' </summary>
    Private mblnMiktarOtomatik As Boolean = False
    Private mblnRafTakip As Boolean = False
    ''' <summary>
    ''' True when the selected target warehouse appears in the reason-code parameter list, which
    ''' makes the reason panel part of the scan flow.
    ''' </summary>
    Private mblnNeden As Boolean = False
    ''' <summary>
    ''' dsDepoOnay and dsIndx are read only by TeslimAlinacak, which takes the OTOSEVKDEPOLARI
    ''' column of row dsIndx.
    ''' </summary>
    Private dsDepoOnay As DataSet
    Private dsIndx As Integer = 0
    ''' <summary>
    ''' Guards the two warehouse SelectedIndexChanged handlers so they ignore the selection changes
    ''' made while the combos are filled and reset during load.
    ''' </summary>
    Private blnFormLoaded As Boolean = False
    '---------------------------------------
    'Düzenleme Yapılıyorsa Diye Flag Konulacak ... Satır eklenirken olacak
    'Bir evrak düzeltilirken iki kullanıcı tarafında aynı evrak düzeltilirse 
    'uyarı verilebilir ...
    '-----------------------------------------
    Dim blnEvrakDuzelt As Boolean = False '' Satır Eklenirken olacak
    ''' <summary>
    ''' Used only to enable the print button in FormDurumu_EvrakGetir.
    ''' </summary>
    Dim blnGonderildi As Boolean = False ''Evrak daha önce karşı tarafa gönderilmiş ise
    '-------DataSet Tanımları----------
    Dim dsListe As New DataSet
    ''' <summary>
    ''' Header of the looked-up transfer request; its ID column ends up in txtTalepNo.Tag and later
    ''' in each posted line's BaseEntry.
    ''' </summary>
    Dim dsBaslik As New DataSet
    ''' <summary>
    ''' Holds the item row returned for a barcode; ListeyeEkle reads its BIRIM_n_KTSY columns again
    ''' for unit conversion, so it must stay filled between the scan and the add.
    ''' </summary>
    Dim dsBarkod As New DataSet
    ''' <summary>
    ''' Outgoing payload: table stoknakli gets one row per list row at save time, and the grouped
    ''' SATIR table is derived from it before posting.
    ''' </summary>
    Dim dsJsonPost As New DataSet
    ''' <summary>
    ''' Scratch table for the available-quantity lookups; each check clears it first so only the
    ''' latest answer is read.
    ''' </summary>
    Dim dsMiktar As New DataSet
    Dim dsDepo As New DataSet
    ''' <summary>
    ''' Unit choices of the current item, one row per non-blank BIRIM_1..3 with its multiplier.
    ''' </summary>
    Dim dsBirim As New DataSet
    '-------------
    '#Çıkış
    '-------------
    Private Sub frm_DepoSevk_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        '---------------------------------------------------------------------
        'Keydown eventinden yapılacak işlemleri at(sen). 
        'Ana programda bir KeyDown event tanımlamak, 
        'aktif modal bir formın butonuna basıldığında 
        'işlev gerçekleştirmuyor : 23.01.09/13:30
        '---------------------------------------------------------------------
        If e.KeyCode = Keys.F3 Then
            '-----------------------
            'Çıkış
            '-----------------------
            Button_Cikis()
        End If
    End Sub
    '-------------
    '#Form Load
    '-------------
    Private Sub frm_DepoSevk_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Load order matters: the edit permission is copied first, the record tables exist before
        ' the grid style is built on them, and blnFormLoaded is raised only after FormDurumu_Yeni
        ' so its combo resets do not fire the selection handlers' logic.
        mblnDegistir = Me.pblnDegistir

        '-------------------------
        'GenelParametreler
        '-------------------------
        GenelParametreler()
        KullaniciParametreAl()

        '-------------------
        'DataSet Hazirla
        '-------------------
        DatasetTabloHazirlaBarkod(dsBarkod)
        ' The unit table is prepared with cmbBirim passed in, before any barcode can fill it.
        DatasetTabloHazirlaBirim(dsBirim, cmbBirim)

        '-------------------
        'Kaynak Dpoları Doldur
        '-------------------
        If ComboDepoDoldur(cmbKaynakDepo, pstrParamKaynakDepo) = False Then
            ' Without a filled source-warehouse combo no transfer can be entered, so the form
            ' closes right away; the result of filling the target combo is not checked.
            Close()
            Exit Sub
        End If
        ComboDepoDoldur(cmbHedefDepo, pstrParamHedefDepo)

        '-------------------
        'Grid Hazırla
        '-------------------
        DatasetTabloHazirlaBaslik()
        DatasetTabloHazirlaDetay()
        DatasetTabloHazirlaJsonPost()
        DatasetTabloHazirlaMiktar()
        GridKolonHazirla()

        '-------------------
        'Form Durumlar
        '-------------------
        FormDurumu_Yeni()
        ' From here on, changing either warehouse combo runs its handler in full.
        blnFormLoaded = True
    End Sub
    '-------------
    '#Form Durumları
    '-------------
    Private Sub FormDurumu_EvrakGetir()
        ' Puts the form into read-only viewing of an existing document: header locked, scan panels
        ' hidden, edit allowed only with permission and print only once the document has been
        ' sent, and the lines tab shown.
        blnEvrakDuzelt = False
        pnlEvrak.Enabled = False
        btnEvrakDüzelt.Enabled = mblnDegistir
        btnYazdir.Enabled = blnGonderildi
        pnlMiktar.Visible = False
        pnlBarkod.Visible = False
        pnlNeden.Visible = False
        pnlPartiLot.Visible = False
        pnlRaf.Visible = False
        TabControl1.SelectedIndex = 1
    End Sub
    Private Sub FormDurumu_Yeni()
        ' Resets the form for a new transfer; when the version check fails nothing is reset and
        ' the form keeps its previous state.
        If VersiyonKontrol() = False Then Exit Sub
        dtpTarih.Enabled = pblnParamSevkTarihEnabled
        ' A failed server date comes back as the default DateTime, which is what comparing with
        ' Nothing tests in VB; the form then closes rather than entering a document with no valid
        ' date.
        Dim ddt As DateTime = ServerTarihi()
        If ddt = Nothing Then
            '-------------------------------------------------------
            'hata :10.02.09 11:01 QAS'deki iş yogunlugundan olabilir
            '-------------------------------------------------------
            Me.Close()
            Exit Sub
        Else
            ' Only the date part is kept so the picker does not carry the server's time of day.
            ddt = ddt.Date
        End If

        '----------------------------------------------------------
        'Fiş Gönderim Özelliğini Taşıyan Variable'lar
        '----------------------------------------------------------
        mblnNeden = False
        mblnDegisiklikVar = False
        ' mintSatirNo is set to -1 twice in this block; the second assignment has no further
        ' effect.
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

        '---------------------
        'DOC_TAB
        '---------------------
        blnEvrakDuzelt = True 'Fiş Gönderim Özelliği TAşımıyor...
        lblDurum.Text = "Yeni Fiş"
        txtBelgeNo.Text = ""
        txtTalepNo.Text = ""
        ' Tag holds the request header ID, 0 meaning no request; it becomes BaseEntry on posted
        ' request lines.
        txtTalepNo.Tag = 0
        dtpTarih.Value = ddt
        lblTxtEvrakNo.Text = ""
        cmbKaynakDepo.SelectedIndex = -1
        cmbKaynakDepo.SelectedIndex = -1
        cmbHedefDepo.SelectedIndex = -1
        cmbHedefDepo.SelectedIndex = -1
        ' Clearing rows rather than the table keeps the key, columns and the grid's DataView
        ' binding intact.
        If dsListe IsNot Nothing Then dsListe.Tables(0).Rows.Clear()
        mblnRafTakip = False

        '---------------------
        'Buton Durumları
        '---------------------
        pnlListeyeEkle.Enabled = False
        pnlEvrak.Enabled = True
        btnEvrakSil.Enabled = False
        btnEvrakDüzelt.Enabled = False
        btnSakla.Enabled = False
        btnSatirSil.Enabled = False
        btnYazdir.Enabled = False

        '---------------------------------------------
        'Form Durumları
        '---------------------------------------------
        TabControl1.SelectedIndex = 0

        ' BarkodTemizle also sets the save button from the now-empty list, so it stays disabled.
        BarkodTemizle()

        txtTalepNo.Focus()
    End Sub
    '-------------
    '#EvrakGetir
    '-------------
    Private Function EvrakGetir() As Boolean
    End Function
    '-------------
    '#EvrakSil"
    '-------------
    Private Sub EvrakSil()
    End Sub
    '-------------
    '#Evrak Durum
    '-------------
    Private Function EvrakDurum() As Boolean
    End Function
    '-------------
    '#DatasetTabloHazirlaMiktar
    '-------------
    Private Sub DatasetTabloHazirlaMiktar()
        ' Builds the one-table layout the available-quantity views are read into; the column names
        ' must match what MiktarKontrol and MiktarKontrolPartili read, chiefly KULLANILABILIR.
        Try
            dsMiktar = New DataSet
            dsMiktar.Tables.Add("value")
            With dsMiktar.Tables("value")
                .Columns.Add("PARTI", Type.GetType("System.String")).DefaultValue = 0
                .Columns.Add("KULLANILABILIR", Type.GetType("System.Double")).DefaultValue = 0.0
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaMiktar" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub
    '-------------
    '#DatasetTabloHazirlaBaslik
    '-------------
    Private Sub DatasetTabloHazirlaBaslik()
        ' Builds the header table the request lookup is read into; TalepBaslikGetir reads ID,
        ' KAYNAK_DEPO_NO and HEDEF_DEPO_NO from its first row.
        Try
            dsBaslik = New DataSet
            dsBaslik.Tables.Add("value")
            With dsBaslik.Tables("value")
                .Columns.Add("ID", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("EVRAK_NO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("ACIKLAMA", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("TARIH", Type.GetType("System.DateTime")).DefaultValue = Now.Date
                .Columns.Add("KAYNAK_DEPO_NO", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("KAYNAK_DEPO_ADI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("HEDEF_DEPO_NO", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("HEDEF_DEPO_ADI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("OLUSTURAN_ADI", Type.GetType("System.String")).DefaultValue = ""
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaBaslik" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub
    '-------------
    '#DatasetTabloHazirlaDetay
    '-------------
    Private Sub DatasetTabloHazirlaDetay()

        Dim dtvListe As DataView
        Dim mColumn(2) As DataColumn


        ' Builds the working list shown in the grid. Each row is one request line, item and batch;
        ' manual additions use line number 10000, which the save step treats as having no request
        ' line.
        Try
            dsListe = New DataSet
            dsListe.Tables.Add("value")
            With dsListe.Tables("value")
                .Columns.Add("EVRAK_NO", Type.GetType("System.Int32"))
                .Columns.Add("KAYNAK_DEPO_NO", Type.GetType("System.Int32"))
                .Columns.Add("SATIR", Type.GetType("System.Int32"))
                .Columns.Add("KODU", Type.GetType("System.String"))
                .Columns.Add("ADI", Type.GetType("System.String"))
                .Columns.Add("BIRIM", Type.GetType("System.String"))
                .Columns.Add("SATIR_TALEP", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("PARTI", Type.GetType("System.String"))
                .Columns.Add("PARTI_TALEP", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("MIKTAR", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("NEDEN", Type.GetType("System.String")).DefaultValue = ""

                mColumn(0) = .Columns("SATIR")
                mColumn(1) = .Columns("KODU")
                mColumn(2) = .Columns("PARTI")
                ' The composite key (SATIR, KODU, PARTI) is what Rows.Contains and Rows.Find use
                ' in ListeyeEkle to merge repeated scans; primary-key columns cannot hold DBNull,
                ' so every added row needs a batch value, even an empty string.
                .PrimaryKey = mColumn
            End With

            '-------------------------------
            'Boş Birde Data View Oluştur
            '-------------------------------
            dtvListe = dsListe.Tables(0).DefaultView
            ' Rows are never removed from the grid view; a deleted line is instead set to quantity
            ' 0 and dropped by the Quantity<>0 filter at save.
            dtvListe.AllowDelete = False

            grdListe.DataSource = dtvListe

        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaDetay" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub
    '-------------
    '#ComboNedenDoldur
    '-------------
    Private Function ComboNedenDoldur() As Boolean
        Dim strSP As String
        Dim params() As Object

        ' The stored procedure takes parameter names as a pipe-separated string matched by
        ' position to params; here one empty @KOD is sent.
        strSP = "@KOD"
        ReDim params(0)
        params(0) = ""
        Dim neden As DataSet = WebServisIslem(0, "sp_EB_DepoSevkNedenSec", strSP, params)

        If neden IsNot Nothing Then
            ' Both display and value are the NEDEN text, so the chosen reason string itself is
            ' what cmbNeden.SelectedValue returns.
            cmbNeden.DataSource = neden.Tables(0)
            cmbNeden.DisplayMember = "NEDEN"
            cmbNeden.ValueMember = "NEDEN"
            ' Starting with no selection forces the user to pick a reason rather than accept the
            ' first one.
            cmbNeden.SelectedIndex = -1
            Return True
        Else
            cmbNeden.DataSource = Nothing
            Return False
        End If
    End Function
    '-------------
    '#BarkoddanStokGetir
    '-------------
    Private Sub BarkoddanStokGetir()
        ' Resolves mstrStokBarkodu to an item through the barcode view and fills the unit table.
        ' On success it returns without clearing the scan, so BarkodOkundu can continue with
        ' batch, shelf or reason; every failure path ends in BarkodTemizle.
        Dim drwS As DataRow
        Dim i As Integer
        Dim drwB As DataRow

        '----------------------------
        'Stok Parametrelerini Sıfırla
        '----------------------------
        mstrStokKodu = ""
        mstrStokAdi = ""
        mstrRaf = ""
        mintBirimPntr = 0
        mstrBirim = ""
        mstrBirim1 = ""
        mblnStokPartiLotTakip = False

        '-------------------------------------
        'Barkod Datasini Temizle
        '-------------------------------------
        dsBarkod.Tables("value").Rows.Clear()
        dsBirim.Tables("value").Rows.Clear()

        Dim strQueryOption As String
        Dim strURL As String
        Dim strMsj As String

        ' Single quotes are doubled for the OData string literal, for example a barcode AB'C
        ' becomes 'AB''C'.
        strQueryOption = "?$filter=BARKOD eq '" & mstrStokBarkodu.Replace("'", "''") & "'"

        strURL = pstrSLGETViewPath & "EBYS_CAL_ITEM_BARCODE" & strQueryOption
        strMsj = WebServisSAPIslem(strURL, "GET", dsBarkod, "", "", Nothing)

        ' The service wrapper answers with a string beginning with "OK" on success; anything else
        ' is shown as an error.
        If strMsj.StartsWith("OK") = True Then
            If dsBarkod IsNot Nothing Then
                If dsBarkod.Tables("value").Rows.Count > 0 Then
                    Try

                        '-----------------------------------------
                        'Barkoda Göre Stok ...
                        'Birim Combosunu Doldur
                        'Parti Takip Stok ise Parti Doldur ...
                        '-----------------------------------------
                        drwS = dsBarkod.Tables("value").Rows(0)
                        ' Only the first returned row is used when a barcode matches more than one
                        ' item.
                        mstrStokKodu = drwS("KODU")
                        mstrStokAdi = drwS("ADI")
                        mintBirimPntr = CType(drwS("BIRIM_PNTR"), Int32)
                        mstrBirim1 = drwS("BIRIM_1")

                        If mintBirimPntr = 0 Then mintBirimPntr = 1
                        pnlMiktar.Enabled = True
                        mblnStokPartiLotTakip = (drwS("PARTI_TAKIP") = "Y")

                        ' Units 1 to 3 are offered only when their name is not blank; the base
                        ' unit always has multiplier 1 and the others take BIRIM_n_KTSY, the same
                        ' column ListeyeEkle reads to convert quantities.
                        For i = 1 To 3
                            If drwS("BIRIM_" & i.ToString()).ToString.Trim <> "" Then
                                drwB = dsBirim.Tables("value").NewRow
                                drwB("BIRIMPNTR") = i
                                drwB("BIRIM") = drwS("BIRIM_" & i.ToString)
                                If i = 1 Then
                                    drwB("KATSAYI") = 1
                                Else
                                    drwB("KATSAYI") = drwS("BIRIM_" & i.ToString & "_KTSY")
                                End If
                                dsBirim.Tables("value").Rows.Add(drwB)
                            End If
                        Next
                        cmbBirim.SelectedValue = mintBirimPntr

                    Catch ex As Exception
                        MsgBox("Hata! Blok:BarkoddanStokGetir" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
                    End Try

                    ' Leaves even when building the unit list failed, so the item fields already
                    ' set stay in place and the scan is not cleared.
                    Exit Sub
                Else
                    MsgBox(txtBarkod.Text & " barkodlu stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
            Else
                MsgBox(txtBarkod.Text & " barkodlu stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
            End If
        Else
            MsgBox("Hata! Blok:BarkoddanStokGetir" & vbCrLf & "Mesaj:" & strMsj, MsgBoxStyle.Critical, "HATA")
        End If

        ''Geçerli barkod okunamamış ise 
        BarkodTemizle()

    End Sub
    '-------------
    '#BarkodTemizle
    '-------------
    Private Sub BarkodTemizle()
        ' Ends the current scan and returns the form to waiting for a barcode: panel states follow
        ' the quantity mode and shelf tracking, all scan fields are cleared, and focus goes back
        ' to the barcode box.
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
        ' Resetting to "1" is what makes automatic mode add one unit per scan, since the hidden
        ' quantity box is still read by ListeyeEkle.
        txtMiktar.Text = "1"
        txtBarkod.Text = ""
        txtParti.Text = ""
        txtParti.Tag = 0
        txtRaf.Text = ""
        pnlMiktar.Enabled = False
        If grdListe.CurrentRowIndex >= 0 Then grdListe.UnSelect(grdListe.CurrentRowIndex)

        ' The save button follows the list: it becomes available as soon as at least one row
        ' exists.
        If dsListe.Tables(0).Rows.Count = 0 Then
            btnSakla.Enabled = False
        Else
            btnSakla.Enabled = True
        End If
        btnSatirSil.Enabled = False
        txtBarkod.Focus()
    End Sub
    '-------------
    '#btnYeni_Click
    '-------------
    Private Sub btnYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYeni.Click
        If mblnDegisiklikVar = True Then
            If MsgBox("Evrak kaydedilsin mi?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Yeni Kayıt") = MsgBoxResult.Yes Then
                If Button_EvrakSakla() = False Then
                    '-----------------------------------------------------------------------
                    ' Veri Atarken Hata Oldu ...
                    '-----------------------------------------------------------------------
                    Exit Sub
                End If
            End If
        End If
        FormDurumu_Yeni()
    End Sub
    '-------------
    '#GridKolonHazirla
    '-------------
    Private Sub GridKolonHazirla()
        ' Defines the grid columns in order; Button_SatirSil writes to column index 3, so MIKTAR
        ' must stay the fourth column.
        Try
            '---------------------------------------------------------
            'DataGridTableStyle 'ı yukarıda define et.
            'Ve tüm kolonların dataGrid'de gör
            '---------------------------------------------------------
            Dim textBoxColumn As DataGridCustomTextBoxColumn
            Dim clrAlternateBackColor As Color = pclrAlternate

            '----------------------------
            'DataGridTableStyleKolonları
            '----------------------------
            grdTableStyle.GridColumnStyles.Clear()


            textBoxColumn = New DataGridCustomTextBoxColumn
            With textBoxColumn
                .Owner = grdListe
                .HeaderText = "Satir No"
                .MappingName = "SATIR"
                ' Width 0 keeps SATIR and ADI bound but hidden on the narrow screen.
                .Width = 0
                .AlternatingBackColor = clrAlternateBackColor
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(textBoxColumn)

            textBoxColumn = New DataGridCustomTextBoxColumn
            With textBoxColumn
                .Owner = grdListe
                .HeaderText = "Adı"
                .MappingName = "ADI"
                .Width = 0
                .AlternatingBackColor = clrAlternateBackColor
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(textBoxColumn)

            textBoxColumn = New DataGridCustomTextBoxColumn
            With textBoxColumn
                .Owner = grdListe
                .HeaderText = "Kodu"
                .MappingName = "KODU"
                ' Widths are percentages of the grid width at load time; for a 240-pixel grid,
                ' Kodu gets 72, Miktar 60, Parti 48 and Br 12.
                .Width = CInt(grdListe.Width * 30 / 100)
                .AlternatingBackColor = clrAlternateBackColor
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(textBoxColumn)

            textBoxColumn = New DataGridCustomTextBoxColumn
            With textBoxColumn
                .Owner = grdListe
                .HeaderText = "Miktar"
                .MappingName = "MIKTAR"
                .Format = "#,##0.0000"
                .Width = CInt(grdListe.Width * 25 / 100)
                .Alignment = HorizontalAlignment.Right
                .AlternatingBackColor = clrAlternateBackColor
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(textBoxColumn)

            textBoxColumn = New DataGridCustomTextBoxColumn
            With textBoxColumn
                .Owner = grdListe
                .HeaderText = "Parti"
                .MappingName = "PARTI"
                .Width = CInt(grdListe.Width * 20 / 100)
                .AlternatingBackColor = clrAlternateBackColor
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(textBoxColumn)

            textBoxColumn = New DataGridCustomTextBoxColumn
            With textBoxColumn
                .Owner = grdListe
                .HeaderText = "Br"
                .MappingName = "BIRIM"
                .Width = CInt(grdListe.Width * 5 / 100)
                .AlternatingBackColor = clrAlternateBackColor
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(textBoxColumn)

            If pblnRafTakibi = True Then
                textBoxColumn = New DataGridCustomTextBoxColumn
                With textBoxColumn
                    .Owner = grdListe
                    .HeaderText = "Raf"
                    .MappingName = "RAF"
                    .Width = CInt(grdListe.Width * 10 / 100)
                    .AlternatingBackColor = clrAlternateBackColor
                    .ReadOnly = True
                End With
                grdTableStyle.GridColumnStyles.Add(textBoxColumn)
            End If

            ' The style applies only to a table named "value", which is the name given to
            ' dsListe's table.
            grdTableStyle.MappingName = "value"

        Catch ex As Exception
            MsgBox("Hata! Blok:GridKolonHazirla" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub
    '-------------
    '#txtBarkod_KeyDown
    '-------------
    Private Sub txtBarkod_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                BarkodOkundu()
        End Select
    End Sub
    '-------------
    '#BarkodOkundu
    '-------------
    Private Sub BarkodOkundu()
        ' The first 13 characters are the item barcode and anything after them is read as the
        ' batch; for example 1234567890123A77 gives barcode 1234567890123 and batch A77. Shorter
        ' input simply clears the scan.
        If txtBarkod.TextLength >= 13 Then
            mstrStokBarkodu = txtBarkod.Text.Substring(0, 13)
        Else
            BarkodTemizle()
            Exit Sub
        End If

        If txtBarkod.TextLength > 13 Then
            mstrPartiKodu = txtBarkod.Text.Substring(13)
        End If

        '-----------------------------------------
        '#Barkod Okutuldu...Screen'e Geri Dön
        '-----------------------------------------
        txtBarkod.Text = mstrStokBarkodu

        '-----------------------------------------
        '#Barkoddan StokKodu Getir...
        '-----------------------------------------
        BarkoddanStokGetir()

        '-----------------------------------------
        '#Parti Lot Takip İse Event'ı Yönet ...
        '-----------------------------------------
        If mblnStokPartiLotTakip = True Then
            '-----------------------------------------
            '#Parti Lot Takip ise Event'ı Yönet ...
            '-----------------------------------------
            pnlPartiLot.Enabled = True
            txtParti.Focus()
            ' The batch read from the barcode is placed in the box but is only taken up again when
            ' the user presses Enter there.
            txtParti.Text = mstrPartiKodu
        Else
            '-----------------------------------------
            '#Parti Lot Takip Değil ise Event'ı Yönet ...
            '-----------------------------------------
            pnlPartiLot.Enabled = False

            '-----------------------------
            'Raf Takibi Varsa Raf Girilsin ...
            '-----------------------------
            If pblnRafTakibi = True And mblnRafTakip = True Then
                txtRaf.Focus()
            Else
                NedenKontrol()
            End If
        End If

    End Sub
    '-------------
    '#KontrolEvrakAnaBaslik
    '-------------
    Private Function KontrolEvrakAnaBaslik() As Boolean

        '-------------------------
        'Ana Başlık Bilgilerini Sorgula
        '-------------------------
        If dtpTarih.Value.Year < CInt(pstrYil) Then
            MsgBox("Geçmiş yıla veri girilemez.", MsgBoxStyle.Exclamation, "UYARI")
            TabControl1.SelectedIndex = 0
            dtpTarih.Focus()
            Return False
        End If
        If cmbKaynakDepo.SelectedIndex = -1 Then
            Return False
        End If
        If cmbHedefDepo.SelectedIndex = -1 Then
            Return False
        End If

        ' Example: both combos set to the same warehouse value stops the header here.
        If cmbKaynakDepo.SelectedValue = cmbHedefDepo.SelectedValue Then
            MsgBox("Kaynak depo ile hedef depo aynı olamaz!", MsgBoxStyle.Exclamation, "UYARI")
            Return False
        End If
        Return True
    End Function
    '-------------
    '#TabControl1_SelectedIndexChanged
    '-------------
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim blnEvrakTamam As Boolean
        Select Case TabControl1.SelectedIndex
            Case 0
                '--------------
                'Ana Başlık
                '--------------
                cmbKaynakDepo.Focus()

            Case 1
                '-----------------
                'Satırları Ekle
                '-----------------
                blnEvrakTamam = KontrolEvrakAnaBaslik()

                ' Header and lines panels are opposite: a valid header locks the header panel and
                ' unlocks scanning, an invalid one does the reverse.
                pnlListeyeEkle.Enabled = blnEvrakTamam
                pnlEvrak.Enabled = blnEvrakTamam = False
                txtBarkod.Focus()

        End Select
    End Sub
    '-------------
    '#btnCikis_Click
    '-------------
    Private Sub btnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Button_Cikis()
    End Sub
    Private Sub Button_Cikis()
        ' With unsaved changes, answering Yes does not save: it points the user to the edit button
        ' and returns to the header tab. Answering No, or having no changes, closes the form.
        If mblnDegisiklikVar = True Then
            Select Case MsgBox("Evrak kaydedilsin mi?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Çıkış")
                Case MsgBoxResult.Yes
                    MsgBox("Evrak Düzelt'e basıp işleminizi tamamlayın.", MsgBoxStyle.Information, "BİLGİ")
                    TabControl1.SelectedIndex = 0
                    Exit Sub
            End Select
        End If
        Close()
    End Sub
    '-------------
    '#DatasetTabloHazirlaJsonPost
    '-------------
    Private Sub DatasetTabloHazirlaJsonPost()
        ' Builds the outgoing transfer table; each column name is a field of the posted payload.
        ' The DocDate default is the picker date at load time, but every row sets DocDate again at
        ' save.
        Try
            dsJsonPost = New DataSet

            dsJsonPost.Tables.Add("stoknakli")

            With dsJsonPost.Tables("stoknakli")
                .Columns.Add("DocDate", Type.GetType("System.DateTime")).DefaultValue = dtpTarih.Value.Date
                .Columns.Add("FromWarehouse", Type.GetType("System.String")).DefaultValue = 0
                .Columns.Add("ToWarehouse", Type.GetType("System.String")).DefaultValue = 0
                .Columns.Add("U_EBYS_CreateUserCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_CreateUserName", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("CardCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("CardName", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("LineNum", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("ItemCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("WarehouseCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("FromWarehouseCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BaseLine", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("BaseEntry", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("BaseType", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BatchNumber", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("Quantity", Type.GetType("System.Double")).DefaultValue = 0
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaJsonPost" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub
    '-------------
    '#ListeyeEkle
    '-------------
    Private Sub ListeyeEkle()

        ' Adds the current scan to the list. The entered quantity is converted to the base unit,
        ' checked against available stock in the source warehouse, then merged into an existing
        ' row with the same key or added as a new row. Every path ends with the scan cleared.
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Without a resolved item there is nothing to add; this also covers Enter pressed on
            ' quantity or unit before a valid scan.
            If mstrStokKodu = "" Then Cursor.Current = Cursors.Default : Exit Sub

            Dim dblGirilen As Double
            Dim dblMiktar As Double
            Dim blnTamam As Boolean

            Cursor.Current = Cursors.WaitCursor


            Try
                dblGirilen = Convert.ToDouble(txtMiktar.Text)
            Catch ex As Exception
                ' Unreadable quantity text counts as 0 and is then refused below.
                dblGirilen = 0
            End Try
            dblMiktar = dblGirilen
            ' Non-base units are converted with the stored multiplier, whose sign is turned
            ' positive first. Example: 2 entered in a unit with multiplier -12 gives (2 x -1) x
            ' -12 = 24; with multiplier 6 it gives 12; unit 1 stays 2.
            If cmbBirim.SelectedValue <> 1 Then
                '-------------------------------------------------------------------------------------
                'kütükteki çarpan işaretini karta doğru aktarabilmek için KTSY'deki işaret döndürülür
                '-------------------------------------------------------------------------------------
                If dsBarkod.Tables(0).Rows(0).Item("BIRIM_" & cmbBirim.SelectedValue.ToString & "_KTSY") < 0 Then
                    dblMiktar = ((dblMiktar * -1) * dsBarkod.Tables(0).Rows(0).Item("BIRIM_" & cmbBirim.SelectedValue.ToString & "_KTSY"))
                Else
                    dblMiktar = (dblMiktar * dsBarkod.Tables(0).Rows(0).Item("BIRIM_" & cmbBirim.SelectedValue.ToString & "_KTSY"))
                End If
            End If

            ' A zero result is dropped; in automatic-quantity mode it is dropped without a
            ' message.
            If dblMiktar = 0 Then

                If chkMiktar.Checked = True Then
                Else
                    MsgBox("Miktar sıfır hesaplandı!", MsgBoxStyle.Exclamation, "UYARI")
                End If

                '-----------------------------------------
                'Cursor'u Default Yap ... ClosedRoutine
                '-----------------------------------------
                Cursor.Current = Cursors.Default
                BarkodTemizle()
                Exit Sub
            End If

            blnTamam = True

            ' Batch-tracked items are checked against the stock of that batch in the source
            ' warehouse, others against the item's total. Only the amount being added now is
            ' compared, not what the list already holds for the item.
            If mblnStokPartiLotTakip = True Then
                blnTamam = MiktarKontrolPartili(dblMiktar)
            Else
                blnTamam = MiktarKontrol(dblMiktar)
            End If

            If blnTamam = True Then
                Dim drwL As DataRow
                Dim strSelect As String = ""
                Dim strFilter As String = ""
                Dim strSort As String = ""
                Dim objHelper As DataSetHelper

                '----------------------------------------------------
                'Parti Takip Varsa ve STok Partiden Varsa Partisi İle
                'Eğer Stokta Varsa Yoksa Partisiz yoksa Stoğu Yeni Satır
                'Olarak Listeye Al...
                '----------------------------------------------------
                objHelper = New DataSetHelper(dsListe)
                strSelect = "SATIR,KODU,SATIR_TALEP"
                strFilter = "KODU='" & mstrStokKodu & "'"
                strSort = "SATIR,KODU,SATIR_TALEP"
                ' First grouping: does the list already hold this item on any line? Its result is
                ' read back from dsListe as table STOK.
                objHelper.SelectGroupByInto("STOK", dsListe.Tables("value"), strSelect, strFilter, strSort, False)
                If dsListe.Tables("STOK").Rows.Count > 0 Then

                    '---------------------------------------------
                    'Aynı stok varsa,partilide aynıysa sadece miktari toplanacak
                    '---------------------------------------------
                    objHelper = New DataSetHelper(dsListe)
                    ' Second grouping: does it already hold this item with this same batch? The
                    ' result is read back as table PARTI.
                    strSelect = "SATIR,KODU,PARTI,SATIR_TALEP,SUM(PARTI_TALEP) PARTI_TALEP,MIKTAR"
                    strFilter = "KODU='" & mstrStokKodu & "' AND PARTI='" & mstrPartiKodu.Replace("'", "''") & "'"
                    strSort = "SATIR,KODU,PARTI,SATIR_TALEP"
                    objHelper.SelectGroupByInto("PARTI", dsListe.Tables("value"), strSelect, strFilter, strSort, False)

                    If dsListe.Tables("PARTI").Rows.Count > 0 Then
                        Dim dr As DataRow
                        Dim arrRowIndex() As Object
                        ' Only the first grouped row is used: every branch of the loop body ends
                        ' in Exit For.
                        For i As Integer = 0 To dsListe.Tables("PARTI").Rows.Count - 1
                            dr = dsListe.Tables("PARTI").Rows(i)
                            'Key olan kolonları take alıyoruz 
                            ReDim arrRowIndex(2)
                            arrRowIndex(0) = dr("SATIR")
                            arrRowIndex(1) = dr("KODU")
                            arrRowIndex(2) = mstrPartiKodu
                            'Eğer boş satır eklesek de kayıt Group by'dan geldiyse dolu olan partiye eşit olması gerekir.
                            If dsListe.Tables("value").Rows.Contains(arrRowIndex) Then
                                drwL = dsListe.Tables("value").Rows.Find(arrRowIndex)
                                drwL("MIKTAR") = drwL("MIKTAR") + dblMiktar
                                Exit For
                            Else
                                'Eğer boş satır eklenmemişse kontrol edelim...
                                arrRowIndex(0) = dr("SATIR")
                                arrRowIndex(1) = dr("KODU")
                                arrRowIndex(2) = ""
                                If dsListe.Tables("value").Rows.Contains(arrRowIndex) Then
                                    drwL = dsListe.Tables("value").Rows.Find(arrRowIndex)
                                    drwL("MIKTAR") = drwL("MIKTAR") + dblMiktar
                                    Exit For
                                Else
                                    ' Neither the batch row nor a batch-less row exists for this
                                    ' line, so a new row is added under the same request line and
                                    ' its requested quantity.
                                    drwL = dsListe.Tables("value").NewRow()
                                    drwL("SATIR") = dr("SATIR")
                                    drwL("KODU") = mstrStokKodu
                                    drwL("ADI") = mstrStokAdi
                                    drwL("BIRIM") = mstrBirim1
                                    drwL("PARTI") = mstrPartiKodu
                                    drwL("SATIR_TALEP") = dr("SATIR_TALEP")
                                    drwL("PARTI_TALEP") = 0
                                    drwL("MIKTAR") = dblMiktar
                                    dsListe.Tables("value").Rows.Add(drwL)
                                End If
                            End If
                            Exit For

                        Next
                    Else
                        For i As Integer = 0 To dsListe.Tables("STOK").Rows.Count - 1
                            '---------------------------------------------
                            'Partisiz stok varsa yeni satır olacak ... 
                            '---------------------------------------------
                            Dim arrKey(2) As Object
                            Dim dr As DataRow
                            dr = dsListe.Tables("STOK").Rows(i)
                            'Eğer boş satır eklesek de kayıt Group by'dan geldiyse dolu olan partiye eşit olması gerekir.
                            arrKey(0) = dr("SATIR")
                            arrKey(1) = dr("KODU")
                            arrKey(2) = ""
                            ' A batch-less row for the item's first line takes on the scanned
                            ' batch and the added quantity.
                            If dsListe.Tables("value").Rows.Contains(arrKey) Then
                                drwL = dsListe.Tables("value").Rows.Find(arrKey)
                                drwL("PARTI") = mstrPartiKodu
                                drwL("MIKTAR") = drwL("MIKTAR") + dblMiktar
                            Else
                                drwL = dsListe.Tables("value").NewRow()
                                ' The item is on the list but not without a batch, so the quantity
                                ' goes on a new manual row, marked by line number 10000 and with
                                ' no requested amounts.
                                drwL("SATIR") = 10000
                                drwL("KODU") = mstrStokKodu
                                drwL("ADI") = mstrStokAdi
                                drwL("BIRIM") = mstrBirim1
                                drwL("PARTI") = mstrPartiKodu
                                drwL("SATIR_TALEP") = 0
                                drwL("PARTI_TALEP") = 0
                                drwL("MIKTAR") = dblMiktar
                                dsListe.Tables("value").Rows.Add(drwL)
                            End If
                            Exit For
                        Next
                    End If
                Else
                    drwL = dsListe.Tables("value").NewRow()
                    drwL("SATIR") = 10000
                    drwL("KODU") = mstrStokKodu
                    drwL("ADI") = mstrStokAdi
                    drwL("BIRIM") = mstrBirim1
                    drwL("PARTI") = mstrPartiKodu
                    drwL("SATIR_TALEP") = 0
                    drwL("PARTI_TALEP") = 0
                    drwL("MIKTAR") = dblMiktar
                    dsListe.Tables("value").Rows.Add(drwL)

                End If

                If pnlNeden.Visible = True Then
                    ' The reason is read from the combo only when the reason panel is shown; it is
                    ' held in mstrNeden.
                    mstrNeden = cmbNeden.SelectedValue
                Else
                    mstrNeden = ""
                End If
                mblnDegisiklikVar = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        BarkodTemizle()
        '-----------------------------------------
        'Cursor'u Default Yap ... ClosedRoutine
        '-----------------------------------------
        Cursor.Current = Cursors.Default

    End Sub
    '-------------
    '#SatirTaslakSakla...
    '-------------
    Private Function SatirTaslakSakla() As Boolean
        ' Chooses between creating a draft (POST to Drafts when no document number is shown) and
        ' updating the shown draft (PATCH on Drafts(number)).
        Dim URLAction, httpAction As String

        URLAction = ""
        If lblTxtEvrakNo.Text = "" Then
            ''POST
            URLAction = pstrSLPath & "Drafts"
            httpAction = "POST"
        Else
            ''PATCH
            URLAction = pstrSLPath & "Drafts(" & lblTxtEvrakNo.Text & ")"
            httpAction = "PATCH"
        End If
    End Function
    '-------------
    '#btnSakla_Click
    '-------------
    Private Sub btnSakla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSakla.Click
        Button_EvrakSakla()
    End Sub
    '-------------
    '#Button_EvrakSakla
    '-------------
    Private Function Button_EvrakSakla() As Boolean
        '-------------
        'Barkoda focus versin ...
        '-------------
        txtBarkod.Focus()
        'GenelParametreler...
        GenelParametreler()

        '----------------------------
        'Parametre : 15-16 karşılaştırma
        '----------------------------
        If dtpTarih.Value.Date < pdGnParTarihLimit Then
            ' pdGnParTarihLimit is read fresh by GenelParametreler just above, so a limit changed
            ' since load applies.
            MsgBox(Format(pdGnParTarihLimit, "dd.MM.yyyy") & " tarihinden öncesine işlem yapamazsınız!", MsgBoxStyle.Exclamation, "UYARI")
            Return False
        End If

        If KontrolEvrakAnaBaslik() = False Then Return False

        If dsListe Is Nothing Then Return False
        If dsListe.Tables("value").Rows.Count = 0 Then Return False

        ' The payload is rebuilt from scratch on every save attempt, so a failed post followed by
        ' another try does not duplicate lines.
        dsJsonPost.Tables("stoknakli").Rows.Clear()

        Dim drwJ As DataRow
        Dim drwD As DataRow
        Dim i As Integer
        Dim strSelect As String
        Dim strGroup As String
        Dim objHelper As DataSetHelper
        Dim strFilter As String

        Cursor.Current = Cursors.WaitCursor
        Try
            '------------------------------------------------
            ' LINE_TAB oluşturuldu
            '------------------------------------------------
            For i = 0 To dsListe.Tables("value").Rows.Count - 1
                drwD = dsListe.Tables("value").Rows(i)

                drwJ = dsJsonPost.Tables("stoknakli").NewRow()
                drwJ("DocDate") = dtpTarih.Value.Date
                drwJ("FromWarehouse") = cmbKaynakDepo.SelectedValue
                drwJ("ToWarehouse") = cmbHedefDepo.SelectedValue
                drwJ("U_EBYS_CreateUserCode") = pstrUserName
                drwJ("U_EBYS_CreateUserName") = pstrUserLongName

                ' Two specific target warehouse values put a fixed customer card code and name on
                ' every line; any other target leaves both at their empty defaults.
                Select Case cmbHedefDepo.SelectedValue
                    Case "10"
                        drwJ("CardCode") = "320.RR.004"
                        drwJ("CardName") = "ORNEK FIRMA BIR"
                    Case "25"
                        drwJ("CardCode") = "320.VV.009"
                        drwJ("CardName") = "ORNEK FIRMA IKI"
                End Select

                ' Lines from the request (SATIR other than 10000) carry the request line and
                ' header ID so the transfer is linked to its request; manual lines carry BaseType
                ' "0" and keep line and entry at 0.
                If drwD("SATIR") <> 10000 Then
                    drwJ("LineNum") = drwD("SATIR")
                    drwJ("BaseLine") = drwD("SATIR")
                    drwJ("BaseEntry") = txtTalepNo.Tag.ToString
                    drwJ("BaseType") = "InventoryTransferRequest"
                Else
                    drwJ("BaseType") = "0"
                End If
                drwJ("ItemCode") = drwD("KODU")
                ' The line warehouse is this fixed value regardless of the target combo, while the
                ' header ToWarehouse takes the combo value.
                drwJ("WarehouseCode") = "15"
                drwJ("FromWarehouseCode") = cmbKaynakDepo.SelectedValue
                drwJ("BatchNumber") = drwD("PARTI")
                drwJ("Quantity") = drwD("MIKTAR")

                dsJsonPost.Tables("stoknakli").Rows.Add(drwJ)
            Next

            strSelect = ""
            strGroup = ""
            strFilter = ""
            objHelper = New DataSetHelper(dsJsonPost)
            strSelect = "LineNum,ItemCode,WarehouseCode,FromWarehouseCode,BaseLine,BaseEntry,BaseType,SUM(Quantity) Quantity"
            strGroup = "LineNum,ItemCode,WarehouseCode,FromWarehouseCode,BaseLine,BaseEntry,BaseType"
            strFilter = "Quantity<>0"
            objHelper.SelectGroupByInto("SATIR", dsJsonPost.Tables("stoknakli"), strSelect, strFilter, strGroup, False)

            Dim URLAction As String = pstrSLPath & "StockTransfers"
            ' The whole dsJsonPost set is posted; the extra header name and value pair is passed
            ' to the service call alongside it.
            Dim strCevap As String = WebServisSAPIslem(URLAction, "POST", dsJsonPost, "B1S-ReplaceCollectionsOnPatch", "false", Nothing)
            If strCevap.StartsWith("OK") = True Then
                Dim arrCevap() As String = strCevap.Split(":")
                ' A success answer has the form OK:number, so for OK:1234 the second part, 1234,
                ' is shown as the new document number.
                Dim strEvrakNo As String = arrCevap(1)
                lblTxtEvrakNo.Text = strEvrakNo
                Cursor.Current = Cursors.Default
                MsgBox(strEvrakNo & " no'lu fiş kaydedildi.", MsgBoxStyle.Information, "BİLGİ")
                FormDurumu_Sakla()
                Return True
            Else
                Cursor.Current = Cursors.Default
                MsgBox(strCevap & vbCrLf & "Blok :Button_EvrakSakla", MsgBoxStyle.Critical, "HATA")
                Return False
            End If

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.Message & vbCrLf & "Blok :Button_EvrakSakla", MsgBoxStyle.Critical, "HATA")
            Return False
        End Try
    End Function
    '-------------
    '#FormDurumu_Ekle_SatirSil_EvrakDuzelt
    '-------------
    Private Sub FormDurumu_Ekle_SatirSil_EvrakDuzelt()
        ' Editing state: blnEvrakDuzelt lets grid row selection enable row deletion, and the
        ' reason and shelf panels follow the current target warehouse and source shelf tracking.
        blnEvrakDuzelt = True

        btnSakla.Enabled = True
        btnSatirSil.Enabled = False
        btnEvrakSil.Enabled = True
        btnYazdir.Enabled = False
        btnEvrakDüzelt.Enabled = False

        pnlMiktar.Visible = True
        pnlBarkod.Visible = True
        pnlNeden.Visible = mblnNeden
        pnlPartiLot.Visible = True
        pnlRaf.Visible = pblnRafTakibi And mblnRafTakip
    End Sub
    '-------------
    '#FormDurumu_Sakla...
    '-------------
    Private Sub FormDurumu_Sakla()
        ' Saved state: changes are cleared so exit and new no longer ask about saving, scan panels
        ' are hidden and only print and edit remain active.
        blnEvrakDuzelt = False
        mblnDegisiklikVar = False

        '---------------------
        'Buton Durumları
        '---------------------
        btnSakla.Enabled = False
        btnSatirSil.Enabled = False
        btnEvrakSil.Enabled = False
        btnYazdir.Enabled = True
        btnEvrakDüzelt.Enabled = True

        pnlMiktar.Visible = False
        pnlBarkod.Visible = False
        pnlNeden.Visible = False
        pnlPartiLot.Visible = False
        pnlRaf.Visible = False
        lblDurum.Text = ""
    End Sub
    '-------------
    '#TeslimAlinacak
    '-------------
    Private Function TeslimAlinacak() As Boolean

        ' Returns False when the target warehouse is in the comma-separated OTOSEVKDEPOLARI list
        ' of the selected approval row, True otherwise; an empty list always gives True. Example:
        ' list 20,30 with target 30 gives False.
        Dim strDepo As String = dsDepoOnay.Tables(0).Rows(dsIndx).Item("OTOSEVKDEPOLARI").ToString
        Dim arrDepo As String()
        arrDepo = strDepo.Split(",")
        If arrDepo Is Nothing Then Return True
        If arrDepo(0) = "" Then Return True

        For i As Integer = 0 To arrDepo.GetUpperBound(0)
            If cmbHedefDepo.SelectedValue = arrDepo(i) Then
                Return False
            End If
        Next
        Return True
    End Function
    '-------------
    '#MailHazirla...
    '-------------
    Private Function MailHazirla(ByVal strEvrakNo As String) As String

        Dim strBody As String = ""
        Dim i As Integer

        Try
            ' Builds an HTML summary of the document: a header block with number, warehouses, date
            ' and user, then one table row per list row with quantity in N4 format. Any exception
            ' while building gives an empty string instead of a partial body.
            strBody += "<body><table style='width: 630px; font-size: x-small; font-family: Tahoma;' border='0' cellpadding='0' cellspacing='0'>"
            strBody += "<tr style='font-weight: bold'><td colspan='6' style='text-align: center'>ONAYLANAN STOKLAR</td></tr>"
            strBody += "<tr><td valign='top' colspan='2' style='font-weight: bold'>EVRAK NO : </td><td valign='top'>" & strEvrakNo & "</td><td valign='top' colspan='2' style='font-weight: bold'>KAYNAK DEPO : </td><td valign='top'>" & cmbKaynakDepo.Text & "</td></tr>"
            strBody += "<tr><td valign='top' colspan='2' style='font-weight: bold'>TARİH : </td><td valign='top'>" & Format(dtpTarih.Value, "dd.MM.yyyy") & "</td><td valign='top' colspan='2' style='font-weight: bold'>HEDEF DEPO : </td><td valign='top'>" & cmbHedefDepo.Text & "</td></tr>"
            strBody += "<tr><td valign='top' colspan='2' style='font-weight: bold'>ONAYLAYAN : </td><td valign='top'>" & pstrUserName & "</td><td valign='top' colspan='2' style='font-weight: bold'></td><td valign='top'></td></tr>"
            strBody += "<tr><td colspan='6'>" & "<hr/>" & "</td></tr>"
            strBody += "<tr style='font-weight: bold'><td>NO</td><td style='padding-left: 5px;'>STOK KODU</td><td style='padding-left: 5px;'>STOK ADI</td><td style='padding-left: 5px;'>LOT</td><td style='padding-left: 5px;'>BIRIM</td><td style='text-align: right;padding-right: 5px;padding-left: 5px;'>MIKTAR</td></tr>"
            strBody += "<tr><td colspan='6'>" & "<hr/>" & "</td></tr>"

            For i = 0 To dsListe.Tables(0).Rows.Count - 1
                Dim drwOnay As DataRow = dsListe.Tables(0).Rows(i)
                strBody += "<tr><td valign='top'>" & drwOnay("SATIR NO") & "</td>" & _
                                        "<td valign='top' style='padding-left: 5px;'>" & drwOnay("STOK KODU") & "</td>" & _
                                        "<td valign='top' style='padding-left: 5px;'>" & drwOnay("STOK ADI") & "</td>" & _
                                        "<td valign='top' style='padding-left: 5px;'>" & drwOnay("PARTI KODU") & "</td>" & _
                                        "<td valign='top' style='padding-left: 5px;'>" & drwOnay("BIRIM") & "</td>" & _
                                        "<td valign='top' style='text-align: right;padding-right: 5px;'>" & Format(drwOnay("MIKTAR"), "N4") & "</td>" & _
                                                        "</tr>"
            Next
        Catch ex As Exception
            Return ""
        End Try
        Return strBody
    End Function
    '-------------
    '#btnEkle_Click
    '-------------
    Private Sub btnEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEkle.Click
        Button_Ekle()
    End Sub
    ''' <summary>
    ''' Adding by button, Enter on quantity or unit, and automatic mode all run through this one
    ''' routine.
    ''' </summary>
    Private Sub Button_Ekle()
        ListeyeEkle()
    End Sub
    '-------------
    '#MiktarKontrolPartili
    '-------------
    Private Function MiktarKontrolPartili(ByVal dblEklenen As Double) As Boolean

        '--------------------
        'Miktar Kontrol Datasini Temizle
        '--------------------
        dsMiktar.Tables("value").Rows.Clear()
        ' Filter on source warehouse, item and batch; only the batch is quote-escaped.
        Dim strQueryOption As String = "?$filter=DEPO_NO eq '" & cmbKaynakDepo.SelectedValue & "' and KODU eq '" & mstrStokKodu & "' and PARTI eq '" & mstrPartiKodu.Replace("'", "''") & "'"

        Dim strURL As String = pstrSLGETViewPath & "EBYS_CAL_DEL_DRF_BATCH_QTY_CTRL" & strQueryOption
        Dim strMsj As String = WebServisSAPIslem(strURL, "GET", dsMiktar, "", "", Nothing)

        If strMsj.StartsWith("OK") = True Then
            If dsMiktar IsNot Nothing Then
                ' No row means the batch has no recorded stock in that warehouse, which is
                ' reported the same way as too little. Example: 10 available and 12 requested
                ' gives False; 12 and 12 gives True.
                If dsMiktar.Tables("value").Rows.Count > 0 Then
                    Dim dblMiktar As Double = dsMiktar.Tables("value").Rows(0)("KULLANILABILIR")
                    If dblMiktar >= dblEklenen Then
                        Return True
                    Else
                        MsgBox("Bu partiden depoda yeterli miktar yok!", MsgBoxStyle.Information, "BİLGİ")
                        Return False
                    End If
                Else
                    'Kayit Bulunamadi
                    MsgBox("Bu partiden depoda yeterli miktar yok!", MsgBoxStyle.Information, "BİLGİ")
                    Return False
                End If
            Else
                MsgBox("Hata! Blok:MiktarKontrolPartili" & vbCrLf & "Stok:" & mstrStokKodu & vbCrLf & strMsj, MsgBoxStyle.Critical, "HATA")
                Return False
            End If
        Else
            MsgBox("Hata! Blok:MiktarKontrolPartili" & vbCrLf & "Stok:" & mstrStokKodu & vbCrLf & strMsj, MsgBoxStyle.Critical, "HATA")
            Return False
        End If
    End Function
    '-------------
    '#MiktarKontrol
    '-------------
    Private Function MiktarKontrol(ByVal dblEklenen As Double) As Boolean

        '-------------------------------------------------------
        'Miktar Kontrol Datasini Temizle
        '-------------------------------------------------------
        dsMiktar.Tables("value").Rows.Clear()
        ' Same check without the batch, against the item's total usable quantity in the source
        ' warehouse.
        Dim strQueryOption As String = "?$filter=DEPO_NO eq '" & cmbKaynakDepo.SelectedValue & "' and KODU eq '" & mstrStokKodu & "'"

        Dim strURL As String = pstrSLGETViewPath & "EBYS_CAL_DEL_DRF_QTY_CTRL" & strQueryOption
        Dim strMsj As String = WebServisSAPIslem(strURL, "GET", dsMiktar, "", "", Nothing)

        If strMsj.StartsWith("OK") = True Then
            If dsMiktar IsNot Nothing Then
                If dsMiktar.Tables("value").Rows.Count > 0 Then
                    Dim dblMiktar As Double = dsMiktar.Tables("value").Rows(0)("KULLANILABILIR")
                    If dblMiktar >= dblEklenen Then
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
                MsgBox("Hata! Blok:MiktarKontrol" & vbCrLf & "Stok:" & mstrStokKodu & vbCrLf & strMsj, MsgBoxStyle.Critical, "HATA")
                Return False
            End If
        Else
            MsgBox("Hata! Blok:MiktarKontrol" & vbCrLf & "Stok:" & mstrStokKodu & vbCrLf & strMsj, MsgBoxStyle.Critical, "HATA")
            Return False
        End If
    End Function
    '-------------
    '#DIRHakKontrol
    '-------------
    Private Function DIRHakKontrol(ByVal intKaynakDepo As Integer, ByVal intHedefDepo As Integer, ByVal strTur As String) As Boolean
        Dim strSP As String
        Dim params() As Object

        ' Passes source warehouse, type and company to the procedure; the first column of its
        ' first row is a comma-separated list of warehouses the source may send to.
        strSP = "@DEPO|@TUR|@FIRMA"
        ReDim params(2)
        params(0) = intKaynakDepo
        params(1) = strTur
        params(2) = pstrIniFirma

        Dim ds As DataSet = WebServisIslem(0, "sp_EB_DepoNakliyeDIRHakKontrol", strSP, params)

        If ds Is Nothing Then Return False
        If ds.Tables(0).Rows.Count = 0 Then Return False

        ' Commas are added on both sides so only whole entries match: for list 3,7,12, searching
        ' ,7, succeeds while ,1, does not match inside 12.
        If InStr("," & ds.Tables(0).Rows(0).Item(0) & ",", "," & intHedefDepo.ToString & ",", CompareMethod.Text) <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    '-------------
    '#txtMiktar_GotFocus
    '-------------
    Private Sub txtMiktar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.GotFocus
        '----------------------------------------------------
        ' Focus olduğunda yazının üstüne gidecek ...
        '----------------------------------------------------
        txtMiktar.Select(0, txtMiktar.TextLength)
        ' Selecting all text lets the next key replace the quantity; the input panel is enabled on
        ' focus and disabled again on LostFocus.
        inputPanel1.Enabled = True
    End Sub
    '-------------
    '#txtMiktar_TextChanged
    '-------------
    Private Sub txtMiktar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.TextChanged
        With txtMiktar

            ' Keeps the quantity box well-formed while typing: empty text or a lone comma becomes
            ' "1", "05" becomes "5", and a second comma is removed, so "1,2," returns to "1,2".
            ' Setting Text inside this handler raises it again, which re-checks the corrected
            ' value.
            If .TextLength = 0 Or .Text = "," Then
                .Text = 1
                .Select(0, 1)
            End If

            If .Text.IndexOf(",") < 0 And .TextLength = 2 And .Text.StartsWith("0") = True Then
                .Text = .Text.Substring(1)
                .Select(1, 0)
            End If

            If .Text.IndexOf(",") <> .Text.LastIndexOf(",") Then
                .Text = .Text.Substring(0, Len(.Text) - 1)
                .Select(.TextLength, 0)
            End If

            Dim dblMiktar As Double = 0

            ' The add button is enabled only for a quantity that parses and is above zero.
            btnEkle.Enabled = False
            Try
                dblMiktar = Convert.ToDouble(.Text)
                If dblMiktar > 0 Then btnEkle.Enabled = True
            Catch ex As Exception
            End Try

        End With
    End Sub
    '-------------
    '#txtParti_GotFocus
    '-------------
    Private Sub txtParti_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParti.GotFocus, txtRaf.GotFocus
        inputPanel1.Enabled = True
    End Sub
    '-------------
    '#txtParti_KeyDown
    '-------------
    Private Sub txtParti_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtParti.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Enter
                ' The typed batch replaces any batch taken from the barcode.
                mstrPartiKodu = txtParti.Text
                StokPartiGetir()
        End Select
    End Sub
    '-------------
    '#StokPartiGetir
    '-------------
    Private Sub StokPartiGetir()

        ' After the batch is entered: with shelf tracking active the shelf comes next; otherwise
        ' the reason, then quantity, or an immediate add in automatic mode once a reason is known.
        If pblnRafTakibi = False Or mblnRafTakip = False Then
            '-------------------------------
            'Raf Takibi yoksa ve Neden Pannel'i Visible ise Menü Seçilmesin...
            '-------------------------------
            If pnlNeden.Visible = True Then
                pnlNeden.Enabled = True
                If mstrNeden = "" Then
                    cmbNeden.Focus()
                Else
                    If mblnMiktarOtomatik = True Then
                        Button_Ekle()
                    Else
                        cmbNeden.Focus()
                    End If
                End If
            Else
                If mblnMiktarOtomatik = True Then
                    Button_Ekle()
                Else
                    txtMiktar.Focus()
                End If
            End If
        Else
            txtRaf.Focus()
        End If
    End Sub
    '-------------
    '#ListedeVarsaNedenGetir
    '-------------
    Private Sub ListedeVarsaNedenGetir()
        Dim blnVar As Boolean
        Dim drwBul As DataRow

        ' The list is keyed by request line too, so the item's first row with this batch is taken.
        Dim arrBulunan() As DataRow = dsListe.Tables(0).Select("KODU = '" & mstrStokKodu.Replace("'", "''") & "' AND PARTI = '" & mstrPartiKodu.Replace("'", "''") & "'")

        blnVar = arrBulunan.Length > 0

        mstrNeden = ""
        If blnVar = True Then
            drwBul = arrBulunan(0)
            mstrNeden = drwBul("NEDEN")
            If drwBul("NEDEN") <> "" Then
                If cmbNeden.Items.Count > 0 Then
                    ' The selection is cleared before setting the value so a reason that is not in
                    ' the combo leaves nothing selected rather than the previous choice.
                    cmbNeden.SelectedIndex = -1
                    cmbNeden.SelectedValue = drwBul("NEDEN")
                End If
            End If
        End If
    End Sub
    '-------------
    '#txtMiktar_KeyPress
    '-------------
    Private Sub txtMiktar_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMiktar.KeyPress
        ' Setting Handled to the helper's result drops keys it does not allow in a decimal
        ' quantity.
        e.Handled = RestrictTxtDecimal(Asc(e.KeyChar))
    End Sub
    '-------------
    '#btnYazdir_Click
    '-------------
    Private Sub btnYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYazdir.Click
        Button_Yazdir()
    End Sub
    '-------------
    '#Button_Yazdir
    '-------------
    Private Sub Button_Yazdir()
        Button_Yazdir_0()
    End Sub
    '-------------
    '#Button_Yazdir 0
    '-------------
    Private Sub Button_Yazdir_0()
        Try
            Cursor.Current = Cursors.WaitCursor

            KullaniciParametreAl()

            Dim intPrintSayisi As Integer = 1
            Dim strCrPrmName As String
            Dim objCrParamValues() As Object
            ' Report parameter names are joined with | and matched by position to the four values:
            ' document number, its EAN13 form, user name and company name.
            ReDim objCrParamValues(3)

            strCrPrmName = "DOC_NUM"
            objCrParamValues(0) = lblTxtEvrakNo.Text
            strCrPrmName &= "|EANEVRAK"
            objCrParamValues(1) = EAN13(objCrParamValues(0))
            strCrPrmName &= "|KULLANICI"
            objCrParamValues(2) = pstrUserName
            strCrPrmName &= "|FIRMAADI"
            objCrParamValues(3) = pstrFirma

            Dim strRaporAdi As String = "rpt_StokNakli.rpt"

            ' Prints one copy on the current printer; a failed print returns without the
            ' confirmation message.
            If RaporCrystal_2(strRaporAdi, strCrPrmName, pstrParamCurrentPrinter, intPrintSayisi, objCrParamValues) = False Then
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            Cursor.Current = Cursors.Default
            MsgBox("Yazıcıya gönderildi.", MsgBoxStyle.Information, "BİLGİ")

        Catch ex As System.Exception
            Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:Yazdır " & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub
    Private Sub Button_Yazdir_1()
    End Sub
    Private Sub Button_Yazdir_2()

    End Sub
    Private Sub cmbKaynakDepo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbKaynakDepo.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Handled stops the Enter key from being processed further by the combo; focus
                ' moves on to the target warehouse.
                e.Handled = True
                cmbHedefDepo.Focus()
        End Select
    End Sub
    '-------------
    '#cmbHedefDepo_KeyDown
    '-------------
    Private Sub cmbHedefDepo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbHedefDepo.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                ' Enter on the target warehouse opens the lines tab only when the header is valid,
                ' which then enables scanning through the tab handler.
                If KontrolEvrakAnaBaslik() = True Then
                    TabControl1.SelectedIndex = 1
                End If
        End Select
    End Sub
    '-------------
    '#txtMiktar_KeyDown
    '-------------
    Private Sub txtMiktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMiktar.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                Button_Ekle()
            Case Keys.Escape
                ' Escape shows or hides the on-screen input panel.
                inputPanel1.Enabled = Not inputPanel1.Enabled
        End Select
    End Sub
    Private Sub txtMiktar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.LostFocus
        inputPanel1.Enabled = False
    End Sub


    '-------------
    '#dtpBelgeTarihi_KeyDown
    '-------------
    Private Sub dtpBelgeTarihi_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case (e.KeyCode)
            Case Keys.Enter
                cmbKaynakDepo.Focus()
        End Select
    End Sub

    '-------------
    '#Button_EvrakSil
    '-------------
    Private Sub Button_EvrakSil()

    End Sub
    '-------------
    '#btnSatirSil_Click
    '-------------
    Private Sub btnSatirSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSatirSil.Click
        Button_SatirSil()
    End Sub
    '-------------
    '#Button_SatirSil
    '-------------
    Private Sub Button_SatirSil()
        Try
            Cursor.Current = Cursors.WaitCursor

            ' Rows are not removed: the selected row's quantity cell, grid column 3 (MIKTAR), is
            ' set to 0, and the save step skips lines whose summed quantity is 0.
            Dim indx As Integer = grdListe.CurrentRowIndex()
            '-------------------------------------
            'Satırı Sil...
            '-------------------------------------
            grdListe(indx, 3) = 0
            If grdListe.CurrentRowIndex >= 0 Then grdListe.UnSelect(grdListe.CurrentRowIndex)
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:SatirSil" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

        Cursor.Current = Cursors.Default
    End Sub
    '-------------
    '#SatirSil
    '-------------
    Private Sub SatirSil()

    End Sub
    '-------------
    '#StokTeslimAlindi
    '-------------
    Private Function StokTeslimAlindi(ByVal intID As Integer, ByVal strBelgeNo As String, ByVal intSatirNo As Integer) As Boolean

    End Function

    '-------------
    '#grdListe_CurrentCellChanged
    '-------------
    Private Sub grdListe_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdListe.CurrentCellChanged
        ' Row selection and the delete button are available only while the document is editable.
        If blnEvrakDuzelt = True Then
            grdListe.Select(grdListe.CurrentCell.RowNumber)
            btnSatirSil.Enabled = True
        End If
    End Sub
    '-------------
    '#btnEvrakSil_Click
    '-------------
    Private Sub btnEvrakSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvrakSil.Click
        Button_EvrakSil()
    End Sub
    '-------------
    '#AskidaKalanKontrol
    '-------------
    Private Sub AskidaKalanKontrol()
    End Sub
    '-------------
    '#cmbBirim_KeyDown
    '-------------
    Private Sub cmbBirim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbBirim.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Button_Ekle()
        End Select
    End Sub
    '-------------
    '#txtTalepNo_KeyDown
    '-------------
    Private Sub txtTalepNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTalepNo.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' A request barcode is accepted only at exactly 13 characters and with a source
                ' warehouse already chosen, since the lookup is filtered by that warehouse.
                If txtTalepNo.TextLength = 13 And cmbKaynakDepo.SelectedIndex <> -1 Then
                    ' Characters 3 to 12 are read as the request number; other text is no
                    ' request. The combo value is passed as an argument before TalepBaslikGetir
                    ' clears the combo.
                    Dim intTalepNo As Integer
                    ' Example: XX0000004521Y gives request number 4521.
                    If Not Integer.TryParse(txtTalepNo.Text.Substring(2, 10), intTalepNo) Then
                        MsgBox("Evrak bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                        Exit Sub
                    End If
                    TalepBaslikGetir(intTalepNo, cmbKaynakDepo.SelectedValue)
                    ' The detail lookup reads txtTalepNo.Text and the source warehouse that the
                    ' header lookup fills only when it finds the request, so it must run second,
                    ' and only then.
                    If txtTalepNo.Text <> "" Then TalepDetayGetir()
                    cmbKaynakDepo.Focus()
                End If
        End Select
    End Sub
    '-------------
    '#TalepBaslikGetir
    '-------------
    Private Sub TalepBaslikGetir(ByVal intEvrakNo As Integer, ByVal strKaynakDepoNo As String)
        ' All request fields are cleared before the lookup, so any failure leaves the form with no
        ' request and no warehouses selected.
        txtTalepNo.Text = ""
        txtTalepNo.Tag = 0
        cmbKaynakDepo.SelectedIndex = -1
        cmbHedefDepo.SelectedIndex = -1
        dsBaslik.Tables("value").Rows.Clear()

        ' The number is sent unquoted and the warehouse as a quoted string in the OData filter.
        Dim strQueryOption As String = "?$filter=EVRAK_NO eq " & intEvrakNo.ToString & " and KAYNAK_DEPO_NO eq '" & strKaynakDepoNo & "'"

        Dim strURL As String = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_REQ_LIST" & strQueryOption
        Dim strMsj As String = WebServisSAPIslem(strURL, "GET", dsBaslik, "", "", Nothing)

        If strMsj.StartsWith("OK") = True Then
            If dsBaslik IsNot Nothing Then
                If dsBaslik.Tables("value").Rows.Count > 0 Then
                    Dim drw As DataRow = dsBaslik.Tables("value").Rows(0)
                    ' Only a found request writes back the number, stores its header ID in Tag and
                    ' selects both warehouses from it.
                    txtTalepNo.Text = intEvrakNo.ToString
                    txtTalepNo.Tag = drw("ID")
                    cmbKaynakDepo.SelectedValue = drw("KAYNAK_DEPO_NO")
                    cmbHedefDepo.SelectedValue = drw("HEDEF_DEPO_NO")
                Else
                    MsgBox("Evrak bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
            Else
                txtTalepNo.Text = ""
            End If
        Else
            MsgBox("Hata! Blok:TalepBaslikGetir" & vbCrLf & "Mesaj:" & strMsj, MsgBoxStyle.Critical, "HATA")
        End If
    End Sub
    '-------------
    '#TalepDetayGetir
    '-------------
    Private Sub TalepDetayGetir()
        ' The request lines replace the whole list; the service reads them into dsListe's own
        ' value table, so they fall under its key.
        dsListe.Tables("value").Rows.Clear()

        Dim strQueryOption As String = "?$filter=EVRAK_NO eq " & txtTalepNo.Text & " and KAYNAK_DEPO_NO eq '" & cmbKaynakDepo.SelectedValue & "'"

        Dim strURL As String = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_REQ_DTL" & strQueryOption
        Dim strMsj As String = WebServisSAPIslem(strURL, "GET", dsListe, "", "", Nothing)

        If strMsj.StartsWith("OK") = True Then
            If dsListe IsNot Nothing Then
                If dsListe.Tables("value").Rows.Count > 0 Then
                    Dim dtvListe As DataView
                    dtvListe = dsListe.Tables("value").DefaultView
                    dtvListe.AllowDelete = False
                    ' Sorting by item, batch and line keeps rows of the same item together in the
                    ' grid.
                    dtvListe.Sort = "KODU,PARTI,SATIR"
                    grdListe.DataSource = dtvListe
                    txtBarkod.Focus()
                Else
                    Cursor.Current = Cursors.Default
                    MsgBox("Kayıt bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                    ' A request with no lines resets the whole form to a new empty document.
                    FormDurumu_Yeni()
                    txtTalepNo.Text = ""
                End If
            End If
        Else
            MsgBox("Hata! Blok:TalepDetayGetir" & vbCrLf & "Mesaj:" & strMsj, MsgBoxStyle.Critical, "HATA")
        End If

    End Sub
    '-------------
    '#cmbHedefDepo_KeyPress
    '-------------
    Private Sub cmbHedefDepo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbHedefDepo.KeyPress

    End Sub
    '-------------
    '#cmbHedefDepo_SelectedIndexChanged
    '-------------
    Private Sub cmbHedefDepo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHedefDepo.SelectedIndexChanged
        ' Decides whether a reason must be given: pstrGnParDepoSevkNeden is a comma-separated list
        ' of target warehouses, and choosing one of them, for example 30 from the list 20,30,
        ' shows the reason panel; any other target hides it.
        If blnFormLoaded = False Then Exit Sub
        If cmbHedefDepo Is Nothing Then Exit Sub
        If cmbHedefDepo.SelectedIndex = -1 Then Exit Sub
        If cmbHedefDepo.SelectedValue Is Nothing Then Exit Sub
        mblnNeden = False ' da başlangıç ta görünmesin diye
        pnlNeden.Visible = False
        pnlNeden.Enabled = False
        Dim strNeden As String = pstrGnParDepoSevkNeden
        Dim arrSplt As String()
        arrSplt = strNeden.Split(",")
        If arrSplt Is Nothing = False Then
            If arrSplt(0) <> "" Then
                For i As Integer = 0 To arrSplt.GetUpperBound(0)
                    If cmbHedefDepo.SelectedValue.ToString = arrSplt(i) Then
                        mblnNeden = True
                        pnlNeden.Visible = True
                        cmbNeden.SelectedIndex = -1
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    '-------------
    '#cmbNeden_KeyDown
    '-------------
    Private Sub cmbNeden_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbNeden.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtMiktar.Focus()
        End Select
    End Sub
    '-------------
    '#cmbKaynakDepo_SelectedIndexChanged
    '-------------
    Private Sub cmbKaynakDepo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKaynakDepo.SelectedIndexChanged
        If blnFormLoaded = False Then Exit Sub
        ' Shelf entry is part of the scan flow only when the global shelf setting is on and
        ' DepodaRafTakibiVar reports it for the newly chosen source warehouse.
        If pblnRafTakibi = True Then
            mblnRafTakip = DepodaRafTakibiVar()
            pnlRaf.Visible = mblnRafTakip
        Else
            mblnRafTakip = False
            pnlRaf.Visible = False
        End If
    End Sub
    '-------------
    '#DepodaRafTakibiVar 
    '-------------
    Private Function DepodaRafTakibiVar() As Boolean
    End Function
    '-------------
    '#btnEvrakDüzelt_Click
    '-------------
    Private Sub btnEvrakDüzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvrakDüzelt.Click
        Button_EvrakDuzelt()
    End Sub
    '-------------
    '#Button_EvrakDuzelt 
    '-------------
    Private Sub Button_EvrakDuzelt()

    End Sub
    '-------------
    '#NedenKontrol
    '-------------
    Private Sub NedenKontrol()
        ' Goes to reason selection when the reason panel is shown; otherwise the quantity box, or
        ' straight to adding in automatic-quantity mode.
        If pnlNeden.Visible = True Then
            NedenGetir()
        Else
            If mblnMiktarOtomatik = True Then
                Button_Ekle()
            Else
                txtMiktar.Focus()
            End If
        End If
    End Sub
    '-------------
    '#RafGetir
    '-------------
    Private Sub RafGetir()
        ' The scan moves past the shelf step only when the shelf is accepted.
        If RafKontrol() = True Then NedenKontrol()
    End Sub
    '-------------
    '#NedenGetir
    '-------------
    Private Sub NedenGetir()
        'Enabled olsun ki seçenekleri sunabilsin
        ListedeVarsaNedenGetir()
        ' With a reason already known from the list, automatic mode adds at once; otherwise the
        ' user is sent to choose one.
        pnlNeden.Enabled = True
        If mstrNeden = "" Then
            cmbNeden.Focus()
        Else
            If mblnMiktarOtomatik = True Then
                Button_Ekle()
            Else
                cmbNeden.Focus()
            End If
        End If
    End Sub
    '-----------------------
    '#RafKontrol
    '-----------------------
    Private Function RafKontrol() As Boolean
        Dim strSP As String
        Dim params() As Object

        ' Example: an empty or all-blank shelf is refused before the server is asked, and
        ' automatic-quantity mode is switched off so the user can enter the rest by hand.
        mstrRaf = txtRaf.Text.Trim

        If mstrRaf = "" Then
            MsgBox("Lütfen raf giriniz!", MsgBoxStyle.Exclamation, "UYARI")
            chkMiktar.Checked = False
            txtRaf.Focus()
            Return False
        End If

        strSP = "@DEPO|@RAFKODU"
        ReDim params(1)
        ' The shelf must exist in the source warehouse; an unknown shelf or a failed call clears
        ' the box and keeps focus there.
        params(0) = cmbKaynakDepo.SelectedValue
        params(1) = txtRaf.Text
        Dim ds As DataSet = WebServisIslem(0, "sp_EB_DepoRafSec", strSP, params)

        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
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
    '-------------
    '#txtParti_LostFocus
    '-------------
    Private Sub txtParti_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParti.LostFocus, txtRaf.LostFocus
        inputPanel1.Enabled = False
    End Sub
    '-------------
    '#btnParti_Click
    '-------------
    Private Sub btnParti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParti.Click
        Button_Parti()
    End Sub
    Private Sub Button_Parti()
        Cursor.Current = Cursors.WaitCursor
        txtParti.Focus()
        ' The batch picker is shown for the current item and source warehouse; a chosen batch
        ' becomes the scan's batch and the flow continues through NedenKontrol.
        Using objParti As New frm_PartiListe
            objParti.pstrStok = mstrStokKodu
            objParti.pstrDepoNo = cmbKaynakDepo.SelectedValue
            objParti.pblnSayimIcin = False
            objParti.Owner = Me
            If objParti.ShowDialog() = DialogResult.OK Then
                txtParti.Text = objParti.pstrParti
                mstrPartiKodu = objParti.pstrParti
                NedenKontrol()
                txtMiktar.Focus()
            End If
        End Using
        Cursor.Current = Cursors.Default
    End Sub

    '-------------
    '#chkMiktar_Keydown
    '-------------
    Private Sub chkMiktar_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkMiktar.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Enter
                chkMiktar.Checked = Not chkMiktar.Checked
        End Select
    End Sub
    '-------------
    '#chkMiktar_CheckStateChanged
    '-------------
    Private Sub chkMiktar_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMiktar.CheckStateChanged
        ' Turning automatic quantity on hides the quantity panel; if a full 13-character barcode
        ' is already in the box, it is added at once.
        mblnMiktarOtomatik = chkMiktar.Checked
        pnlMiktar.Visible = Not mblnMiktarOtomatik
        pnlPartiLot.Enabled = mblnStokPartiLotTakip
        pnlRaf.Visible = pblnRafTakibi And mblnRafTakip
        txtBarkod.Focus()

        If mblnMiktarOtomatik = True And txtBarkod.TextLength = 13 Then
            Button_Ekle()
        End If
    End Sub
    '-------------
    '#btnRaf_Click
    '-------------
    Private Sub btnRaf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRaf.Click
        Button_Raf()
    End Sub
    Private Sub Button_Raf()

    End Sub
    '-------------
    '#txtRaf_KeyDown
    '-------------
    Private Sub txtRaf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRaf.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                RafGetir()
        End Select
    End Sub
    '-------------
    Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The window state comes from the shared module setting rather than the designer.
        Me.WindowState = mod_Genel.intWindowsState
    End Sub
    Private Sub btnEvrakNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvrakNo.Click

        Button_EvrakNo()
    End Sub
    Private Sub btnTalepNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTalepNo.Click
        Button_TalepNo()
    End Sub
    Private Sub Button_TalepNo()
        Cursor.Current = Cursors.WaitCursor
        txtTalepNo.Focus()
        ' Opens the request list; the chosen request's number and warehouse are passed straight to
        ' the header lookup, then its lines are loaded.
        Using objEvrak As New frm_EvrakListe
            objEvrak.pstrEvrakTur = "Talep"
            objEvrak.Owner = Me
            If objEvrak.ShowDialog() = DialogResult.OK Then
                Dim strEvrakNo As String = objEvrak.pstrEvrakNo
                Dim strDepoNo As String = objEvrak.pstrDepoNo
                If strEvrakNo <> "" Then
                    TalepBaslikGetir(CInt(strEvrakNo), strDepoNo)
                    TalepDetayGetir()
                End If
            End If
        End Using
        Cursor.Current = Cursors.Default
    End Sub
    Private Sub Button_EvrakNo()

    End Sub
End Class
