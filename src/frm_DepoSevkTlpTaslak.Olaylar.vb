' Partial form class for a warehouse transfer draft: lines are collected in dsListe, checked
' against available stock and then saved by a chain of SAP Service Layer calls that updates the
' draft, turns it into a document and reads back the new document number. Keyboard handlers walk
' the user through the inputs (source warehouse, target warehouse, lot, shelf, reason, quantity),
' and each step sets shared fields such as mstrStokKodu, mstrPartiKodu and mstrNeden that the
' stock checks and list lookups read later. FormDurumu_Ekle_SatirSil_EvrakDuzelt and
' FormDurumu_Sakla switch buttons and panels between edit mode and saved mode, and blnEvrakDuzelt
' records which mode is active. Deleting a row sets its quantity to zero instead of removing it,
' and saving leaves zero-quantity lines out. Printing passes the saved document number to a
' Crystal report.
Partial Public Class frm_DepoSevkTlpTaslak
    Inherits System.Windows.Forms.Form

#Region "BUTTON OLAYLARI"

#Region "Button_EvrakSakla"
    ''' <summary>
    ''' Saves the draft and returns True only if every service call answers with a result starting
    ''' "OK"; any failure shows the result text, resets the cursor and returns False. The order of
    ''' checks matters: date limit, then header validation, then a non-empty line list, and only
    ''' after that are the post tables cleared.
    ''' </summary>
    Private Function Button_EvrakSakla() As Boolean
        txtBarkod.Focus()
        ' Loads the general parameters first, so pdGnParTarihLimit holds the current limit before
        ' the date comparison below.
        GenelParametreler()

        'TARİH LİMİT -TARİH LİMİT- Tarih kısıtlama 
        'pdGnParTarihLimit  'tarih kısıtlama kullanılacak mı kullanılacaksa kaç gün öncesi alınabilecek DİKKAT önce parametrelere bakılmalı
        If DateTime.Compare(dtpTarih.Value.Date, pdGnParTarihLimit) < 0 Then
            ' Example: if the limit is 01.03 and the chosen date is 28.02, Compare returns a
            ' negative value and the save is refused.
            MsgBox(Format(pdGnParTarihLimit, "dd.MM.yyyy") & " tarihinden öncesine işlem yapamazsınız!", MsgBoxStyle.Exclamation, "UYARI")
            Return False
        End If

        If KontrolEvrakAnaBaslik() = False Then Return False
        If dsListe Is Nothing Then
            Return False
        End If
        If dsListe.Tables.Item("value").Rows.Count = 0 Then Return False
        ' Both tables are cleared so that lines or document numbers from an earlier save cannot
        ' carry over into this request.
        dsJsonPost.Tables("stoknaklitaslak").Rows.Clear()
        dsYeniStokNakli.Tables("value").Rows.Clear()

        Cursor.Current = Cursors.WaitCursor
        Try
            Dim iRow As Integer
            Dim drListe As DataRow
            ' Each line row repeats the header values (dates, user, warehouses) because the post
            ' table is flat, with one row per lot line.
            For iRow = 0 To dsListe.Tables.Item("value").Rows.Count - 1
                'kalemler ekleniyor.
                drListe = dsListe.Tables.Item("value").Rows(iRow)
                Dim LineRows As DataRow
                LineRows = dsJsonPost.Tables("stoknaklitaslak").NewRow
                LineRows("DocDate") = dtpTarih.Value.Date
                LineRows("TaxDate") = dtpTarih.Value.Date
                LineRows("U_EBYS_CreateUserCode") = pstrUserName
                LineRows("U_EBYS_CreateUserName") = pstrUserLongName
                LineRows("FromWarehouse") = cmbKaynakDepo.SelectedValue
                LineRows("ToWarehouse") = cmbHedefDepo.SelectedValue
                LineRows("LineNum") = drListe("SATIR")
                LineRows("ItemCode") = drListe("KODU")
                LineRows("WarehouseCode") = 15
                LineRows("FromWarehouseCode") = cmbKaynakDepo.SelectedValue
                LineRows("BatchNumber") = drListe("PARTI")
                LineRows("Quantity") = drListe("MIKTAR")
                dsJsonPost.Tables("stoknaklitaslak").Rows.Add(LineRows)
                drListe = Nothing
            Next
            '---Partiler Gruplandırılıyor--
            Dim strSelect, strGroupBy, strFilter As String
            strSelect = ""
            strGroupBy = ""
            strFilter = ""
            ' The helper is built on dsJsonPost, so the grouped output named SATIR is requested
            ' inside the same DataSet that is posted.
            Dim objHelper As New DataSetHelper(dsJsonPost)

            ' The arguments ask for Quantity summed per draft line, item and warehouse pair, with
            ' zero-quantity lines filtered out. Rows zeroed by Button_SatirSil therefore drop out
            ' here, and two lot rows of the same line with 3 and 2 give one row of 5.
            strSelect = "LineNum,ItemCode,SUM(Quantity) Quantity,FromWarehouseCode,WarehouseCode"
            strGroupBy = "LineNum,ItemCode,FromWarehouseCode,WarehouseCode"
            strFilter = "Quantity<>0"
            objHelper.SelectGroupByInto("SATIR", dsJsonPost.Tables("stoknaklitaslak"), strSelect, strFilter, strGroupBy, False)

            Dim sURI As String = pstrSLPath & "StockTransferDrafts(" & txtTalepNo.Text & ")"
            ' With the B1S-ReplaceCollectionsOnPatch header set to true, the Service Layer
            ' replaces the draft's line collection on PATCH instead of merging it, so lines
            ' missing from the post are removed from the draft.
            Dim result As String = WebServisSAPIslem(sURI, "PATCH", dsJsonPost, "B1S-ReplaceCollectionsOnPatch", "true", Nothing)
            If result.StartsWith("OK") Then
                ' Runs only after the PATCH succeeded: SaveDraftToDocument turns the updated draft
                ' into a real stock transfer.
                sURI = pstrSLPath & "StockTransferDrafts(" & txtTalepNo.Text & ")/SaveDraftToDocument"
                result = WebServisSAPIslem(sURI, "POST", dsJsonPost, "B1S-ReplaceCollectionsOnPatch", "true", Nothing)
                If result.StartsWith("OK") Then
                    'yeni alınan taslak SAP den alınıyor
                    sURI = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_FROM_DRF?$filter=TASLAK_EVRAK_NO eq " & txtTalepNo.Text
                    result = WebServisSAPIslem(sURI, "GET", dsYeniStokNakli, "B1S-ReplaceCollectionsOnPatch", "true", Nothing)
                    If result.StartsWith("OK") Then
                        If dsYeniStokNakli Is Nothing = False Then
                            If dsYeniStokNakli.Tables.Item("value").Rows.Count > 0 Then
                                lblTxtEvrakNo.Text = dsYeniStokNakli.Tables.Item("value").Rows(0).Item("EVRAK_NO")
                                FormDurumu_Sakla()
                            End If
                        Else
                            Cursor.Current = Cursors.Default
                            MsgBox(result & vbNewLine & "Blok :Button_EvrakSakla", MsgBoxStyle.Critical, "HATA")
                            Return False
                        End If
                    Else
                        Cursor.Current = Cursors.Default
                        MsgBox(result & vbNewLine & "Blok :Button_EvrakSakla", MsgBoxStyle.Critical, "HATA")
                        Return False
                    End If
                Else
                    Cursor.Current = Cursors.Default
                    MsgBox(result & vbNewLine & "Blok :Button_EvrakSakla", MsgBoxStyle.Critical, "HATA")
                    Return False
                End If
                ' Reached only when all three calls returned "OK"; the message shows the number
                ' placed in lblTxtEvrakNo above.
                Cursor.Current = Cursors.Default
                MsgBox(lblTxtEvrakNo.Text & " no'lu Stok Nakli kaydedildi.", MsgBoxStyle.Information, "BİLGİ")
                FormDurumu_Sakla()
                Return True
            Else
                Cursor.Current = Cursors.Default
                MsgBox(result & vbNewLine & "Blok :Button_EvrakSakla", MsgBoxStyle.Critical, "HATA")
                Return False
            End If
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(" Hata!: " & ex.Message & vbNewLine & "Blok :Button_EvrakSakla", MsgBoxStyle.Critical, "HATA")
            Return False
        End Try
    End Function
