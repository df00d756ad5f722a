''' <summary>
''' Loads one transfer document's lines from a web service and checks them by barcode scan before
''' they are received. A scan is looked up in BarkoddanStokGetir, which fills the m-prefixed stock
''' fields, the unit table and mdsBarkod. BarkodlaListeyiKiyasla2 then reads those fields and adds
''' the converted quantity to OKUTULAN on the matching lines of mdsListe's "value" table, or records
''' the scan in mdsKontrol when no line matches. GridGrupGuncelle rebuilds the grouped "GRUP" view
''' after each change. Button_KontrolEt passes only when there are no extra scans and every line's
''' OKUTULAN is within 0.01 of MIKTAR. Button_TeslimAl then either converts a draft or posts a stock
''' transfer, depending on pblnBitmisUrunMu.
''' </summary>
Public Class frm_DepoSevkKontrolPLR

#Region "Declarations"
    'Global project=============================================================
    Public pstrEvrakNo As String = ""
    ''' <summary>
    ''' Shown in txtEvrakNo at load when pblnBitmisUrunMu is True. EvrakListeGetir overwrites it
    ''' with the ID of the first loaded line, and TeslimAl sends it as RefDocEntr.
    ''' </summary>
    Public pintEvrakId As Integer = 0
    ''' <summary>
    ''' Taken from HEDEF_DEPO_NO of the first loaded line. TeslimAl uses it as both ToWarehouse and
    ''' the per-line WarehouseCode.
    ''' </summary>
    Public pstrHedefDepo As String = ""
    ''' <summary>
    ''' Taken from KAYNAK_DEPO_NO of the first loaded line. TeslimAl sends it as FromWarehouse.
    ''' </summary>
    Public pstrKaynakDepo As String = ""
    ''' <summary>
    ''' Chooses the source view in EvrakListeGetir, the delivery path in Button_TeslimAl and the
    ''' follow-up form that opens after success. Load also uses it to decide whether txtEvrakNo is
    ''' filled from pintEvrakId or from pstrEvrakNo.
    ''' </summary>
    Public pblnBitmisUrunMu As Boolean = True
    '===========================================================================

    'Global form================================================================
    Private mdsBirim As DataSet

    ''' <summary>
    ''' After loading, mdsListe holds "value", with one row per document line and its scanned
    ''' counter OKUTULAN. It also holds "GRUP", "STOK" and "PARTI", which DataSetHelper rebuilds
    ''' from "value" each time they are needed.
    ''' </summary>
    Private mdsListe As DataSet
    ''' <summary>
    ''' Holds the single "value" table of scans that matched no document line. Any row left here
    ''' blocks Button_KontrolEt.
    ''' </summary>
    Private mdsKontrol As DataSet
    Private mintEvrakSiraNo As Integer = 0

    ''' <summary>
    ''' Set True only when the barcode row's PARTI_TAKIP is "Y". A True value makes BarkodOkundu
    ''' insist on a batch before the quantity is applied.
    ''' </summary>
    Private mblnStokPartiLotTakip As Boolean = False
    Private mstrStokKodu As String = ""
    Private mstrStokAdi As String = ""
    ''' <summary>
    ''' Always the first 13 characters of the scanned text. It is the BARKOD part of the mdsKontrol
    ''' key.
    ''' </summary>
    Private mstrStokBarkodu As String = ""
    ''' <summary>
    ''' Unit pointer from the barcode row. A 0 is replaced by 1, so the combo always starts on the
    ''' base unit when the row gives none.
    ''' </summary>
    Private mintBirimPntr As Integer = 0
    Private mstrBirim As String = ""
    Private mstrBirim1 As String = ""
    ''' <summary>
    ''' Batch used as the PARTI key when matching lines. It is filled from the scan suffix, from
    ''' txtParti when txtMiktar gets focus, or from the batch picker, and it is emptied by
    ''' BarkodTemizle after every scan.
    ''' </summary>
    Private mstrPartiKodu As String = ""
    ''' <summary>
    ''' Mirrors chkMiktar. When True, a scan is applied straight away with the quantity in
    ''' txtMiktar, which BarkodTemizle resets to "1", so each scan counts one of the selected unit.
    ''' </summary>
    Private mblnMiktarOtomatik As Boolean = False
    '===========================================================================
#End Region

    ''' <summary>
    ''' Result of the barcode lookup. Row 0 also supplies the BIRIM_n_KTSY factors that
    ''' BarkodlaListeyiKiyasla2 reads later, so it must not be cleared between lookup and apply.
    ''' </summary>
    Private mdsBarkod As New DataSet
    ''' <summary>
    ''' Body for the stock transfer POST in TeslimAl. It is rebuilt by DatasetTabloHazirlaJsonPost
    ''' at load and refilled row by row on each delivery.
    ''' </summary>
    Dim dsJsonPost As New DataSet
    ''' <summary>
    ''' Receives the new document number after a draft is converted in TeslimAlBitmisUrun.
    ''' </summary>
    Dim dsYeniStokNakli As New DataSet

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        ' The window state comes from the shared intWindowsState value, so this form opens the
        ' same way as the others that read it.
        Me.WindowState = intWindowsState
    End Sub

#Region "Form Control"

    ''' <summary>
    ''' F3 runs the same confirmation and cleanup as the exit button.
    ''' </summary>
    Private Sub frm_DepoSevkKontrol_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F3 Then
            'menudeki cikisle ayni islemi yapar.
            Button_Cikis()
        End If
    End Sub

    ''' <summary>
    ''' The tables must be created before Temizle and EvrakListeGetir run, because those methods
    ''' clear rows in mdsBirim, mdsListe and mdsKontrol by table name.
    ''' </summary>
    Private Sub frm_DepoSevkKontrol_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.DatasetTabloHazirlaListe()
        Me.GridGrupGuncelle()
        Me.GridKolonHazirla_Grup()
        Call DatasetTabloHazirlaBarkod(mdsBarkod)
        Call DatasetTabloHazirlaBirim(mdsBirim, cmbBirim)
        DatasetTabloHazirlaJsonPost()
        DatasetTabloHazirlaYeniStokNakli()
        Call Temizle()
        ' Setting txtEvrakNo.Text fires txtEvrakNo_TextChanged, which loads only when the text is
        ' 13 characters long. The explicit EvrakListeGetir call below loads the list for a number
        ' of any length.
        If pblnBitmisUrunMu Then
            txtEvrakNo.Text = pintEvrakId.ToString
        Else
            txtEvrakNo.Text = CInt(pstrEvrakNo)
        End If
        EvrakListeGetir()

    End Sub
#End Region

