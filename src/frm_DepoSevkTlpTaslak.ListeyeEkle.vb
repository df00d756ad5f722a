' Lets a user build a stock transfer draft by scanning barcodes and adding quantities to a list.
' The header tab must pass KontrolEvrakAnaBaslik before the entry panel unlocks. BarkodOkundu
' splits each scan into a 13-character stock barcode and a batch code. ListeyeEkle then converts
' the typed quantity to the base unit and spreads it over the lines of dsListe's "value" table.
' Scan state passes between these methods through form-level fields (mstrStokBarkodu,
' mstrPartiKodu, mstrStokKodu, the tracking flags), so a barcode must be read before a line is
' added. mblnDegisiklikVar records list changes so that Button_Cikis asks before closing, and the
' DataSet builders fix their column defaults, including the chosen date, at the moment they are
' called.
Partial Public Class frm_DepoSevkTlpTaslak
    Inherits System.Windows.Forms.Form

    '##################################################################################
    '##################################################################################

    '##################################################################################
    '##################################################################################

    Private Sub GridKolonHazirla()

        Try

            ' The alternating row colour is read once from the shared module and applied to every
            ' column below.
            Dim clrAlternate As Color = mod_Genel.pclrAlternate

            ' Clearing first means a repeat call rebuilds the layout instead of appending a second
            ' set of columns.
            grdTableStyle.GridColumnStyles.Clear()

            Dim GridColumnStyle As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With GridColumnStyle
                .Owner = grdListe
                .HeaderText = "Satir No"
                .MappingName = "SATIR"
                ' Width 0 keeps the line number mapped to SATIR but invisible; ADI below is hidden
                ' the same way.
                .Width = 0
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(GridColumnStyle)

            GridColumnStyle = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With GridColumnStyle
                .Owner = grdListe
                .HeaderText = "Adı"
                .MappingName = "ADI"
                .Width = 0
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(GridColumnStyle)

            GridColumnStyle = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With GridColumnStyle
                .Owner = grdListe
                .HeaderText = "Kodu"
                .MappingName = "KODU"
                ' Widths are fractions of the grid's width at the time of the call: 30+25+20+5 =
                ' 80 percent, or 90 with the Raf column. A 500-pixel grid gives Kodu 150 and
                ' Miktar 125 pixels. Resizing the grid later does not recompute them.
                .Width = grdListe.Width * 30 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(GridColumnStyle)

            GridColumnStyle = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With GridColumnStyle
                .Owner = grdListe
                .HeaderText = "Miktar"
                .MappingName = "MIKTAR"
                ' Four decimals with group separators, so 1234.5 shows as 1,234.5000 (separators
                ' follow the current culture).
                .Format = "#,##0.0000"
                .Width = grdListe.Width * 25 / 100
                .Alignment = HorizontalAlignment.Right
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(GridColumnStyle)

            GridColumnStyle = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With GridColumnStyle
                .Owner = grdListe
                .HeaderText = "Parti"
                .MappingName = "PARTI"
                .Width = grdListe.Width * 20 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(GridColumnStyle)

            GridColumnStyle = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With GridColumnStyle
                .Owner = grdListe
                .HeaderText = "Br"
                .MappingName = "BIRIM"
                .Width = grdListe.Width * 5 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(GridColumnStyle)

            ' The shelf column is added only when pblnRafTakibi is set.
            If pblnRafTakibi Then

                GridColumnStyle = New DataGridCustomColumns.DataGridCustomTextBoxColumn
                With GridColumnStyle
                    .Owner = grdListe
                    .HeaderText = "Raf"
                    .MappingName = "RAF"
                    .Width = grdListe.Width * 10 / 100
                    .AlternatingBackColor = clrAlternate
                    .ReadOnly = True
                End With
                grdTableStyle.GridColumnStyles.Add(GridColumnStyle)

            End If

            ' The style applies only to a bound table named "value", which is the name ListeyeEkle
            ' reads and writes in dsListe.
            grdTableStyle.MappingName = "value"


        Catch Ex As Exception
            MsgBox("Hata! Blok:GridKolonHazirla" & vbCrLf & "Mesaj:" & Ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    Private Sub txtBarkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown

        ' Only Enter counts as the end of a scan; other keys just edit the text.
        If e.KeyCode = Keys.Enter Then
            BarkodOkundu()
        End If

    End Sub

    Private Sub BarkodOkundu()

        ' A scan is a 13-character stock barcode optionally followed by a batch code, e.g. 13
        ' digits then "L7" gives barcode = the digits and batch = "L7".
        If txtBarkod.TextLength >= 13 Then
            mstrStokBarkodu = txtBarkod.Text.Substring(0, 13)
        Else
            ' Anything shorter than 13 characters is discarded without looking up a stock.
            BarkodTemizle()
            Exit Sub
        End If

        If txtBarkod.TextLength > 13 Then
            mstrPartiKodu = txtBarkod.Text.Substring(13)
        End If
        ' The box is trimmed back to the stock barcode so the batch suffix does not stay in it.
        txtBarkod.Text = mstrStokBarkodu

        BarkoddanStokGetir()

        ' Focus routing: batch-tracked stock goes to the batch box with the scanned batch
        ' prefilled; otherwise to the shelf box when both shelf flags are on, else straight to
        ' NedenKontrol.
        If mblnStokPartiLotTakip Then
            pnlPartiLot.Enabled = True
            txtParti.Focus()
            txtParti.Text = mstrPartiKodu
        Else
            pnlPartiLot.Enabled = False
            If pblnRafTakibi And mblnRafTakip Then
                txtRaf.Focus()
            Else
                NedenKontrol()
            End If
        End If

    End Sub

    Private Function KontrolEvrakAnaBaslik() As Boolean

        ' With pstrYil holding a year, any date in an earlier year is rejected and the user is
        ' sent back to the date on the first tab; later years pass.
        If dtpTarih.Value.Year < CInt(pstrYil) Then
            MsgBox("Geçmiş yıla veri girilemez.", MsgBoxStyle.Exclamation, "UYARI")
            TabControl1.SelectedIndex = 0
            dtpTarih.Focus()
            Return False
        End If

        ' A missing warehouse selection fails silently, with no message, unlike the other checks.
        If cmbKaynakDepo.SelectedIndex = -1 Then Return False
        If cmbHedefDepo.SelectedIndex = -1 Then Return False

        ' The selected values, not the displayed texts, are compared, so two entries with the same
        ' value also count as the same warehouse.
        If cmbKaynakDepo.SelectedValue = cmbHedefDepo.SelectedValue Then
            MsgBox("Kaynak depo ile hedef depo aynı olamaz!", MsgBoxStyle.Exclamation, "UYARI")
            Return False
        End If

        Return True

    End Function

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        Select Case TabControl1.SelectedIndex
            Case 0
                cmbKaynakDepo.Focus()
            Case 1
                ' The header is checked every time the entry tab is opened, not only the first
                ' time.
                Dim blnHeaderOK As Boolean = KontrolEvrakAnaBaslik()

                ' The two panels are toggled in opposite directions: a valid header is locked
                ' while lines are entered, and an invalid one stays editable with entry disabled.
                pnlListeyeEkle.Enabled = blnHeaderOK
                pnlEvrak.Enabled = Not blnHeaderOK

                ' Focus is requested even when the entry panel was just disabled.
                txtBarkod.Focus()
        End Select

    End Sub

    Private Sub btnCikis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCikis.Click

        Button_Cikis()

    End Sub

    Private Sub Button_Cikis()

        ' Without recorded changes the form closes at once.
        If mblnDegisiklikVar Then
            If MsgBox("Evrak kaydedilsin mi?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Çıkış") = MsgBoxResult.Yes Then
                ' Answering Yes saves nothing here; it sends the user to the first tab and keeps
                ' the form open. Answering No closes and the unsaved list is lost.
                MsgBox("Evrak Düzelt'e basıp işleminizi tamamlayın.", MsgBoxStyle.Information, "BİLGİ")
                TabControl1.SelectedIndex = 0
                Exit Sub
            End If
        End If

        Close()

    End Sub

    Private Sub DatasetTabloHazirlaJsonPost()

        Try
            ' Each call replaces dsJsonPost with a new, empty DataSet.
            dsJsonPost = New DataSet()

            ' One flat table carries both header fields (dates, user, warehouses) and line fields
            ' (item, batch, quantity), so every row repeats the header values.
            dsJsonPost.Tables.Add("stoknaklitaslak")
            With dsJsonPost.Tables("stoknaklitaslak")
                ' The date defaults are taken from dtpTarih now; changing the date afterwards does
                ' not update them, so this must run after the date is final.
                .Columns.Add("DocDate", Type.GetType("System.DateTime")).DefaultValue = dtpTarih.Value.Date
                .Columns.Add("TaxDate", Type.GetType("System.DateTime")).DefaultValue = dtpTarih.Value.Date
                .Columns.Add("U_EBYS_CreateUserCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_CreateUserName", Type.GetType("System.String")).DefaultValue = ""

                ' The numeric default 0 is converted to the columns' string type.
                .Columns.Add("FromWarehouse", Type.GetType("System.String")).DefaultValue = 0
                .Columns.Add("ToWarehouse", Type.GetType("System.String")).DefaultValue = 0

                .Columns.Add("LineNum", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("ItemCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("WarehouseCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("FromWarehouseCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BatchNumber", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("Quantity", Type.GetType("System.Double")).DefaultValue = 0
            End With


        Catch Ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaJsonPost" & vbCrLf & "Mesaj:" & Ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    Private Sub DatasetTabloHazirlaYeniStokNakli()

        Try
            ' Each call replaces dsYeniStokNakli with a new DataSet holding one "value" table of
            ' two integer columns, both defaulting to 0.
            dsYeniStokNakli = New DataSet()

            dsYeniStokNakli.Tables.Add("value")
            With dsYeniStokNakli.Tables("value")
                .Columns.Add("EVRAK_NO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("TASLAK_EVRAK_NO", Type.GetType("System.Int32")).DefaultValue = 0
            End With

        Catch Ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaYeniStokNakli" & vbCrLf & "Mesaj:" & Ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    Private Sub ListeyeEkle()
        Cursor.Current = Cursors.WaitCursor

        Dim rowHd, rowLn As DataRow
        Dim strSelect As String
        Dim intSayac As Integer
        ' Three search values match the lookup key used with Rows.Find and Contains below: SATIR,
        ' KODU, PARTI in that order.
        Dim SearchValues(2) As Object

        Try

            ' Without a looked-up stock, this returns before the grid refresh and barcode clearing
            ' at the end.
            If mstrStokKodu = "" Then
                Exit Sub
            End If

            Cursor.Current = Cursors.WaitCursor
            Dim dblGirilen As Double
            Try
                ' Text that does not parse becomes 0, which the zero check below rejects.
                dblGirilen = Convert.ToDouble(txtMiktar.Text)
            Catch ex As Exception
                dblGirilen = 0
            End Try

            Dim dblMiktar As Double = dblGirilen

            ' Unit 1 is the base unit; for any other unit the factor comes from column
            ' BIRIM_<unit>_KTSY of the looked-up barcode row.
            If cmbBirim.SelectedValue <> 1 Then
                If dsBarkod.Tables(0).Rows(0).Item("BIRIM_" + cmbBirim.SelectedValue.ToString() + "_KTSY") < 0 Then
                    ' Both branches multiply by the factor's absolute value: 3 entered with factor
                    ' -12 gives (3*-1)*-12 = 36, the same as with factor 12.
                    dblMiktar = (dblGirilen * -1) * dsBarkod.Tables(0).Rows(0).Item("BIRIM_" + cmbBirim.SelectedValue.ToString() + "_KTSY")
                Else
                    dblMiktar = dblGirilen * dsBarkod.Tables(0).Rows(0).Item("BIRIM_" + cmbBirim.SelectedValue.ToString() + "_KTSY")

                End If
            End If

            ' This also catches a factor of 0.
            If dblMiktar = 0 Then
                MsgBox("Miktar sıfır hesaplandı!", MsgBoxStyle.Exclamation, "UYARI")
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            Dim blnTamam As Boolean = True

            ' Batch-tracked stock uses its own quantity check; a False from either check leaves
            ' the list unchanged.
            If mblnStokPartiLotTakip Then
                blnTamam = MiktarKontrolPartili(dblMiktar)
            Else
                blnTamam = MiktarKontrol(dblMiktar)
            End If

            If blnTamam Then
                ' Marked as changed before the list is edited, so Button_Cikis will ask even if
                ' the edit below throws.
                mblnDegisiklikVar = True

                strSelect = ""
                Dim strFilter As String = ""
                Dim strSort As String = ""
                Dim objHelper As New DataSetHelper(dsListe)

                strSelect = "SATIR,KODU,SATIR_TALEP"
                strFilter = "KODU='" & mstrStokKodu & "'"
                strSort = "SATIR,KODU,SATIR_TALEP"
                ' STOK receives the requested lines (SATIR, SATIR_TALEP) that already exist for
                ' this stock code; an empty result means the stock is not on the list at all.
                objHelper.SelectGroupByInto("STOK", dsListe.Tables("value"), strSelect, strFilter, strSort, False)

                Dim dblKalan As Double = dblMiktar

                If dsListe.Tables("STOK").Rows.Count > 0 Then

                    'parti kodu olma ya da olmama durumlarını kontrol et
                    objHelper = New DataSetHelper(dsListe)
                    ' PARTI receives the lines of this stock that already carry the scanned batch,
                    ' with PARTI_TALEP summed per group.
                    strSelect = "SATIR,KODU,PARTI,SATIR_TALEP,SUM(PARTI_TALEP) PARTI_TALEP,MIKTAR"
                    strFilter = "KODU='" & mstrStokKodu & "' AND PARTI='" & mstrPartiKodu & "'"
                    strSort = "SATIR,KODU,PARTI,SATIR_TALEP"

                    objHelper.SelectGroupByInto("PARTI", dsListe.Tables("value"), strSelect, strFilter, strSort, False)

                    If dsListe.Tables("PARTI").Rows.Count > 0 Then

                        ' The quantity is poured over these lines in sort order until dblKalan
                        ' reaches 0.
                        For intSayac = 0 To dsListe.Tables("PARTI").Rows.Count - 1

                            rowHd = dsListe.Tables("PARTI").Rows(intSayac)
                            SearchValues(0) = rowHd("SATIR")
                            SearchValues(1) = rowHd("KODU")
                            SearchValues(2) = mstrPartiKodu

                            If dsListe.Tables("value").Rows.Contains(SearchValues) Then

                                rowLn = dsListe.Tables("value").Rows.Find(SearchValues)

                                ' The last matching line takes the whole remainder, even beyond
                                ' its batch demand, so no quantity is ever dropped.
                                If intSayac = dsListe.Tables("PARTI").Rows.Count - 1 Then
                                    rowLn("MIKTAR") += dblKalan
                                    dblKalan = 0
                                Else

                                    ' Earlier lines are only filled up to PARTI_TALEP: with demand
                                    ' 10, MIKTAR 4 and 9 scanned, the line becomes 10 and 3
                                    ' carries on to the next line. Lines already at or above
                                    ' demand are skipped.
                                    If rowLn("PARTI_TALEP") - rowLn("MIKTAR") > 0 Then
                                        If dblKalan >= rowLn("PARTI_TALEP") - rowLn("MIKTAR") Then
                                            dblKalan -= (rowLn("PARTI_TALEP") - rowLn("MIKTAR"))
                                            rowLn("MIKTAR") = rowLn("PARTI_TALEP")
                                        Else
                                            rowLn("MIKTAR") += dblKalan
                                            dblKalan = 0
                                        End If
                                    Else
                                    End If

                                End If
                            Else

                                ' Fallback for a grouped line that is not found under the scanned
                                ' batch: an unbatched row on the same line is claimed for this
                                ' batch, otherwise a new row is added with no batch demand.
                                SearchValues(0) = rowHd("SATIR")
                                SearchValues(1) = rowHd("KODU")
                                SearchValues(2) = ""

                                If dsListe.Tables("value").Rows.Contains(SearchValues) Then
                                    rowLn = dsListe.Tables("value").Rows.Find(SearchValues)
                                    rowLn("PARTI") = mstrPartiKodu
                                    rowLn("MIKTAR") += dblKalan
                                Else
                                    rowLn = dsListe.Tables("value").NewRow
                                    rowLn("SATIR") = rowHd("SATIR")
                                    rowLn("KODU") = mstrStokKodu
                                    rowLn("BARKOD") = mstrStokBarkodu
                                    rowLn("ADI") = mstrStokAdi
                                    rowLn("BIRIM") = mstrBirim1
                                    rowLn("PARTI") = mstrPartiKodu
                                    rowLn("SATIR_TALEP") = rowHd("SATIR_TALEP")
                                    rowLn("PARTI_TALEP") = 0
                                    rowLn("MIKTAR") = dblKalan
                                    dsListe.Tables("value").Rows.Add(rowLn)
                                End If

                            End If

                            rowHd = Nothing

                            ' Once everything is placed, the remaining lines are not touched.
                            If dblKalan = 0 Then
                                Exit For
                            End If

                        Next

                    Else

                        ' No line has this batch yet, so the lines of this stock that have no
                        ' batch are used instead.
                        objHelper = New DataSetHelper(dsListe)
                        strSelect = "SATIR,KODU,PARTI,SATIR_TALEP,SUM(PARTI_TALEP) PARTI_TALEP,MIKTAR"
                        strFilter = "KODU='" & mstrStokKodu & "' AND PARTI=''"
                        strSort = "SATIR,KODU,PARTI,SATIR_TALEP"

                        objHelper.SelectGroupByInto("PARTI", dsListe.Tables("value"), strSelect, strFilter, strSort, False)

                        'Partisiz kayıt var mı?
                        If dsListe.Tables("PARTI").Rows.Count > 0 Then

                            'dsliste.Tables("PARTI"). -> burada partisiz kayıtlar var
                            For intSayac = 0 To dsListe.Tables("PARTI").Rows.Count - 1

                                SearchValues(0) = dsListe.Tables("PARTI").Rows(intSayac).Item("SATIR")
                                SearchValues(1) = dsListe.Tables("PARTI").Rows(intSayac).Item("KODU")
                                SearchValues(2) = ""

                                If dsListe.Tables("value").Rows.Contains(SearchValues) Then

                                    rowLn = dsListe.Tables("value").Rows.Find(SearchValues)

                                    ' The last unbatched line takes the whole remainder and is
                                    ' stamped with the scanned batch.
                                    If intSayac = dsListe.Tables("PARTI").Rows.Count - 1 Then
                                        rowLn("PARTI") = mstrPartiKodu
                                        rowLn("MIKTAR") += dblKalan
                                        dblKalan = 0
                                    Else

                                        'diğer partili kayıt varsa
                                        If rowLn("SATIR_TALEP") - rowLn("MIKTAR") > 0 Then
                                            've dağıtılmayı bekleyen miktar varsa
                                            If dblKalan >= rowLn("SATIR_TALEP") - rowLn("MIKTAR") Then
                                                've dağıtılmayı bek miktar büyükse toplam satırın ihtiyacından öncelikle onu dağıt
                                                dblKalan -= (rowLn("SATIR_TALEP") - rowLn("MIKTAR"))
                                                rowLn("PARTI") = mstrPartiKodu
                                                rowLn("MIKTAR") = rowLn("SATIR_TALEP")
                                            Else
                                                'değilse (dağıtılacak miktar küçükse tüm kalanı dağıt
                                                rowLn("PARTI") = mstrPartiKodu
                                                rowLn("MIKTAR") += dblKalan
                                                dblKalan = 0
                                            End If
                                        Else
                                        End If
                                    End If
                                Else
                                End If

                                If dblKalan = 0 Then
                                    Exit For
                                End If

                            Next

                        Else

                            ' Every line of this stock already has another batch, so an extra row
                            ' is added on the first line of STOK with zero demands.
                            rowLn = dsListe.Tables("value").NewRow
                            rowLn("SATIR") = dsListe.Tables("STOK").Rows(0)("SATIR")
                            rowLn("KODU") = mstrStokKodu
                            rowLn("ADI") = mstrStokAdi
                            rowLn("BARKOD") = mstrStokBarkodu
                            rowLn("BIRIM") = mstrBirim1
                            rowLn("PARTI") = mstrPartiKodu
                            rowLn("SATIR_TALEP") = 0
                            rowLn("PARTI_TALEP") = 0
                            rowLn("MIKTAR") = dblKalan
                            dsListe.Tables("value").Rows.Add(rowLn)
                            dblKalan = 0

                        End If

                    End If

                Else

                    ' A stock that was never requested goes on line number 10000 with zero
                    ' demands, which keeps it apart from the requested lines.
                    rowLn = dsListe.Tables("value").NewRow
                    rowLn("SATIR") = 10000
                    rowLn("KODU") = mstrStokKodu
                    rowLn("BARKOD") = mstrStokBarkodu
                    rowLn("ADI") = mstrStokAdi
                    rowLn("BIRIM") = mstrBirim1
                    rowLn("PARTI") = mstrPartiKodu
                    rowLn("SATIR_TALEP") = 0
                    rowLn("PARTI_TALEP") = 0
                    rowLn("MIKTAR") = dblKalan
                    dsListe.Tables("value").Rows.Add(rowLn)
                    dblKalan = 0

                End If

            End If

        Catch Ex As Exception
            ' Any error is shown with its message only; the refresh and clearing below still run.
            MsgBox(Ex.Message)
        End Try

        ' The grid is refreshed and the scan is cleared whether the add succeeded, failed the
        ' quantity check or threw.
        GridGrupGuncelle()

        BarkodTemizle()

        Cursor.Current = Cursors.Default


    End Sub

    Private Function SatirTaslakSakla() As Boolean

        Dim strTaslakNo As String = ""
        Dim strMethod As String = ""

        ' Without a draft number a new draft is created with POST to the Drafts collection; with
        ' one, the existing draft is updated with PATCH.
        If lblTxtEvrakNo.Text = "" Then
            strTaslakNo = pstrSLPath + "Drafts"
            strMethod = "POST"
        Else
            ' With number 57 the address becomes pstrSLPath followed by "Drafts(57)".
            strTaslakNo = pstrSLPath + "Drafts(" + lblTxtEvrakNo.Text + ")"
            strMethod = "PATCH"
        End If

    End Function

    Private Sub btnSakla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSakla.Click

        ' Saving is handed to Button_EvrakSakla; the click itself does nothing else.
        Button_EvrakSakla()

    End Sub

End Class