#End Region

#End Region

#Region "FORM FONKSİYONLARI"

#Region "FormDurumu_Ekle_SatirSil_EvrakDuzelt"
    ''' <summary>
    ''' Puts the form into edit mode: saving and document delete are enabled, printing and re-edit
    ''' are disabled, and row delete stays off until grdListe_CurrentCellChanged selects a row.
    ''' </summary>
    Private Sub FormDurumu_Ekle_SatirSil_EvrakDuzelt()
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
        ' The shelf panel shows only when shelf tracking is on both in the global parameter and
        ' for this form.
        pnlRaf.Visible = pblnRafTakibi And mblnRafTakip
    End Sub
#End Region

#Region "FormDurumu_Sakla"
    ''' <summary>
    ''' Puts the form into saved, read-only mode; clearing mblnDegisiklikVar marks that there are no
    ''' unsaved changes left.
    ''' </summary>
    Private Sub FormDurumu_Sakla()
        blnEvrakDuzelt = False
        mblnDegisiklikVar = False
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
        lblDurum.Text = "" 'KOD DEĞİŞTİRME
    End Sub
#End Region

#Region "TeslimAlinacak"
    ''' <summary>
    ''' Returns False when the chosen target warehouse appears in the comma list OTOSEVKDEPOLARI of
    ''' the current approval row (dsIndx), and True otherwise. Example: "3,7" with target 7 gives
    ''' False; an empty value splits into one empty element and returns True at once.
    ''' </summary>
    Private Function TeslimAlinacak() As Boolean
        Dim dizi() As String = dsDepoOnay.Tables.Item(0).Rows(dsIndx).Item("OTOSEVKDEPOLARI").ToString.Split(",")
        If dizi Is Nothing Then Return True
        If dizi(0) = "" Then Return True
        Dim j As Integer
        For j = 0 To dizi.GetUpperBound(0)
            If cmbHedefDepo.SelectedValue = dizi(j) Then Return False
        Next
        Return True
    End Function
#End Region

#Region "MAIL FONKSİYONLARI"

#Region "MailHazirla"
    ''' <summary>
    ''' Builds an HTML table of the header and all lines in dsListe; any exception empties the text,
    ''' so callers get either the whole body or "".
    ''' </summary>
    Private Function MailHazirla(ByVal strEvrakNo As String) As String
        Dim strText As String = ""
        Try
            strText &= "<body><table style='width: 630px; font-size: x-small; font-family: Tahoma;' border='0' cellpadding='0' cellspacing='0'>"
            strText &= "<tr style='font-weight: bold'><td colspan='6' style='text-align: center'>ONAYLANAN STOKLAR</td></tr>"
            strText &= "<tr><td valign='top' colspan='2' style='font-weight: bold'>EVRAK NO : </td><td valign='top'>" & strEvrakNo & "</td><td valign='top' colspan='2' style='font-weight: bold'>KAYNAK DEPO : </td><td valign='top'>" & cmbKaynakDepo.Text & "</td></tr>"
            strText &= "<tr><td valign='top' colspan='2' style='font-weight: bold'>TARİH : </td><td valign='top'>" & Format(dtpTarih.Value, "dd.MM.yyyy") & "</td><td valign='top' colspan='2' style='font-weight: bold'>HEDEF DEPO : </td><td valign='top'>" & cmbHedefDepo.Text & "</td></tr>"
            strText &= "<tr><td valign='top' colspan='2' style='font-weight: bold'>ONAYLAYAN : </td><td valign='top'>" & pstrUserName & "</td><td valign='top' colspan='2' style='font-weight: bold'></td><td valign='top'></td></tr>"
            strText &= "<tr><td colspan='6'><hr/></td></tr>"
            strText &= "<tr style='font-weight: bold'><td>NO</td><td style='padding-left: 5px;'>STOK KODU</td><td style='padding-left: 5px;'>STOK ADI</td><td style='padding-left: 5px;'>LOT</td><td style='padding-left: 5px;'>BIRIM</td><td style='text-align: right;padding-right: 5px;padding-left: 5px;'>MIKTAR</td></tr>"
            strText &= "<tr><td colspan='6'><hr/></td></tr>"

            Dim drListe As DataRow
            Dim i As Integer
            For i = 0 To dsListe.Tables.Item(0).Rows.Count - 1
                drListe = dsListe.Tables.Item(0).Rows(i)
                strText += "<tr><td valign='top'>" & drListe.Item("SATIR NO") & "</td>" & _
                "<td valign='top' style='padding-left: 5px;'>" & drListe.Item("STOK KODU") & "</td>" & _
                "<td valign='top' style='padding-left: 5px;'>" & drListe.Item("STOK ADI") & "</td>" & _
                "<td valign='top' style='padding-left: 5px;'>" & drListe.Item("PARTI KODU") & "</td>" & _
                "<td valign='top' style='padding-left: 5px;'>" & drListe.Item("BIRIM") & "</td>" & _
                "<td valign='top' style='text-align: right;padding-right: 5px;'>" & Format(drListe.Item("MIKTAR"), "N4") & "</td>" & _
                "</tr>"
                drListe = Nothing
            Next
        Catch exp As Exception
            strText = ""
        End Try

        Return strText
    End Function
#End Region

#End Region

#End Region

#Region "ButtonEkle"

    Private Sub btnEkle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEkle.Click
        Button_Ekle()
    End Sub

    Private Sub Button_Ekle()
        ListeyeEkle()
    End Sub
    ''' <summary>
    ''' Checks that the source warehouse holds at least dblEklenen of the current lot, using the
    ''' KULLANILABILIR column of a lot-level view. Example: 10 available and 12 requested shows the
    ''' message and returns False. A view with no rows counts as no stock.
    ''' </summary>
    Private Function MiktarKontrolPartili(ByVal dblEklenen As Double) As Boolean
        ' Cleared first, so a row left over from an earlier check cannot be read if this query
        ' returns nothing.
        dsMiktar.Tables("value").Rows.Clear()
        ' Single quotes are doubled because each value is placed inside an OData string literal,
        ' so a code such as A'B stays one literal.
        Dim strWhr As String = "?$filter=DEPO_NO eq '" & Replace(CStr(cmbKaynakDepo.SelectedValue), "'", "''") & "' and KODU eq '" & Replace(mstrStokKodu, "'", "''") & "' and PARTI eq '" & Replace(mstrPartiKodu, "'", "''") & "'"

        Dim sURI As String = pstrSLGETViewPath & "EBYS_CAL_DEL_DRF_BATCH_QTY_CTRL" & strWhr
        Dim result As String = WebServisSAPIslem(sURI, "GET", dsMiktar, "", "", Nothing)
        If result.StartsWith("OK") Then
            If dsMiktar Is Nothing = False Then
                If dsMiktar.Tables.Item("value").Rows.Count > 0 Then
                    Dim dblStokMiktari As Double
                    dblStokMiktari = dsMiktar.Tables.Item("value").Rows(0).Item("KULLANILABILIR")
                    If dblStokMiktari >= dblEklenen Then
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
                MsgBox("Hata! Blok:MiktarKontrolPartili" & vbNewLine & "Stok:" & mstrStokKodu & vbNewLine & result, MsgBoxStyle.Critical, "HATA")
                Return False
            End If
        Else
            MsgBox("Hata! Blok:MiktarKontrolPartili" & vbNewLine & "Stok:" & mstrStokKodu & vbNewLine & result, MsgBoxStyle.Critical, "HATA")
            Return False
        End If

    End Function
    ''' <summary>
    ''' Works the same way as MiktarKontrolPartili, but without the lot filter: it compares the
    ''' item's total available quantity in the source warehouse against dblEklenen.
    ''' </summary>
    Private Function MiktarKontrol(ByVal dblEklenen As Double) As Boolean
        dsMiktar.Tables("value").Rows.Clear()

        Dim strWhr As String = "?$filter=DEPO_NO eq '" & Replace(CStr(cmbKaynakDepo.SelectedValue), "'", "''") & "' and KODU eq '" & Replace(mstrStokKodu, "'", "''") & "'"

        Dim sURI As String = pstrSLGETViewPath & "EBYS_CAL_DEL_DRF_QTY_CTRL" & strWhr
        Dim result As String = WebServisSAPIslem(sURI, "GET", dsMiktar, "", "", Nothing)
        If result.StartsWith("OK") Then
            If dsMiktar Is Nothing = False Then
                If dsMiktar.Tables.Item("value").Rows.Count > 0 Then
                    Dim dblStokMiktari As Double
                    dblStokMiktari = dsMiktar.Tables.Item("value").Rows(0).Item("KULLANILABILIR")
                    If dblStokMiktari >= dblEklenen Then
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
                MsgBox("Hata! Blok:MiktarKontrol" & vbNewLine & "Stok:" & mstrStokKodu & vbNewLine & result, MsgBoxStyle.Critical, "HATA")
                Return False
            End If
        Else
            MsgBox("Hata! Blok:MiktarKontrol" & vbNewLine & "Stok:" & mstrStokKodu & vbNewLine & result, MsgBoxStyle.Critical, "HATA")
            Return False
        End If

    End Function
    ''' <summary>
    ''' Returns True when intHedefDepo is in the comma list returned by the stored procedure. Only
    ''' the source warehouse, type and company are sent to the procedure; the target is checked
    ''' here.
    ''' </summary>
    Private Function DIRHakKontrol(ByVal intKaynakDepo As Integer, ByVal intHedefDepo As Integer, ByVal strTur As String) As Boolean
        Dim dsDirHakKont As DataSet
        dsDirHakKont = WebServisIslem(0, "sp_EB_DepoNakliyeDIRHakKontrol", "@DEPO|@TUR|@FIRMA", intKaynakDepo, strTur, pstrIniFirma)
        If dsDirHakKont Is Nothing Then Return False
        If dsDirHakKont.Tables(0).Rows.Count = 0 Then Return False
        ' Both sides are wrapped in commas so that whole codes are matched. Example: the list
        ' "3,7,12" becomes ",3,7,12,", and target 1 looks for ",1,", which is not found, whereas a
        ' plain search for "1" would hit "12".
        Return InStr("," & dsDirHakKont.Tables(0).Rows(0).Item(0) & ",", "," & intHedefDepo.ToString & ",", CompareMethod.Text) <> 0
    End Function
#End Region

#Region "TEXTBOX OLAYLARI"

#Region "txtMiktar_GotFocus"
    Private Sub txtMiktar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.GotFocus
        ' Selects the whole text on focus, so the next digit typed replaces the quantity instead
        ' of being appended to it.
        txtMiktar.Select(0, txtMiktar.TextLength)
        inputPanel1.Enabled = True
    End Sub
#End Region

#Region "txtMiktar_TextChanged"
    ''' <summary>
    ''' Normalises the quantity while the user types, and enables the add button only for a value
    ''' that parses as greater than zero.
    ''' </summary>
    Private Sub txtMiktar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.TextChanged
        With txtMiktar
            ' Empty text or a lone comma becomes 1, with that digit selected so typing overwrites
            ' it.
            If .TextLength = 0 Or .Text = "," Then
                .Text = 1
                .Select(0, 1)
            End If

            ' Drops a leading zero from a two-digit entry without a comma, e.g. "05" becomes "5";
            ' "0,5" is left alone.
            If .Text.IndexOf(",") < 0 And .TextLength = 2 And .Text.StartsWith("0") Then
                .Text = .Text.Substring(1)
                .Select(1, 0)
            End If

            ' A second comma is removed by cutting off the last character, e.g. "1,2," becomes
            ' "1,2".
            If .Text.IndexOf(",") <> .Text.LastIndexOf(",") Then
                .Text = .Text.Substring(0, Len(.Text) - 1)
                .Select(.TextLength, 0)
            End If

            Dim dblValue As Double = 0
            btnEkle.Enabled = False

            Try
                ' Any parse failure leaves btnEkle disabled, because it was switched off just
                ' before the Try.
                dblValue = Convert.ToDouble(.Text)
                If dblValue > 0 Then btnEkle.Enabled = True

            Catch ex As Exception
            End Try
        End With
    End Sub
#End Region

#Region "txtParti_GotFocus"
    Private Sub txtParti_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParti.GotFocus, txtRaf.GotFocus
        inputPanel1.Enabled = True
    End Sub
#End Region

    Private Sub txtParti_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtParti.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            ' mstrPartiKodu must be set before StokPartiGetir, because the later stock check and
            ' list lookup read this field.
            mstrPartiKodu = txtParti.Text
            StokPartiGetir()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the next input after a lot is entered. With shelf tracking it goes to the shelf box;
    ''' with the reason panel shown and no reason known yet, it goes to the reason combo; otherwise
    ''' the line is added at once when the quantity is automatic, or focus moves on for manual
    ''' input.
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
                    If mblnMiktarOtomatik Then
                        Button_Ekle()
                    Else
                        cmbNeden.Focus()
                    End If
                End If
            Else
                If mblnMiktarOtomatik Then
                    Button_Ekle()
                Else
                    txtMiktar.Focus()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the reason already stored for this item and lot in the list and preloads it into
    ''' mstrNeden and cmbNeden; mstrNeden is reset to "" when no row matches.
    ''' </summary>
    Private Sub ListedeVarsaNedenGetir()
        Dim blnVarMi As Boolean
        Dim dRow As DataRow
        ' The list is keyed by draft line too, so the item's first row with this lot is taken.
        Dim Arr() As DataRow = dsListe.Tables(0).Select("KODU = '" & mstrStokKodu.Replace("'", "''") & "' AND PARTI = '" & mstrPartiKodu.Replace("'", "''") & "'")
        blnVarMi = Arr.Length > 0
        mstrNeden = ""
        If blnVarMi = True Then
            dRow = Arr(0)
            mstrNeden = dRow.Item("NEDEN")
            If dRow.Item("NEDEN") <> "" Then
                If cmbNeden.Items.Count > 0 Then
                    ' The selection is cleared first, so the combo starts from no selection before
                    ' the stored reason is applied.
                    cmbNeden.SelectedIndex = -1
                    cmbNeden.SelectedValue = dRow.Item("NEDEN")
                End If
            End If
        End If

    End Sub

