' Builds a transfer request between two depots on a handheld form: the user picks the depots,
' scans barcodes, adds quantities line by line and finally sends the document or prints it on the
' other depot's printer. Every line is written to the server as soon as it is added, through
' stored procedures called via WebServisIslem, and the first saved line returns the document
' number that later calls reuse. Item lookups and loading an existing document go through
' WebServisSAPIslem against views under pstrSLGETViewPath. The local table dsListe mirrors the
' saved lines for the grid. The flags mblnDegisiklikVar and mintFlag track whether unsent changes
' exist and whether the document has already been sent.
Imports DataGridCustomColumns

Public Class frm_TalepFisi
    ''' <summary>
    ''' Document number handed in by the caller before Show; Load copies it into txtEvrakNo and
    ''' resets it to "", so it opens that document only once.
    ''' </summary>
    Public pstrEvrakNo As String = ""

    ''' <summary>
    ''' Holds the saved lines in a table named "value", keyed by BARKOD. EvrakGetir replaces it with
    ''' the server's answer.
    ''' </summary>
    Private dsListe As DataSet
    ''' <summary>
    ''' Quantity that is actually sent, already converted through MiktarHesapla2. When the barcode
    ''' is already in the list, ListeyeEkle adds the existing line's quantity to it.
    ''' </summary>
    Private mdblStokMiktar As Double = 0
    ''' <summary>
    ''' Second conversion of the entered quantity, used only by Button_Ekle to refuse a zero amount.
    ''' </summary>
    Private mdblStokMiktar1 As Double = 0
    Private mstrBarkod As String = ""
    Private mstrStokKodu As String = ""
    Private mstrStokAdi As String = ""
    Private mstrBirim1 As String = ""
    Private mstrBirim As String = ""
    Private mstrPartiKodu As String = ""
    ''' <summary>
    ''' Row number of the line being saved or deleted. It is 0 for a new line, the stored SATIR_NO
    ''' for an existing one, and -1 after a reset.
    ''' </summary>
    Private mintSatirNo As Integer = -1
    Private mintLotNo As Integer = 0
    ''' <summary>
    ''' Index 1 to 3 of the item's unit, matching the BIRIMPNTR values loaded into cmbBirim.
    ''' </summary>
    Private mintBirimPntr As Integer = 0
    Private mblnStokPartiLotTakip As Boolean = False
    ''' <summary>
    ''' True after a line is saved successfully and False after sending or clearing. It decides
    ''' whether leaving or starting a new document offers to send first.
    ''' </summary>
    Private mblnDegisiklikVar As Boolean = False
    ''' <summary>
    ''' 0 while the document can be edited and 1 after a successful send. At 1, grid selection no
    ''' longer enables row deletion.
    ''' </summary>
    Private mintFlag As Integer = 0
    ''' <summary>
    ''' Printer names for the source depot, filled by DepoParametreAl and tried in order 1, 2, 3 by
    ''' KarsiYaziciyaGonder.
    ''' </summary>
    Private strDepoYazici1 As String = ""
    Private strDepoYazici2 As String = ""
    Private strDepoYazici3 As String = ""

    Private dsDepo As DataSet
    Private dsBarkod As DataSet
    ''' <summary>
    ''' Unit list bound to cmbBirim, rebuilt for each scanned item and cleared by BarkodTemizle.
    ''' </summary>
    Private dsBirim As DataSet

    Public Sub New()
        InitializeComponent()
        ' Takes the window state from the shared setting intWindowsState.
        Me.WindowState = intWindowsState
    End Sub

    Private Sub frm_TalepFisi_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F3 runs the same exit path as the exit button, including the offer to send unsent
        ' changes.
        If e.KeyCode = Keys.F3 Then Button_Cikis()
    End Sub

    ''' <summary>
    ''' Setup order matters: BarkodTemizle, called from Temizle, reads dsListe.Tables(0) and clears
    ''' dsBirim, so both datasets must exist before Temizle runs. The form closes at once if the
    ''' target depot combo cannot be filled; the result of filling the source combo is not checked.
    ''' </summary>
    Private Sub frm_TalepFisi_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' KULLANICI PARAMETRE AL
        KullaniciParametreAl()
        ' GRID KOLON HAZIRLA
        GridKolonHazirla()
        ' DATASET TABLO HAZIRLA
        DatasetTabloHazirla()
        ' DATASET TABLO HAZIRLA BARKOD
        DatasetTabloHazirlaBarkod(dsBarkod)
        ' DATASET TABLO HAZIRLA BIRIM
        DatasetTabloHazirlaBirim(dsBirim, cmbBirim)
        ' COMBOBOX DEPO DOLDUR
        If ComboDepoDoldur(cmbHedefDepo, pstrParamKaynakDepo) = False Then Me.Close() : Exit Sub
        ' COMBOBOX DEPO DOLDUR
        ComboDepoDoldur(cmbKaynakDepo, pstrParamHedefDepo)
        ' TEMIZLE
        Temizle()
        ' Copied after Temizle, because Temizle empties txtEvrakNo.
        txtEvrakNo.Text = pstrEvrakNo
        pstrEvrakNo = ""
        If txtEvrakNo.Text <> "" Then
            ' EVRAK GETIR
            EvrakGetir()
        End If

    End Sub

    ''' <summary>
    ''' Loads an existing document for viewing only. On success the grid shows the returned lines,
    ''' the header fields are filled from the first row, and entry, sending and deletion are
    ''' switched off while printing stays available. Any failure, an empty result or an exception
    ''' ends in Temizle and returns False.
    ''' </summary>
    Private Function EvrakGetir() As Boolean
        ' The document number goes into the filter unquoted, so it is compared as a number.
        Dim strtcmd As String = "?$filter=EVRAK_NO eq " + txtEvrakNo.Text
        Dim url As String = pstrSLGETViewPath + "EBYS_CAL_STK_TRF_REQ_DTL" + strtcmd
        ' The answer counts as good only when the returned text starts with "OK"; otherwise the
        ' method falls through to Temizle without a message.
        Dim sonuc As String = WebServisSAPIslem(url, "GET", dsListe, "", "", Nothing)
        If sonuc.StartsWith("OK") Then
            If dsListe Is Nothing = False Then
                If dsListe.Tables("value").Rows.Count > 0 Then
                    Try
                        lblEvrakNo.Visible = True
                        txtEvrakNo.Visible = True
                        Dim dr As DataRow = dsListe.Tables("value").Rows(0)
                        ' The answer replaced dsListe, so the grid is bound to its table.
                        grdListe.DataSource = dsListe.Tables("value").DefaultView
                        dtpTarih.Value = CDate(dr.Item("TARIH"))
                        lblTxtEvrakNo.Text = dr.Item("EVRAK_NO")
                        cmbKaynakDepo.SelectedValue = dr.Item("KAYNAK_DEPO_NO")
                        cmbHedefDepo.SelectedValue = dr.Item("HEDEF_DEPO_NO")
                        ' These settings put the form into read-only mode. Only Temizle, through
                        ' the new-document button, turns entry back on.
                        btnGonder.Enabled = False
                        pnlEvrak.Enabled = False
                        btnSatirSil.Enabled = False
                        pnlPartiLot.Visible = False
                        pnlMiktar.Visible = False
                        btnYazdir.Enabled = True
                        pnlEvrakSil.Enabled = False
                        pnlBarkod.Visible = False
                        dr = Nothing
                        Return True
                    Catch ex As Exception
                        MsgBox("Hata! Blok:EvrakGetir" + vbNewLine + "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
                    End Try
                Else
                    MsgBox("Evrak bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
            End If
        End If
        ' Reached on every failure branch. It clears the form, including txtEvrakNo, so a failed
        ' load leaves a blank new document.
        Temizle()
        Return False
    End Function

    ''' <summary>
    ''' Deletes the whole current document by passing -1 where SatirSil passes a real row number to
    ''' the same procedure. It clears the form only when the call returns a dataset.
    ''' </summary>
    Private Sub EvrakSil()

        Dim dsTmp As DataSet

        Dim strParam As String = ""
        Dim pValue(1) As Object

        strParam = ""
        strParam += "@EVRAKNO"
        pValue(0) = txtEvrakNo.Text
        strParam += "|@SATIRNO"
        pValue(1) = -1

        dsTmp = WebServisIslem(1, "sp_EB_DepoTalepSil", strParam, pValue)
        If dsTmp Is Nothing = False Then
            ' Records document movement code 1 for this number, the same code SatirSil records
            ' when the last line is removed.
            EvrakHareketleri(3, 1, txtEvrakNo.Text, 0, "", "")
            Temizle()
        End If

    End Sub

    ''' <summary>
    ''' Creates the empty line table the grid binds to. It is named "value" so that the grid table
    ''' style and the code that reads server answers, which also use a "value" table, refer to the
    ''' same table name.
    ''' </summary>
    Private Sub DatasetTabloHazirla()
        Try
            dsListe = New DataSet
            dsListe.Tables.Add("value")
            With dsListe.Tables("value")
                .Columns.Add("ID", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("SATIR_NO", Type.GetType("System.Int32"))
                .Columns.Add("BARKOD", Type.GetType("System.String"))
                .Columns.Add("KODU", Type.GetType("System.String"))
                .Columns.Add("ADI", Type.GetType("System.String"))
                .Columns.Add("BIRIM", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BIRIM_PNTR", Type.GetType("System.Byte")).DefaultValue = 1
                .Columns.Add("MIKTAR", Type.GetType("System.Double")).DefaultValue = 0
                ' With BARKOD as the key, Rows.Contains and Rows.Find look lines up by barcode. A
                ' second scan of the same barcode is therefore merged into one line instead of
                ' adding a row.
                .PrimaryKey = New DataColumn() {.Columns("BARKOD")}
            End With
            Dim dvTemp As DataView
            dvTemp = dsListe.Tables(0).DefaultView
            ' Users cannot delete rows from the grid directly; deletion goes through SatirSil so
            ' the server row is removed first.
            dvTemp.AllowDelete = False
            grdListe.DataSource = dvTemp
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirla" + vbNewLine + "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the scanned barcode, fills the unit combo from the item's up to three units and
    ''' enables quantity entry. On success it returns early and keeps the item fields for
    ''' ListeyeEkle. Every failure path ends in BarkodTemizle, which clears the barcode and the item
    ''' fields.
    ''' </summary>
    Private Sub BarkoddanStokGetir()

        ' Single quotes are doubled so the barcode stays a single OData string literal; for
        ' example, a barcode written as ab'c becomes 'ab''c' in the filter.
        Dim strtcmd As String = "?$filter=BARKOD eq '" + txtBarkod.Text.Replace("'", "''") + "'"
        Dim url As String = pstrSLGETViewPath + "EBYS_CAL_ITEM_BARCODE" + strtcmd
        Dim sonuc As String = WebServisSAPIslem(url, "GET", dsBarkod, "", "", Nothing)
        ' Cleared before the call so that a failed lookup leaves it empty, and ListeyeEkle then
        ' refuses to add anything.
        mstrStokKodu = ""
        If sonuc.StartsWith("OK") Then
            If dsBarkod Is Nothing = False Then
                ' The item counts as found when the view returned a row.
                If dsBarkod.Tables("value").Rows.Count > 0 Then
                    Try
                        Dim dr As DataRow = dsBarkod.Tables("value").Rows(0)
                        ' Stok getir
                        mstrStokKodu = dsBarkod.Tables("value").Rows(0).Item("KODU")
                        mstrStokAdi = dsBarkod.Tables("value").Rows(0).Item("ADI")
                        ' Birim listesini doldur
                        Dim drTmp As DataRow
                        ' Emptied before refilling so that units from the previous item never
                        ' remain in cmbBirim.
                        dsBirim.Clear()
                        For i As Integer = 1 To 3 ' Maximum 3 tane birim var.
                            ' Only non-blank BIRIM_1..BIRIM_3 become entries, each keyed by its
                            ' position. For example, units in slots 1 and 3 give combo values 1
                            ' and 3, with nothing at 2.
                            If dr.Item("BIRIM_" + i.ToString).ToString.Trim <> "" Then
                                drTmp = dsBirim.Tables("value").NewRow
                                drTmp.Item("BIRIMPNTR") = i
                                drTmp.Item("BIRIM") = dr.Item("BIRIM_" + i.ToString)
                                dsBirim.Tables("value").Rows.Add(drTmp)
                            End If
                        Next i
                        mstrBirim1 = dr.Item("BIRIM_1")
                        mstrBirim = dr.Item("BIRIM")
                        mintBirimPntr = dr.Item("BIRIM_PNTR")

                        ' A stored pointer of 0 falls back to the first unit, so the combo always
                        ' gets a value to select.
                        If mintBirimPntr = 0 Then mintBirimPntr = 1

                        cmbBirim.SelectedValue = mintBirimPntr
                        pnlMiktar.Enabled = True
                        txtMiktar.Focus()
                        ' The lot panel appears only when the global lot tracking setting is on
                        ' and the item's PARTI_TAKIP is "Y".
                        If pblnPartiLotTakip = True Then
                            If dr.Item("PARTI_TAKIP") = "Y" Then
                                mblnStokPartiLotTakip = True
                                pnlPartiLot.Visible = True
                            Else
                                mblnStokPartiLotTakip = False
                                pnlPartiLot.Visible = False
                            End If
                        Else
                            pnlPartiLot.Visible = False
                        End If
                        dr = Nothing
                        ' Leaves before the hata label, so the found item and the entered barcode
                        ' are kept.
                        Exit Sub
                    Catch ex As Exception
                        MsgBox("Hata! Blok:BarkoddanStokGetir" + vbNewLine + "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
                        GoTo hata
                    End Try
                Else
                    MsgBox("Stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
            End If
        Else
            ' Shows the raw answer text returned by WebServisSAPIslem.
            MsgBox("Hata! Blok:BarkoddanStokGetir" + vbNewLine + "Mesaj:" + sonuc, MsgBoxStyle.Critical, "HATA")
        End If
' Shared exit for a missing item, an exception while reading it, or a failed call.
hata:
        BarkodTemizle()

    End Sub

    ''' <summary>
    ''' Resets the form to a new, empty document dated with the server's date. The form closes
    ''' instead when no server time is available. It also clears the depot selections and the lines,
    ''' returns to the first tab and resets the item entry through BarkodTemizle.
    ''' </summary>
    Private Sub Temizle()

        Dim myServerDateTime As Date = ServerTarihi()

        ' A result equal to Date.MinValue means the server time could not be read. The form closes
        ' rather than use the device clock.
        If myServerDateTime = Date.MinValue Then
            ' SUNUCU ZAMANINI ALAMADI O YÜZDEN UYGULAMADAN ÇIKIYOR
            Me.Close()
            Exit Sub
        Else
            ' Only the date part is kept, so the document date has no time of day.
            myServerDateTime = myServerDateTime.Date
        End If

        dtpTarih.Value = myServerDateTime
        lblDurum.Text = "Yeni Fiş"
        mblnDegisiklikVar = False
        mintFlag = 0
        ' -1 marks that no line is being edited.
        mintSatirNo = -1

        txtEvrakNo.Text = ""
        lblTxtEvrakNo.Text = ""
        lblTxtEvrakSeri.Text = pstrGnParTalepSeri
        cmbKaynakDepo.SelectedIndex = -1
        cmbKaynakDepo.SelectedIndex = -1
        cmbHedefDepo.SelectedIndex = -1
        cmbHedefDepo.SelectedIndex = -1
        ' Listedeki tüm satırları sil
        If dsListe Is Nothing = False Then dsListe.Tables(0).Rows.Clear()
        ' Liste paneli pasif
        pnlListeyeEkle.Enabled = False
        ' Yazdır buttonu pasif
        btnYazdir.Enabled = False
        ' Evrak bilgileri paneli aktif
        pnlEvrak.Enabled = True
        'Evrak No gizle
        lblEvrakNo.Visible = False
        txtEvrakNo.Visible = False
        TabControl1.SelectedIndex = 0

        ' BarkodTemizle, called next, recalculates this: with the lines just cleared it disables
        ' sending again.
        btnGonder.Enabled = True
        pnlEvrakSil.Enabled = False
        BarkodTemizle()
        If VersiyonKontrol() = False Then Exit Sub
        If pblnGuncelle = True Then Exit Sub

    End Sub

    ''' <summary>
    ''' Clears the current item and the entry fields after each add, delete or failed lookup. It
    ''' also decides from the line count whether sending is possible, resets the add button caption
    ''' and returns focus to the barcode box for the next scan.
    ''' </summary>
    Private Sub BarkodTemizle()
        mblnStokPartiLotTakip = False
        pnlBarkod.Visible = True
        pnlMiktar.Visible = True
        pnlPartiLot.Visible = False
        mintBirimPntr = 0
        mdblStokMiktar1 = 0
        mdblStokMiktar = 0
        mstrBarkod = ""
        mstrStokKodu = ""
        mstrStokAdi = ""
        mstrBirim1 = ""
        mstrBirim = ""
        mstrPartiKodu = ""
        mintLotNo = 0
        ' Birim dataset temizle
        dsBirim.Clear()
        ' The quantity starts at 1, so a plain scan followed by Enter adds one unit.
        txtMiktar.Text = "1"
        txtBarkod.Text = ""
        txtParti.Text = ""
        txtLot.Text = ""
        pnlMiktar.Enabled = False
        ' Grid Unselect
        If grdListe.CurrentRowIndex >= 0 Then grdListe.UnSelect(grdListe.CurrentRowIndex)
        ' Liste var ise butona bas.AktifEt
        If dsListe.Tables(0).Rows.Count = 0 Then
            ' Sending requires at least one line in the local table.
            btnGonder.Enabled = False
        Else
            btnGonder.Enabled = True
        End If
        btnSatirSil.Enabled = False
        ' Buton düzenle ise ekleye çevir
        If btnEkle.Text = "Günc." Then
            btnEkle.Text = "Ekle"
        End If
        txtBarkod.Focus()

    End Sub

    ''' <summary>
    ''' With unsent changes, it offers to send first. A failed send keeps the current document;
    ''' declining clears the form without sending.
    ''' </summary>
    Private Sub btnYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYeni.Click
        If mblnDegisiklikVar = True Then
            If MsgBox("Evrak gönderilsin mi?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Yeni Kayıt") = MsgBoxResult.Yes Then
                If Button_Gonder() = False Then Exit Sub
            End If
        End If
        Temizle()
    End Sub

    ''' <summary>
    ''' Defines the six grid columns over the "value" table. SATIR_NO and BARKOD have zero width, so
    ''' they are hidden but still take grid column indexes 0 and 1, which btnSatirSil_Click reads.
    ''' </summary>
    Private Sub GridKolonHazirla()

        Try

            Dim dgTextCol As DataGridCustomTextBoxColumn

            Dim clrAlternate As System.Drawing.Color
            clrAlternate = pclrAlternate

            With grdTableStyle
                .GridColumnStyles.Clear()
                dgTextCol = New DataGridCustomTextBoxColumn
                With dgTextCol
                    .Owner = grdListe
                    .HeaderText = "Satir No"
                    .MappingName = "SATIR_NO"
                    ' Zero width hides the column while keeping its cell readable through
                    ' grdListe.Item.
                    .Width = 0
                    .AlternatingBackColor = clrAlternate
                    .ReadOnly = True
                End With
                .GridColumnStyles.Add(dgTextCol)
                dgTextCol = New DataGridCustomTextBoxColumn
                With dgTextCol
                    .Owner = grdListe
                    .HeaderText = "Barkod"
                    .MappingName = "BARKOD"
                    .Width = 0
                    .AlternatingBackColor = clrAlternate
                    .ReadOnly = True
                End With
                .GridColumnStyles.Add(dgTextCol)
                dgTextCol = New DataGridCustomTextBoxColumn
                With dgTextCol
                    .Owner = grdListe
                    .HeaderText = "Kodu"
                    .MappingName = "KODU"
                    ' The visible widths add up to 90% of the grid width; for a grid 240 pixels
                    ' wide they are 72, 48, 36 and 60.
                    .Width = grdListe.Width * 30 / 100
                    .AlternatingBackColor = clrAlternate
                    .ReadOnly = True
                End With
                .GridColumnStyles.Add(dgTextCol)
                dgTextCol = New DataGridCustomTextBoxColumn
                With dgTextCol
                    .Owner = grdListe
                    .HeaderText = "Adı"
                    .MappingName = "ADI"
                    .Width = grdListe.Width * 20 / 100
                    .AlternatingBackColor = clrAlternate
                    .ReadOnly = True
                End With
                .GridColumnStyles.Add(dgTextCol)
                dgTextCol = New DataGridCustomTextBoxColumn
                With dgTextCol
                    .Owner = grdListe
                    .HeaderText = "Br."
                    .MappingName = "BIRIM"
                    .Width = grdListe.Width * 15 / 100
                    .AlternatingBackColor = clrAlternate
                    .ReadOnly = True
                End With
                .GridColumnStyles.Add(dgTextCol)
                dgTextCol = New DataGridCustomTextBoxColumn
                With dgTextCol
                    .Owner = grdListe
                    .HeaderText = "Miktar"
                    .MappingName = "MIKTAR"
                    ' Quantities are shown with thousand separators and two decimals, for example
                    ' 1234.5 as 1,234.50 under a culture that uses these separators.
                    .Format = "#,##0.00"
                    .Width = grdListe.Width * 25 / 100
                    .Alignment = HorizontalAlignment.Right
                    .AlternatingBackColor = clrAlternate
                    .ReadOnly = True
                End With
                .GridColumnStyles.Add(dgTextCol)
                ' Binds this style to tables named "value", which is the name of both the local
                ' table and the table in server answers.
                .MappingName = "value"
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:GridKolonHazirla" + vbNewLine + "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    ''' <summary>
    ''' The header is valid only when both depots are selected and differ. A missing selection
    ''' returns False without a message; the same depot on both sides shows a warning. Sending and
    ''' moving to the entry tab both depend on this check.
    ''' </summary>
    Private Function KontrolEvrakAnaBaslik() As Boolean
        ' KAYNAK DEPO BOŞ İSE
        If cmbKaynakDepo.SelectedIndex = -1 Then
            Return False
        ElseIf cmbHedefDepo.SelectedIndex = -1 Then
            Return False
        ElseIf cmbKaynakDepo.SelectedValue = cmbHedefDepo.SelectedValue Then
            MsgBox("Talep eden depo ile talep edilen depo aynı olamaz!", MsgBoxStyle.Exclamation, "UYARI")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Entering the second tab enables line entry only if the header is valid, and then locks the
    ''' header panel. Returning to the first tab only moves focus; the header stays locked until
    ''' Temizle.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        Select Case TabControl1.SelectedIndex
            Case 0
                cmbKaynakDepo.Focus()

            Case 1
                ' With an invalid header, entry stays disabled and the header panel stays enabled.
                Dim ok As Boolean = KontrolEvrakAnaBaslik()
                pnlListeyeEkle.Enabled = ok
                pnlEvrak.Enabled = Not ok
                txtBarkod.Focus()

        End Select

    End Sub

    Private Sub btnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Button_Cikis()
    End Sub

    ''' <summary>
    ''' Offers to send when there are unsent changes. The form closes in every case; a successful
    ''' send only closes it earlier.
    ''' </summary>
    Private Sub Button_Cikis()
        If mblnDegisiklikVar = True Then
            If MsgBox("Evrak gönderilsin mi?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Çıkış") = MsgBoxResult.Yes Then
                If Button_Gonder() = True Then
                    Me.Close()
                    Exit Sub
                End If
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the current item to the server and mirrors it in the grid. A barcode already in the
    ''' list is saved again under its existing ID and row number with the summed quantity. A new
    ''' barcode is sent with ID 0 and row number 0, and the row returned by the server supplies the
    ''' ID, the row number and, for the first line, the document number and series. The entry fields
    ''' are always reset afterwards.
    ''' </summary>
    Private Sub ListeyeEkle()
        Try
            ' Stok Kodu Boş ise Eklemeye veya Düzeltmeye geçme
            If mstrStokKodu = "" Then Exit Sub
            ' dsListe's key is BARKOD alone.
            Dim Keys As Object = txtBarkod.Text
            ' The barcode text is the key value, matching the table's single-column primary key.
            Dim blnVarmi As Boolean = dsListe.Tables(0).Rows.Contains(Keys)
            Dim intID As Integer = 0
            If blnVarmi = True Then
                ' Stok varsa 
                Dim drListe As DataRow = dsListe.Tables(0).Rows.Find(Keys)
                mintSatirNo = CInt(drListe.Item("SATIR_NO"))
                ' Merges the quantities; for example, 5 on the existing line plus 2 newly entered
                ' sends and stores 7.
                mdblStokMiktar += drListe.Item("MIKTAR")
                intID = CInt(drListe.Item("ID"))
            Else
                ' Stok yok ise satir no 0
                mintSatirNo = 0
            End If
            ' TABLOYA EKLE
            Dim strParam As String = ""
            ' Values follow the order of the names in strParam, from @ID at index 0 to @FLAG at
            ' index 13.
            Dim pValue(14) As Object
            strParam += "@ID"
            pValue(0) = intID
            strParam += "|@NO"
            ' An empty number label means no document exists yet, so 0 is sent and the server
            ' assigns the document number.
            If lblTxtEvrakNo.Text = "" Then
                pValue(1) = 0
            Else
                pValue(1) = CInt(lblTxtEvrakNo.Text)
            End If
            strParam += "|@SERI"
            pValue(2) = lblTxtEvrakSeri.Text
            strParam += "|@FIRMANO"
            pValue(3) = pintFirmaNo
            strParam += "|@EVRAKNO"
            pValue(4) = txtEvrakNo.Text
            strParam += "|@SATIRNO"
            pValue(5) = mintSatirNo
            strParam += "|@TARIH"
            pValue(6) = dtpTarih.Value.Date
            strParam += "|@KAYNAKDEPO"
            pValue(7) = cmbKaynakDepo.SelectedValue
            strParam += "|@HEDEFDEPO"
            pValue(8) = cmbHedefDepo.SelectedValue
            strParam += "|@BARKOD"
            pValue(9) = txtBarkod.Text
            strParam += "|@STOKKODU"
            pValue(10) = mstrStokKodu
            strParam += "|@BIRIM"
            pValue(11) = mintBirimPntr
            strParam += "|@MIKTAR"
            pValue(12) = mdblStokMiktar
            strParam += "|@FLAG"
            pValue(13) = 0
            strParam += "|@USERNO"
            ' The first column of the first returned row is -1 when the server rejects the line;
            ' any other value counts as saved.
            Dim dsTemp As DataSet = WebServisIslem(1, "sp_EB_DepoTalepEkle", strParam, pValue)
            If dsTemp Is Nothing = False Then
                Dim dr As DataRow = dsTemp.Tables(0).Rows(0)
                If dr(0) <> -1 Then
                    ' Evrak Bilgileri
                    mblnDegisiklikVar = True
                    ' The movement with code 0 is recorded only for the first saved line, when no
                    ' document number existed before this call.
                    If txtEvrakNo.Text = "" Then EvrakHareketleri(3, 0, dr(0), 0, "", "")
                    txtEvrakNo.Text = dr("EVRAKNO")
                    lblTxtEvrakSeri.Text = dr("SERI")
                    lblTxtEvrakNo.Text = dr("NO")
                    lblEvrakNo.Visible = True
                    txtEvrakNo.Visible = True
                    pnlEvrakSil.Enabled = True
                    ' The grid row is updated or created only after the server has accepted the
                    ' line, so the grid never shows unsaved lines.
                    If blnVarmi = True Then
                        Dim drListe As DataRow = dsListe.Tables(0).Rows.Find(Keys)
                        drListe.Item("MIKTAR") = mdblStokMiktar
                    Else
                        Dim drListe As DataRow = dsListe.Tables(0).NewRow
                        With drListe
                            .Item("ID") = dr.Item("ID")
                            .Item("SATIR_NO") = dr.Item("SATIRNO")
                            .Item("BARKOD") = txtBarkod.Text
                            .Item("KODU") = mstrStokKodu
                            .Item("ADI") = mstrStokAdi
                            .Item("BIRIM") = mstrBirim
                            .Item("BIRIM_PNTR") = mintBirimPntr
                            .Item("MIKTAR") = mdblStokMiktar
                        End With
                        dsListe.Tables(0).Rows.Add(drListe)
                    End If
                Else
                    Cursor.Current = Cursors.Default
                    MsgBox("Hata! Blok:ListeyeEkle" + vbNewLine + "Mesaj: İşlem iptal edildi.", MsgBoxStyle.Critical, "HATA")
                End If
            End If

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:ListeyeEkle" + vbNewLine + "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
        ' Runs after success, rejection and exceptions alike, so the scanned item never stays
        ' loaded.
        BarkodTemizle()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btnGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGonder.Click

        Button_Gonder()

    End Sub

    ''' <summary>
    ''' Marks the document as sent by setting its flag to 1 on the server. It returns True only when
    ''' the first returned cell is 0. After that the form allows only printing and deletion, and
    ''' grid rows can no longer be selected for removal.
    ''' </summary>
    Private Function Button_Gonder() As Boolean

        ' Focus moves first, so the focus state is the same whichever button or key started the
        ' send.
        txtBarkod.Focus()

        If KontrolEvrakAnaBaslik() = False Then Return False
        If dsListe Is Nothing = True Then Return False
        If dsListe.Tables(0).Rows.Count = 0 Then Return False

        Cursor.Current = Cursors.WaitCursor

        Dim dsTmp As DataSet

        Dim strParam As String = ""
        Dim pValue(4) As Object

        strParam += "@EVRAKNO"
        pValue(0) = txtEvrakNo.Text
        strParam += "|@FLAG"
        ' Flag value 1 is what the rest of this form treats as sent (see mintFlag).
        pValue(1) = 1
        strParam += "|@GOREVLENDIRILEN"
        pValue(2) = 0
        strParam += "|@KARSILAYAN"
        pValue(3) = 0
        strParam += "|@USERNO"

        dsTmp = WebServisIslem(1, "sp_EB_DepoTalepEvrakFlagGuncelle", strParam, pValue)
        Cursor.Current = Cursors.Default

        If dsTmp Is Nothing = False Then
            ' Any value other than 0 is reported as a failed send for this document number.
            If dsTmp.Tables(0).Rows(0).Item(0) = 0 Then

                btnYazdir.Enabled = True
                btnGonder.Enabled = False
                mblnDegisiklikVar = False
                lblDurum.Text = "Gönderildi"
                pnlEvrakSil.Enabled = True
                pnlBarkod.Visible = False
                pnlMiktar.Visible = False
                btnSatirSil.Enabled = False
                ' Stops grdListe_CurrentCellChanged from re-enabling row deletion.
                mintFlag = 1
                EvrakHareketleri(3, 5, txtEvrakNo.Text, 0, "", "")
                MsgBox(txtEvrakNo.Text + " no'lu fiş gönderildi.", MsgBoxStyle.Information, "BİLGİ")

                Return True

            Else
                MsgBox(txtEvrakNo.Text + " no'lu fişte hata oluştu.", MsgBoxStyle.Critical, "HATA")
                Return False
            End If
        End If
        Return False

    End Function

    Private Sub btnEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEkle.Click

        Button_Ekle()

    End Sub

    ''' <summary>
    ''' Parses the entered quantity and converts it for the chosen unit, rounded to two decimals.
    ''' Text that cannot be parsed shows a warning and returns focus to the quantity box. A second
    ''' conversion through MiktarHesapla only blocks zero results; the value from MiktarHesapla2 is
    ''' what ListeyeEkle saves.
    ''' </summary>
    Private Sub Button_Ekle()
        Cursor.Current = Cursors.WaitCursor
        Try
            mdblStokMiktar = Convert.ToDouble(txtMiktar.Text)
            ' MiktarHesapla2 also receives the item's default unit pointer mintBirimPntr in
            ' addition to the selected unit. FormatNumber rounds to two decimals before CDbl turns
            ' the text back into a number.
            mdblStokMiktar = CDbl(FormatNumber(MiktarHesapla2(mstrStokKodu, CInt(cmbBirim.SelectedValue), mdblStokMiktar, mintBirimPntr), 2))
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Hatalı miktar girişi.", MsgBoxStyle.Exclamation, "UYARI")
            txtMiktar.Focus()
            Exit Sub
        End Try
        ' Outside the Try; it reparses the same text that has just parsed successfully.
        mdblStokMiktar1 = CDbl(FormatNumber(MiktarHesapla(mstrStokKodu, CInt(cmbBirim.SelectedValue), Convert.ToDouble(txtMiktar.Text)), 2))
        If mdblStokMiktar1 = 0 Then
            Cursor.Current = Cursors.Default
            MsgBox("Miktar sıfır olamaz!", MsgBoxStyle.Exclamation, "UYARI")
        Else
            ListeyeEkle()
            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Selecting all the text makes the first typed digit replace the default quantity, and the
    ''' on-screen input panel is shown.
    ''' </summary>
    Private Sub txtMiktar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.GotFocus
        txtMiktar.Select(0, txtMiktar.TextLength)
        inputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Keeps the quantity text usable while typing. Setting .Text here raises this handler again,
    ''' and the second pass sees the corrected text. The add button is enabled only when the text
    ''' parses to a number above zero.
    ''' </summary>
    Private Sub txtMiktar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMiktar.TextChanged
        With txtMiktar
            If .TextLength = 0 Or .Text = "," Then
                'Kontrol en henüz yaratıldığında text= " " olduğu için 0 miktarı yok, bu durumda 1 miktarı atıyoruz
                .Text = 1
                ' Empty text or a lone comma becomes "1" with the digit selected, so the next
                ' keystroke replaces it.
                .Select(0, 1)
            End If

            ' A two-character whole number starting with zero drops the zero; for example "05"
            ' becomes "5", with the cursor after it.
            If (.Text.IndexOf(",") < 0) And _
                (.TextLength = 2) And _
                (.Text.StartsWith("0")) Then
                'Uzunluğu iki oncesiz sayı ise ve sıfır ile başlıyorsa
                '(basta sıfır atmak için)
                .Text = .Text.Substring(1)
                .Select(1, 0)
            End If
            ' A second comma is removed by dropping the last character; for example "1,2," becomes
            ' "1,2".
            If .Text.IndexOf(",") <> .Text.LastIndexOf(",") Then
                'Birden fazla virgül girilmeye çalışılırsa
                .Text = .Text.Substring(0, Len(.Text) - 1)
                .Select(.TextLength, 0)
            End If

            Dim dblSayi As Double = 0
            ' Miktar sıfır ise ekleye basılmaz
            btnEkle.Enabled = False
            ' Text that fails to parse leaves the add button disabled.
            Try
                dblSayi = Convert.ToDouble(.Text)
                If dblSayi > 0 Then btnEkle.Enabled = True
            Catch ex As Exception
            End Try

        End With

    End Sub

    Private Sub txtLot_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLot.TextChanged
        ' Empty lot text becomes "0", so the box never stays blank.
        If txtLot.TextLength = 0 Then txtLot.Text = 0
    End Sub

    ''' <summary>
    ''' The lookup runs only on Enter with exactly 13 characters; any other length is ignored
    ''' silently.
    ''' </summary>
    Private Sub txtBarkod_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown
        ' Enter tuşuna basıldıysa
        If e.KeyCode = Keys.Enter Then
            ' Barkodun tamamı girildi ise
            If txtBarkod.TextLength = 13 Then
                ' Stoku getir
                BarkoddanStokGetir()
            End If
        End If
    End Sub

    Private Sub txtMiktar_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMiktar.KeyPress
        ' A True result from RestrictTxtDecimal marks the key as handled, so the character is not
        ' entered.
        e.Handled = RestrictTxtDecimal(Asc(e.KeyChar))
    End Sub

    Private Sub btnYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYazdir.Click
        Button_Yazdir()
    End Sub

    ''' <summary>
    ''' Reads the source depot's printers, then prints. Success records movement code 6. A
    ''' SoapException records code 7 and shows the message; other exception types are not caught
    ''' here.
    ''' </summary>
    Private Sub Button_Yazdir()
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Depo Parametre al
            If DepoParametreAl() = False Then Exit Sub
            ' Karşı yazıcıya gönder
            If KarsiYaziciyaGonder() = False Then Exit Sub
            ' Evrak Hareketleri karsi yaziciya basildi
            EvrakHareketleri(3, 6, txtEvrakNo.Text, 0, "", "")
            ' Cursor düzelt
            Cursor.Current = Cursors.Default
        Catch ex As System.Web.Services.Protocols.SoapException
            ' Evrak Hareketleri karsi yaziciya basilamadi
            EvrakHareketleri(3, 7, txtEvrakNo.Text, 0, "", "")
            Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:Yazdır " + vbNewLine + "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' Prints the document report on the first of up to three depot printers that accepts it.
    ''' Printer 2 is tried only after printer 1 fails, and printer 3 only after printer 2 fails; a
    ''' blank name ends the chain. Every failure records movement code 7 and returns False.
    ''' </summary>
    Private Function KarsiYaziciyaGonder() As Boolean

        Cursor.Current = Cursors.WaitCursor

        Try

            'Depodaki depoya gönder

            Dim strParam As String = ""
            Dim pValue(3) As Object

            strParam += "@EVRAKNO"
            pValue(0) = txtEvrakNo.Text
            strParam += "|EANEVRAK"
            ' The report gets the document number both as plain text and encoded through EAN13.
            pValue(1) = EAN13(pValue(0))
            strParam += "|KULLANICI"
            pValue(2) = pstrUserName
            strParam += "|FIRMAADI"
            pValue(3) = pstrFirma

            ' For example, when printer 1 fails and printer 2 succeeds, printer 3 is never tried
            ' and the method reports success.
            If RaporCrystal_2("rpt_Talep.rpt", strParam, strDepoYazici1, 1, pValue) = False Then
                If strDepoYazici2 <> "" Then
                    If RaporCrystal_2("rpt_Talep.rpt", strParam, strDepoYazici2, 1, pValue) = False Then
                        If strDepoYazici3 <> "" Then
                            If RaporCrystal_2("rpt_Talep.rpt", strParam, strDepoYazici3, 1, pValue) = False Then
                                ' Evrak Hareketleri karsi yaziciya basilamadi
                                EvrakHareketleri(3, 7, txtEvrakNo.Text, 0, "", "")
                                Cursor.Current = Cursors.Default
                                Return False
                            End If
                        Else
                            ' Evrak Hareketleri karsi yaziciya basilamadi
                            EvrakHareketleri(3, 7, txtEvrakNo.Text, 0, "", "")
                            Cursor.Current = Cursors.Default
                            Return False
                        End If
                    End If
                Else
                    ' Evrak Hareketleri karsi yaziciya basilamadi
                    EvrakHareketleri(3, 7, txtEvrakNo.Text, 0, "", "")
                    Cursor.Current = Cursors.Default
                    Return False
                End If
            End If
            ' Reached only after some printer has accepted the report.
            MsgBox("Karşı yazıcıya gönderildi.", MsgBoxStyle.Information, "BİLGİ")
            Return True
        Catch ex As System.Web.Services.Protocols.SoapException
            ' Evrak Hareketleri karsi yaziciya basilamadi
            EvrakHareketleri(3, 7, txtEvrakNo.Text, 0, "", "")
            Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:Yazdır " + vbNewLine + "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Enter on the source depot moves to the entry tab only when the header is valid.
    ''' </summary>
    Private Sub cmbKaynakDepo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbKaynakDepo.KeyDown
        If e.KeyCode = Keys.Enter Then
            If KontrolEvrakAnaBaslik() = True Then
                TabControl1.SelectedIndex = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter on the target depot moves focus to the source depot, so the two combos are filled in
    ''' that order.
    ''' </summary>
    Private Sub cmbHedefDepo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbHedefDepo.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmbKaynakDepo.Focus()
        End If
    End Sub

    Private Sub cmbHedefDepo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpTarih.ValueChanged, cmbHedefDepo.SelectedValueChanged, cmbKaynakDepo.SelectedValueChanged

    End Sub

    ''' <summary>
    ''' Enter adds the line directly, like the add button.
    ''' </summary>
    Private Sub txtMiktar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMiktar.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter

                Button_Ekle()

            Case Keys.Escape
                ' Escape shows or hides the on-screen input panel without leaving the box.
                inputPanel1.Enabled = Not inputPanel1.Enabled
        End Select
    End Sub

    Private Sub txtMiktar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.LostFocus
        ' The input panel is hidden whenever the quantity box loses focus.
        inputPanel1.Enabled = False
    End Sub


    Private Sub Button_EvrakSil()

        If txtEvrakNo.Text.Trim <> "" Then
            If MsgBox("Evrağı silmek istediğinize emin misiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "EVRAK SİL") = MsgBoxResult.Yes Then
                ' EVRAĞI SİL
                EvrakSil()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes the row number, barcode and item code of the selected line from the hidden and visible
    ''' grid columns, then deletes the line. mstrBarkod must be set before SatirSil, which uses it
    ''' to find the local row.
    ''' </summary>
    Private Sub btnSatirSil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSatirSil.Click
        Cursor.Current = Cursors.WaitCursor
        Dim pos As Integer
        pos = grdListe.CurrentRowIndex
        ' SATIR SİL
        mintSatirNo = grdListe.Item(pos, 0)
        mstrBarkod = grdListe.Item(pos, 1)
        mstrStokKodu = grdListe.Item(pos, 2)

        If pblnPartiLotTakip = True Then
            mstrPartiKodu = grdListe.Item(pos, 6)
            mintLotNo = grdListe.Item(pos, 7)
        Else
            mstrPartiKodu = ""
            mintLotNo = 0
        End If

        SatirSil(mintSatirNo)
        ' Grid Unselect
        If grdListe.CurrentRowIndex >= 0 Then grdListe.UnSelect(grdListe.CurrentRowIndex)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Deletes one line on the server by its row number and then removes the local row with the
    ''' barcode in mstrBarkod. It does nothing when no document number exists yet.
    ''' </summary>
    Private Sub SatirSil(ByVal intSatNo As Integer)

        If txtEvrakNo.Text <> "" Then

            Dim dsTemp As DataSet
            Dim pValue(1) As Object
            Dim strParam As String = ""
            strParam = ""
            strParam += "@EVRAKNO"
            pValue(0) = txtEvrakNo.Text
            strParam += "|@SATIRNO"
            pValue(1) = intSatNo

            dsTemp = WebServisIslem(1, "sp_EB_DepoTalepSil", strParam, pValue)

            If dsTemp Is Nothing = False Then

                Try
                    ' Listeden sil
                    dsListe.Tables(0).Rows.Find(mstrBarkod).Delete()
                    ' After the last line is gone, the document number is cleared, so the next
                    ' added line starts a new document (ListeyeEkle then sends number 0).
                    If dsListe.Tables(0).Rows.Count = 0 Then
                        EvrakHareketleri(3, 1, txtEvrakNo.Text, 0, "", "")
                        txtEvrakNo.Text = ""
                        lblTxtEvrakNo.Text = ""
                        mblnDegisiklikVar = False
                    End If
                    MsgBox(mstrStokKodu + " silindi!", MsgBoxStyle.Information, "UYARI")

                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    MsgBox("Satır bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                    BarkodTemizle()
                    Exit Sub
                End Try

            End If

            ' Also reached when the server call returns no dataset, so the item fields are reset
            ' either way.
            BarkodTemizle()
        End If

    End Sub

    ''' <summary>
    ''' While the document is unsent, touching any cell selects its whole row and enables row
    ''' deletion.
    ''' </summary>
    Private Sub grdListe_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdListe.CurrentCellChanged
        If mintFlag = 0 Then
            grdListe.Select(grdListe.CurrentCell.RowNumber)
            btnSatirSil.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Temizle runs here after EvrakSil, so the form is cleared even if the server call returned
    ''' nothing.
    ''' </summary>
    Private Sub btnEvrakSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvrakSil.Click
        If MsgBox("Evrak silinsin mi?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Evrak Sil") = MsgBoxResult.Yes Then
            EvrakSil()
            Temizle()
        End If

    End Sub

    ''' <summary>
    ''' Enter on the unit combo adds the line with the chosen unit.
    ''' </summary>
    Private Sub cmbBirim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbBirim.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button_Ekle()
        End If
    End Sub

    Private Sub GonderilmeyenKontrol()

        Dim dsTmp As DataSet

        Dim strParam As String = "@USERNO"
        Dim pValue(0) As Object

        dsTmp = WebServisIslem(0, "sp_EB_DepoTalepGonderilmeyenSec", strParam, pValue)
        If dsTmp Is Nothing = False Then
            If dsTmp.Tables(0).Rows.Count > 0 Then

                ' EVRAK GONDERILMEYEN VAR
                MsgBox("Gönderilmeyen evrağınız var.", MsgBoxStyle.Information, "BİLGİ")
                Dim i As Integer
                Dim dr As DataRow = dsTmp.Tables(0).Rows(0)
                txtEvrakNo.Text = dr.Item("EVRAK NO")
                lblTxtEvrakSeri.Text = dr.Item("SERI")
                lblTxtEvrakNo.Text = dr.Item("NO")
                dtpTarih.Value = CDate(dr.Item("TARIH"))
                cmbKaynakDepo.SelectedValue = dr.Item("KAYNAK DEPO")
                cmbHedefDepo.SelectedValue = dr.Item("HEDEF DEPO")
                lblDurum.Text = "Gönderilmeyen evrak"
                dr = Nothing
                Dim drDtl As DataRow

                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    If txtEvrakNo.Text = dsTmp.Tables(0).Rows(i).Item("EVRAK NO") Then
                        'Değeri okunan kayıtı satır satır ekleyince , su anki bir hata veriyor
                        'Row state Add edit Delete olayını halledemeznse bu tarz kullanıcaz recordset eklerken
                        'Datarow i kendimiz tanımlıyoruz.Ve sonunda dataset e ekliyoruz.zaten
                        drDtl = dsListe.Tables(0).NewRow
                        With drDtl
                            .Item("ID") = dsTmp.Tables(0).Rows(i).Item("ID")
                            .Item("SATIR NO") = dsTmp.Tables(0).Rows(i).Item("SATIR NO")
                            .Item("BARKOD") = dsTmp.Tables(0).Rows(i).Item("BARKOD")
                            .Item("STOK KODU") = dsTmp.Tables(0).Rows(i).Item("STOK KODU")
                            .Item("STOK ADI") = dsTmp.Tables(0).Rows(i).Item("STOK ADI")
                            .Item("PARTI KODU") = dsTmp.Tables(0).Rows(i).Item("PARTI KODU")
                            .Item("LOT NO") = dsTmp.Tables(0).Rows(i).Item("LOT NO")
                            .Item("BIRIM") = dsTmp.Tables(0).Rows(i).Item("BIRIM")
                            .Item("BIRIMPNTR") = dsTmp.Tables(0).Rows(i).Item("BIRIMPNTR")
                            .Item("MIKTAR") = dsTmp.Tables(0).Rows(i).Item("MIKTAR")
                        End With
                        dsListe.Tables(0).Rows.Add(drDtl)
                    Else
                        Exit For
                    End If
                Next i
                mblnDegisiklikVar = True
                TabControl1.SelectedIndex = 1
                btnYazdir.Enabled = False
                btnGonder.Enabled = True
                pnlEvrak.Enabled = False
                pnlEvrakSil.Enabled = True
                pnlPartiLot.Visible = False
                pnlMiktar.Visible = True
                pnlBarkod.Visible = True
                btnSatirSil.Enabled = False
                'Hareketler
                EvrakHareketleri(3, 2, txtEvrakNo.Text, 0, "", "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the three printer names for the selected source depot. It fails with a warning when
    ''' the call returns nothing, no row, or a blank first printer. Printers 2 and 3 may be blank;
    ''' KarsiYaziciyaGonder then simply has fewer to try.
    ''' </summary>
    Private Function DepoParametreAl() As Boolean

        Dim dsTmp As DataSet

        Dim strParam As String = ""
        Dim pValue(0) As Object
        strParam += "@DEPO"
        ' The source depot decides which printers are used.
        pValue(0) = cmbKaynakDepo.SelectedValue

        dsTmp = WebServisIslem(0, "sp_EB_DepoParametreSec", strParam, pValue)
        If dsTmp Is Nothing = False Then
            If dsTmp.Tables(0).Rows.Count > 0 Then
                strDepoYazici1 = dsTmp.Tables(0).Rows(0).Item("YAZICI1")
                strDepoYazici2 = dsTmp.Tables(0).Rows(0).Item("YAZICI2")
                strDepoYazici3 = dsTmp.Tables(0).Rows(0).Item("YAZICI3")
                ' Only the first printer is required.
                If strDepoYazici1 = "" Then
                    Cursor.Current = Cursors.Default
                    MsgBox("Karşı depo yazıcısı tanımlı değil!", MsgBoxStyle.Exclamation, "UYARI")
                    Return False
                End If
                Return True
            Else
                Cursor.Current = Cursors.Default
                MsgBox("Karşı depo yazıcısı okunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                Return False
            End If
        Else
            Cursor.Current = Cursors.Default
            MsgBox("Karşı depo yazıcısı okunamadı!", MsgBoxStyle.Exclamation, "UYARI")
            Return False
        End If

    End Function

End Class