#Region "Procedur"
    ''' <summary>
    ''' Creates the "value" table that the GET in TeslimAlBitmisUrun fills. Its EVRAK_NO in row 0
    ''' becomes the document number shown after a draft is converted.
    ''' </summary>
    Private Sub DatasetTabloHazirlaYeniStokNakli()
        Try
            dsYeniStokNakli = New DataSet
            dsYeniStokNakli.Tables.Add("value")

            With dsYeniStokNakli.Tables("value")
                .Columns.Add("EVRAK_NO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("TASLAK_EVRAK_NO", Type.GetType("System.Int32")).DefaultValue = 0
            End With

        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaYeniStokNakli" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the column styles for both grids. Widths are percentages of the grid width read once
    ''' at load; for example, a 240 pixel grid gives 40% = 96 pixels for the barcode column. The
    ''' order of Add calls fixes the column indexes that the KeyUp handlers read. For grdGelenListe
    ''' the order is BARKOD, KODU, ADI, PARTI, MIKTAR, OKUTULAN. For grdFazlaListe it is BARKOD,
    ''' KODU, ADI, BIRIM, PARTI, MIKTAR.
    ''' </summary>
    Private Sub GridKolonHazirla_Grup()
        Try
            Dim clrAlternate As Color = pclrAlternate

            grdTableStyleGelen.GridColumnStyles.Clear()
            grdTableStyleFazla.GridColumnStyles.Clear()

            Dim colGelenBarkod As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            Dim colFazlaBarkod As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With colGelenBarkod
                .Owner = grdGelenListe
                .HeaderText = "Barkod"
                .MappingName = "BARKOD"
                .Width = CInt(((grdGelenListe.Width * 40) / 100))
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            With colFazlaBarkod
                .Owner = grdFazlaListe
                .HeaderText = "Barkod"
                .MappingName = "BARKOD"
                .Width = CInt(((grdGelenListe.Width * 40) / 100))
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            Me.grdTableStyleGelen.GridColumnStyles.Add(colGelenBarkod)
            Me.grdTableStyleFazla.GridColumnStyles.Add(colFazlaBarkod)


            Dim colGelenKodu As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            Dim colFazlaKodu As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With colGelenKodu
                .Owner = grdGelenListe
                .HeaderText = "Stok kodu"
                .MappingName = "KODU"
                .Width = CInt(((grdGelenListe.Width * 30) / 100))
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            With colFazlaKodu
                .Owner = grdFazlaListe
                .HeaderText = "Stok kodu"
                .MappingName = "KODU"
                .Width = CInt(((grdFazlaListe.Width * 35) / 100))
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            Me.grdTableStyleGelen.GridColumnStyles.Add(colGelenKodu)
            Me.grdTableStyleFazla.GridColumnStyles.Add(colFazlaKodu)

            Dim colGelenAdi As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            Dim colFazlaAdi As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With colGelenAdi
                .Owner = grdGelenListe
                .HeaderText = "Stok Adı"
                .MappingName = "ADI"
                .Width = CInt(((grdGelenListe.Width * 30) / 100))
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            With colFazlaAdi
                .Owner = grdFazlaListe
                .HeaderText = "Stok Adı"
                .MappingName = "ADI"
                .Width = CInt(((grdFazlaListe.Width * 35) / 100))
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            Me.grdTableStyleGelen.GridColumnStyles.Add(colGelenAdi)
            Me.grdTableStyleFazla.GridColumnStyles.Add(colFazlaAdi)

            Dim colFazlaBirim As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With colFazlaBirim
                .Owner = grdFazlaListe
                .HeaderText = "Br."
                .MappingName = "BIRIM"
                .Width = CInt(((grdFazlaListe.Width * 10) / 100))
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            Me.grdTableStyleFazla.GridColumnStyles.Add(colFazlaBirim)

            Dim colGelenParti As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            Dim colFazlaParti As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With colGelenParti
                .Owner = grdGelenListe
                .HeaderText = "Parti"
                .MappingName = "PARTI"
                .Width = CInt(((grdGelenListe.Width * 20) / 100))
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            With colFazlaParti
                .Owner = grdFazlaListe
                .HeaderText = "Parti"
                .MappingName = "PARTI"
                .Width = CInt(((grdFazlaListe.Width * 20) / 100))
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            Me.grdTableStyleGelen.GridColumnStyles.Add(colGelenParti)
            Me.grdTableStyleFazla.GridColumnStyles.Add(colFazlaParti)

            Dim colGelenMiktar As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            Dim colGelenOkutulan As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With colGelenMiktar
                .Owner = grdGelenListe
                .HeaderText = "Miktar"
                .MappingName = "MIKTAR"
                ' The four-decimal format shows fractional quantities that come from unit factors,
                ' such as 2.5 of a base unit.
                .Format = "#,##0.0000"
                .Width = CInt(((grdGelenListe.Width * 30) / 100))
                .Alignment = HorizontalAlignment.Right
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            With colGelenOkutulan
                .Owner = grdGelenListe
                .HeaderText = "Okutulan"
                .MappingName = "OKUTULAN"
                .Format = "#,##0.0000"
                .Width = CInt(((grdGelenListe.Width * 30) / 100))
                .Alignment = HorizontalAlignment.Right
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            Me.grdTableStyleGelen.GridColumnStyles.Add(colGelenMiktar)
            Me.grdTableStyleGelen.GridColumnStyles.Add(colGelenOkutulan)

            Dim colFazlaMiktar As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With colFazlaMiktar
                .Owner = grdFazlaListe
                .HeaderText = "Miktar"
                .MappingName = "MIKTAR"
                .Format = "#,##0.0000"
                .Width = CInt(((grdFazlaListe.Width * 35) / 100))
                .Alignment = HorizontalAlignment.Right
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            Me.grdTableStyleFazla.GridColumnStyles.Add(colFazlaMiktar)

            ' A DataGrid applies a table style only when its MappingName equals the bound table's
            ' name. Here that is the "GRUP" view for the left grid and mdsKontrol's "value" table
            ' for the extra-scan grid.
            Me.grdTableStyleGelen.MappingName = "GRUP"
            Me.grdTableStyleFazla.MappingName = "value"

        Catch ex As Exception
            MsgBox("Hata! Blok:GridKolonHazirla" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' When VersiyonKontrol fails or pblnGuncelle is set, the method returns before resetting
    ''' anything, including the barcode state.
    ''' </summary>
    Private Sub Temizle()
        If Not VersiyonKontrol() Then Exit Sub
        If pblnGuncelle Then Exit Sub

        mintEvrakSiraNo = 0
        txtEvrakNo.Enabled = True
        btnKontrolEt.Enabled = False
        btnTeslimAl.Enabled = False
        btnIadeEt.Enabled = False

        TabControl1.SelectedIndex = 0
        pnlPartiLot.Visible = pblnPartiLotTakip

        BarkodTemizle()
    End Sub

    ''' <summary>
    ''' Resets everything tied to one scan, so the next scan starts from an empty unit list, no
    ''' stock code and a quantity of "1". mblnMiktarOtomatik is left as it is, so the
    ''' automatic-quantity choice survives across scans.
    ''' </summary>
    Private Sub BarkodTemizle()
        mblnStokPartiLotTakip = False
        pnlMiktar.Visible = Not mblnMiktarOtomatik
        pnlPartiLot.Visible = True
        pnlPartiLot.Enabled = False
        txtBarkod.Enabled = True
        mstrStokKodu = ""
        mstrStokAdi = ""
        mstrStokBarkodu = ""
        mstrBirim1 = ""
        mintBirimPntr = 0
        mstrBirim = ""
        mstrPartiKodu = ""

        ' Clear removes the rows of every table in mdsBirim, which empties the unit combo until
        ' the next lookup fills it.
        mdsBirim.Clear()

        txtMiktar.Text = "1"
        txtBarkod.Text = ""
        txtParti.Text = ""
        txtParti.Tag = 0
        pnlMiktar.Enabled = False
        If grdGelenListe.CurrentRowIndex > -1 Then
            grdGelenListe.UnSelect(grdGelenListe.CurrentRowIndex)
        End If
        Cursor.Current = Cursors.Default
        txtBarkod.Focus()
    End Sub

    ''' <summary>
    ''' Both tables are emptied first, so a failed or empty fetch leaves no lines from a previous
    ''' document. The filter compares EVRAK_NO with the text unquoted, so a value such as 12345
    ''' gives "?$filter=EVRAK_NO eq 12345". A reply beginning with "OK" counts as success.
    ''' </summary>
    Private Sub EvrakListeGetir()
        mdsListe.Tables("value").Rows.Clear()
        mdsKontrol.Tables("value").Rows.Clear()

        Dim strFiltre As String = "?$filter=EVRAK_NO eq " & txtEvrakNo.Text
        Dim stTam_URL_Adresi As String = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_DTL" & strFiltre
        If pblnBitmisUrunMu Then
            'Bitmis ürün işlemleri için veriler EBYS_CAL_STK_TRF_DRF_DTL2 tablosundan alınır.
            stTam_URL_Adresi = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_DRF_DTL2" & strFiltre
        End If
        ' The call fills mdsListe's "value" table. The header values below are read from its first
        ' row.
        Dim strReturn As String = WebServisSAPIslem(stTam_URL_Adresi, "GET", mdsListe, "", "", Nothing)
        If strReturn.StartsWith("OK") Then
            'Listeyi getir
            If mdsListe IsNot Nothing Then
                If mdsListe.Tables("value").Rows.Count > 0 Then
                    btnKontrolEt.Enabled = True
                    txtEvrakNo.Enabled = False
                    ' Tables(0) is "value" because it was the first table added in
                    ' DatasetTabloHazirlaListe. The derived tables are added after it.
                    pintEvrakId = CInt(mdsListe.Tables(0).Rows(0).Item("ID"))
                    pstrEvrakNo = CStr(mdsListe.Tables(0).Rows(0).Item("EVRAK_NO"))
                    pstrHedefDepo = CStr(mdsListe.Tables(0).Rows(0).Item("HEDEF_DEPO_NO"))
                    pstrKaynakDepo = CStr(mdsListe.Tables(0).Rows(0).Item("KAYNAK_DEPO_NO"))

                    txtBarkod.Focus()
                    If mdsKontrol IsNot Nothing Then
                        With mdsKontrol.Tables(0).DefaultView
                            .AllowDelete = False
                            ' AllowDelete is turned off on the view, so the grid cannot remove
                            ' extra-scan rows itself. Deletion happens only through
                            ' grdFazlaListe_KeyUp.
                            grdFazlaListe.DataSource = mdsKontrol.Tables(0).DefaultView
                        End With
                    End If
                Else
                    Cursor.Current = Cursors.Default
                    MsgBox("Kayıt bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                    txtEvrakNo.Text = ""
                End If
            End If
        Else
            MsgBox("Hata! Blok:EvrakListeGetir" & vbNewLine & "Mesaj:" & strReturn, MsgBoxStyle.Critical, "HATA")
        End If
        ' GridGrupGuncelle runs on every outcome, so the left grid always shows the current
        ' "value" contents, even when they are empty.
        Me.GridGrupGuncelle()
    End Sub

    ''' <summary>
    ''' Creates "stoknaklikabul", which holds one row per document line, with the header fields
    ''' repeated on each row. DocDate defaults to the date at load, but TeslimAl overwrites it with
    ''' the server date. RefObjType is set only through its default here.
    ''' </summary>
    Private Sub DatasetTabloHazirlaJsonPost()
        Try
            dsJsonPost = New DataSet
            dsJsonPost.Tables.Add("stoknaklikabul")

            With dsJsonPost.Tables("stoknaklikabul")
                .Columns.Add("DocDate", Type.GetType("System.DateTime")).DefaultValue = Now.Date
                .Columns.Add("Comments", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("FromWarehouse", Type.GetType("System.String")).DefaultValue = 0
                .Columns.Add("ToWarehouse", Type.GetType("System.String")).DefaultValue = 0
                .Columns.Add("U_EBYS_CreateUserCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_CreateUserName", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("RefDocEntr", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("RefDocNum", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("RefObjType", Type.GetType("System.String")).DefaultValue = "rot_InventoryTransfer"
                .Columns.Add("ItemCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("WarehouseCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("FromWarehouseCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BatchNumber", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("Quantity", Type.GetType("System.Double")).DefaultValue = 0


            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaJsonPost" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' The "value" key (SATIR, KODU, PARTI) lets BarkodlaListeyiKiyasla2 find exactly one line per
    ''' grouped row. Key columns cannot hold null, so every line needs all three values.
    ''' </summary>
    Private Sub DatasetTabloHazirlaListe()
        Try
            mdsListe = New DataSet
            mdsKontrol = New DataSet
            mdsListe.Tables.Add("value")

            With mdsListe.Tables("value")
                .Columns.Add("ID", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("EVRAK_NO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("KAYNAK_DEPO_NO", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("HEDEF_DEPO_NO", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("SATIR", Type.GetType("System.Int32"))
                .Columns.Add("BARKOD", Type.GetType("System.String"))
                .Columns.Add("KODU", Type.GetType("System.String"))
                .Columns.Add("ADI", Type.GetType("System.String"))
                .Columns.Add("BIRIM", Type.GetType("System.String"))
                .Columns.Add("SATIR_TALEP", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("PARTI", Type.GetType("System.String"))
                .Columns.Add("MIKTAR", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("OKUTULAN", Type.GetType("System.Double")).DefaultValue = 0
                .PrimaryKey = New DataColumn() {.Columns("SATIR"), .Columns("KODU"), .Columns("PARTI")}
            End With

            ' The mdsKontrol key is (BARKOD, KODU, PARTI). A repeated unmatched scan of the same
            ' combination adds to that row's MIKTAR instead of creating a second row.
            With mdsKontrol.Tables
                .Add("value")
                .Item("value").Columns.Add("BARKOD", Type.GetType("System.String"))
                .Item("value").Columns.Add("KODU", Type.GetType("System.String"))
                .Item("value").Columns.Add("PARTI", Type.GetType("System.String"))
                .Item("value").Columns.Add("BIRIM", Type.GetType("System.String")).DefaultValue = ""
                .Item("value").Columns.Add("MIKTAR", Type.GetType("System.Double")).DefaultValue = 0.0
                .Item("value").PrimaryKey = New DataColumn() {.Item("value").Columns("BARKOD"), _
                .Item("value").Columns("KODU"), .Item("value").Columns("PARTI")}

            End With

        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirla" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds "GRUP" from "value", grouped by BARKOD, KODU, ADI and PARTI, with MIKTAR and
    ''' OKUTULAN summed as the select clause states. For example, two lines of the same item and
    ''' batch with MIKTAR 5 and 3 show as one row of 8. It must run after any change to "value" for
    ''' the left grid to show it.
    ''' </summary>
    Private Sub GridGrupGuncelle()
        Try
            Dim sSelectClause As String = ""
            Dim sFilterClause As String = ""
            Dim sGroupByClause As String = ""

            Dim objHelper As New DataSetHelper(mdsListe)
            sSelectClause = "BARKOD,KODU,ADI,PARTI,SUM(MIKTAR) MIKTAR,SUM(OKUTULAN) OKUTULAN"
            sGroupByClause = "BARKOD,KODU,ADI,PARTI"
            objHelper.SelectGroupByInto("GRUP", mdsListe.Tables("value"), sSelectClause, sFilterClause, sGroupByClause, False)
            With mdsListe.Tables("GRUP").DefaultView
                .AllowDelete = False
                grdGelenListe.DataSource = mdsListe.Tables("GRUP").DefaultView
            End With

        Catch ex As Exception
            MsgBox("Hata! Blok:DataGridGupGuncelle" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

#End Region

#Region "txtBarkod"
    ''' <summary>
    ''' Enter ends a scan. Scanners that append Enter therefore trigger BarkodOkundu directly.
    ''' </summary>
    Private Sub txtBarkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown
        If e.KeyCode = Keys.Enter Then
            BarkodOkundu()
        End If
    End Sub

    ''' <summary>
    ''' A scan must be at least 13 characters long. The first 13 characters are the item barcode and
    ''' anything after them is the batch code. For example, a 16-character scan gives a 13-character
    ''' barcode and a 3-character batch.
    ''' </summary>
    Private Sub BarkodOkundu()
        If txtBarkod.TextLength >= 13 Then
            mstrStokBarkodu = txtBarkod.Text.Substring(0, 13)
        Else
            BarkodTemizle()
            Exit Sub
        End If

        'Eğer Parti Kodu Okumuşsa alınır
        If txtBarkod.TextLength > 13 Then
            mstrPartiKodu = txtBarkod.Text.Substring(13)
        End If

        ' Cutting the text down to 13 characters lets Button_Tamam's exact-length check pass when
        ' the quantity is confirmed later.
        txtBarkod.Text = mstrStokBarkodu

        'burada barkodtan stok bilgisi alınacak.
        If BarkoddanStokGetir() Then
            ' Batch-tracked stock cannot be applied without a batch. With no batch, focus moves to
            ' txtParti and the method stops. With a batch, it stops at txtMiktar unless the
            ' quantity is automatic.
            If mblnStokPartiLotTakip Then
                pnlPartiLot.Enabled = True
                If mstrPartiKodu <> "" Then
                    txtParti.Text = mstrPartiKodu
                    txtMiktar.Focus()
                    If Not mblnMiktarOtomatik Then
                        Exit Sub
                    End If
                Else
                    txtParti.Text = ""
                    txtParti.Focus()
                    Exit Sub
                End If
            Else
                pnlPartiLot.Enabled = False
            End If

            ' In automatic mode the quantity is applied now and the scan state is cleared.
            ' Otherwise the user confirms the quantity with Enter or btnTamam, which run
            ' Button_Tamam.
            If mblnMiktarOtomatik Then
                BarkodlaListeyiKiyasla2()
                BarkodTemizle()
            Else
                txtMiktar.Focus()
            End If

        Else 'Barkoda denk gelen stok bulunamadıysa
            Call BarkodTemizle()
        End If

    End Sub

    ''' <summary>
    ''' Converts the entered quantity to the base unit and spreads it over the document lines of the
    ''' scanned item and batch. A scan with no matching item, or with no line for that batch, goes
    ''' to mdsKontrol instead. A text that does not parse gives 0, which triggers the zero warning
    ''' and an early exit.
    ''' </summary>
    Private Sub BarkodlaListeyiKiyasla2()
        If mstrStokKodu = "" Then Exit Sub
        Cursor.Current = Cursors.WaitCursor
        Dim dblMiktar As Double

        Try
            dblMiktar = Convert.ToDouble(txtMiktar.Text)
        Catch ex As Exception
            dblMiktar = 0.0
        End Try

        Dim dblOkutulanMiktar As Double = dblMiktar

        ' Unit 1 is the base unit and is not converted. Other units are multiplied by their
        ' factor, and a negative factor has its sign flipped. For example, 2 in unit 2 with a
        ' factor of 12 or -12 gives 24 in both cases.
        If cmbBirim.SelectedValue <> 1 Then
            If mdsBarkod.Tables(0).Rows(0)("BIRIM_" & cmbBirim.SelectedValue.ToString & "_KTSY") < 0 Then
                dblOkutulanMiktar = dblMiktar * -1 * mdsBarkod.Tables(0).Rows(0)("BIRIM_" & cmbBirim.SelectedValue.ToString & "_KTSY")
            Else
                dblOkutulanMiktar = dblMiktar * mdsBarkod.Tables(0).Rows(0)("BIRIM_" & cmbBirim.SelectedValue.ToString & "_KTSY")
            End If
        End If
        '
        Dim blnFazla As Boolean = False

        If dblOkutulanMiktar = 0 Then
            'sıfır ise uyar ve çık
            MsgBox("Miktar sıfır hesaplandı!", MsgBoxStyle.Exclamation, "UYARI")
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        Try
            Dim stConstring As String = ""
            Dim stFiltre As String = ""
            Dim stSort As String = ""
            Dim objHelper As DataSetHelper
            Dim drGrup As DataRow
            Dim drList As DataRow
            ' "STOK" holds this item's lines regardless of batch. When it is empty, the item is
            ' not on the document at all.
            stConstring = "SATIR,KODU,SATIR_TALEP"
            stFiltre = "KODU='" & mstrStokKodu.Replace("'", "''") & "'"
            stSort = "SATIR,KODU,SATIR_TALEP"
            objHelper = New DataSetHelper(mdsListe)
            objHelper.SelectGroupByInto("STOK", mdsListe.Tables("value"), stConstring, stFiltre, stSort, False)
            Dim dblKalanMiktar As Double = dblOkutulanMiktar
            If mdsListe.Tables("STOK").Rows.Count > 0 Then
                'Parti takip
                Dim lrow() As Object
                ' "PARTI" narrows the lines to this item and the current batch. An empty batch
                ' string matches only lines whose PARTI is empty.
                stConstring = "SATIR,KODU,PARTI,SATIR_TALEP,SUM(MIKTAR) MIKTAR,SUM(OKUTULAN) OKUTULAN"
                stFiltre = "KODU='" & mstrStokKodu.Replace("'", "''") & "' AND PARTI='" & mstrPartiKodu.Replace("'", "''") & "'"
                stSort = "SATIR,KODU,PARTI,SATIR_TALEP"
                '
                objHelper = New DataSetHelper(mdsListe)
                objHelper.SelectGroupByInto("PARTI", mdsListe.Tables("value"), stConstring, stFiltre, stSort, False)
                If mdsListe.Tables("PARTI").Rows.Count > 0 Then
                    For intPntrList As Integer = 0 To mdsListe.Tables("PARTI").Rows.Count - 1
                        drGrup = mdsListe.Tables("PARTI").Rows(intPntrList)
                        lrow = New Object() {drGrup("SATIR"), drGrup("KODU"), mstrPartiKodu}
                        ' The key is rebuilt from the grouped row's SATIR and KODU plus the
                        ' current batch, which finds the single matching row in "value" through
                        ' its primary key.
                        If mdsListe.Tables("value").Rows.Contains(lrow) Then
                            drList = mdsListe.Tables("value").Rows.Find(lrow)
                            If intPntrList = mdsListe.Tables("PARTI").Rows.Count - 1 Then
                                'listedeki son satır
                                drList("OKUTULAN") += dblKalanMiktar
                                dblKalanMiktar = 0
                            Else
                                If drList("MIKTAR") - drList("OKUTULAN") > 0 Then
                                    'satırda okutulacak kalan miktar var
                                    If dblKalanMiktar >= (drList("MIKTAR") - drList("OKUTULAN")) Then
                                        dblKalanMiktar = dblKalanMiktar - (drList("MIKTAR") - drList("OKUTULAN"))
                                        drList("OKUTULAN") = drList("MIKTAR")
                                    Else
                                        drList("OKUTULAN") += dblKalanMiktar
                                        dblKalanMiktar = 0
                                    End If
                                Else
                                    'bu satırın girişi tamam sonrakine gidecek
                                End If
                            End If
                        Else
                            'pakete ürün eklemeyelim. sadece olanı onaylayalım
                        End If
                        drGrup = Nothing
                        ' Stops once the whole quantity has been placed, so later lines are not
                        ' touched.
                        If dblKalanMiktar = 0 Then Exit For
                    Next
                Else 'parti okutulmamış
                    blnFazla = True
                End If
            Else 'stoğa dönülmüyorsa stok kodu yanlış okutulmuştur.
                blnFazla = True
            End If

            ' The grid is refreshed before the early exit, so matched scans show their new
            ' OKUTULAN at once.
            Me.GridGrupGuncelle()

            If Not blnFazla Then Exit Sub

            ' Switching to the second tab shows the user the row that was just added to the
            ' extra-scan list.
            TabControl1.SelectedIndex = 1
            Dim lrowFazla() As Object

            lrowFazla = New Object() {mstrStokBarkodu, mstrStokKodu, mstrPartiKodu}
            blnFazla = False
            If mdsKontrol.Tables(0).Rows.Contains(lrowFazla) Then
                drGrup = mdsKontrol.Tables(0).Rows.Find(lrowFazla)
                drGrup("MIKTAR") += dblOkutulanMiktar
            Else
                drGrup = mdsKontrol.Tables(0).Rows.Add(mstrStokBarkodu, mstrStokKodu, mstrPartiKodu, mstrBirim, dblOkutulanMiktar)
            End If

            ' The touched row is found by its position in mdsKontrol, and the grid's selection is
            ' moved to that row.
            Dim intGrupListIndeks As Integer
            intGrupListIndeks = mdsKontrol.Tables(0).Rows.IndexOf(drGrup)
            If grdFazlaListe.CurrentRowIndex > -1 Then grdFazlaListe.UnSelect(grdFazlaListe.CurrentRowIndex)
            grdFazlaListe.UnSelect(intGrupListIndeks)
            grdFazlaListe.Select(intGrupListIndeks)
            grdFazlaListe.CurrentRowIndex = intGrupListIndeks

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resets the stock fields, then looks up the barcode with any single quotes doubled so that
    ''' the value stays one quoted filter literal. It returns True whenever a row is found, even if
    ''' reading its fields raises an error. On every False path it calls BarkodTemizle itself.
    ''' </summary>
    Private Function BarkoddanStokGetir() As Boolean
        mstrStokKodu = ""
        mstrStokAdi = ""
        mintBirimPntr = 0
        mstrBirim = ""
        mstrBirim1 = ""
        mblnStokPartiLotTakip = False
        mdsBarkod.Tables("value").Rows.Clear()
        mdsBirim.Tables("value").Rows.Clear()

        Dim stTam_URL_Adresi As String = pstrSLGETViewPath & "EBYS_CAL_ITEM_BARCODE?$filter=BARKOD eq '" & mstrStokBarkodu.Replace("'", "''") & "'"
        Dim strReturn As String = WebServisSAPIslem(stTam_URL_Adresi, "GET", mdsBarkod, "", "", Nothing)
        If strReturn.StartsWith("OK") Then
            If mdsBarkod IsNot Nothing Then
                If mdsBarkod.Tables("value").Rows.Count > 0 Then
                    Try
                        Dim dr As DataRow = mdsBarkod.Tables("value").Rows(0)
                        mstrStokKodu = dr("KODU")
                        mstrStokAdi = dr("ADI")
                        mintBirimPntr = dr("BIRIM_PNTR")
                        mstrBirim1 = dr("BIRIM_1")

                        ' A barcode row with a unit pointer of 0 starts the combo on the base
                        ' unit.
                        If mintBirimPntr = 0 Then mintBirimPntr = 1
                        pnlMiktar.Enabled = True
                        mblnStokPartiLotTakip = (dr.Item("PARTI_TAKIP") = "Y")
                        Dim intBirim As Integer = 1

                        ' Only non-blank unit names become combo entries. Unit 1 gets factor 1 and
                        ' the others get their BIRIM_n_KTSY factor. For example, a row with
                        ' BIRIM_3 blank offers pointers 1 and 2 only.
                        For intBirim = 1 To 3
                            If dr.Item("BIRIM_" & intBirim.ToString).ToString.Trim <> "" Then
                                Dim drBirim As DataRow = mdsBirim.Tables("value").NewRow()
                                drBirim("BIRIMPNTR") = intBirim
                                drBirim("BIRIM") = dr.Item("BIRIM_" & intBirim.ToString)
                                If intBirim = 1 Then
                                    drBirim("KATSAYI") = 1
                                Else
                                    drBirim("KATSAYI") = dr.Item("BIRIM_" & intBirim.ToString & "_KTSY")
                                End If
                                mdsBirim.Tables("value").Rows.Add(drBirim)
                            End If
                        Next
                        ' Selecting the pointer here is what BarkodlaListeyiKiyasla2 later reads
                        ' from cmbBirim.SelectedValue to choose the conversion factor.
                        cmbBirim.SelectedValue = mintBirimPntr
                        dr = Nothing
                    Catch ex As Exception
                        MsgBox("Hata! Blok:BarkoddanStokGetir" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
                    End Try
                    Return True
                Else
                    MsgBox(txtBarkod.Text & " barkodlu stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
            Else
                MsgBox(txtBarkod.Text & " barkodlu stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
            End If
        Else
            MsgBox("Hata! Blok:BarkoddanStokGetir" & vbNewLine & "Mesaj:" & strReturn, MsgBoxStyle.Critical, "HATA")
        End If
        BarkodTemizle()
        Return False
    End Function

#End Region

#Region "KontrolEtButton"
    Private Sub btnKontrolEt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKontrolEt.Click
        Button_KontrolEt()
    End Sub

    ''' <summary>
    ''' Both action buttons are disabled first, so only a full pass re-enables btnTeslimAl. Any
    ''' extra-scan row fails the check. An empty list also fails, with no message.
    ''' </summary>
    Private Function Button_KontrolEt() As Boolean
        btnTeslimAl.Enabled = False
        btnIadeEt.Enabled = False

        If mdsKontrol Is Nothing Then Return False

        If mdsKontrol.Tables(0).Rows.Count > 0 Then
            btnIadeEt.Enabled = True
            TabControl1.SelectedIndex = 1
            MsgBox("Fazla stok girişi var.", MsgBoxStyle.Exclamation, "UYARI")
            Return False
        Else
            TabControl1.SelectedIndex = 0
        End If

        If mdsListe Is Nothing Then Return False

        If mdsListe.Tables(0).Rows.Count = 0 Then Return False
        Dim dblFark As Double
        Dim dblListeMiktarToplam, dblOkutulanToplam As Double
        ' Each raw line is checked against its own MIKTAR, not the grouped sum. A tolerance of
        ' 0.01 absorbs rounding from fractional factors. For example, MIKTAR 10 with 10.005 read
        ' passes, while 10.02 counts as excess and 9.98 as a shortfall.
        For intSayacSatir As Integer = 0 To mdsListe.Tables(0).Rows.Count - 1
            dblOkutulanToplam = mdsListe.Tables(0).Rows(intSayacSatir).Item("OKUTULAN")
            dblListeMiktarToplam = mdsListe.Tables(0).Rows(intSayacSatir).Item("MIKTAR")
            dblFark = dblOkutulanToplam - dblListeMiktarToplam
            If dblFark > 0.01 Then 'küsüratlı birimlerde yuvarlama hataları oluyor.
                'fazla stok var.
                MsgBox("Fazla stok girişi var.", MsgBoxStyle.Exclamation, "UYARI")
                btnIadeEt.Enabled = True
                Return False
            ElseIf dblFark < -0.01 Then
                'istenen miktar kadar stok girilmemiş 
                MsgBox("Eksik stok girişi var.", MsgBoxStyle.Exclamation, "UYARI")
                btnIadeEt.Enabled = True
                Return False
            End If
        Next
        btnTeslimAl.Enabled = True

        Return True
    End Function

#End Region

#Region "IadeEtButton"
    Private Sub btnIadeEt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIadeEt.Click
        Button_IadeEt()
    End Sub

    Private Sub Button_IadeEt()

    End Sub
#End Region

#Region "TeslimAlButton"
    Private Sub btnTeslimAl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTeslimAl.Click
        Button_TeslimAl()
    End Sub

    ''' <summary>
    ''' The button is disabled at once, so a second tap while posting is ignored. Button_KontrolEt
    ''' is rerun because scans made after the last check would otherwise be delivered unchecked. Any
    ''' early exit or failure leaves the button disabled until the check is run again.
    ''' </summary>
    Private Sub Button_TeslimAl()
        If Not Me.btnTeslimAl.Enabled Then Exit Sub
        btnTeslimAl.Enabled = False
        If Not VersiyonKontrol() Then Exit Sub
        If pblnGuncelle Then Exit Sub

        If Not Button_KontrolEt() Then Exit Sub

        ' Button_KontrolEt re-enabled the button on success, so it is disabled again for the
        ' duration of the post.
        btnTeslimAl.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim blnTeslimAl As Boolean = False
        If pblnBitmisUrunMu Then
            blnTeslimAl = TeslimAlBitmisUrun()
        Else
            blnTeslimAl = TeslimAl(True)
        End If

        If blnTeslimAl Then
            MsgBox("Teslim alındı!", MsgBoxStyle.Information, "BİLGİ")

            btnTeslimAl.Enabled = True

            ' After a successful delivery, the list form that matches the document type opens and
            ' this form closes.
            If pblnBitmisUrunMu Then
                Dim frm As New frm_DepoSevkKontrolGirisPLR2

                frm.Show()
                Me.Close()
            Else
                Dim frm As New frm_DepoSevkKontrolGirisPLR

                frm.Show()
                Me.Close()
            End If
        Else
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            MsgBox("Hata! İşlem iptal edildi." & vbNewLine & "Blok:Button_TeslimAl", MsgBoxStyle.Critical, "HATA")
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the target depot of the first list row appears in the comma-separated
    ''' global setting. An empty first entry exits with the Boolean default of False.
    ''' </summary>
    Private Function NedenBelirtilmis() As Boolean
        Dim stNedenDepo() As String = pstrGnParDepoSevkNeden.Split(","c)
        If stNedenDepo Is Nothing Then Exit Function
        If stNedenDepo(0) = "" Then Exit Function

        For intPntr As Integer = 0 To stNedenDepo.GetUpperBound(0)
            If mdsListe.Tables(0).Rows(0).Item("HEDEF DEPO").ToString = stNedenDepo(intPntr) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Converts the draft whose key is the text in txtEvrakNo, which Load filled from pintEvrakId
    ''' on this path. It then reads back the new transfer's number from the view filtered by
    ''' TASLAK_EVRAK_NO. An OK reply with no rows reaches the end of the function and returns the
    ''' default False without a message. The numbered block labels in the failure messages show
    ''' which step failed.
    ''' </summary>
    Private Function TeslimAlBitmisUrun() As Boolean
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        dsYeniStokNakli.Tables("value").Rows.Clear()
        Dim strJsonURL As String
        Dim strJsonSonuc As String
        strJsonURL = pstrSLPath & "StockTransferDrafts(" + txtEvrakNo.Text + ")/SaveDraftToDocument"
        strJsonSonuc = WebServisSAPIslem(strJsonURL, "POST", mdsListe, "B1S-ReplaceCollectionsOnPatch", "true", "")
        If strJsonSonuc.StartsWith("OK") Then


            strJsonURL = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_FROM_DRF?$filter=TASLAK_EVRAK_NO eq " + txtEvrakNo.Text
            strJsonSonuc = WebServisSAPIslem(strJsonURL, "GET", dsYeniStokNakli, "B1S-ReplaceCollectionsOnPatch", "true", Nothing)
            If strJsonSonuc.StartsWith("OK") Then
                If dsYeniStokNakli IsNot Nothing Then
                    If dsYeniStokNakli.Tables("value").Rows.Count > 0 Then
                        lblTxtEvrakNo.Text = dsYeniStokNakli.Tables("value").Rows(0).Item("EVRAK_NO")
                        Cursor.Current = Cursors.Default
                        MsgBox(lblTxtEvrakNo.Text & " no'lu Stok Nakli kaydedildi.", MsgBoxStyle.Information, "BİLGİ")
                        Return True
                    End If
                Else
                    Cursor.Current = Cursors.Default
                    MsgBox(strJsonSonuc & vbNewLine & "4Blok :TeslimAlBitmisUrun", MsgBoxStyle.Critical, "HATA")
                    Return False
                End If
            Else
                Cursor.Current = Cursors.Default
                MsgBox(strJsonSonuc & vbNewLine & "3Blok :TeslimAlBitmisUrun", MsgBoxStyle.Critical, "HATA")
                Return False
            End If
        Else
            Cursor.Current = Cursors.Default
            MsgBox(strJsonSonuc & vbNewLine & "5Blok :TeslimAlBitmisUrun", MsgBoxStyle.Critical, "HATA")
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds one "stoknaklikabul" row per document line, with the header repeated on each row, and
    ''' posts them to StockTransfers. Quantity is the line's MIKTAR rather than OKUTULAN, which
    ''' Button_KontrolEt has already matched within 0.01.
    ''' </summary>
    Private Function TeslimAl(ByVal blnTeslim As Boolean) As Boolean
        dsJsonPost.Tables("stoknaklikabul").Rows.Clear()
        ' Only the date part of the server time is used, so the document date does not depend on
        ' the device clock.
        Dim dtmTarih As Date = ServerTarihi()

        Cursor.Current = Cursors.WaitCursor
        Try
            For intSayac As Integer = 0 To mdsListe.Tables("value").Rows.Count - 1
                With mdsListe.Tables("value").Rows(intSayac)
                    Dim drJson As DataRow = dsJsonPost.Tables("stoknaklikabul").NewRow

                    drJson("DocDate") = dtmTarih.Date
                    drJson("Comments") = txtEvrakNo.Text & " nolu Stok Nakli Kabulü "
                    drJson("FromWarehouse") = pstrKaynakDepo
                    drJson("ToWarehouse") = pstrHedefDepo
                    drJson("RefDocEntr") = pintEvrakId
                    ' RefDocNum is an Int32 column, so the string is converted on assignment. A
                    ' non-numeric value throws, and the Catch below reports it.
                    drJson("RefDocNum") = pstrEvrakNo
                    drJson("U_EBYS_CreateUserCode") = pstrUserName
                    drJson("U_EBYS_CreateUserName") = pstrUserLongName
                    drJson("ItemCode") = .Item("KODU")
                    drJson("WarehouseCode") = pstrHedefDepo
                    ' Every line is taken from the warehouse in the global pintGnParNakliyeDepo,
                    ' while WarehouseCode receives the target depot.
                    drJson("FromWarehouseCode") = pintGnParNakliyeDepo.ToString
                    drJson("BatchNumber") = .Item("PARTI")
                    drJson("Quantity") = .Item("MIKTAR")
                    dsJsonPost.Tables("stoknaklikabul").Rows.Add(drJson)
                End With
            Next

            Dim stSelectClause As String = ""
            Dim stSortClause As String = ""
            Dim stGroupByClause As String = ""
            Dim objHelper As New DataSetHelper(dsJsonPost)

            ' "SATIR" sums Quantity per item and warehouse pair. For example, two lines of one
            ' item from different batches with 5 and 3 give a single row of 8.
            stSelectClause = "ItemCode,WarehouseCode,FromWarehouseCode,SUM(Quantity) Quantity"
            stGroupByClause = "ItemCode,WarehouseCode,FromWarehouseCode"

            objHelper.SelectGroupByInto("SATIR", dsJsonPost.Tables("stoknaklikabul"), stSelectClause, stSortClause, stGroupByClause, False)

            Dim strJsonURL As String = pstrSLPath & "StockTransfers"
            Dim strJsonSonuc As String = WebServisSAPIslem(strJsonURL, "POST", dsJsonPost, "B1S-ReplaceCollectionsOnPatch", "false", Nothing)
            If strJsonSonuc.StartsWith("OK") Then
                ' A successful reply has the form "OK:<number>". The part after the first colon is
                ' the new document number, which is appended to the label. A reply without a colon
                ' throws here, and the Catch reports it.
                Dim strFisNo As String = strJsonSonuc.Split(":"c).GetValue(1)
                lblTxtEvrakNo.Text = lblTxtEvrakNo.Text & "-" & strFisNo
                Cursor.Current = Cursors.Default
                MsgBox(strFisNo & " no'lu fiş kaydedildi.", MsgBoxStyle.Information, "BİLGİ")
                Return True
            Else
                Cursor.Current = Cursors.Default
                MsgBox(strJsonSonuc & vbNewLine & "Blok :TeslimAl", MsgBoxStyle.Critical, "HATA")
                Return False
            End If

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.Message & vbNewLine & "Blok :TeslimAl", MsgBoxStyle.Critical, "HATA")
            Return False
        End Try
    End Function
#End Region

#Region "CikisButton"
    Private Sub btnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Button_Cikis()
    End Sub

    ''' <summary>
    ''' Clearing txtEvrakNo fires its TextChanged event, but with a length of 0 no reload happens.
    ''' </summary>
    Private Sub Button_Cikis()
        If MsgBox("Çıkmak istediğinize emin misiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Çıkış") = vbYes Then
            txtEvrakNo.Text = ""
            lblTxtEvrakSeri.Text = ""
            lblTxtEvrakNo.Text = ""
            Temizle()
            pstrEvrakNo = ""
            Me.Close()
            My.Forms.frm_Main1.Activate()
        End If
    End Sub
#End Region

#Region "Tamam"
    Private Sub btnTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTamam.Click
        Button_Tamam()
    End Sub

    ''' <summary>
    ''' Only an exactly 13-character barcode can be applied. BarkodOkundu cuts a successful scan
    ''' down to 13 characters, so this holds only after a lookup.
    ''' </summary>
    Private Sub Button_Tamam()
        If txtBarkod.TextLength <> 13 Then Exit Sub
        BarkodlaListeyiKiyasla2()
        BarkodTemizle()
    End Sub
#End Region

#Region "txtMiktar"
    ''' <summary>
    ''' Copying txtParti into mstrPartiKodu here makes a hand-typed batch the lookup key once the
    ''' user moves on to the quantity. Selecting all of the text lets the next keystroke replace it.
    ''' </summary>
    Private Sub txtMiktar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.GotFocus
        inputPanel1.Enabled = True
        mstrPartiKodu = txtParti.Text
        Me.txtMiktar.Select(0, txtMiktar.TextLength)
    End Sub

    Private Sub txtMiktar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.TextChanged
        With txtMiktar
            If .TextLength = 0 Or .Text = "," Then
                .Text = 1
                .Select(0, 1)
            End If

            If .Text.IndexOf(",") < 0 And .TextLength = 2 And .Text.StartsWith("0") Then
                .Text = .Text.Substring(1)
                'Eğer 0-- ise imleci sona al ki sonra girilecek sayıya denk düşsün.
                .Select(1, 0)
            End If

            If .Text.IndexOf(",") <> .Text.LastIndexOf(",") Then
                .Text = .Text.Substring(0, Len(.Text) - 1)
                .Select(.TextLength, 0)
            End If

            Dim dblMiktar As Double = 0.0
            btnTamam.Enabled = False
            Try
                dblMiktar = Convert.ToDouble(.Text)
                If dblMiktar > 0 Then
                    btnTamam.Enabled = True
                End If
            Catch ex As Exception
            End Try
        End With
    End Sub

    Private Sub txtParti_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParti.GotFocus
        inputPanel1.Enabled = True
    End Sub

    Private Sub txtMiktar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMiktar.KeyPress
        'sadece sayı ve virgül girilsin
        e.Handled = RestrictTxtDecimal(Asc(e.KeyChar))
    End Sub

    ''' <summary>
    ''' Enter confirms like btnTamam. Escape toggles inputPanel1 without leaving the field.
    ''' </summary>
    Private Sub txtMiktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMiktar.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Button_Tamam()
            Case Keys.Escape
                inputPanel1.Enabled = Not inputPanel1.Enabled
        End Select
    End Sub

    Private Sub txtMiktar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.LostFocus
        inputPanel1.Enabled = False
    End Sub
#End Region

#Region "grdGelenListe"
    ''' <summary>
    ''' Selecting the whole row keeps the highlight on the grouped line that Backspace would reset.
    ''' </summary>
    Private Sub grdGelenListe_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGelenListe.CurrentCellChanged
        grdGelenListe.Select(grdGelenListe.CurrentCell.RowNumber)
    End Sub

    ''' <summary>
    ''' Column 1 is KODU and column 3 is PARTI, following the add order in GridKolonHazirla_Grup.
    ''' The reset matches on code and batch only, so lines with another barcode but the same code
    ''' and batch are zeroed too. BarkodTemizle then clears the selection and returns focus to the
    ''' barcode box.
    ''' </summary>
    Private Sub grdGelenListe_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdGelenListe.KeyUp
        If grdGelenListe.CurrentRowIndex > -1 Then 'CurrentRowIndex -1 ise hata veriyor, -1 hatayı engelliyor.
            Select Case e.KeyCode
                Case Keys.Back
                    Dim oDr As DataRow
                    Dim intRowID As Integer = grdGelenListe.CurrentRowIndex
                    Dim strParti As String
                    Dim strKodu As String = grdGelenListe.Item(intRowID, 1)

                    strParti = grdGelenListe.Item(intRowID, 3)
                    oDr = Nothing
                    Try
                        ' Only OKUTULAN is reset after confirmation, on every line of the grouped
                        ' row; a failure shows a warning instead.
                        If MsgBox(strKodu & " için okutulan miktar sıfırlansın mı?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Miktar Sıfırla") = vbYes Then
                            For Each oDr In mdsListe.Tables(0).Select("KODU = '" & strKodu.Replace("'", "''") & "' AND PARTI = '" & strParti.Replace("'", "''") & "'")
                                oDr("OKUTULAN") = 0.0
                            Next
                            GridGrupGuncelle()
                        End If
                    Catch ex As Exception
                        MsgBox(strKodu & " için okutulan miktar sıfırlanamadı!", MsgBoxStyle.Exclamation, "UYARI")
                    End Try
                    BarkodTemizle()
            End Select
        End If
    End Sub
#End Region

#Region "grdFazlalistesi"

    Private Sub grdFazlaListe_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFazlaListe.CurrentCellChanged
        grdFazlaListe.Select(grdFazlaListe.CurrentCell.RowNumber)

    End Sub

#End Region

#Region "cmbBirim"
    Private Sub cmbBirim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbBirim.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button_Tamam()
        End If
    End Sub
#End Region

#Region "grdFazlaListe"
    ''' <summary>
    ''' Columns 0, 1 and 4 are BARKOD, KODU and PARTI in the add order of GridKolonHazirla_Grup,
    ''' which together form mdsKontrol's key. When Find returns Nothing, Delete throws and the
    ''' warning appears. Deleting a row that was only added removes it from the table, so
    ''' Button_KontrolEt stops counting it.
    ''' </summary>
    Private Sub grdFazlaListe_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdFazlaListe.KeyUp
        If grdFazlaListe.CurrentRowIndex > -1 Then 'CurrentRowIndex -1 ise hata veriyor, -1 hatayı engelliyor.
            If e.KeyCode = Keys.Back Then
                Dim oDr As DataRow
                Dim intRowID As Integer = grdFazlaListe.CurrentRowIndex
                Dim lrowFazla() As Object
                Dim strBarkod As String = grdFazlaListe.Item(intRowID, 0)
                Dim strParti As String
                Dim strKodu As String = grdFazlaListe.Item(intRowID, 1)

                strParti = grdFazlaListe.Item(intRowID, 4)
                lrowFazla = New Object() {strBarkod, strKodu, strParti}
                oDr = Nothing
                Try
                    mdsKontrol.Tables(0).Rows.Find(lrowFazla).Delete()
                Catch ex As Exception
                    MsgBox(strKodu & " silinemedi!", MsgBoxStyle.Exclamation, "UYARI")
                End Try
            End If
        End If
    End Sub
#End Region

#Region "Mail"
    ''' <summary>
    ''' Builds an HTML table, with the header cells taken from the first list row and one table row
    ''' for each list line. Results accumulate in the function name, which starts as an empty
    ''' string.
    ''' </summary>
    Private Function MailHazirla(ByVal strEvrakNo As String) As String
        MailHazirla = ""
        Dim dr As DataRow = mdsListe.Tables(0).Rows(0)

        MailHazirla &= "<body>"
        MailHazirla &= "<table style='width: 630px; font-size: x-small; font-family: Tahoma;' border='0' cellpadding='0' cellspacing='0'>"
        MailHazirla &= "<tr style='font-weight: bold'><td colspan='7' style='text-align: center'>DEPOLAR ARASI SEVK FİŞİ</td></tr>"
        MailHazirla &= "<tr>" & _
           "<td valign='top' colspan='2' style='font-weight: bold'>EVRAK NO : </td>" & _
           "<td valign='top'>" & "DEPO - " & strEvrakNo & "</td>" & _
           "<td valign='top' colspan='2' style='font-weight: bold'>KAYNAK DEPO : </td>" & _
           "<td valign='top' colspan='2'>" & dr.Item("KAYNAK DEPO ADI") & "</td>" & _
        "</tr>"
        MailHazirla &= "<tr>" & _
           "<td valign='top' colspan='2' style='font-weight: bold'>TARİH : </td>" & _
           "<td valign='top'>" & Format(dr.Item("TARIH"), "dd.MM.yyyy") & "</td>" & _
           "<td valign='top' colspan='2' style='font-weight: bold'>HEDEF DEPO : </td>" & _
           "<td valign='top' colspan='2'>" & dr.Item("HEDEF DEPO ADI") & "</td>" & _
        "</tr>"

        MailHazirla &= "<tr><td colspan='7'><hr/></td></tr>"
        MailHazirla &= "<tr style='font-weight: bold'><td>NO</td><td style='padding-left: 5px;'>STOK KODU</td>" & _
                "<td style='padding-left: 5px;'>STOK ADI</td><td style='padding-left: 5px;'>PARTİ-LOT</td><td style='padding-left: 5px;'>BIRIM</td>" & _
                "<td style='text-align: right;padding-right: 5px;padding-left: 5px;'>MIKTAR</td><td>NEDEN</td></tr>"
        MailHazirla &= "<tr><td colspan='7'><hr/></td></tr>"
        dr = Nothing

        For intSayac As Integer = 0 To mdsListe.Tables(0).Rows.Count - 1
            With mdsListe.Tables(0).Rows(intSayac)
                MailHazirla &= "<tr>" & _
                    "<td valign='top'>" & .Item("SATIR NO") & "</td>" & _
                    "<td valign='top' style='padding-left: 5px;'>" & .Item("STOK KODU") & "</td>" & _
                    "<td valign='top' style='padding-left: 5px;'>" & .Item("STOK ADI") & "</td>" & _
                    "<td valign='top'>" & .Item("PARTI KODU") & "-" & .Item("LOT NO") & "</td>" & _
                    "<td valign='top' style='padding-left: 5px;'>" & .Item("STOK KODU") & "</td>" & _
                    "<td valign='top' style='padding-left: 5px;'>" & .Item("BIRIM") & "</td>" & _
                    "<td valign='top' style='text-align: right;padding-right: 5px;'>" & Format(.Item("MIKTAR"), "N4") & "</td>" & _
                    "<td valign='top' >" & .Item("NEDEN ACIKLAMA") & "</td>" & _
                "</tr>"
            End With
        Next
    End Function

#End Region

    ''' <summary>
    ''' Hides inputPanel1 when batch entry ends, matching txtMiktar_LostFocus.
    ''' </summary>
    Private Sub txtParti_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtParti.LostFocus
        inputPanel1.Enabled = False
    End Sub

#Region "chkMiktar"
    ''' <summary>
    ''' Enter flips the checkbox, which runs the CheckStateChanged logic below.
    ''' </summary>
    Private Sub chkMiktar_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkMiktar.KeyDown
        If e.KeyCode = Keys.Enter Then
            chkMiktar.Checked = Not chkMiktar.Checked
        End If
    End Sub

    ''' <summary>
    ''' Turning on automatic quantity hides the quantity panel. If a 13-character barcode is still
    ''' waiting, it is applied at once with the current quantity and then cleared.
    ''' </summary>
    Private Sub chkMiktar_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMiktar.CheckStateChanged
        mblnMiktarOtomatik = chkMiktar.Checked
        pnlMiktar.Visible = Not mblnMiktarOtomatik
        pnlPartiLot.Enabled = mblnStokPartiLotTakip
        txtBarkod.Focus()
        If mblnMiktarOtomatik And txtBarkod.TextLength = 13 Then
            BarkodlaListeyiKiyasla2()
            BarkodTemizle()
        End If
    End Sub
#End Region

    Private Sub btnParti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParti.Click
        Button_Parti()
    End Sub

    ''' <summary>
    ''' Opens the batch list for the current stock code in the global transit warehouse as a modal
    ''' dialog. Only an OK result copies the chosen batch into txtParti and mstrPartiKodu. Using
    ''' disposes the dialog afterwards.
    ''' </summary>
    Private Sub Button_Parti()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        txtParti.Focus()

        Using frm As New frm_PartiListe()
            frm.pstrStok = mstrStokKodu
            frm.pstrDepoNo = pintGnParNakliyeDepo.ToString
            frm.pblnSayimIcin = False
            frm.Owner = Me
            If frm.ShowDialog = DialogResult.OK Then
                txtParti.Text = frm.pstrParti
                mstrPartiKodu = frm.pstrParti
                txtMiktar.Focus()
            End If
        End Using
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' A document number is loaded only once the text reaches exactly 13 characters, as when it is
    ''' scanned. Shorter typed input loads nothing.
    ''' </summary>
    Private Sub txtEvrakNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEvrakNo.TextChanged
        If txtEvrakNo.Text.Length = 13 Then
            EvrakListeGetir()
        End If
    End Sub
End Class