#Region "txtmiktar_keypress"
    Private Sub txtMiktar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMiktar.KeyPress
        ' Setting Handled to True drops the typed character; the decision is left to
        ' RestrictTxtDecimal for the character's code.
        e.Handled = RestrictTxtDecimal(Asc(e.KeyChar))
    End Sub

#End Region

#End Region

#Region "ComboBox OLAYLARI"

#Region "cmbKaynakDeo_KeyDown"
    Private Sub cmbKaynakDepo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbKaynakDepo.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            ' Marks the Enter key as handled and moves focus on, so the key does nothing more in
            ' the combo.
            e.Handled = True
            cmbHedefDepo.Focus()
        End If
    End Sub
#End Region

#Region "cmbHedefDepo_KeyDown"
    Private Sub cmbHedefDepo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbHedefDepo.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            e.Handled = True
            ' Moves to the second tab only when the header check passes, so lines cannot be
            ' entered before both warehouses are valid.
            If KontrolEvrakAnaBaslik() Then
                TabControl1.SelectedIndex = 1
            End If
        End If
    End Sub
#End Region

#End Region

#Region "ToolBar OLAYLARI"

#Region "yazdır_click"
    Private Sub btnYazdir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYazdir.Click
        Button_Yazdir()
    End Sub

    Private Sub Button_Yazdir()
        Button_Yazdir_0()
    End Sub

    ''' <summary>
    ''' Prints the saved transfer using the current document number in lblTxtEvrakNo; a False result
    ''' from RaporCrystal_2 exits without the success message.
    ''' </summary>
    Private Sub Button_Yazdir_0()
        Try
            Cursor.Current = Cursors.WaitCursor
            KullaniciParametreAl()
            Dim arrValues() As Object
            Dim strParams As String = ""
            ' New Object(3) creates four slots, one for each of the four names joined with "|" in
            ' strParams, and they are matched by position.
            arrValues = New Object(3) {}
            strParams &= "DOC_NUM"
            arrValues(0) = lblTxtEvrakNo.Text
            strParams &= "|EANEVRAK"
            ' The report gets the document number twice: as plain text and as an EAN-13 value
            ' built from that same number.
            arrValues(1) = EAN13(arrValues(0))
            strParams &= "|KULLANICI"
            arrValues(2) = pstrUserName
            strParams &= "|FIRMAADI"
            arrValues(3) = pstrFirma
            Dim strRapor As String = "rpt_StokNakli.rpt"
            If Not RaporCrystal_2(strRapor, strParams, pstrParamCurrentPrinter, 1, arrValues) Then
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            Cursor.Current = Cursors.Default
            MsgBox("Yazıcıya gönderildi.", MsgBoxStyle.Information, "BİLGİ")
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:Yazdır " & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Sub Button_Yazdir_1()
    End Sub

    Private Sub Button_Yazdir_2()
    End Sub

