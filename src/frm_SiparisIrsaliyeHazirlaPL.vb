''' <summary>
''' Loads a delivery draft by number, lists its order lines, and lets a handheld user add or take
''' back stock on those lines by scanning barcodes, with each change sent to the service as a PATCH
''' of the draft before the local list is touched. The header query fills the document tab and the
''' detail query fills dsListe, whose key SATIR, KODU and PARTI lets one order line carry one row
''' per batch. A scan sets the mstr stock fields and builds the grouped tables STOK and PARTI inside
''' dsListe; ListeyeEkle, ListedenCikar, Button_Sil and Button_StokSil read those tables, fill
''' dsJson with signed quantities, call Sakla, and only when it succeeds change P_MIKTAR locally.
''' With chkMiktar checked the form runs in automatic mode: a resolved scan is added at once with
''' quantity 1 and several warnings are skipped. BarkodTemizle resets the scan fields after every
''' such action, so a new scan is needed before the next one.
''' </summary>
Public Class frm_SiparisIrsaliyeHazirlaPL

    Private Enum FarkSonuc As Byte
        FarkYok = 0
        Hata = 1
        FarkTamamlandi = 3
    End Enum
    ''' <summary>
    ''' Mirrors chkMiktar. When True, a resolved scan is added straight away, the manual quantity
    ''' panels stay hidden, ListedeVarYok skips its list check, and BarkodTemizle1 leaves the
    ''' buttons and labels as they are.
    ''' </summary>
    Private mblnMiktarOtomatik As Boolean = False
    Private dsBirim As New DataSet 'Biriminin seçileceği ComboBox için
    Private dsBaslik As New DataSet 'Başlık bilgilerinin olduğu dataset
    ''' <summary>
    ''' Rebuilt by DatasetTabloHazirlaMiktar and refilled by MiktarKontrol and MiktarKontrolPartili;
    ''' only the KULLANILABILIR value of its first row is ever compared with the requested amount.
    ''' </summary>
    Private dsMiktar As New DataSet 'Miktar kontrolü dataset
    ''' <summary>
    ''' Besides the order-line table "value", this dataset also receives the grouped tables STOK,
    ''' PARTI and STOKSIL built by DataSetHelper; each stays in place until the next scan or action
    ''' rebuilds it, so an action always works on the grouping made by the most recent scan.
    ''' </summary>
    Private dsListe As New DataSet 'Listeye eklenen stoklar ve kalan miktarların olduğu dataset
    Private dsBarkod As New DataSet 'Barkoddan sorgulanan listenin olduğu dataset
    ''' <summary>
    ''' The "teslimat" table is the body of every PATCH sent by Sakla. Each action clears it, fills
    ''' it, and after a successful Sakla walks it again to update dsListe, so it must not be cleared
    ''' between those two steps.
    ''' </summary>
    Private dsJson As New DataSet 'Json formatında saklanacak bilgilerin olduğu dataset
    Private dsDepo As New DataSet
    Private dsFark As DataSet 'fark raporu için

    ''' <summary>
    ''' Only read by EkranDuzenle to show or hide the two status labels; Temizle sets it back to
    ''' False.
    ''' </summary>
    Private blnIrsHazir As Boolean = False
    Private blnIrsTarihGuncelle As Boolean = True
    'Barkoddan okunması durumunda bilgileri tutacak alanlar
    Private mintBirimPntr As Integer = 0
    Private mstrStokBarkodu As String = ""
    Private mstrStokKodu As String = ""
    Private mstrStokAnaGrup As String = ""
    Private mstrStokAltGrup As String = ""
    Private mstrStokAdi As String = ""
    Private mstrPartiKodu As String = ""
    Private mstrRaf As String = ""
    Private mblnStokPartiLotTakip As Boolean = False
    ''' <summary>
    ''' Cleared by BarkodTemizle1 and ListedeVarYok. ListeyeEkle also stores each new row in a
    ''' dictionary by line number, since one add can prepare rows for several lines and drList only
    ''' holds the last one.
    ''' </summary>
    Private drList As DataRow 'Eklerken veya çıkarken son değer alma için global olmalı
    Private dsStokHar As DataSet
    Private dsTarih As DataSet
    ''' <summary>
    ''' KayitKontrol sets it True and then False on each failed check, so both warnings can be shown
    ''' in one pass.
    ''' </summary>
    Private blnIlkKontrol As Boolean = False

    Private strEximKodu As String = ""
    Private bytSatisTipi As Byte = 3
    Private blnDIR As Boolean = False
    Friend strSipBarkod As String = ""

    Public Sub New()
        InitializeComponent()
        WindowState = intWindowsState
    End Sub

    Private Sub frm_SiparisIrsaliyeHazirla_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F3 Then Button_Cikis()
    End Sub

    Private Sub frm_SiparisIrsaliyeHazirla_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Minerex
        ' The grid style is built before any table exists; it binds by the table name "value",
        ' which DatasetTabloHazirlaDetay gives the order-line table. All table builders must run
        ' before Temizle, because Temizle clears rows of the dsBaslik, dsListe and dsJson tables
        ' and would fail on a missing table.
        GridKolonHazirla()

        GenelParametreler()

        'Genel kullanılacak datasetlerin hazırlandığı yer
        DatasetTabloHazirlaJson()
        DatasetTabloHazirlaBirim(dsBirim, cmbBirim)
        DatasetTabloHazirlaBarkod(dsBarkod)
        DatasetTabloHazirlaDepo(dsDepo)
        ComboDepoDoldur(cmbSipDepo, pstrParamCalistigiDepo)
        DatasetTabloHazirlaBaslik()
        DatasetTabloHazirlaDetay()
        DatasetTabloHazirlaMiktar()
        Temizle()
        txtTeslimatNo.Text = ""
    End Sub

    Private Sub btnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Button_Cikis()
    End Sub

    Private Sub Button_Cikis()
        If MsgBox("Çıkmak istediğinize emin misiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Çıkış") = MsgBoxResult.Yes Then
            Me.Close()
        End If
    End Sub

    Private Sub Button_Yeni()
        Temizle()
        txtTeslimatNo.Text = ""
    End Sub

    Private Sub Temizle()
        'Formdaki tüm alanları eski haline getirecek
        If Not VersiyonKontrol() Then
            Exit Sub
        ElseIf pblnGuncelle Then
            Exit Sub
        End If
        lblStokAdi.Text = ""
        blnIrsTarihGuncelle = True
        Dim dtServer As DateTime = ServerTarihi()
        ' A server date of DateTime.MinValue is taken as a failed server call and the form closes;
        ' any other value is cut to its date part.
        If dtServer = DateTime.MinValue Then
            Me.Close()
            Exit Sub
        Else
            dtServer = dtServer.Date
        End If
        strEximKodu = ""
        blnDIR = False
        blnIrsHazir = False
        txtSipCariAdi.Text = ""
        txtSipNo.Text = ""
        cmbSipDepo.SelectedIndex = -1
        pnlListeyeEkle.Enabled = False
        pnlIslemler.Visible = True
        pnlMiktar.Visible = True
        txtMiktar.Text = "1"
        lblStokAdi.Visible = True
        pnlBarkod.Visible = True
        pnlSipBarkod.Enabled = True
        btnYazdir.Enabled = False
        btnHata.Enabled = False
        btnFark.Enabled = False
        lblDurum1.Visible = False
        lblDurum2.Visible = False

        ' Only rows are cleared: the columns, the primary key and the grid's binding to the
        ' default view stay in place for the next delivery.
        dsBaslik.Tables("value").Rows.Clear()
        dsListe.Tables("value").Rows.Clear()
        dsJson.Tables("teslimat").Rows.Clear()
        TabControl1.SelectedIndex = 0 'tbPgEvrak
        BarkodTemizle()
        txtTeslimatNo.Focus()
    End Sub

    Private Sub BarkodTemizle()
        txtBarkod.Text = ""
        BarkodTemizle1()
    End Sub

    ''' <summary>
    ''' Resets every per-scan field but leaves txtBarkod alone, which is why BarkodOkundu can call
    ''' it first and still read the scanned text. Button and label state is reset only in manual
    ''' mode.
    ''' </summary>
    Private Sub BarkodTemizle1()
        drList = Nothing
        mintBirimPntr = 0
        dsBirim.Tables("value").Rows.Clear()
        dsBarkod.Tables("value").Rows.Clear()
        mstrStokKodu = ""
        mstrStokAnaGrup = ""
        mstrStokAltGrup = ""
        mstrStokAdi = ""
        mstrPartiKodu = ""
        mstrRaf = ""
        ' In automatic mode every scan counts as one unit, so the quantity box goes back to 1
        ' after each action.
        If chkMiktar.Checked Then txtMiktar.Text = "1"
        txtParti.Text = ""
        ' The tag holds the lot number set by StokPartiGetir; 0 means no lot has been read for the
        ' current scan.
        txtParti.Tag = 0
        mblnStokPartiLotTakip = False

        If Not mblnMiktarOtomatik Then
            lblOncekiMiktar.Text = ""
            lblStokAdi.Text = ""
            pnlMiktar.Enabled = False
            btnEkle.Enabled = False
            btnCikar.Enabled = False
            btnSil.Enabled = False
            btnStokSil.Enabled = False
        End If

        txtBarkod.Focus()
    End Sub

    Private Sub DatasetTabloHazirlaJson()
        Try
            ' The defaults give every unset field 0 or an empty string instead of DBNull, so the
            ' rows added by the actions only have to set the fields they know.
            dsJson = New DataSet
            dsJson.Tables.Add("teslimat")
            With dsJson.Tables("teslimat")
                .Columns.Add("DocEntry", Type.GetType("System.Int32")).DefaultValue = 0 'Evrak numarası
                .Columns.Add("LineNum", Type.GetType("System.Int32")).DefaultValue = 0 'Satır
                .Columns.Add("ItemCode", Type.GetType("System.String")).DefaultValue = "" 'Stok kodu
                .Columns.Add("BatchNumber", Type.GetType("System.String")).DefaultValue = "" 'Parti
                .Columns.Add("Quantity", Type.GetType("System.Double")).DefaultValue = 0 'Miktar
                ' Every action in this form sets BaseLineNumber to the same value as LineNum, the
                ' SATIR of the order line.
                .Columns.Add("BaseLineNumber", Type.GetType("System.Int32")).DefaultValue = 0 'Sipariş verilen'de bir numara
                .Columns.Add("U_EBYS_CreateUserCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_CreateUserName", Type.GetType("System.String")).DefaultValue = ""
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaJson" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Sub DatasetTabloHazirlaMiktar()
        'Veriler Düşürülmesi istenen stok'a ait depo miktarını kontrol için tutulan dataset
        'yapısıdır. Barkod vs okutulan her stok için kullanıcak.
        Try
            dsMiktar = New DataSet
            dsMiktar.Tables.Add("value")

            With dsMiktar.Tables("value")
                .Columns.Add("PARTI", Type.GetType("System.String")).DefaultValue = 0
                .Columns.Add("KULLANILABILIR", Type.GetType("System.Double")).DefaultValue = 0.0
            End With

        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaMiktar" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Sub DatasetTabloHazirlaBaslik()
        Try
            'Başlık bilgilerinin tutulacağı dataset hazırlanıyor.
            dsBaslik = New DataSet
            dsBaslik.Tables.Add("value")

            With dsBaslik.Tables("value")
                .Columns.Add("EVRAK_NO", Type.GetType("System.Int32")).DefaultValue = 0 'Evrak numarası
                .Columns.Add("SIPARIS_NO", Type.GetType("System.String")).DefaultValue = "" 'Sipariş no
                .Columns.Add("TESLIM_TARIHI", Type.GetType("System.DateTime")).DefaultValue = Now.Date 'Irsaliyenin hazır olma tarihi
                .Columns.Add("MUSTERI", Type.GetType("System.String")).DefaultValue = "" 'Müşteri
                ' Every row built here can be told apart from others only by EVRAK_NO;
                ' TeslimatBaslikGetir reads just the first row returned.
                .Columns.Add("TEMSILCI", Type.GetType("System.String")).DefaultValue = 0.0 'Siparişi oluşturan kullanıcının no'su
                .Columns.Add("DEPO_NO", Type.GetType("System.String")).DefaultValue = ""
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirla" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Sub DatasetTabloHazirlaDetay()
        'Ürünler tutulmaktadır.
        Try
            dsListe = New DataSet
            dsListe.Tables.Add("value")
            With dsListe.Tables("value")
                .Columns.Add("SATIR", Type.GetType("System.Int32")).DefaultValue = 1000
                .Columns.Add("KODU", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("ADI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("T_MIKTAR", Type.GetType("System.Double")).DefaultValue = 0.0
                .Columns.Add("PARTI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("P_MIKTAR", Type.GetType("System.Double")).DefaultValue = 0.0

                Dim pk(2) As DataColumn
                pk(0) = .Columns("SATIR")
                pk(1) = .Columns("KODU")
                pk(2) = .Columns("PARTI")
                .PrimaryKey = pk
            End With

            ' The grid shows the table through its default view, which forbids deleting rows from
            ' the grid; TeslimatDetayGetir binds it again after a load with SATIR added to the
            ' sort.
            Dim dvValue As DataView = dsListe.Tables("value").DefaultView
            dvValue.AllowDelete = False
            dvValue.Sort = "KODU,PARTI"
            grdListe.DataSource = dvValue

        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirla" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Sub GridKolonHazirla()
        'Datagridview kolonlarının oluşturulduğu yer
        Try
            Dim clrAlternate As Color = pclrAlternate

            DataGridTableStyle1.GridColumnStyles.Clear()

            ' Column order matters: grdListe_CurrentCellChanged reads the key by position, KODU at
            ' 0, PARTI at 2 and SATIR at 4, so moving a column changes which values it looks up.
            Dim tbcSTOKKODU As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With tbcSTOKKODU
                .Owner = grdListe
                .HeaderText = "Kodu"
                .MappingName = "KODU"
                ' Widths are percentages of the grid width at build time: KODU 0, ADI 50, PARTI
                ' 30, P_MIKTAR 20 and SATIR 0. The zero-width columns are hidden but still hold
                ' the values used for the row lookup.
                .Width = (grdListe.Width * 0) / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            DataGridTableStyle1.GridColumnStyles.Add(tbcSTOKKODU)

            Dim tbcSTOKADI As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With tbcSTOKADI
                .Owner = grdListe
                .HeaderText = "Adı"
                .MappingName = "ADI"
                .Width = (grdListe.Width * 50) / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            DataGridTableStyle1.GridColumnStyles.Add(tbcSTOKADI)

            Dim tbcParti As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With tbcParti
                .Owner = grdListe
                .HeaderText = "Parti"
                .MappingName = "PARTI"
                .Width = (grdListe.Width * 30) / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            DataGridTableStyle1.GridColumnStyles.Add(tbcParti)

            Dim tbcMiktar As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With tbcMiktar
                .Owner = grdListe
                .HeaderText = "Miktar"
                .MappingName = "P_MIKTAR"
                ' The format shows quantities as whole numbers with group separators, so a
                ' fractional quantity is displayed rounded.
                .Format = "#,##0"
                .Width = (grdListe.Width * 20) / 100
                .Alignment = HorizontalAlignment.Right
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            DataGridTableStyle1.GridColumnStyles.Add(tbcMiktar)

            Dim tbcSatir As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With tbcSatir
                .Owner = grdListe
                .HeaderText = "Satır"
                .MappingName = "SATIR"
                .Width = 0
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            DataGridTableStyle1.GridColumnStyles.Add(tbcSatir)

            DataGridTableStyle1.MappingName = "value"

        Catch ex As Exception
            MsgBox("Hata! Blok:GridKolonHazirla" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Sub EkranDuzenle()
        ' Called after a delivery's lines load: switches to the list tab, clears any scan, enables
        ' adding and the three report buttons, and disables pnlSipBarkod until Temizle enables it
        ' again.
        TabControl1.SelectedIndex = 1 'tbPgListe
        BarkodTemizle()
        pnlListeyeEkle.Enabled = True
        pnlIslemler.Visible = True
        pnlMiktar.Visible = True
        pnlBarkod.Visible = True
        btnYazdir.Enabled = True
        btnFark.Enabled = True
        btnHata.Enabled = True
        pnlSipBarkod.Enabled = False

        lblDurum1.Text = ""
        lblDurum2.Text = ""
        lblDurum1.Visible = blnIrsHazir
        lblDurum2.Visible = blnIrsHazir
    End Sub

    Private Sub txtBarkod_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarkod.GotFocus
        'Miktar otomatik ise stokAdı kapatılır. Tamam denilince auto selectten sonra birşey yapmayacağı
        'için burda kapatıyoruz.
        If mblnMiktarOtomatik And lblStokAdi.Visible Then lblStokAdi.Visible = False
        ' Taking focus in the barcode box removes the grid highlight, so a highlighted row does
        ' not look like the target of the next scan.
        If grdListe.CurrentRowIndex > -1 Then grdListe.UnSelect(grdListe.CurrentRowIndex)
    End Sub

    Private Sub txtBarkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        BarkodOkundu()
    End Sub

    Private Sub BarkodOkundu()
        'Burdaki işlemimiz okutulan barkoda göre stok kodu ve parti kodunu belirlemektir.
        BarkodTemizle1()

        'Barkodun ilk 13 karakteri stok kodu ise parti kayitlidir.
        If txtBarkod.TextLength >= 13 Then
            ' The first 13 characters are the stock barcode and the rest is the batch. Example: a
            ' 17-character scan gives a 13-character barcode and a 4-character batch; a
            ' 10-character scan is discarded; a scan of exactly 13 characters has no batch and is
            ' discarded in automatic mode, while manual mode lets the batch be typed or picked
            ' later.
            mstrStokBarkodu = txtBarkod.Text.Substring(0, 13)
        Else
            BarkodTemizle()
            Exit Sub
        End If

        'Partili kayıtlarda 14. karakterden başlar.
        If txtBarkod.TextLength > 13 Then
            mstrPartiKodu = txtBarkod.Text.Substring(13)
        Else
            If chkMiktar.Checked Then
                BarkodTemizle()
                Exit Sub
            End If
        End If

        'Daha önce okutulan parti kodları aynı barkoda geldiğinde kayıp oluyordu.
        txtBarkod.Text = mstrStokBarkodu

        ' Once the stock is resolved, a batch-tracked item moves the user to the batch box and is
        ' added at once only in automatic mode with a batch in the scan; any other item is added
        ' at once in automatic mode or opens the quantity panel in manual mode.
        If BarkoddanStokGetir() Then
            If mblnStokPartiLotTakip Then
                pnlPartiLot.Enabled = True
                txtParti.Focus()
                txtParti.Text = mstrPartiKodu
                'Miktar otomatik ekleme seçili ise ve barkodda parti kodu var ise direk raporu eklicek.
                If mstrPartiKodu <> "" And mblnMiktarOtomatik Then
                    Button_Ekle()
                End If
            Else
                pnlPartiLot.Enabled = False
                If mblnMiktarOtomatik Then
                    Button_Ekle()
                Else
                    pnlMiktar.Visible = True
                    pnlMiktar.Enabled = True
                    txtMiktar.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub txtTeslimatNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTeslimatNo.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' Text that is not a whole number is no delivery. The lines are loaded as the picker path
        ' does.
        Dim intTeslimatNo As Integer
        If Not Integer.TryParse(txtTeslimatNo.Text, intTeslimatNo) Then
            MsgBox("Kayıt bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
            Exit Sub
        End If
        TeslimatBaslikGetir(intTeslimatNo)
        TeslimatDetayGetir()
    End Sub


    Private Sub chkMiktar_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMiktar.CheckStateChanged
        mblnMiktarOtomatik = chkMiktar.Checked
        pnlIslemler.Visible = Not mblnMiktarOtomatik
        pnlMiktar.Visible = Not mblnMiktarOtomatik
        lblStokAdi.Visible = Not mblnMiktarOtomatik

        Dim blnBarkodVar As Boolean = (txtBarkod.Text <> "")
        If blnBarkodVar Then BarkodTemizle()

        txtBarkod.Focus()
    End Sub


    Private Sub btnYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYeni.Click
        Button_Yeni()
    End Sub


    Private Function BarkoddanStokGetir() As Boolean
        ' The barcode goes into an OData-style filter with single quotes doubled, so ab'c becomes
        ' 'ab''c' and stays inside the literal. The answer is read from the "value" table of
        ' dsBarkod and only its first row is used.
        Dim strURL As String = pstrSLGETViewPath & "EBYS_CAL_ITEM_BARCODE?$filter=BARKOD eq '" & Replace(mstrStokBarkodu, "'", "''") & "'"
        Dim sonuc As String = WebServisSAPIslem(strURL, "GET", dsBarkod, "", "", Nothing)
        If sonuc.StartsWith("OK") Then
            If dsBarkod IsNot Nothing Then
                If dsBarkod.Tables("value").Rows.Count > 0 Then
                    Try
                        Dim drBarkod As DataRow = dsBarkod.Tables("value").Rows(0)
                        mstrStokKodu = CStr(drBarkod("KODU"))
                        mstrStokAnaGrup = ""
                        mstrStokAltGrup = ""
                        mstrStokAdi = CStr(drBarkod("ADI"))
                        If Not mblnMiktarOtomatik Then lblStokAdi.Text = mstrStokAdi

                        mintBirimPntr = CInt(drBarkod("BIRIM_PNTR"))
                        ' A pointer of 0 is treated as unit 1, the base unit with factor 1.
                        If mintBirimPntr = 0 Then mintBirimPntr = 1

                        ' Only the value "Y" marks the item as batch tracked; any other value
                        ' turns batch handling off for this scan.
                        mblnStokPartiLotTakip = (drBarkod("PARTI_TAKIP") = "Y")

                        'Pointer değerine göre sonradan güncellenen BIRIM_3'ü 2 için 3'de olsa okuyabilmek için yapıyoruz.
                        For i As Integer = 1 To 3
                            ' Units with a blank name are skipped, so the list can hold pointers 1
                            ' and 3 without 2; the combo's selected value is the pointer, not the
                            ' list position. Unit 1 always gets factor 1, the others their
                            ' BIRIM_n_KTSY value, which can be negative.
                            If drBarkod("BIRIM_" & i.ToString).ToString.Trim <> "" Then
                                Dim drBirim As DataRow = dsBirim.Tables("value").NewRow
                                drBirim("BIRIMPNTR") = i
                                drBirim("BIRIM") = drBarkod("BIRIM_" & i.ToString)
                                If i = 1 Then
                                    drBirim("KATSAYI") = 1
                                Else
                                    drBirim("KATSAYI") = drBarkod("BIRIM_" & i.ToString & "_KTSY")
                                End If
                                dsBirim.Tables("value").Rows.Add(drBirim)
                            End If
                        Next i

                        cmbBirim.SelectedValue = mintBirimPntr

                        Dim strColumn As String = ""
                        Dim strFilter As String = ""
                        Dim strGroup As String = ""
                        Dim objHelper As New DataSetHelper(dsListe)

                        strColumn = "SATIR,KODU,ADI,MAX(T_MIKTAR) T_MIKTAR,SUM(P_MIKTAR) P_MIKTAR"
                        strFilter = "KODU='" & mstrStokKodu & "'"
                        strGroup = "SATIR,KODU,ADI"
                        objHelper.SelectGroupByInto("STOK", dsListe.Tables("value"), strColumn, strFilter, strGroup, False)

                        If Not mblnMiktarOtomatik Then
                            Dim dblMiktar As Double = CDbl(DegerGetirDouble(dsListe.Tables("STOK").Compute("SUM(T_MIKTAR)", "")))
                            Dim dblPMiktar As Double = CDbl(DegerGetirDouble(dsListe.Tables("STOK").Compute("SUM(P_MIKTAR)", "")))

                            ' The label reads ordered/remaining over all lines of the stock.
                            ' Example: lines with T 10 and 5 and picked 4 and 0 show "15/11".
                            lblOncekiMiktar.Text = dblMiktar.ToString & "/" & DegerGetirDouble(dblMiktar - dblPMiktar).ToString
                        End If
                        Return True
                    Catch ex As Exception
                        ' In automatic mode read errors and unknown barcodes pass silently; the
                        ' scan is still cleared below.
                        If Not chkMiktar.Checked Then
                            MsgBox("Hata! Blok:BarkoddanStokGetir" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
                        End If
                    End Try
                Else
                    If Not chkMiktar.Checked Then
                        MsgBox(txtBarkod.Text & " barkodlu stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                    End If
                End If
            End If
        Else
            MsgBox("Hata! Blok:BarkoddanStokGetir" & vbNewLine & "Mesaj:" & sonuc, MsgBoxStyle.Critical, "HATA")
        End If

        ' Every failed path ends here, so the scan fields are reset and BarkodOkundu receives
        ' False and does nothing more.
        BarkodTemizle()
        Return False

    End Function

    Private Sub RaporEkle(ByVal strStokKodu As String, ByVal strParti As String, ByVal intLot As Integer, ByVal dblMiktar As Double, ByVal strStokBarkodu As String, ByVal strAciklama As String, ByVal strEkleCikar As String)
    End Sub

    Private Function ListedeVarYok() As Boolean
        ' The action panel is only changed while visible: enabled in manual mode and disabled in
        ' automatic mode.
        If pnlIslemler.Visible Then pnlIslemler.Enabled = Not mblnMiktarOtomatik

        drList = Nothing

        Try
            If Not mblnMiktarOtomatik Then
                Dim strColumn As String = ""
                Dim strFilter As String = ""
                Dim strGroup As String = ""
                Dim objHelper As New DataSetHelper(dsListe)

                ' Builds table PARTI: per order line, the amount already picked for this stock and
                ' the current batch. ListedenCikar and Button_Sil read it, and the remove and
                ' delete buttons are enabled only when this batch has a picked amount above zero.
                strColumn = "SATIR,KODU,PARTI,SUM(P_MIKTAR) P_MIKTAR"
                strFilter = "KODU='" & mstrStokKodu & "' AND PARTI='" & mstrPartiKodu & "'"
                strGroup = "SATIR,KODU,PARTI"
                objHelper.SelectGroupByInto("PARTI", dsListe.Tables("value"), strColumn, strFilter, strGroup, False)

                If dsListe.Tables("STOK").Rows.Count > 0 Then
                    Dim dblPMiktar As Double = CDbl(DegerGetirDouble(dsListe.Tables("PARTI").Compute("SUM(P_MIKTAR)", "")))
                    lblOncekiMiktar.Text = dblPMiktar.ToString
                    btnSil.Enabled = dblPMiktar > 0
                    btnCikar.Enabled = dblPMiktar > 0
                    btnStokSil.Enabled = True
                Else
                    'Silme işleminde ilk parti kalktıktan sonra list'e tekrar eklenmiyordu.
                    MsgBox("Stok listede yok!")
                    BarkodTemizle()
                    Return False
                End If
            End If
            ' In automatic mode the list check above is skipped entirely and the method always
            ' returns True.
            btnEkle.Enabled = True
            txtMiktar.Focus()
            Return True
        Catch ex As Exception
            BarkodTemizle()
            Return False
        End Try
    End Function

    Private Sub ListeyeEkle()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        'mblnMiktarOtomatik değişkenine göre işlem yapılacak.

        Dim drY As DataRow
        Try
            If mstrStokKodu = "" Then Exit Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            Dim dblKontrolMiktar As Double
            Try
                ' Text that does not convert becomes 0, which the zero check below then rejects.
                dblKontrolMiktar = System.Convert.ToDouble(txtMiktar.Text)
            Catch ex As Exception
                dblKontrolMiktar = 0
            End Try

            Dim dblMiktar As Double = dblKontrolMiktar

            ' Other units are turned into base units with the factor from the first row of
            ' dsBarkod, so the scan must still be loaded. A negative factor has its sign flipped:
            ' 2 with factor -6 gives (2 × -1) × -6 = 12, and with factor 6 also 12.
            If cmbBirim.SelectedValue <> 1 Then
                If dsBarkod.Tables(0).Rows(0).Item("BIRIM_" & cmbBirim.SelectedValue.ToString & "_KTSY") < 0 Then
                    dblMiktar = ((dblKontrolMiktar * (-1)) * dsBarkod.Tables(0).Rows(0).Item("BIRIM_" & cmbBirim.SelectedValue.ToString & "_KTSY"))
                Else
                    dblMiktar = dblKontrolMiktar * dsBarkod.Tables(0).Rows(0).Item("BIRIM_" & cmbBirim.SelectedValue.ToString & "_KTSY")
                End If
            End If

            If dblMiktar = 0 Then
                If Not chkMiktar.Checked Then
                    MsgBox("Miktar sıfır hesaplandı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                BarkodTemizle()
                Exit Sub
            End If

            Dim blnEkle As Boolean

            blnEkle = True

            ' Warehouse stock is checked before anything is sent: batch-tracked items against
            ' stock plus batch, others against the stock alone.
            If mblnStokPartiLotTakip Then
                blnEkle = MiktarKontrolPartili(dblMiktar)
            Else
                blnEkle = MiktarKontrol(dblMiktar)
            End If

            If blnEkle Then
                ' Cleared so the PATCH carries only the lines of this one add.
                dsJson.Tables("teslimat").Rows.Clear()

                Dim dicYeniSatir As New Dictionary(Of Integer, DataRow)
                ' STOK is the grouping built by the last BarkoddanStokGetir call for this stock.
                If dsListe.Tables("STOK").Rows.Count > 0 Then
                    'Miktarı listede eklenmiş miktardan kontrol et.
                    Dim dblMiktar2 As Double = CDbl(DegerGetirDouble(dsListe.Tables("STOK").Compute("SUM(T_MIKTAR)", "")))
                    Dim dblPMiktar As Double = CDbl(DegerGetirDouble(dsListe.Tables("STOK").Compute("SUM(P_MIKTAR)", "")))
                    ' Remaining is ordered minus picked over all the stock's lines, and the added
                    ' amount must fit. Example: ordered 10 and picked 4 leave 6, so adding 7 is
                    ' refused with a message.
                    Dim dblKalan As Double = dblMiktar2 - dblPMiktar
                    If dblMiktar <= dblKalan Then
                        Dim dblEklenecek As Double = 0.0
                        Dim dblEklenen As Double = 0.0
                        ' Lines are filled in order, each up to its own remaining amount. Example:
                        ' lines with 3 and 6 left and an add of 7 put 3 on the first, 4 on the
                        ' second, and stop when the sum reaches 7.
                        For i As Integer = 0 To dsListe.Tables("STOK").Rows.Count - 1
                            Dim dr As DataRow = dsListe.Tables("STOK").Rows(i)
                            'Eğer asıl miktar ve girilen miktar eşit ise atla.
                            If dr.Item("T_MIKTAR") - dr.Item("P_MIKTAR") = 0 Then
                                Continue For
                            End If

                            Dim arrKey(2) As Object
                            arrKey(0) = dr.Item("SATIR")
                            arrKey(1) = dr.Item("KODU")
                            arrKey(2) = mstrPartiKodu

                            If dblMiktar - dblEklenen > dr.Item("T_MIKTAR") - dr.Item("P_MIKTAR") Then
                                dblEklenecek = dr.Item("T_MIKTAR") - dr.Item("P_MIKTAR")
                            Else
                                'Tablodan gelen miktar(Girilen miktar) = dblEklenecek
                                dblEklenecek = dblMiktar - dblEklenen
                            End If

                            ' An existing row for this line, stock and batch, or the line's
                            ' unbatched row, is updated after the PATCH. Only when neither exists
                            ' is a new row prepared, and it is kept by line number until Sakla
                            ' succeeds.
                            If Not dsListe.Tables("value").Rows.Contains(arrKey) Then
                                'Eğer satırı silinmiş ise onu ekleme burda sadece stoğa ait kayıtlar var.
                                arrKey(0) = dr.Item("SATIR")
                                arrKey(1) = dr.Item("KODU")
                                arrKey(2) = ""
                                If Not dsListe.Tables("value").Rows.Contains(arrKey) Then
                                    drList = dsListe.Tables("value").NewRow
                                    drList("SATIR") = dr.Item("SATIR") 'Satır numarasında ilk satırda yok ise yeni eklenir
                                    drList("KODU") = mstrStokKodu
                                    drList("ADI") = mstrStokAdi
                                    drList("T_MIKTAR") = dr.Item("T_MIKTAR")
                                    drList("PARTI") = txtParti.Text
                                    drList("P_MIKTAR") = dblEklenecek
                                    ' The prepared row is kept by line number and only added to
                                    ' the list after Sakla succeeds.
                                    dicYeniSatir(dr.Item("SATIR")) = drList
                                End If
                            End If

                            ' One positive payload row per touched line, carrying the batch from
                            ' the batch box and the current user's code and name.
                            Dim dr2 As DataRow = dsJson.Tables("teslimat").NewRow
                            dr2("DocEntry") = CInt(txtTeslimatNo.Text)
                            dr2("LineNum") = dr.Item("SATIR")
                            dr2("ItemCode") = dr.Item("KODU")
                            dr2("BatchNumber") = txtParti.Text
                            dr2("Quantity") = dblEklenecek
                            dr2("BaseLineNumber") = dr.Item("SATIR")
                            dr2("U_EBYS_CreateUserCode") = pstrUserName
                            dr2("U_EBYS_CreateUserName") = pstrUserLongName
                            dsJson.Tables("teslimat").Rows.Add(dr2)
                            'İşlem miktarı toplam miktar ile eşitse tamamını göndericez işlem başarılı. 
                            'Üzerine ekleme!! yapıyorsanda toplamı dondur. Çünkü onları geri alıcaz.
                            dblEklenen += dblEklenecek
                            ' The loop stops as soon as the distributed total equals the requested
                            ' amount; lines after that are not touched.
                            If dblEklenen = dblMiktar Then
                                Exit For
                            End If
                        Next
                    Else
                        MsgBox("Girmek istediğiniz miktar fazla!", MsgBoxStyle.Exclamation, "UYARI")
                        Exit Sub
                    End If
                Else
                    MsgBox("Stok listede yok!", MsgBoxStyle.Exclamation, "UYARI")
                    Exit Sub
                End If

                ' The local list is changed only when the PATCH succeeds; on failure nothing local
                ' changes and dsJson is cleared by the next action.
                If Sakla() Then
                    For j As Integer = 0 To dsJson.Tables("teslimat").Rows.Count - 1
                        Dim dr As DataRow = dsJson.Tables("teslimat").Rows(j)
                        Try
                            Dim arrKey(2) As Object
                            arrKey(0) = dr.Item("LineNum")
                            arrKey(1) = dr.Item("ItemCode")
                            arrKey(2) = dr.Item("BatchNumber")
                            If dsListe.Tables("value").Rows.Contains(arrKey) Then
                                drY = dsListe.Tables("value").Rows.Find(arrKey)
                                drY("P_MIKTAR") += dr("Quantity")
                                ' A row found with this batch gets the quantity added to it.
                                drY("PARTI") = dr.Item("BatchNumber")
                            Else
                                'Eğer satırı silinmiş ise onu ekleme burda sadece stoğa ait kayıtlar var.
                                arrKey(2) = ""
                                If dsListe.Tables("value").Rows.Contains(arrKey) Then
                                    drY = dsListe.Tables("value").Rows.Find(arrKey)
                                    drY("P_MIKTAR") += dr("Quantity")
                                    ' When only the line's unbatched row exists, it takes the
                                    ' quantity and the batch. Example: (10, A, "", 0) plus 4 of B1
                                    ' becomes (10, A, B1, 4).
                                    drY("PARTI") = dr.Item("BatchNumber")
                                Else
                                    ' The only place this method adds rows to the list, using the
                                    ' row prepared before the PATCH for that line.
                                    dsListe.Tables("value").Rows.Add(dicYeniSatir(dr.Item("LineNum")))
                                End If
                            End If
                        Catch ex As Exception
                            MsgBox("hata" & ex.Message)
                        End Try
                    Next
                Else
                    Exit Try
                End If
            End If

        Catch ex As Exception
            ' Any error resets the cursor and shows the stock code, then falls through to the same
            ' scan cleanup as a normal finish.
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            MsgBox("Hata! Blok:ListeyeEkle" & vbNewLine & "Stok:" & mstrStokKodu.ToString & vbNewLine & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
        BarkodTemizle()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub

    Private Function MiktarKontrolPartili(ByVal dblEklenen As Double) As Boolean
        dsMiktar.Tables("value").Rows.Clear()

        ' Warehouse, stock and batch are placed in the filter with single quotes doubled, as in
        ' BarkoddanStokGetir.
        Dim strFiltre As String = "?$filter=DEPO_NO eq '" & Replace(Convert.ToString(cmbSipDepo.SelectedValue), "'", "''") &
                                     "' and KODU eq '" & Replace(mstrStokKodu, "'", "''") &
                                     "' and PARTI eq '" & Replace(mstrPartiKodu, "'", "''") & "'"

        Dim strURL As String = pstrSLGETViewPath & "EBYS_CAL_DEL_DRF_BATCH_QTY_CTRL" & strFiltre
        Dim sonuc As String = WebServisSAPIslem(strURL, "GET", dsMiktar, "", "", Nothing)

        If sonuc.StartsWith("OK") Then
            If dsMiktar IsNot Nothing Then
                If dsMiktar.Tables("value").Rows.Count > 0 Then
                    Dim dblMiktar As Double = CDbl(dsMiktar.Tables("value").Rows(0).Item("KULLANILABILIR"))

                    ' An equal amount is allowed. Example: 5 available and 5 requested returns
                    ' True; 6 requested shows the warehouse, stock, batch and both numbers, and
                    ' returns False.
                    If dblMiktar >= dblEklenen Then
                        Return True
                    Else
                        MsgBox(String.Format("{0} Nolu depoda Stok:{1} Parti:{2} depoda yeterli miktar yok!" & vbNewLine & "Kullanılabilir:" & dblMiktar.ToString & vbNewLine & "Miktar:" & dblEklenen.ToString, cmbSipDepo.SelectedValue, mstrStokKodu, mstrPartiKodu), MsgBoxStyle.Information, "BİLGİ")
                        Return False
                    End If
                Else
                    ' No row back means the batch has no usable stock in that warehouse.
                    MsgBox("Bu partiden depoda yeterli miktar yok!", MsgBoxStyle.Information, "BİLGİ")
                    Return False
                End If
            Else
                MsgBox("Hata! Blok:MiktarKontrolPartili" & vbNewLine & "Stok:" & mstrStokKodu.ToString & vbNewLine & sonuc, MsgBoxStyle.Critical, "HATA")
                Return False
            End If
        Else
            MsgBox("Hata! Blok:MiktarKontrolPartili" & vbNewLine & "Stok:" & mstrStokKodu.ToString & vbNewLine & sonuc, MsgBoxStyle.Critical, "HATA")
            Return False
        End If
    End Function


    Private Function MiktarKontrol(ByVal dblEklenen As Double) As Boolean
        dsMiktar.Tables("value").Rows.Clear()
        Dim strfiltre As String
        ' Same check without the batch: only warehouse and stock go into the filter, and the first
        ' row's available amount must be at least the requested one.
        strfiltre = "?$filter=DEPO_NO eq '" & Replace(Convert.ToString(cmbSipDepo.SelectedValue), "'", "''") & "' and KODU eq '" & Replace(mstrStokKodu, "'", "''") & "'"

        Dim strURL As String = pstrSLGETViewPath & "EBYS_CAL_DEL_DRF_QTY_CTRL" & strfiltre
        Dim sonuc As String = WebServisSAPIslem(strURL, "GET", dsMiktar, "", "", Nothing)
        If sonuc.StartsWith("OK") Then
            If dsMiktar IsNot Nothing Then
                If dsMiktar.Tables("value").Rows.Count > 0 Then
                    Dim dblMiktar As Double = CDbl(dsMiktar.Tables("value").Rows(0).Item("KULLANILABILIR"))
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
                MsgBox("Hata! Blok:MiktarKontrol" & vbNewLine & "Stok:" & mstrStokKodu.ToString & vbNewLine & sonuc, MsgBoxStyle.Critical, "HATA")
                Return False
            End If
        Else
            MsgBox("Hata! Blok:MiktarKontrol" & vbNewLine & "Stok:" & mstrStokKodu.ToString & vbNewLine & sonuc, MsgBoxStyle.Critical, "HATA")
            Return False
        End If
    End Function

    Private Sub btnEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEkle.Click
        Button_Ekle()
    End Sub

    Private Sub Button_Ekle()
        ' Work dated before pdGnParTarihLimit is refused; the date is the delivery date loaded
        ' from the header.
        If dtpTeslimTarihi.Value.Date < pdGnParTarihLimit Then
            MsgBox(Format(pdGnParTarihLimit, "dd.MM.yyyy") & " tarihinden öncesine işlem yapamazsınız!", MsgBoxStyle.Exclamation, "UYARI")
            Exit Sub
        ElseIf Not ListedeVarYok() Then
            Exit Sub
        End If

        ListeyeEkle()
    End Sub

    Private Sub btnCikar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikar.Click
        Button_Cikar()
    End Sub

    Private Sub Button_Cikar()
        ' The enabled state set by ListedeVarYok and the quantity box is the gate for removal,
        ' whichever way this is reached.
        If Not btnCikar.Enabled Then Exit Sub
        If dtpTeslimTarihi.Value.Date < pdGnParTarihLimit Then
            MsgBox(Format(pdGnParTarihLimit, "dd.MM.yyyy") & " tarihinden öncesine işlem yapamazsınız!", MsgBoxStyle.Exclamation, "UYARI")
            Exit Sub
        ElseIf Not ListedeVarYok() Then
            Exit Sub
        End If

        ListedenCikar()
    End Sub

    Private Sub ListedenCikar()
        Try
            'dblKontrolMiktar her zaman bir olacaktır. eğer ki barkod değilde listede seçilen satır ise ve çıkarılmayacaksa.

            If mstrStokKodu = "" Then
                Exit Try
            End If

            Dim dblKontrolMiktar As Double = 0
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            Try
                dblKontrolMiktar = System.Convert.ToDouble(txtMiktar.Text)
            Catch ex As Exception
                dblKontrolMiktar = 0
            End Try

            Dim dblMiktar As Double = dblKontrolMiktar
            ' Unit 1 is the base unit. Other units multiply by the size of BIRIM_n_KTSY of the scanned
            ' barcode row, as ListeyeEkle does, so 2 with factor 6 or -6 gives 12.
            If cmbBirim.SelectedValue <> 1 Then
                ' Unlike ListeyeEkle, the sign is dropped with Math.Abs in one step; the result is
                ' the same for both signs.
                dblMiktar = dblKontrolMiktar * Math.Abs(dsBarkod.Tables(0).Rows(0).Item("BIRIM_" & cmbBirim.SelectedValue.ToString & "_KTSY"))
            End If

            If dblMiktar = 0 Then
                If Not chkMiktar.Checked Then
                    MsgBox("Miktar sıfır hesaplandı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                BarkodTemizle()
                Exit Sub
            End If
            'Sıfır miktar kalması durumunda

            If dblKontrolMiktar = 0 Then
                If Not chkMiktar.Checked Then
                    MsgBox("Miktar sıfır hesaplandı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                BarkodTemizle()
                Exit Sub
            End If
            'Satır silindiğinde kaydı bulamıyordu.
            dsJson.Tables("teslimat").Rows.Clear()
            'Span aldığı için burda tekrar parti kontrolü yapıcak.
            If dsListe.Tables("PARTI").Rows.Count > 0 Then
                Dim dblTopMiktar As Double = CDbl(DegerGetirDouble(dsListe.Tables("PARTI").Compute("SUM(P_MIKTAR)", "")))
                If dblMiktar <= dblTopMiktar Then
                    Dim dblToplanan As Double = 0
                    Dim dblEklenen As Double = 0
                    For i As Integer = 0 To dsListe.Tables("PARTI").Rows.Count - 1
                        Dim dr As DataRow = dsListe.Tables("PARTI").Rows(i)
                        If dr.Item("P_MIKTAR") = 0 Then Continue For

                        Dim arrKey(2) As Object
                        arrKey(0) = dr.Item("SATIR")
                        arrKey(1) = dr.Item("KODU")
                        arrKey(2) = mstrPartiKodu

                        If dblMiktar - dblToplanan >= dr.Item("P_MIKTAR") Then
                            dblEklenen = dr.Item("P_MIKTAR")
                        Else
                            dblEklenen = dblMiktar - dblToplanan
                        End If
                        If dsListe.Tables("value").Rows.Contains(arrKey) Then
                            Dim dr2 As DataRow = dsJson.Tables("teslimat").NewRow
                            dr2("DocEntry") = CInt(txtTeslimatNo.Text)
                            dr2("LineNum") = dr.Item("SATIR")
                            dr2("ItemCode") = dr.Item("KODU")
                            dr2("BatchNumber") = txtParti.Text
                            ' The quantity is sent negative so the same PATCH shape lowers the
                            ' picked amount on the draft line.
                            dr2("Quantity") = -1 * dblEklenen
                            dr2("BaseLineNumber") = dr.Item("SATIR")
                            dsJson.Tables("teslimat").Rows.Add(dr2)
                        End If
                        dblToplanan += dblEklenen
                        If dblToplanan = dblMiktar Then Exit For
                    Next
                Else
                    MsgBox("Çıkmak istediğiniz miktar fazla!", MsgBoxStyle.Exclamation, "UYARI")
                    Exit Sub
                End If
            Else
                MsgBox("Stok listede yok!", MsgBoxStyle.Exclamation, "UYARI")
                Exit Sub
            End If

            If Sakla() Then
                For j As Integer = 0 To dsJson.Tables("teslimat").Rows.Count - 1
                    Dim dr As DataRow = dsJson.Tables("teslimat").Rows(j)
                    Dim arrKey(2) As Object
                    arrKey(0) = dr.Item("LineNum")
                    arrKey(1) = dr.Item("ItemCode")
                    arrKey(2) = dr.Item("BatchNumber")
                    If dsListe.Tables("value").Rows.Contains(arrKey) Then
                        drList = dsListe.Tables("value").Rows.Find(arrKey)
                        drList("P_MIKTAR") += dr("Quantity") 'Önemli
                    End If
                Next
            Else
                Exit Try
            End If
        Catch ex As Exception
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            MsgBox("Hata! Blok:ListedenCikar" & vbNewLine & "Stok:" & mstrStokKodu.ToString, MsgBoxStyle.Critical, "HATA")
        End Try
        BarkodTemizle()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub

    Private Sub btnSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSil.Click
        Button_Sil()
    End Sub


    Private Sub Button_StokSil()
        If Not btnStokSil.Enabled Then Exit Sub
        If dtpTeslimTarihi.Value.Date < pdGnParTarihLimit Then
            MsgBox(Format(pdGnParTarihLimit, "dd.MM.yyyy") & " tarihinden öncesine işlem yapamazsınız!", MsgBoxStyle.Exclamation, "UYARI")
            Exit Sub
        End If

        ' Although the prompt names the current batch, the grouping below takes every batch row of
        ' the stock.
        If MsgBox(mstrStokKodu & " kodlu stoğun " & mstrPartiKodu & " partisini silmek istediğinize emin misiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "STOK PARTİ SİL") = MsgBoxResult.Yes Then
            dsJson.Tables("teslimat").Rows.Clear()

            'Span aldığı için burda tekrar parti kontrolü yapıcak.
            Dim objHelper As New DataSetHelper(dsListe)
            ' Grouping by all four columns gives one row per list row of the stock, since SATIR,
            ' KODU and PARTI are already unique.
            Dim strColumns As String = "SATIR,KODU,PARTI,P_MIKTAR"
            Dim strFilter As String = "KODU='" & mstrStokKodu & "'"
            Dim strGroup As String = "SATIR,KODU,PARTI,P_MIKTAR"

            objHelper.SelectGroupByInto("STOKSIL", dsListe.Tables("value"), strColumns, strFilter, strGroup, False)
            If dsListe.Tables("STOKSIL").Rows.Count > 0 Then
                For i As Integer = 0 To dsListe.Tables("STOKSIL").Rows.Count - 1
                    Dim dr As DataRow = dsListe.Tables("STOKSIL").Rows(i)

                    'Eğer satır partisiz ise atla
                    If dr.Item("P_MIKTAR") = 0 Then
                        Continue For
                    End If

                    Dim arrKey(2) As Object
                    arrKey(0) = dr.Item("SATIR")
                    arrKey(1) = dr.Item("KODU")
                    arrKey(2) = dr.Item("PARTI")

                    If dsListe.Tables("value").Rows.Contains(arrKey) Then
                        Dim dr2 As DataRow = dsJson.Tables("teslimat").NewRow
                        dr2("DocEntry") = CInt(txtTeslimatNo.Text)
                        dr2("LineNum") = dr.Item("SATIR")
                        dr2("ItemCode") = dr.Item("KODU")
                        dr2("BatchNumber") = dr.Item("PARTI")
                        ' Each batch row is sent with its whole picked amount negated. Example:
                        ' rows (10, B1, 3) and (20, B2, 2) send -3 and -2.
                        dr2("Quantity") = -1 * dr.Item("P_MIKTAR")
                        dr2("BaseLineNumber") = dr.Item("SATIR")
                        dsJson.Tables("teslimat").Rows.Add(dr2)
                    End If
                Next
            Else
                MsgBox("Bu stok listede yok!", MsgBoxStyle.Exclamation, "UYARI")
                Exit Sub
            End If

            If Sakla() Then
                For j As Integer = 0 To dsJson.Tables("teslimat").Rows.Count - 1
                    Dim dr As DataRow = dsJson.Tables("teslimat").Rows(j)
                    Dim arrKey(2) As Object
                    arrKey(0) = dr.Item("LineNum")
                    arrKey(1) = dr.Item("ItemCode")
                    arrKey(2) = dr.Item("BatchNumber")
                    If dsListe.Tables("value").Rows.Contains(arrKey) Then
                        drList = dsListe.Tables("value").Rows.Find(arrKey)
                        ' Rows stay in the list with P_MIKTAR set to zero, so the order lines
                        ' remain visible.
                        drList("P_MIKTAR") = 0
                    End If
                Next
            End If
        End If
        BarkodTemizle()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub


    Private Sub Button_Sil()
        'Satır silindiğinde kaydı bulamıyordu.
        If Not btnSil.Enabled Then Exit Sub

        If dtpTeslimTarihi.Value.Date < pdGnParTarihLimit Then
            MsgBox(Format(pdGnParTarihLimit, "dd.MM.yyyy") & " tarihinden öncesine işlem yapamazsınız!", MsgBoxStyle.Exclamation, "UYARI")
            Exit Sub
        End If

        ' Only the current batch is cleared: PARTI holds this stock's rows for mstrPartiKodu,
        ' built by ListedeVarYok when the quantity box took focus.
        If MsgBox(mstrStokKodu & " kodlu stoğun " & mstrPartiKodu & " partisini silmek istediğinize emin misiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "STOK PARTİ SİL") = MsgBoxResult.Yes Then
            dsJson.Tables("teslimat").Rows.Clear()

            'Span aldığı için burda tekrar parti kontrolü yapıcak.
            If dsListe.Tables("PARTI").Rows.Count > 0 Then
                For i As Integer = 0 To dsListe.Tables("PARTI").Rows.Count - 1
                    Dim dr As DataRow = dsListe.Tables("PARTI").Rows(i)

                    'Eğer satır partisiz ise atla
                    If dr.Item("P_MIKTAR") = 0 Then
                        Continue For
                    End If

                    Dim arrKey(2) As Object
                    arrKey(0) = dr.Item("SATIR")
                    arrKey(1) = dr.Item("KODU")
                    arrKey(2) = mstrPartiKodu

                    If dsListe.Tables("value").Rows.Contains(arrKey) Then
                        Dim dr2 As DataRow = dsJson.Tables("teslimat").NewRow
                        dr2("DocEntry") = CInt(txtTeslimatNo.Text)
                        dr2("LineNum") = dr.Item("SATIR")
                        dr2("ItemCode") = dr.Item("KODU")
                        dr2("BatchNumber") = mstrPartiKodu
                        ' The full picked amount of each line for this batch is sent negated,
                        ' taking that line back to zero on the draft.
                        dr2("Quantity") = -1 * dr.Item("P_MIKTAR")
                        dr2("BaseLineNumber") = dr.Item("SATIR")
                        dsJson.Tables("teslimat").Rows.Add(dr2)
                    End If
                Next
            Else
                MsgBox("Bu partiden listede yok!", MsgBoxStyle.Exclamation, "UYARI")
                Exit Sub
            End If

            If Sakla() Then
                For j As Integer = 0 To dsJson.Tables("teslimat").Rows.Count - 1
                    Dim dr As DataRow = dsJson.Tables("teslimat").Rows(j)
                    Dim arrKey(2) As Object
                    arrKey(0) = dr.Item("LineNum")
                    arrKey(1) = dr.Item("ItemCode")
                    arrKey(2) = dr.Item("BatchNumber")
                    If dsListe.Tables("value").Rows.Contains(arrKey) Then
                        drList = dsListe.Tables("value").Rows.Find(arrKey)
                        drList("P_MIKTAR") = 0
                    End If
                Next
            End If
        End If
        BarkodTemizle()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub

    Private Sub txtMiktar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.GotFocus
        ' Selecting the whole text lets the next key press replace it.
        txtMiktar.Select(0, txtMiktar.TextLength)
        inputPanel1.Enabled = Not chkMiktar.Checked

        If mblnStokPartiLotTakip Then
            ' For batch-tracked items the typed batch is taken here, so the list check below runs
            ' against what the user entered.
            mstrPartiKodu = txtParti.Text.Trim
        End If

        'Manuel kullanımda miktar focus aldığı zaman listede var mı yok mu kontrol etsin.
        ListedeVarYok()
    End Sub

    Private Sub txtMiktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMiktar.KeyDown
        ' Enter adds, Escape toggles the on-screen keyboard, F1 removes and F2 clears the batch,
        ' each only when its button is enabled.
        Select Case e.KeyCode
            Case Keys.Enter
                If btnEkle.Enabled Then Button_Ekle()
            Case Keys.Escape
                inputPanel1.Enabled = Not (inputPanel1.Enabled)
            Case Keys.F1
                If btnCikar.Enabled Then Button_Cikar()
            Case Keys.F2
                If btnSil.Enabled Then Button_Sil()
        End Select
    End Sub

    Private Sub txtMiktar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMiktar.KeyPress
        ' RestrictTxtDecimal decides whether the key is dropped; a True result marks the key
        ' handled and nothing is typed.
        e.Handled = (RestrictTxtDecimal(Asc(e.KeyChar)))
    End Sub

    Private Sub txtMiktar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.LostFocus
        inputPanel1.Enabled = False
    End Sub

    Private Sub txtMiktar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.TextChanged
        With txtMiktar
            ' Setting Text inside this handler raises it again with the corrected value. Examples:
            ' "" or "," becomes "1"; "05" becomes "5"; "1,5," loses its last comma and becomes
            ' "1,5".
            If .TextLength = 0 Or .Text = "," Then
                .Text = "1"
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

            Dim DBLMIKTAR As Double = 0
            ' Add and remove are enabled only when a stock is loaded and the text converts to a
            ' number above zero.
            btnEkle.Enabled = False
            btnCikar.Enabled = False
            If mstrStokKodu = "" Then Exit Sub

            Try
                DBLMIKTAR = System.Convert.ToDouble(.Text)
                If DBLMIKTAR > 0 Then
                    btnEkle.Enabled = True
                    btnCikar.Enabled = True
                End If
            Catch ex As Exception
            End Try
        End With
    End Sub

    Private Sub chkMiktar_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkMiktar.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' Toggling Checked raises CheckStateChanged, which switches the mode and clears any
        ' pending scan.
        chkMiktar.Checked = Not chkMiktar.Checked
    End Sub

    Private Sub cmbBirim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbBirim.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter here adds with the chosen unit; F1 and F2 act only when their buttons are
                ' enabled.
                Button_Ekle()
            Case Keys.F1
                If btnCikar.Enabled Then Button_Cikar()
            Case Keys.F2
                If btnSil.Enabled Then Button_Sil()
        End Select
    End Sub

#Region "Barcode"
    Private Sub btnBarkodSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBarkodSil.Click
        BarkodTemizle()
    End Sub

    Private Function Sakla() As Boolean
        ' The draft key in the URL is the text of txtTeslimatNo, so a delivery must be loaded;
        ' dsJson goes as the body.
        Dim strUrl As String = pstrSLPath & "Drafts(" & txtTeslimatNo.Text & ")"
        ' The header value false asks the service not to replace the draft's line collection with
        ' the sent rows, so only the lines in dsJson are changed.
        Dim sonuc As String = WebServisSAPIslem(strUrl, "PATCH", dsJson, "B1S-ReplaceCollectionsOnPatch", "false", Nothing)

        ' Success is any answer starting with OK; anything else is shown and reported as failure
        ' so the caller leaves the local list unchanged.
        If sonuc.StartsWith("OK") Then
            Return True
        Else
            MsgBox(sonuc & vbNewLine & "Blok :Sakla", MsgBoxStyle.Critical, "HATA")
            Return False
        End If
    End Function
#End Region


    Private Sub grdListe_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdListe.CurrentCellChanged
        grdListe.Select(grdListe.CurrentCell.RowNumber)

        Dim drY As DataRow

        'Seçili satır değiştiğinde stokadı görünsün firmalar için isteniyor.
        Dim arrKey(2) As Object
        ' The key is read from the grid by column position (SATIR at 4, KODU at 0, PARTI at 2),
        ' which depends on the order set in GridKolonHazirla.
        arrKey(0) = grdListe(grdListe.CurrentCell.RowNumber, 4)
        arrKey(1) = grdListe(grdListe.CurrentCell.RowNumber, 0)
        arrKey(2) = grdListe(grdListe.CurrentCell.RowNumber, 2)
        drY = dsListe.Tables(0).Rows.Find(arrKey)

        'En başta label kapalı gelir işlem sırasında açılmazsa eğer için açıyoruz.
        If Not lblStokAdi.Visible Then lblStokAdi.Visible = True

        ' Find returns Nothing when no row matches, and the label is then cleared.
        If Not drY Is Nothing Then
            lblStokAdi.Text = CStr(drY("ADI"))
        Else
            lblStokAdi.Text = ""
        End If
    End Sub

    Private Function StokHarHazirlik(ByVal strStokKodu As String, ByVal strPartiKodu As String, ByVal intLotNo As String, ByVal dblMiktar As Double, ByVal blnEkle As Boolean) As Boolean
    End Function

    Private Function DepoFisHazirlik(ByVal strStokKodu As String, ByVal strPartiKodu As String, ByVal intLotNo As String, ByVal dblMiktar As Double, ByVal blnEkle As Boolean) As Boolean

    End Function

    Private Function IrsaliyeSec() As Boolean

    End Function

    Private Function KayitKontrol() As Boolean
        'Kayıt yapılmadan önce kontrol edilmesi gereken alanların kontrol edildiği yer
        blnIlkKontrol = True

        If txtSipCariAdi.Text = "" Then
            MsgBox("Sipariş cari kaydı okunamadı!", MsgBoxStyle.Exclamation, "UYARI")
            TabControl1.SelectedIndex = 0 'tbPgEvrak
            blnIlkKontrol = False
        End If

        ' Each failed check shows its own message and moves to the document tab; the result is
        ' False if either failed.
        If cmbSipDepo.SelectedIndex = -1 Then
            MsgBox("Sipariş depo kaydı okunamadı!", MsgBoxStyle.Exclamation, "UYARI")
            TabControl1.SelectedIndex = 0 'tbPgEvrak
            blnIlkKontrol = False

        End If

        Return blnIlkKontrol
    End Function

    Private Function IrsaliyeVarYok() As Boolean
        'Değişiklik olmayan stok olup olmadığını bulmak için
        For i As Integer = 0 To dsListe.Tables(0).Rows.Count - 1
            If dsListe.Tables(0).Rows(i).Item("IRSALIYE MIKTAR") > 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub btnIrsaliyeSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Button_IrsaliyeyiSil()
    End Sub

    Private Sub Button_IrsaliyeyiSil()

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Select Case TabControl1.SelectedIndex
            ' Switching tabs puts the cursor where that tab's input starts: the delivery number or
            ' the barcode.
            Case 0 'tbPgEvrak     
                txtTeslimatNo.Focus()
            Case 1 'tbPgListe 
                txtBarkod.Focus()
        End Select
    End Sub

    Private Function IrsaliyeTarihGuncelle() As Boolean
    End Function


    Private Sub btnYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYazdir.Click
        Button_RaporTumYazdir()
    End Sub

    Private Sub Button_RaporTumYazdir()

    End Sub

    Private Sub btnHata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHata.Click
        Button_RaporHataYazdir()
    End Sub

    Private Sub Button_RaporHataYazdir()

    End Sub

    Private Sub btnRapSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Button_RaporSil()
    End Sub

    Private Sub Button_RaporSil()
        ' The confirmation is asked only when pbytParamSipOkutma is 0; otherwise the stored
        ' procedure runs straight away.
        If pbytParamSipOkutma = 0 Then
            If MsgBox("Bu sipariş için tüm bölümlerin okutma raporu silincektir. Devam etmek istiyor musunuz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "RAPOR SİL") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        Try
            Dim ds As DataSet
            Dim strParamName As String = "@BARKOD|@USERNO|@SIPOKUTMA"
            Dim paramValue(2) As Object
            paramValue(0) = txtTeslimatNo.Text
            paramValue(1) = 0
            paramValue(2) = pbytParamSipOkutma

            ds = WebServisIslem(1, "sp_EB_FenbedorSiparisRaporSil", strParamName, paramValue)
            If ds IsNot Nothing Then
                ' Success is only a first cell of 0; any other value, no data, or an exception
                ' shows the failure message.
                If ds.Tables(0).Rows(0).Item(0) = 0 Then
                    MsgBox("Okutma raporu silindi.", MsgBoxStyle.Information, "BİLGİ")
                    Exit Sub
                End If
            End If
            MsgBox("Okutma raporu silinemedi.", MsgBoxStyle.Exclamation, "UYARI")
        Catch ex As Exception
            MsgBox("Okutma raporu silinemedi.", MsgBoxStyle.Exclamation, "UYARI")
        End Try
    End Sub

    Private Sub btnStokSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStokSil.Click
        Button_StokSil()
    End Sub

    Private Sub btnFark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFark.Click
        Button_RaporFarkYazdir()
    End Sub

    Private Sub Button_RaporFarkYazdir()

    End Sub

#Region "Parti Lot"
    Private Sub txtParti_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParti.GotFocus
        inputPanel1.Enabled = True
    End Sub

    Private Sub txtParti_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtParti.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                inputPanel1.Enabled = Not (inputPanel1.Enabled)
            Case Keys.Enter
                ' For batch-tracked items Enter takes the typed batch, checks it on the list, and
                ' in manual mode moves on to the quantity box.
                If mblnStokPartiLotTakip Then
                    mstrPartiKodu = txtParti.Text.Trim
                End If

                'Aynı parti-lot kodu olmalı
                If Not ListedeVarYok() Then Exit Sub

                If Not mblnMiktarOtomatik Then
                    pnlMiktar.Enabled = True
                    txtMiktar.Focus()
                End If
        End Select
    End Sub


    Private Function StokPartiGetir(ByRef strStokBarkodu As String, ByRef strStokKodu As String, ByRef strPartiKodu As String, ByRef intLotNo As Integer) As Boolean
        ' A blank batch clears the lot tag and stops; in automatic mode it goes to RaporEkle
        ' instead of a message box.
        If txtParti.Text.Trim = "" Then
            txtParti.Tag = 0
            If chkMiktar.Checked Then
                RaporEkle(strStokKodu, strPartiKodu, 0, 0, strStokBarkodu, "Parti boş!", "Oku")
            Else
                MsgBox("Lütfen parti giriniz!", MsgBoxStyle.Exclamation, "UYARI")
            End If
            txtParti.Focus()
            Return False
        End If

        Dim paramValue(1) As Object
        Dim paramName As String = "@STOKKODU|@PARTIKODU"
        paramValue(0) = strStokKodu
        paramValue(1) = strPartiKodu

        ' The returned dataset is disposed when the block ends. On a match the entered batch and
        ' the LOT value are passed back through the ByRef arguments and also kept in the batch
        ' box's tag.
        Using ds As DataSet = WebServisIslem(0, "sp_EB_StokPartiLotGetir", paramName, paramValue)
            If ds IsNot Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    strPartiKodu = txtParti.Text
                    intLotNo = CInt(ds.Tables(0).Rows(0).Item("LOT"))
                    txtParti.Tag = ds.Tables(0).Rows(0).Item("LOT")
                    txtMiktar.Focus()
                    Return True
                Else
                    If chkMiktar.Checked Then
                        RaporEkle(strStokKodu, strPartiKodu, 0, 0, strStokBarkodu, "Parti-lot tanımlı değil!", "Oku")
                    Else
                        MsgBox("Parti-lot tanımlı değil!", MsgBoxStyle.Exclamation, "BARKOD OKU")
                    End If
                End If
            End If
        End Using
        Return False
    End Function

    Private Sub txtParti_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtParti.KeyPress
    End Sub


    Private Sub txtParti_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParti.LostFocus
        inputPanel1.Enabled = False
    End Sub

#End Region

    Private Sub btnParti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParti.Click
        Button_Parti()
    End Sub

    Private Sub Button_Parti()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        txtParti.Focus()
        ' The batch picker gets the stock and the order's warehouse; only an OK result sets the
        ' batch, both in the box and in mstrPartiKodu.
        Using frm As New frm_PartiListe
            frm.pstrStok = mstrStokKodu
            frm.pstrDepoNo = CStr(cmbSipDepo.SelectedValue)
            frm.pblnSayimIcin = False
            frm.Owner = Me

            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtParti.Text = frm.pstrParti
                mstrPartiKodu = frm.pstrParti
                txtMiktar.Focus()
            End If
        End Using
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub

    Private Sub txtParti_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    End Sub
    Private Sub btnEvrakNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvrakNo.Click
        Button_EvrakNo()
    End Sub


    Private Sub Button_EvrakNo()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        txtTeslimatNo.Focus()
        Using frm As New frm_EvrakListe
            frm.pstrEvrakTur = "Teslimat"
            frm.Owner = Me

            ' An empty number from the picker loads nothing; otherwise the header and then the
            ' lines are loaded, the same order as the number box uses.
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim strEvrakNo As String = frm.pstrEvrakNo
                If strEvrakNo <> "" Then
                    TeslimatBaslikGetir(CInt(strEvrakNo))
                    TeslimatDetayGetir()
                End If

            End If
        End Using
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub


    Private Sub TeslimatBaslikGetir(ByVal intEvrakNo As Integer)
        dsBaslik.Tables("value").Rows.Clear()

        ' The number goes into the filter unquoted, as a numeric comparison.
        Dim strFiltre As String = "?$filter=EVRAK_NO eq " & intEvrakNo.ToString
        Dim strURL As String = pstrSLGETViewPath & "EBYS_CAL_DEL_DRF_LIST" & strFiltre
        Dim sonuc As String = WebServisSAPIslem(strURL, "GET", dsBaslik, "", "", Nothing)
        If sonuc.StartsWith("OK") Then
            If dsBaslik IsNot Nothing Then
                If dsBaslik.Tables("value").Rows.Count > 0 Then
                    Dim dr As DataRow = dsBaslik.Tables("value").Rows(0)
                    ' The box is rewritten with the parsed number only when the header is found;
                    ' TeslimatDetayGetir reads the box afterwards.
                    txtTeslimatNo.Text = intEvrakNo.ToString

                    txtSipNo.Text = CStr(dr("SIPARIS_NO"))
                    dtpTeslimTarihi.Value = CDate(dr("TESLIM_TARIHI"))
                    txtSipCariAdi.Text = CStr(dr("MUSTERI"))
                    ' The selected warehouse is what the stock checks and the batch picker use
                    ' later.
                    cmbSipDepo.SelectedValue = dr("DEPO_NO")
                End If
            Else
                txtTeslimatNo.Text = ""
            End If
        Else
            MsgBox("Hata! Blok:TeslimatBaslikGetir" & vbNewLine & "Mesaj:" & sonuc, MsgBoxStyle.Critical, "HATA")
        End If
    End Sub

    Private Sub TeslimatDetayGetir()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        dsListe.Tables("value").Rows.Clear()

        ' The filter takes the text box as it stands, so the header load must run first to set it.
        Dim strFilter As String = "?$filter=EVRAK_NO eq " & txtTeslimatNo.Text
        Dim strURL As String = pstrSLGETViewPath & "EBYS_CAL_DEL_DRF_DTL" & strFilter
        Dim sonuc As String = WebServisSAPIslem(strURL, "GET", dsListe, "", "", Nothing)
        If sonuc.StartsWith("OK") Then
            If dsListe IsNot Nothing Then
                dsListe.Tables("value").TableName = "value"


                ' The key is set again after the load so Contains and Find in the add and remove
                ' paths keep working on SATIR, KODU and PARTI.
                dsListe.Tables("value").PrimaryKey = New DataColumn() {
                                        dsListe.Tables("value").Columns("SATIR"),
                                        dsListe.Tables("value").Columns("KODU"),
                                        dsListe.Tables("value").Columns("PARTI")}

                If dsListe.Tables("value").Rows.Count > 0 Then
                    Dim dvValue As DataView = dsListe.Tables("value").DefaultView
                    dvValue.AllowDelete = False
                    ' SATIR is added to the sort so rows of one stock and batch appear in line
                    ' order.
                    dvValue.Sort = "KODU,PARTI,SATIR"
                    grdListe.DataSource = dvValue
                    EkranDuzenle()
                    txtBarkod.Focus()
                Else
                    Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                    MsgBox("Kayıt bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                    ' A delivery with no lines is treated as not found and the form is reset.
                    Temizle()
                    txtTeslimatNo.Text = ""
                End If
            End If
        Else
            MsgBox("Hata! Blok:TeslimatDetayGetir" & vbNewLine & "Mesaj:" & sonuc, MsgBoxStyle.Critical, "HATA")
        End If
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub

End Class
