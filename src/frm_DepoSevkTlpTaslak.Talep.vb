' Loads a stock transfer draft request by its numeric ID from a web service and lets the user work
' through its lines. The user reaches a request by pressing Enter in txtTalepNo or by picking one
' in a list dialog. Both paths call TalepBaslikGetir for the header, which selects the source and
' target warehouses, and then TalepDetayGetir, which fills grdListe with lines grouped by barcode,
' item and batch. Choosing a target warehouse named in pstrGnParDepoSevkNeden shows a reason
' panel. The shelf, batch and reason steps hand over to each other through NedenKontrol and end in
' Button_Ekle when automatic quantity is ticked.
Partial Public Class frm_DepoSevkTlpTaslak
    Inherits System.Windows.Forms.Form

    Public pblnDepoDetayTakip As Boolean = False
    Public pstrEvrakNo As String = ""
    Public pblnDegistir As Boolean = False

    Private mblnDegistir As Boolean = False

    Private mstrNeden As String = ""
    Private mdblStokMiktar As Double = 0
    Private mdblStokMiktar1 As Double = 0
    Private mstrRaf As String = ""
    Private mstrStokBarkodu As String = ""
    Private mstrStokKodu As String = ""
    Private mstrStokAdi As String = ""
    Private mstrBirim1 As String = ""
    Private mstrBirim As String = ""
    Private mstrPartiKodu As String = ""
    Private mintSatirNo As Integer = -1
    Private mintBirimPntr As Integer = 0
    Private mblnStokPartiLotTakip As Boolean = False

    Private mblnDegisiklikVar As Boolean = False
    ''' <summary>
    ''' Mirrors chkMiktar. When True, NedenKontrol and NedenGetir call Button_Ekle directly instead
    ''' of moving focus to the quantity box.
    ''' </summary>
    Private mblnMiktarOtomatik As Boolean = False
    Private mblnRafTakip As Boolean = False
    ''' <summary>
    ''' True only while the selected target warehouse appears in the comma-separated
    ''' pstrGnParDepoSevkNeden list.
    ''' </summary>
    Private mblnNeden As Boolean = False

    Private dsIndx As Integer = 0

    ''' <summary>
    ''' While False, both warehouse combo handlers return at once, so filling or clearing the combos
    ''' does not run their checks.
    ''' </summary>
    Private blnFormLoaded As Boolean = False
    Private blnEvrakDuzelt As Boolean = False
    Private blnGonderildi As Boolean = False

    ''' <summary>
    ''' Holds the raw request lines in table "value" and the grouped table "GRUP" that
    ''' GridGrupGuncelle builds for the grid.
    ''' </summary>
    Dim dsListe As New DataSet
    Dim dsBaslik As New DataSet
    Dim dsBarkod As New DataSet
    Dim dsJsonPost As New DataSet
    Dim dsYeniStokNakli As New DataSet
    Dim dsMiktar As New DataSet
    Dim dsDepo As New DataSet
    Dim dsBirim As New DataSet

    Public Sub New()
        InitializeComponent()
        WindowState = CType(intWindowsState, FormWindowState)
    End Sub

    Private Sub btnEvrakSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvrakSil.Click
        Button_EvrakSil()
    End Sub

    Private Sub AskidaKalanKontrol()
    End Sub

    Private Sub cmbBirim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbBirim.KeyDown
        If e.KeyCode = Keys.Enter Then Button_Ekle()
    End Sub

    Private Sub txtTalepNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTalepNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' A 13-character entry is read as a full code: the 10 characters from index 2 are the
            ' request ID. For example, "XX0000012345Y" gives 12345. Text that is not numeric, or
            ' above Integer.MaxValue, is no request.
            Dim intTalepNo As Integer
            If Not Integer.TryParse(If(txtTalepNo.TextLength = 13, txtTalepNo.Text.Substring(2, 10), txtTalepNo.Text), intTalepNo) Then
                MsgBox("Evrak bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                Exit Sub
            End If
            TalepBaslikGetir(intTalepNo)

            ' TalepDetayGetir filters on txtTalepNo.Text, which TalepBaslikGetir fills only when
            ' the header is found, so the header call must come first and the lines are read only
            ' then.
            If txtTalepNo.Text <> "" Then TalepDetayGetir()
            cmbKaynakDepo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Clears the number, its Tag and both warehouse combos before querying, so a lookup that finds
    ''' nothing leaves an empty header. For ID 12345 the URL is pstrSLGETViewPath followed by
    ''' "EBYS_CAL_STK_TRF_DRF_LIST?$filter=ID eq 12345". On a hit, the ID is written back into the
    ''' text box, which is the signal the Enter handler checks before loading lines.
    ''' </summary>
    Private Sub TalepBaslikGetir(ByVal intEvrakID As Integer)
        Dim DRow As DataRow
        Dim strError As String
        txtTalepNo.Text = "" : txtTalepNo.Tag = 0
        cmbKaynakDepo.SelectedIndex = -1
        cmbHedefDepo.SelectedIndex = -1
        Dim strFilter As String
        Dim strGETURL As String

        ' Table "value" must already exist in dsBaslik here, because Tables("value") returns
        ' Nothing for a missing name.
        dsBaslik.Tables("value").Rows.Clear()
        strFilter = "?$filter=ID eq " + intEvrakID.ToString
        strGETURL = pstrSLGETViewPath + "EBYS_CAL_STK_TRF_DRF_LIST" + strFilter

        strError = WebServisSAPIslem(strGETURL, "GET", dsBaslik, "", "", Nothing)

        ' Success is recognised only by an "OK" prefix on the returned string. Any other text is
        ' treated as an error message and shown as is.
        If strError.StartsWith("OK") Then
            If Not dsBaslik Is Nothing Then
                If dsBaslik.Tables("value").Rows.Count > 0 Then
                    DRow = dsBaslik.Tables("value").Rows(0)
                    txtTalepNo.Text = intEvrakID.ToString
                    txtTalepNo.Tag = DRow.Item("ID")
                    ' Assigning SelectedValue selects the combo item with that value, which raises
                    ' SelectedIndexChanged. For the target warehouse this re-evaluates whether a
                    ' reason is needed.
                    cmbKaynakDepo.SelectedValue = DRow.Item("KAYNAK_DEPO_NO")
                    cmbHedefDepo.SelectedValue = DRow.Item("HEDEF_DEPO_NO")
                    DRow = Nothing
                Else
                    MsgBox("Evrak bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
            Else
                txtTalepNo.Text = ""
            End If
        Else
            MsgBox("Hata! Blok:TalepBaslikGetir" & vbNewLine &
                    "Mesaj:" & strError, MsgBoxStyle.Critical, "HATA")
        End If
    End Sub

    ''' <summary>
    ''' The filter takes txtTalepNo.Text unquoted, so it expects the numeric request number. If no
    ''' lines come back, FormDurumu_Yeni resets the form and the number is cleared.
    ''' </summary>
    Private Sub TalepDetayGetir()
        Dim strFilter As String
        Dim strGETURL As String
        Dim strError As String
        dsListe.Tables("value").Rows.Clear()
        strFilter = "?$filter=EVRAK_NO eq " + txtTalepNo.Text
        strGETURL = pstrSLGETViewPath + "EBYS_CAL_STK_TRF_DRF_DTL" + strFilter
        strError = WebServisSAPIslem(strGETURL, "GET", dsListe, "", "", Nothing)

        If strError.StartsWith("OK") Then
            If Not dsListe Is Nothing Then
                If dsListe.Tables("value").Rows.Count > 0 Then
                    GridGrupGuncelle()
                    txtBarkod.Focus()
                Else
                    'Evrak bulunamadı
                    Cursor.Current = Cursors.Default
                    MsgBox("Kayıt bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                    FormDurumu_Yeni()
                    txtTalepNo.Text = ""
                End If
            End If
        Else
            MsgBox("Hata! Blok:TalepDetayGetir" & vbNewLine &
                       "Mesaj:" & strError, MsgBoxStyle.Critical, "HATA")
        End If
    End Sub


    ''' <summary>
    ''' Builds table GRUP with one row per distinct BARKOD, KODU, ADI, PARTI and PARTISIZ
    ''' combination, summing PARTI_TALEP and MIKTAR. For example, two lines with the same barcode
    ''' and batch and MIKTAR 3 and 5 show as one row with 8. The empty filter argument takes every
    ''' row of "value". Errors are shown in a message box rather than thrown.
    ''' </summary>
    Private Sub GridGrupGuncelle()
        Try
            Dim objHelper As New DataSetHelper(dsListe)

            Dim strSelect As String = "BARKOD,KODU,ADI,PARTI,PARTISIZ,SUM(PARTI_TALEP) PARTI_TALEP,SUM(MIKTAR) MIKTAR"
            Dim strGroupBy As String = "BARKOD,KODU,ADI,PARTI,PARTISIZ"

            objHelper.SelectGroupByInto("GRUP", dsListe.Tables("value"), strSelect, "", strGroupBy, False)

            Dim dView As DataView
            dView = dsListe.Tables("GRUP").DefaultView()
            ' Rows in the grid cannot be deleted through this view.
            dView.AllowDelete = False
            grdListe.DataSource = dView

        Catch ex As Exception
            MsgBox("Hata! Blok:DataGridGupGuncelle" & vbNewLine & _
                   "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Sub cmbHedefDepo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbHedefDepo.KeyPress
    End Sub

    ''' <summary>
    ''' Compares the selected warehouse value as an exact string with each entry of the
    ''' comma-separated parameter. With "10,20" and warehouse 20 selected, the reason panel is shown
    ''' and its selection cleared. The panel stays disabled until NedenGetir enables it. An empty
    ''' parameter splits into one empty element, so the loop is skipped.
    ''' </summary>
    Private Sub cmbHedefDepo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbHedefDepo.SelectedIndexChanged
        If Not blnFormLoaded Then Return
        If cmbHedefDepo Is Nothing Then Return
        If cmbHedefDepo.SelectedIndex = -1 Then Return
        If cmbHedefDepo.SelectedValue Is Nothing Then Return
        Dim strVeri() As String
        Dim intSatir As Integer

        ' Resets first, so switching to a warehouse outside the list hides the reason panel again.
        mblnNeden = False
        pnlNeden.Visible = False : pnlNeden.Enabled = False
        strVeri = pstrGnParDepoSevkNeden.Split(","c)
        If Not strVeri Is Nothing Then
            If strVeri(0) <> "" Then
                For intSatir = 0 To strVeri.GetUpperBound(0)
                    If cmbHedefDepo.SelectedValue.ToString = strVeri(intSatir) Then
                        mblnNeden = True : pnlNeden.Visible = True : cmbNeden.SelectedIndex = -1
                        Exit For
                    End If
                Next intSatir
            End If
        End If
    End Sub

    Private Sub cmbNeden_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbNeden.KeyDown
        If e.KeyCode = Keys.Enter Then
            txtMiktar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Shows the shelf panel only when the global pblnRafTakibi is on and DepodaRafTakibiVar
    ''' agrees. Because that function returns False, mblnRafTakip ends False either way.
    ''' </summary>
    Private Sub cmbKaynakDepo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbKaynakDepo.SelectedIndexChanged
        If Not blnFormLoaded Then Return

        If pblnRafTakibi Then
            mblnRafTakip = DepodaRafTakibiVar()
            pnlRaf.Visible = mblnRafTakip
        Else
            mblnRafTakip = False : pnlRaf.Visible = False
        End If

    End Sub

    Private Function DepodaRafTakibiVar() As Boolean
        Return False

    End Function

    Private Sub btnEvrakDüzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvrakDüzelt.Click
        Button_EvrakDuzelt()
    End Sub

    Private Sub Button_EvrakDuzelt()
    End Sub

    ''' <summary>
    ''' Chooses the next step after the shelf or batch entry. If the reason panel is visible it asks
    ''' for a reason. Otherwise it adds the line at once in automatic-quantity mode, or moves to the
    ''' quantity box.
    ''' </summary>
    Private Sub NedenKontrol()
        If pnlNeden.Visible Then
            NedenGetir()
        Else
            If mblnMiktarOtomatik Then
                Button_Ekle()
            Else
                txtMiktar.Focus()
            End If
        End If
    End Sub

    Private Sub RafGetir()
        If RafKontrol() Then NedenKontrol()
    End Sub

    ''' <summary>
    ''' After ListedeVarsaNedenGetir runs, an empty mstrNeden sends focus to the reason combo. A
    ''' filled mstrNeden adds the line directly only in automatic-quantity mode.
    ''' </summary>
    Private Sub NedenGetir()
        Call ListedeVarsaNedenGetir()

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
    End Sub

    ''' <summary>
    ''' Returns True only when sp_EB_DepoRafSec returns at least one row for the source warehouse
    ''' and shelf code. The parameter names are pipe-separated and matched by position to
    ''' varParamValue. A Nothing result or an empty result clears the shelf box and returns False.
    ''' </summary>
    Private Function RafKontrol() As Boolean
        Dim DSet As DataSet
        mstrRaf = txtRaf.Text.Trim

        If mstrRaf = "" Then
            MsgBox("Lütfen raf giriniz!", MsgBoxStyle.Exclamation, "UYARI")
            ' Unticking chkMiktar raises CheckStateChanged, which turns automatic quantity off and
            ' shows the quantity panel again.
            chkMiktar.Checked = False : txtRaf.Focus()
            Return False
        End If

        Dim strParamName As String
        Dim varParamValue() As Object

        strParamName = "@DEPO|@RAFKODU"
        ReDim varParamValue(1)
        varParamValue(0) = cmbKaynakDepo.SelectedValue
        varParamValue(1) = txtRaf.Text
        DSet = WebServisIslem(0, "sp_EB_DepoRafSec", strParamName, varParamValue)

        If Not DSet Is Nothing Then
            If DSet.Tables(0).Rows.Count > 0 Then
                Return True
            Else
                MsgBox("Raf sistemde tanımlı değil!", MsgBoxStyle.Exclamation, "UYARI")
                txtRaf.Text = "" : txtRaf.Focus()
            End If
        Else
            txtRaf.Text = "" : txtRaf.Focus()
        End If
        Return False
    End Function

    Private Sub txtParti_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParti.LostFocus, _
                                                                                                    txtRaf.LostFocus
        inputPanel1.Enabled = False
    End Sub

    Private Sub btnParti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParti.Click
        Button_Parti()
    End Sub

    ''' <summary>
    ''' Opens the batch list for the current item (mstrStokKodu) in the selected source warehouse.
    ''' On OK, the chosen batch is stored in both the text box and mstrPartiKodu before the flow
    ''' continues through NedenKontrol.
    ''' </summary>
    Private Sub Button_Parti()
        Cursor.Current = Cursors.WaitCursor
        txtParti.Focus()

        Using fPartiListe As New frm_PartiListe
            fPartiListe.pstrStok = mstrStokKodu
            fPartiListe.pstrDepoNo = CStr(cmbKaynakDepo.SelectedValue)
            fPartiListe.pblnSayimIcin = False
            fPartiListe.Owner = Me
            If fPartiListe.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtParti.Text = fPartiListe.pstrParti
                mstrPartiKodu = fPartiListe.pstrParti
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

    ''' <summary>
    ''' Hides the quantity panel in automatic mode and reapplies the batch and shelf panel states.
    ''' If a 13-character barcode is already entered, ticking the box adds the line immediately.
    ''' </summary>
    Private Sub chkMiktar_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMiktar.CheckStateChanged
        mblnMiktarOtomatik = chkMiktar.Checked
        pnlMiktar.Visible = Not mblnMiktarOtomatik
        pnlPartiLot.Enabled = mblnStokPartiLotTakip
        pnlRaf.Visible = (pblnRafTakibi And mblnRafTakip)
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

    Private Sub btnEvrakNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvrakNo.Click
        Button_EvrakNo()
    End Sub

    Private Sub btnTalepNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTalepNo.Click
        Button_TalepNo()
    End Sub

    ''' <summary>
    ''' Lists only documents of type "Stok Nakli Taslak". The chosen pintEvrakId goes through a
    ''' string and back to Integer before the header and then the lines are loaded. Unlike the Enter
    ''' path, the line query here does not wait for the header check.
    ''' </summary>
    Private Sub Button_TalepNo()
        Dim strEvrakNo As String

        Cursor.Current = Cursors.WaitCursor
        txtTalepNo.Focus()
        Using fEvrakListe As New frm_EvrakListe
            fEvrakListe.pstrEvrakTur = "Stok Nakli Taslak"
            fEvrakListe.Owner = Me

            If fEvrakListe.ShowDialog = Windows.Forms.DialogResult.OK Then
                strEvrakNo = CStr(fEvrakListe.pintEvrakId)
                If Not strEvrakNo = "" Then
                    TalepBaslikGetir(CType(strEvrakNo, Integer))
                    TalepDetayGetir()
                End If
            End If
        End Using
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Button_EvrakNo()
    End Sub

End Class
