' Sets up and drives a warehouse transfer form. On load it builds the in-memory tables, fills the
' depot combos and resets to a blank document. A scanned barcode is looked up through a web GET,
' and the stock code, name, units and lot flag are copied into form-level fields. BarkodTemizle
' clears that entry state again after each scan or failure. The m-prefixed fields are shared by
' FormDurumu_Yeni, BarkoddanStokGetir and BarkodTemizle, and each of them resets an overlapping
' set. BarkodTemizle reads dsListe.Tables(0) unguarded, so the detail dataset must be built before
' the first reset.
Imports System.Data.SqlServerCe
Imports System.Drawing
Imports System.Data

Partial Public Class frm_DepoSevkTlpTaslak
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


#Region " Genel "

    ''' <summary>
    ''' Only F3 is acted on here; it calls Button_Cikis, and every other key is left to the form's
    ''' default handling.
    ''' </summary>
    Private Sub frm_DepoSevk_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.F3 Then
            Button_Cikis()
        End If
    End Sub

    Private Sub frm_DepoSevk_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form keeps its own copy of pblnDegistir; FormDurumu_EvrakGetir uses it to decide
        ' whether the edit button is offered.
        mblnDegistir = pblnDegistir

        Call GenelParametreler()

        Call KullaniciParametreAl()

        ' BarkoddanStokGetir later clears and refills the "value" tables of dsBarkod and dsBirim,
        ' so they must exist before any scan; cmbBirim is passed along with the unit set.
        Call DatasetTabloHazirlaBarkod(dsBarkod)
        Call DatasetTabloHazirlaDepo(dsDepo)
        Call DatasetTabloHazirlaBirim(dsBirim, cmbBirim)

        ' A failure to fill the source depot combo closes the form and stops setup, while the
        ' result for the target depot is not checked.
        If Not ComboDepoDoldur(cmbKaynakDepo, pstrParamKaynakDepo) Then
            Me.Close()
            Exit Sub
        End If
        Call ComboDepoDoldur(cmbHedefDepo, pstrParamHedefDepo)

        Call DatasetTabloHazirlaBaslik()
        Call DatasetTabloHazirlaDetay()
        Call DatasetTabloHazirlaJsonPost()
        Call DatasetTabloHazirlaMiktar()
        Call GridKolonHazirla_Grup()
        Call DatasetTabloHazirlaYeniStokNakli()
        Call GridGrupGuncelle()

        ' Must run after DatasetTabloHazirlaDetay, because the reset clears dsListe.Tables(0) and
        ' BarkodTemizle reads its row count.
        Call FormDurumu_Yeni()

        ' Set only after every setup step finishes; an early close when the source depot combo
        ' fails leaves it False.
        blnFormLoaded = True
    End Sub

    ''' <summary>
    ''' Puts the form into view mode for a loaded document: the header panel is locked, editing is
    ''' offered only when mblnDegistir is set, printing only when blnGonderildi is set, the item
    ''' entry panels are hidden, and the second tab is shown.
    ''' </summary>
    Private Sub FormDurumu_EvrakGetir()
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
        ' A failed version check leaves the form exactly as it was, with no reset and no message
        ' from this method.
        If Not VersiyonKontrol() Then
            Exit Sub
        End If

        dtpTarih.Enabled = pblnParamSevkTarihEnabled

        Dim datServerTarihi As DateTime = ServerTarihi()

        ' Comparing a DateTime with Nothing tests for DateTime.MinValue, so a server date equal to
        ' MinValue is treated as failure and the form closes.
        If datServerTarihi = Nothing Then
            Me.Close()
            Exit Sub
        Else
            ' The time part is dropped, so the date picker shows midnight of the server day and
            ' not the local clock.
            datServerTarihi = datServerTarihi.Date
        End If

        ' Counters and per-item fields are cleared so nothing from the previous document or the
        ' last scanned item carries over.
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

        ' A new document starts in edit mode; FormDurumu_EvrakGetir sets this False for a loaded
        ' one.
        blnEvrakDuzelt = True

        lblDurum.Text = "Yeni Fiş"

        txtBelgeNo.Text = ""
        txtTalepNo.Text = ""
        txtTalepNo.Tag = 0

        dtpTarih.Value = datServerTarihi

        lblTxtEvrakNo.Text = ""

        cmbKaynakDepo.SelectedIndex = -1
        cmbKaynakDepo.SelectedIndex = -1
        cmbHedefDepo.SelectedIndex = -1
        cmbHedefDepo.SelectedIndex = -1

        ' The check covers a call before the detail dataset exists; BarkodTemizle below has no
        ' such check, so dsListe must already be built when it runs.
        If Not dsListe Is Nothing Then
            dsListe.Tables(0).Rows.Clear()
        End If

        mblnRafTakip = False

        ' Item entry and every document button start off. The BarkodTemizle call below re-enables
        ' btnSakla only when the list has rows, and after the clear above it has none.
        pnlListeyeEkle.Enabled = False
        pnlEvrak.Enabled = True

        btnEvrakSil.Enabled = False
        btnEvrakDüzelt.Enabled = False
        btnSakla.Enabled = False
        btnSatirSil.Enabled = False
        btnYazdir.Enabled = False

        TabControl1.SelectedIndex = 0

        ' BarkodTemizle ends by focusing txtBarkod, so focus is moved afterwards to the request
        ' number, which is entered first.
        Call BarkodTemizle()
        txtTalepNo.Focus()
    End Sub

    Private Function EvrakGetir() As Boolean
    End Function

    Private Sub EvrakSil()
    End Sub

    Private Function EvrakDurum() As Boolean
    End Function

    ''' <summary>
    ''' Builds one "value" table holding a lot and its usable quantity. Any error is only reported
    ''' in a message box, which can leave dsMiktar incomplete.
    ''' </summary>
    Private Sub DatasetTabloHazirlaMiktar()
        Try
            dsMiktar = New DataSet
            dsMiktar.Tables.Add("value")
            With dsMiktar.Tables("value")

                .Columns.Add("PARTI", Type.GetType("System.String")).DefaultValue = 0
                .Columns.Add("KULLANILABILIR", Type.GetType("System.Double")).DefaultValue = 0.0


            End With

        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaMiktar" + vbCrLf + "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

#End Region

#Region " W E B - Datasetler "

    ''' <summary>
    ''' Builds the header table. The TARIH default is read once when the table is created, so rows
    ''' added later on another day still get the load day's date.
    ''' </summary>
    Private Sub DatasetTabloHazirlaBaslik()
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
            MsgBox("Hata! Blok:DatasetTabloHazirlaBaslik" + vbCrLf + "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the detail table that grdListe shows. Setting the primary key makes SATIR, KODU and
    ''' PARTI non-nullable, so PARTI must be filled before a row is added. A repeated combination is
    ''' rejected with a ConstraintException. For example, SATIR 1 with the same KODU is allowed
    ''' twice only if the PARTI values differ.
    ''' </summary>
    Private Sub DatasetTabloHazirlaDetay()
        Try
            dsListe = New DataSet
            dsListe.Tables.Add("value")
            With dsListe.Tables("value")

                .Columns.Add("EVRAK_NO", Type.GetType("System.Int32"))
                .Columns.Add("SATIR", Type.GetType("System.Int32"))
                .Columns.Add("BARKOD", Type.GetType("System.String"))
                .Columns.Add("KODU", Type.GetType("System.String"))
                .Columns.Add("ADI", Type.GetType("System.String"))
                .Columns.Add("BIRIM", Type.GetType("System.String"))
                .Columns.Add("SATIR_TALEP", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("PARTISIZ", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("PARTI", Type.GetType("System.String"))
                .Columns.Add("PARTI_TALEP", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("MIKTAR", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("NEDEN", Type.GetType("System.String")).DefaultValue = ""

                Dim pk(2) As DataColumn
                pk(0) = .Columns("SATIR")
                pk(1) = .Columns("KODU")
                pk(2) = .Columns("PARTI")
                .PrimaryKey = pk

            End With

        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaDetay" + vbCrLf + "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Function ComboNedenDoldur() As Boolean
        Dim ds As DataSet

        Dim strSP As String = "@KOD"
        Dim strParams() As Object = {""}
        ds = WebServisIslem(0, "sp_EB_DepoSevkNedenSec", strSP, strParams)

        If Not ds Is Nothing Then
            cmbNeden.DataSource = ds.Tables(0)
            cmbNeden.DisplayMember = "NEDEN"
            cmbNeden.ValueMember = "NEDEN"
            cmbNeden.SelectedIndex = -1

            Return True
        End If

        cmbNeden.DataSource = Nothing
        Return False
    End Function

#End Region

#Region " Barkod Okutma "

    ''' <summary>
    ''' Looks up one barcode through the web view and fills the stock fields and the unit table. On
    ''' success it returns with the entry state filled; every failure path ends in BarkodTemizle,
    ''' which clears that state again.
    ''' </summary>
    Private Sub BarkoddanStokGetir()
        Dim strURL As String
        Dim strSonuc As String

        mstrStokKodu = ""
        mstrStokAdi = ""
        mstrRaf = ""
        mintBirimPntr = 0
        mstrBirim = ""
        mstrBirim1 = ""

        mblnStokPartiLotTakip = False

        dsBarkod.Tables("value").Rows.Clear()
        dsBirim.Tables("value").Rows.Clear()
        ' Single quotes are doubled so the barcode stays inside the filter's string literal, e.g.
        ' AB'1 is sent as 'AB''1'.
        strURL = pstrSLGETViewPath & "EBYS_CAL_ITEM_BARCODE?$filter=BARKOD eq '" & Replace(mstrStokBarkodu, "'", "''") & "'"

        strSonuc = WebServisSAPIslem(strURL, "GET", dsBarkod, "", "", Nothing)

        ' Only a result text beginning with "OK" counts as success; otherwise the returned text
        ' itself is shown as the error.
        If strSonuc.StartsWith("OK") Then

            If Not dsBarkod Is Nothing Then
                If dsBarkod.Tables("value").Rows.Count > 0 Then

                    Try
                        ' If several rows match the barcode, only the first is used.
                        Dim rowBarkod As DataRow = dsBarkod.Tables("value").Rows.Item(0)
                        mstrStokKodu = rowBarkod.Item("KODU")
                        mstrStokAdi = rowBarkod.Item("ADI")
                        ' A DBNull in any of these fields throws on conversion and lands in the
                        ' Catch, which reports it and clears the entry.
                        mintBirimPntr = rowBarkod.Item("BIRIM_PNTR")
                        mstrBirim1 = rowBarkod.Item("BIRIM_1")

                        ' A pointer of 0 falls back to unit 1, the base unit whose factor is fixed
                        ' at 1 below.
                        If mintBirimPntr = 0 Then mintBirimPntr = 1

                        pnlMiktar.Enabled = True

                        ' Lot tracking is on only for the exact value "Y"; any other value leaves
                        ' it off.
                        mblnStokPartiLotTakip = (rowBarkod.Item("PARTI_TAKIP") = "Y")

                        'birim doluyor
                        Dim intBirimNo As Int32
                        ' Up to three units are copied, and blank ones are skipped, so pointers
                        ' can have gaps. With BIRIM_1 "ADET", BIRIM_2 blank and BIRIM_3 "KOLI",
                        ' rows 1 and 3 are added, and unit 3 takes its factor from BIRIM_3_KTSY.
                        For intBirimNo = 1 To 3

                            Dim rowBirim As DataRow
                            If rowBarkod.Item("BIRIM_" & intBirimNo.ToString).ToString.Trim <> "" Then
                                rowBirim = dsBirim.Tables("value").NewRow
                                rowBirim.Item("BIRIMPNTR") = intBirimNo
                                rowBirim.Item("BIRIM") = rowBarkod.Item("BIRIM_" & intBirimNo.ToString)

                                If intBirimNo = 1 Then
                                    rowBirim.Item("KATSAYI") = 1
                                Else
                                    rowBirim.Item("KATSAYI") = rowBarkod.Item("BIRIM_" & intBirimNo.ToString & "_KTSY")
                                End If

                                dsBirim.Tables("value").Rows.Add(rowBirim)

                            End If
                        Next
                        ' The unit combo is positioned by value to the pointer from the barcode
                        ' row; this happens after the unit rows are added so the value can be
                        ' found.
                        cmbBirim.SelectedValue = mintBirimPntr
                    Catch ex As Exception
                        MsgBox("Hata! Blok:BarkoddanStokGetir" + vbCrLf + "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
                        BarkodTemizle()
                    End Try
                    ' The success path leaves here so the final BarkodTemizle does not wipe the
                    ' stock just loaded.
                    Exit Sub

                Else
                    MsgBox(txtBarkod.Text & " barkodlu stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
            Else
                MsgBox(txtBarkod.Text & " barkodlu stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
            End If
        Else
            MsgBox("Hata! Blok:BarkoddanStokGetir" & vbCrLf & "Mesaj:" & strSonuc, MsgBoxStyle.Critical, "HATA")
        End If


        BarkodTemizle()
    End Sub

    ''' <summary>
    ''' Returns the item entry area to its empty state after a scan, a failure or a document reset.
    ''' It clears every per-item field, puts the quantity back to "1" and returns focus to the
    ''' barcode box.
    ''' </summary>
    Private Sub BarkodTemizle()
        mblnStokPartiLotTakip = False

        pnlBarkod.Visible = True
        ' The quantity panel is hidden when mblnMiktarOtomatik is set.
        pnlMiktar.Visible = Not mblnMiktarOtomatik
        pnlPartiLot.Visible = True
        pnlPartiLot.Enabled = False

        ' The shelf panel is shown only when the global shelf setting and the form's mblnRafTakip
        ' flag are both true.
        pnlRaf.Visible = ( _
            pblnRafTakibi And mblnRafTakip)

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

        ' Drops any grid highlight, so no list line appears selected while btnSatirSil is
        ' disabled.
        If grdListe.CurrentRowIndex >= 0 Then
            grdListe.UnSelect(grdListe.CurrentRowIndex)
        End If

        ' Saving is offered only when the list holds at least one row.
        If dsListe.Tables(0).Rows.Count = 0 Then
            btnSakla.Enabled = False
        Else
            btnSakla.Enabled = True
        End If
        btnSatirSil.Enabled = False
        txtBarkod.Focus()
    End Sub

#End Region

#Region " Kontroller "

    Private Sub btnYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYeni.Click
        '<Yeni> butonuna basıldığında
        'eğer evrakta değişiklik varsa kaydetme sorar

        If mblnDegisiklikVar Then
            ' AndAlso makes Button_EvrakSakla run only after a Yes answer. If the save then fails,
            ' the form keeps the current document. A No answer, or a successful save, goes on to
            ' the reset.
            If MsgBox("Evrak kaydedilsin mi?", _
                    MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                    "Yeni Kayıt") = MsgBoxResult.Yes AndAlso _
                    Not Button_EvrakSakla() Then
                Exit Sub

            End If
        End If

        FormDurumu_Yeni()
    End Sub

#End Region

#Region " Grid Grupları "

    ''' <summary>
    ''' Rebuilds the grid's column styles. Widths are percentages of grid width at call time, so a
    ''' 240-pixel grid gives Kodu 72, Parti 48, each quantity column 60 and Br 12 pixels.
    ''' </summary>
    Private Sub GridKolonHazirla_Grup()
        Dim clrAlternate As Color
        Dim grdColMiktar As DataGridCustomColumns.DataGridCustomTextBoxColumn
        Dim grdColBarkod As DataGridCustomColumns.DataGridCustomTextBoxColumn
        Dim grdColPartisiz As DataGridCustomColumns.DataGridCustomTextBoxColumn
        Dim grdColParti As DataGridCustomColumns.DataGridCustomTextBoxColumn
        Dim grdColRaf As DataGridCustomColumns.DataGridCustomTextBoxColumn
        Dim grdColBirim As DataGridCustomColumns.DataGridCustomTextBoxColumn
        Dim grdColTalep As DataGridCustomColumns.DataGridCustomTextBoxColumn
        Dim grdColAdi As DataGridCustomColumns.DataGridCustomTextBoxColumn
        Dim grdColKodu As DataGridCustomColumns.DataGridCustomTextBoxColumn

        Try
            clrAlternate = pclrAlternate

            ' Clearing first lets this method run again without duplicating columns.
            grdTableStyle.GridColumnStyles.Clear()

            grdColBarkod = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With grdColBarkod
                .Owner = grdListe
                .HeaderText = "Barkod"
                .MappingName = "BARKOD"
                ' Width 0 keeps the barcode column mapped but not visible; the name column below
                ' is handled the same way.
                .Width = 0
                .AlternatingBackColor = clrAlternate

                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColBarkod)

            grdColAdi = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With grdColAdi
                .Owner = grdListe
                .HeaderText = "Adı"
                .MappingName = "ADI"
                .Width = 0
                .AlternatingBackColor = clrAlternate

                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColAdi)

            grdColKodu = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With grdColKodu
                .Owner = grdListe
                .HeaderText = "Kodu"
                .MappingName = "KODU"
                .Width = CInt(grdListe.Width * 30 / 100)
                .AlternatingBackColor = clrAlternate

                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColKodu)

            grdColParti = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With grdColParti
                .Owner = grdListe
                .HeaderText = "Parti"
                .MappingName = "PARTI"
                .Width = CInt(grdListe.Width * 20 / 100)
                .AlternatingBackColor = clrAlternate

                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColParti)

            grdColTalep = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With grdColTalep
                .Owner = grdListe
                .HeaderText = "Talep Edilen"
                .MappingName = "PARTI_TALEP"
                ' This format shows four decimals with grouping, e.g. 1234.5 appears as
                ' 1,234.5000, with separators from the current culture.
                .Format = "#,##0.0000"
                .Width = CInt(grdListe.Width * 25 / 100)
                .Alignment = HorizontalAlignment.Right
                .AlternatingBackColor = clrAlternate

                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColTalep)

            grdColMiktar = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With grdColMiktar
                .Owner = grdListe
                .HeaderText = "Verilen"
                .MappingName = "MIKTAR"
                .Format = "#,##0.0000"
                .Width = CInt(grdListe.Width * 25 / 100)
                .Alignment = HorizontalAlignment.Right
                .AlternatingBackColor = clrAlternate

                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColMiktar)

            grdColBirim = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With grdColBirim
                .Owner = grdListe
                .HeaderText = "Br"
                .MappingName = "BIRIM"
                .Width = CInt(grdListe.Width * 5 / 100)
                .AlternatingBackColor = clrAlternate

                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColBirim)

            grdColPartisiz = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With grdColPartisiz
                .Owner = grdListe
                .HeaderText = "Partisiz"
                .MappingName = "PARTISIZ"
                .Width = CInt(grdListe.Width * 20 / 100)
                .AlternatingBackColor = clrAlternate

                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColPartisiz)

            ' The shelf column is added only when shelf tracking is on globally.
            If pblnRafTakibi Then
                grdColRaf = New DataGridCustomColumns.DataGridCustomTextBoxColumn
                With grdColRaf
                    .Owner = grdListe
                    .HeaderText = "Raf"
                    .MappingName = "RAF"
                    .Width = CInt(grdListe.Width * 10 / 100)
                    .AlternatingBackColor = clrAlternate

                    .ReadOnly = True
                End With
                grdTableStyle.GridColumnStyles.Add(grdColRaf)
            End If

            ' The style takes effect only when the table bound to the grid is named GRUP, so
            ' whatever is bound must carry that name.
            grdTableStyle.MappingName = "GRUP"

        Catch ex As Exception
            MsgBox("Hata! Blok:GridKolonHazirla_Grup" + vbCrLf + "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

#End Region

End Class