#End Region


#End Region

#Region "STOKNAKLİ"


#Region "txtMiktar_KeyDown"
    Private Sub txtMiktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMiktar.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                Button_Ekle()
            Case Windows.Forms.Keys.Escape
                ' Escape toggles the on-screen input panel without leaving the quantity box.
                inputPanel1.Enabled = Not inputPanel1.Enabled
        End Select
    End Sub
#End Region

#Region "txtMiktar_LostFocus"
    Private Sub txtMiktar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.LostFocus
        inputPanel1.Enabled = False
    End Sub
#End Region

#Region "dtpBelgeTarihi_KeyDown"
    Private Sub dtpBelgeTarihi_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            cmbKaynakDepo.Focus()
        End If
    End Sub
#End Region

#Region "Button_EvrakSil"
    Private Sub Button_EvrakSil()
    End Sub
#End Region

#Region "btnSatirSil_Click"

    Private Sub btnSatirSil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSatirSil.Click
        Button_SatirSil()
    End Sub

    ''' <summary>
    ''' Deletes the selected grid row logically: every list line for that item and lot keeps its
    ''' place, but its quantity becomes zero. The cursor is reset after the Try as well, so it
    ''' returns to normal on both paths.
    ''' </summary>
    Private Sub Button_SatirSil()

        Try
            Cursor.Current = Cursors.WaitCursor
            Dim currentRow As Integer
            currentRow = grdListe.CurrentRowIndex
            ' The lines of the chosen grid row (KODU at index 2, PARTI at 3) stay in the list with
            ' MIKTAR 0, which Sakla leaves out.
            For Each drSatir As DataRow In dsListe.Tables("value").Select("KODU = '" & CStr(grdListe.Item(currentRow, 2)).Replace("'", "''") & "' AND PARTI = '" & CStr(grdListe.Item(currentRow, 3)).Replace("'", "''") & "'")
                drSatir("MIKTAR") = 0
            Next
            ' GridGrupGuncelle runs after the zeroing, and the row is then unselected so that a
            ' second click does not act on the same row by mistake.
            GridGrupGuncelle()
            If grdListe.CurrentRowIndex >= 0 Then
                grdListe.UnSelect(grdListe.CurrentRowIndex)
            End If
        Catch exp As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:SatirSil" & vbNewLine & "Mesaj:" & exp.Message, MsgBoxStyle.Critical, "HATA")
        End Try
        Cursor.Current = Cursors.Default

    End Sub
#End Region

#Region "SatirSil"
    Private Sub SatirSil()

    End Sub
#End Region

#Region "StokTeslimAlındı"
    Private Function StokTeslimAlindi(ByVal intID As Integer, ByVal strBelgeNo As String, ByVal intSatirNo As Integer) As Boolean

    End Function
#End Region

#Region "grdListe_CurrentCellChanged"
    Private Sub grdListe_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdListe.CurrentCellChanged
        ' Only in edit mode does choosing a cell select the whole row and enable row delete, so in
        ' saved mode the grid cannot start a delete.
        If blnEvrakDuzelt = True Then
            grdListe.Select(grdListe.CurrentCell.RowNumber)
            btnSatirSil.Enabled = True
        End If
    End Sub
#End Region

#End Region

End Class
