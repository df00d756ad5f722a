Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlServerCe
Imports DataGridCustomColumns

Public Class frm_DepoSayimPLR

    ''' <summary>
    ''' Holds the lines of the count in use, which ListeGetir loads into a table named LISTE with a
    ''' seven-column key. Temizle replaces it with a DataSet that has no tables, so reading
    ''' Tables(0) works only after ListeGetir has run again.
    ''' </summary>
    Dim dsListe As DataSet
    ''' <summary>
    ''' SayimHazirlik fills it with one row per count line. Each row carries the stock code, unit
    ''' and converted quantity that BarkoddanStokGetir resolved for that line's barcode. Its columns
    ''' come from DatasetTabloHazirlaSayim.
    ''' </summary>
    Dim dsSayim As DataSet
    ''' <summary>
    ''' SayimHazirlik adds a row here only for a line whose barcode resolved to a stock code other
    ''' than the barcode itself. The columns come from DatasetTabloHazirlaSayimMikro.
    ''' </summary>
    Dim dsSayimMikro As DataSet
    ''' <summary>
    ''' The count list of the selected depot, with one row per creating user and count number, keyed
    ''' by (USERNO, SAYIMNO). Its SECILI column holds 1 on the row chosen through Isaret and 0
    ''' elsewhere.
    ''' </summary>
    Dim dsSayimNo As DataSet
    ''' <summary>
    ''' Report rows that Button_Yazdir builds from the count lines, using the columns set up in
    ''' DatasetTabloHazirlaRapor.
    ''' </summary>
    Dim dsRapor As DataSet
    ''' <summary>
    ''' mstrGrup, mstrStokKodu, mstrStokAdi and mstrBirim, like mintBirimPntr and mdblMiktar below,
    ''' hold the result of the latest BarkoddanStokGetir call. Each call overwrites them, so
    ''' SayimHazirlik and Button_Yazdir read them right after the call for the same line.
    ''' </summary>
    Dim mstrGrup As String = ""
    Dim mstrStokKodu As String = ""
    ''' <summary>
    ''' Stock code of the scanned barcode as found by LotTakibiVar in the local STOK table.
    ''' Button_Parti passes it to the batch picker, and BarkodValidate and BarkodTemizle empty it
    ''' before each new scan.
    ''' </summary>
    Dim mstrBarkodStok As String = ""
    Dim mstrStokAdi As String = ""
    Dim mstrBirim As String = ""
    ''' <summary>
    ''' Lot number that Button_Ekle and Button_Cikar write into the line. ListedeVarYok uses it as
    ''' the LOT part of the key, so stored lines and lookups agree on it.
    ''' </summary>
    Dim mintLotNo As Integer = 0
    ''' <summary>
    ''' BarkodValidate sets this from LotTakibiVar. While it is True, adding, reducing and deleting
    ''' each stop with a message when the batch box is empty.
    ''' </summary>
    Dim mblnLotTakip As Boolean = False
    Dim mintBirimPntr As Integer = 0
    Dim mdblMiktar As Double = 0
    ''' <summary>
    ''' ListedeVarYok sets this to True when the scan matches a stored line. Button_Ekle then
    ''' updates instead of inserting, and Button_Cikar writes only when it is True.
    ''' </summary>
    Dim mblnListedeVar As Boolean = False
    ''' <summary>
    ''' The LISTE row of the current scan. It is either the stored row that ListedeVarYok found or a
    ''' detached new row for a line not yet stored. BarkodTemizle sets it to Nothing.
    ''' </summary>
    Dim mdr As DataRow
    ''' <summary>
    ''' The count in use, where 0 means none is chosen. The select, line-number, insert, update,
    ''' flag and delete commands all filter on it or write it, so it must be set before ListeGetir,
    ''' SatirNoGetir or any write runs.
    ''' </summary>
    Dim mintSayimNo As Integer = 0
    ''' <summary>
    ''' The user who created the count in use. The SAYIM filters use it instead of pstrUserName, so
    ''' a count picked from another user's row is read under that user. ListeGetir then compares the
    ''' line owner with pstrUserName to decide whether editing is allowed.
    ''' </summary>
    Dim mstrKulNo As String = ""
    Dim mdTarih As DateTime
    ''' <summary>
    ''' Server date as month.day.year text. The Load handler builds it, and it is stored as
    ''' sym_create_date of each new or updated line.
    ''' </summary>
    Dim mstrTarih As String
    ''' <summary>
    ''' Mirrors chkMiktar. While it is True, BarkodValidate and PartiValidate call Button_Ekle right
    ''' after the lookup, so each scan adds the default quantity of 1.
    ''' </summary>
    Dim mblnMiktarOtomatik As Boolean = False
    ''' <summary>
    ''' Only the tr-TR culture switches on the decimal comma to dot conversion for SQL.
    ''' </summary>
    Dim mblnTurk As Boolean = (System.Globalization.CultureInfo.CurrentCulture.Name = "tr-TR")
    ''' <summary>
    ''' Request table for Button_YazdirSakla. It is cleared and refilled with a single row before
    ''' each post.
    ''' </summary>
    Dim dsJsonYazdir As New DataSet
    ''' <summary>
    ''' Request table for Button_Sakla, used the same way, with a single row per post.
    ''' </summary>
    Dim dsJsonBitir As New DataSet
    ''' <summary>
    ''' Server time, read only once in the Load handler. Its date and time of day are stamped on
    ''' posted lines, so every line posted from this form instance carries the same values.
    ''' </summary>
    Dim dTarih As DateTime


    Private Sub frm_DepoSayim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F3 works from any control because the form's KeyPreview is on.
        If e.KeyCode = Windows.Forms.Keys.F3 Then Button_Cikis()
    End Sub

    Private Sub frm_DepoSayim_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When the version check fails or pblnGuncelle is set, the handler stops before the
        ' connection is created, so none of the setup below runs.
        If Not VersiyonKontrol() Then Exit Sub
        If pblnGuncelle Then Exit Sub

        ' The one connection used by the local queries of this form and by the batch picker. Any
        ' method that finds it Closed opens it and then leaves it open, and Button_Cikis closes
        ' it.
        ssceconn = New SqlCeConnection(mstrConnString)

        ' The styles map to tables named LISTE and SAYIM, which are the names ListeGetir and
        ' SayimNoGetir give to the loaded tables.
        GridKolonHazirlaListe()
        GridKolonHazirlaSayimNo()

        DatasetTabloHazirlaJsonYazdir()
        DatasetTabloHazirlaJsonBitir()

        ' If the depot list can't be loaded, the form closes before the server date is read.
        If Not ComboDepoDoldur() Then Me.Close() : Exit Sub

        dTarih = ServerTarihi()
        ' A DateTime compared to Nothing tests for its default value, so an unread server date
        ' closes the form.
        If dTarih = Nothing Then Me.Close() : Exit Sub

        ' Gives month.day.year. For example, month 11 and day 5 give "11.5." followed by the year.
        mstrTarih = CStr(dTarih.Month) & "." & CStr(dTarih.Day) & "." & CStr(dTarih.Year)

        ' Index 0 is ignored by cmbDepo_SelectedIndexChanged, so loading starts with no depot
        ' chosen.
        cmbDepo.SelectedIndex = 0

        ' Temizle runs after index 0 is selected, so its depot checks hide the shelf panel. The
        ' count list stays empty until a real depot is picked.
        Temizle()


    End Sub

    ''' <summary>
    ''' Asks the service layer for the highest U_EBYS_Revizyon already posted for this depot, count,
    ''' creating user and device, using an OData aggregate over U_EBYS_SAYIMYAZDIR. The result is
    ''' read from the first cell of the returned value table. For example, earlier posts with
    ''' revisions 1 and 2 return 2, and Button_YazdirSakla then posts revision 3.
    ''' </summary>
    Private Function SayimMaxRevizyonGetir() As Integer
        Dim objRs As New DataSet
        DatasetTabloHazirlaRevizyon(objRs)

        Dim strCumle As String
        strCumle = pstrSLPath _
                   & "U_EBYS_SAYIMYAZDIR" _
                   & "?$apply=aggregate(U_EBYS_Revizyon with max as Revizyon)" _
                   & "&$filter=U_EBYS_Depo eq '" & cmbDepo.SelectedValue & "'" & " and" _
                   & " U_EBYS_SayimNo eq " & mintSayimNo & " and" _
                   & " U_EBYS_CreateUser eq '" & mstrKulNo & "'" & " and" _
                   & " U_EBYS_MacAddr eq '" & pstrMAC & "'"

        Dim strCevap As String
        strCevap = WebServisSAPIslem(strCumle, "GET", objRs, "", "", Nothing)

        ' An answer that does not start with OK, or a missing result set, gives -1, the value
        ' Button_YazdirSakla treats as failure.
        If strCevap.StartsWith("OK") Then
            If objRs IsNot Nothing Then
                If objRs.Tables("value").Rows.Count > 0 Then
                    SayimMaxRevizyonGetir = objRs.Tables("value").Rows(0)(0)
                Else
                    ' No matching row gives 0, so the first post gets revision 1.
                    SayimMaxRevizyonGetir = 0
                End If
            Else
                SayimMaxRevizyonGetir = -1
            End If
        Else

            SayimMaxRevizyonGetir = -1

        End If


    End Function

    ''' <summary>
    ''' Fills the depot combo from the service layer's warehouse list, ordered by code.
    ''' WarehouseCode becomes the selected value used by the local filters and the posts.
    ''' WarehouseName becomes the text whose trailing "*" turns on the shelf panel. A False result
    ''' makes the Load handler close the form.
    ''' </summary>
    Private Function ComboDepoDoldur() As Boolean
        Dim objRs As New DataSet
        DatasetTabloHazirlaDepo(objRs)

        Dim strCumle As String
        strCumle = pstrSLPath + "Warehouses?$select=WarehouseCode,WarehouseName&$orderby=WarehouseCode"

        Dim strCevap As String
        strCevap = WebServisSAPIslem(strCumle, "GET", objRs, "", "", Nothing)

        If strCevap.StartsWith("OK") Then
            If objRs IsNot Nothing Then
                ' After the "value" table is bound, the display and value members are set. Setting
                ' SelectedIndex then raises cmbDepo_SelectedIndexChanged, which ignores index 0.
                cmbDepo.DataSource = objRs.Tables("value")
                cmbDepo.DisplayMember = "WarehouseName"
                cmbDepo.ValueMember = "WarehouseCode"
                cmbDepo.SelectedIndex = 0
                ComboDepoDoldur = True
            Else
                cmbDepo.DataSource = Nothing
                ComboDepoDoldur = False
            End If
        Else

            cmbDepo.DataSource = Nothing
            ComboDepoDoldur = False
        End If


    End Function

    ''' <summary>
    ''' Builds the column styles of the line grid. A failure shows a message and leaves the grid
    ''' with the columns added before it.
    ''' </summary>
    Private Sub GridKolonHazirlaListe()
        Dim column As DataGridCustomTextBoxColumn
        Dim clrAlternating As Color

        Try
            clrAlternating = pclrAlternate
            ' Clearing first keeps repeated calls from stacking duplicate columns.
            grdTableStyleListe.GridColumnStyles.Clear()

            column = New DataGridCustomTextBoxColumn
            With column
                .Owner = Me.grdListe
                .HeaderText = "Barkod"
                .MappingName = "BARKOD"
                ' Columns take 35, 30 and 35 percent of the grid width. For 232 pixels that is 81,
                ' 70 and 81 after rounding.
                .Width = (Me.grdListe.Width * 35) / 100
                .AlternatingBackColor = clrAlternating
                .ReadOnly = True
            End With
            grdTableStyleListe.GridColumnStyles.Add(column)

            column = New DataGridCustomTextBoxColumn
            With column
                .Owner = Me.grdListe
                .HeaderText = "Miktar"
                .MappingName = "MIKTAR"
                ' Four decimal places with grouped thousands. For example, 1234.5 shows as
                ' 1,234.5000 in a culture that groups with commas.
                .Format = "#,##0.0000"
                .Width = (Me.grdListe.Width * 30) / 100
                .Alignment = HorizontalAlignment.Right
                .AlternatingBackColor = clrAlternating
                .ReadOnly = True
            End With
            grdTableStyleListe.GridColumnStyles.Add(column)

            column = New DataGridCustomTextBoxColumn
            With column
                .Owner = Me.grdListe
                .HeaderText = "Parti"
                .MappingName = "PARTI"
                .Width = (Me.grdListe.Width * 35) / 100
                .AlternatingBackColor = clrAlternating
                .ReadOnly = True
            End With
            grdTableStyleListe.GridColumnStyles.Add(column)

            column = New DataGridCustomTextBoxColumn
            With column
                .Owner = Me.grdListe
                .HeaderText = "Raf"
                .MappingName = "RAF"
                ' A width of 0 hides the shelf, but the column stays mapped.
                .Width = 0
                .AlternatingBackColor = clrAlternating
                .ReadOnly = True
            End With
            grdTableStyleListe.GridColumnStyles.Add(column)

            ' The style applies only to a table with this name, which ListeGetir assigns.
            grdTableStyleListe.MappingName = "LISTE"

        Catch ex As Exception
            MsgBox("Hata! Blok:GridKolonHazirla" & vbCrLf & _
                    "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the form to its header state: no count in use, action buttons off, no lines bound,
    ''' the first tab shown, and the entry panels visible but not enabled. The count list in
    ''' dsSayimNo is left as it is.
    ''' </summary>
    Private Sub Temizle()
        ' With mintSayimNo at 0, opening the detail tab runs the header check in
        ' TabControl1_SelectedIndexChanged.
        mintSayimNo = 0

        pnlEvrak.Enabled = True
        btnYazdir.Enabled = False
        btnYeni.Enabled = False
        btnSakla.Enabled = False
        btnSayimSil.Enabled = False
        ' Entry stays blocked until ListeGetir enables this panel for a loaded count.
        pnlListeyeEkle.Enabled = False
        TabControl1.SelectedIndex = 0

        dsListe = New DataSet

        grdListe.DataSource = Nothing
        grdSayim.DataSource = Nothing
        grdSayim.Visible = False

        pnlBarkod.Visible = True
        pnlMiktar.Visible = True
        pnlIslemler.Visible = True
        pnlPartiLot.Visible = True
        pnlPartiLot.Enabled = False

        ' A depot whose name ends in "*" also asks for a shelf code.
        If cmbDepo.SelectedIndex > 0 Then
            If cmbDepo.Text.EndsWith("*") Then
                pnlRaf.Visible = True
            Else
                pnlRaf.Visible = False
            End If
        Else
            pnlRaf.Visible = False
        End If

        lblSayim.Visible = False

        ' BarkodTemizle moves focus to the barcode box, and the next line takes it back to the
        ' depot combo.
        BarkodTemizle()
        cmbDepo.Focus()
    End Sub

    ''' <summary>
    ''' Clears the state tied to one scan so the next scan starts fresh. It disables the batch,
    ''' quantity and action panels until BarkodValidate or ListedeVarYok opens them again.
    ''' Button_Ekle, Button_Cikar and Button_Sil end with it, and blank or short barcode input leads
    ''' to it.
    ''' </summary>
    Private Sub BarkodTemizle()
        mdr = Nothing
        mblnLotTakip = False
        mblnListedeVar = False
        lblOncekiMiktar.Text = ""

        ' With automatic quantity each scan is added as 1, so the quantity panel stays hidden.
        pnlMiktar.Visible = Not mblnMiktarOtomatik
        pnlPartiLot.Enabled = False
        pnlMiktar.Enabled = False
        pnlIslemler.Enabled = False

        ' Setting the text raises txtMiktar_TextChanged, which enables btnEkle for the value 1.
        txtMiktar.Text = 1
        txtBarkod.Text = ""
        mstrBarkodStok = ""
        txtParti.Text = ""

        txtBarkod.Focus()
    End Sub

    ''' <summary>
    ''' Selecting the whole value lets the next key replace it. The soft keyboard is enabled only in
    ''' manual quantity mode.
    ''' </summary>
    Private Sub txtMiktar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.GotFocus
        txtMiktar.Select(0, txtMiktar.TextLength)
        inputPanel1.Enabled = Not chkMiktar.Checked
    End Sub

    ''' <summary>
    ''' F1 and F2 act only when their buttons are enabled, and ListedeVarYok enables them only for a
    ''' line that is already stored.
    ''' </summary>
    Private Sub txtMiktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMiktar.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                Button_Ekle()
            Case Windows.Forms.Keys.Escape
                inputPanel1.Enabled = Not inputPanel1.Enabled
            Case Windows.Forms.Keys.F1
                If btnCikar.Enabled Then
                    Button_Cikar()
                End If
            Case Windows.Forms.Keys.F2
                If btnSil.Enabled Then
                    Button_Sil()
                End If
        End Select

    End Sub

    Private Sub txtMiktar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMiktar.KeyPress
        ' Handled takes the returned value, so the key is dropped when RestrictTxtDecimal returns
        ' True.
        e.Handled = RestrictTxtDecimal(Asc(e.KeyChar))
    End Sub

    Private Sub txtMiktar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.LostFocus
        inputPanel1.Enabled = False
    End Sub

    Private Sub txtMiktar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.TextChanged
        With txtMiktar
            ' An empty box or a lone comma falls back to 1.
            If .TextLength = 0 Or .Text = "," Then
                ' Setting Text here raises this handler again. The second pass sees "1" and
                ' changes nothing more.
                .Text = 1
                .Select(0, 1)
            End If

            ' A two-character value with a leading zero and no comma drops the zero, so "05"
            ' becomes "5".
            If .Text.IndexOf(",") < 0 And .TextLength = 2 And .Text.StartsWith("0") Then
                .Text = .Text.Substring(1)
                .Select(1, 0)
            End If

            ' A second comma removes the last typed character, so "1,2," becomes "1,2".
            If .Text.IndexOf(",") <> .Text.LastIndexOf(",") Then
                .Text = .Text.Substring(0, Len(.Text) - 1)
                .Select(.TextLength, 0)
            End If

            ' Add is enabled only for a value that parses and is above zero.
            Dim dblMiktar As Double = 0.0
            btnEkle.Enabled = False
            Try
                dblMiktar = Convert.ToDouble(.Text)
                If dblMiktar > 0 Then btnEkle.Enabled = True
            Catch ex As Exception
            End Try
        End With

    End Sub

    Private Sub txtBarkod_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarkod.GotFocus
        inputPanel1.Enabled = True
    End Sub

    Private Sub txtBarkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown
        ' Enter ends a barcode entry and hands it to BarkodValidate.
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            BarkodValidate()
        End If
    End Sub

    ''' <summary>
    ''' Stores the current scan in the local SAYIM table. It relies on ListedeVarYok having set
    ''' mblnListedeVar and mdr for this barcode. A stored line gets its quantity raised by an
    ''' update, and a new line is inserted with the next line number. It then reloads the lines,
    ''' brings the count list up to date and ends with BarkodTemizle, even after an error.
    ''' </summary>
    Private Sub Button_Ekle()
        '1- Kontroller
        If Not MiktarKontrol() Then Exit Sub

        ' The scan is not cleared here, so the user can type the batch and try again.
        If mblnLotTakip And txtParti.Text.Trim = "" Then
            MsgBox("Lot giriniz.", MsgBoxStyle.Exclamation, "UYARI")
            txtParti.Focus()
            Exit Sub
        End If

        '2- Ekleme
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Try
            ' The slots follow the column order of Cmd_InsertCumlesi: 0 user, 1 date, 2 database,
            ' 3 depot, 4 line no, 5 barcode, 6 batch, 7 lot, 8 quantity, 9 flag, 10 count no, 11
            ' shelf. Cmd_UpdateCumlesi reads the same slots.
            Dim paramDegerUst(11) As Object
            paramDegerUst(0) = mstrKulNo
            paramDegerUst(1) = mstrTarih
            paramDegerUst(2) = pstrDb
            paramDegerUst(3) = cmbDepo.SelectedValue
            paramDegerUst(5) = txtBarkod.Text.Trim.Trim
            paramDegerUst(6) = txtParti.Text.Trim
            paramDegerUst(7) = mintLotNo
            ' Every write in this method stores flag 0, the open state that ListeGetir checks.
            paramDegerUst(9) = 0
            paramDegerUst(10) = mintSayimNo
            paramDegerUst(11) = txtRaf.Text.Trim

            Dim strCumle As String = ""
            If mblnListedeVar Then
                ' An existing line keeps its line number, and the new quantity is added to the
                ' stored one.
                paramDegerUst(4) = mdr("SATIRNO")
                If mblnTurk Then
                    ' In tr-TR a Double becomes a string with a decimal comma. The comma is
                    ' swapped for a dot because the value goes into the SQL text. For example, 2,5
                    ' + 1 becomes "3.5".
                    paramDegerUst(8) = Replace(CDbl(mdr("MIKTAR")) + CDbl(txtMiktar.Text), ",", ".")
                Else
                    paramDegerUst(8) = CDbl(mdr("MIKTAR")) + CDbl(txtMiktar.Text)
                End If
                strCumle = Cmd_UpdateCumlesi(paramDegerUst)
            Else
                ' Line numbers come from the local table for this user's count in this depot. The
                ' first line of a count gets 1, which the check after the insert depends on.
                paramDegerUst(4) = SatirNoGetir()
                If mblnTurk Then
                    ' The typed text is used as it is, with its comma swapped, so "2,5" is stored
                    ' as "2.5".
                    paramDegerUst(8) = Replace(txtMiktar.Text, ",", ".")
                Else
                    ' Outside tr-TR the Double is turned into text with the current culture's
                    ' decimal mark when it is joined into the SQL.
                    paramDegerUst(8) = CDbl(txtMiktar.Text)
                End If
                strCumle = Cmd_InsertCumlesi(paramDegerUst)
            End If

            Try

                ' The connection is opened only when it is closed, and it stays open for the
                ' reloads below.
                If ssceconn.State = ConnectionState.Closed Then ssceconn.Open()

                Using sqlCmd As New SqlCeCommand(strCumle, ssceconn)
                    sqlCmd.ExecuteNonQuery() 'insert
                End Using

                ' Reloading before the count-list work supplies the row count that SATIRSAYISI
                ' receives below.
                ListeGetir()

                ' Line number 1 with no existing row means this insert created a new count. The
                ' count list is reloaded so it appears, and its row is marked as selected.
                If Not mblnListedeVar And paramDegerUst(4) = 1 Then
                    SayimNoGetir()
                    ' SayimNoGetir sets mintSayimNo to 0, so the number is restored from the value
                    ' that was just written.
                    mintSayimNo = paramDegerUst(10)

                    ' Isaret marks the row, sets the count and user from it, and reloads the lines
                    ' once more.
                    For intSay As Integer = 0 To dsSayimNo.Tables(0).Rows.Count - 1
                        If dsSayimNo.Tables(0).Rows(intSay)("SAYIMNO") = mintSayimNo Then
                            Isaret(intSay)
                            Exit For
                        End If
                    Next
                End If

                ' Updates the line count on the count-list row found by its (USERNO, SAYIMNO) key,
                ' without running another query against the local database.
                Dim ke(1) As Object
                ke(0) = mstrKulNo
                ke(1) = mintSayimNo
                Dim drow As DataRow
                drow = dsSayimNo.Tables(0).Rows.Find(ke)
                If drow IsNot Nothing Then drow("SATIRSAYISI") = dsListe.Tables(0).Rows.Count

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Catch ex As SqlCeException
                ' SqlCe errors show as Hata1 and any other error as Hata2. BarkodTemizle runs
                ' after both.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                MsgBox("Hata1: " & ex.Message)
            End Try

        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            MsgBox("Hata2: " & ex.Message)
        End Try

        BarkodTemizle()
    End Sub

    ''' <summary>
    ''' Loads the count list of the selected depot from the local SAYIM table and binds it to
    ''' grdSayim. The grid is hidden when the depot has no counts. It turns the print, finish and
    ''' delete buttons off and leaves New on. After showing any error it returns False.
    ''' </summary>
    Private Function SayimNoGetir() As Boolean
        Try

            ' Callers that need a specific count number must set it after this call.
            mintSayimNo = 0

            If ssceconn.State = ConnectionState.Closed Then ssceconn.Open()

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' SelectedValue is the WarehouseCode bound in ComboDepoDoldur.
            Dim strCumle As String = Cmd_SayimNoSelectCumlesi(cmbDepo.SelectedValue)
            dsSayimNo = New DataSet
            Using sqlCmd As New SqlCeCommand(strCumle, ssceconn)
                Using sqlDa As New SqlCeDataAdapter(sqlCmd)
                    sqlDa.Fill(dsSayimNo)
                End Using
            End Using
            ' The name SAYIM matches the grdTableStyleSayim mapping, so the styled columns apply.
            dsSayimNo.Tables(0).TableName = "SAYIM"
            ' The (USERNO, SAYIMNO) key is what the Find calls after add, reduce and delete rely
            ' on.
            dsSayimNo.Tables(0).PrimaryKey = New DataColumn() {dsSayimNo.Tables(0).Columns("USERNO"), _
                                                               dsSayimNo.Tables(0).Columns("SAYIMNO")}

            Dim dv As DataView = dsSayimNo.Tables(0).DefaultView
            ' The grid view can't delete rows, so the count list changes only through the reloads
            ' and the SATIRSAYISI updates in this form.
            dv.AllowDelete = False
            grdSayim.DataSource = dv
            ' A count of 0 converts to False and hides the grid, and any positive count shows it.
            grdSayim.Visible = CBool(dsSayimNo.Tables(0).Rows.Count)
            btnSayimSil.Enabled = False
            btnSakla.Enabled = False
            btnYazdir.Enabled = False
            btnYeni.Enabled = True
            ' A depot with no counts starts count 1 for the current user.
            If dsSayimNo.Tables(0).Rows.Count = 0 Then
                mintSayimNo = 1
                ' Count 1 belongs to the logged-in user, so the following ListeGetir finds no
                ' lines and opens entry.
                mstrKulNo = pstrUserName
                lblSayim.Visible = True
                lblSayim.Text = String.Format("SAYIM NO : {0}", mintSayimNo)
                ListeGetir()
            End If
            System.Windows.Forms.Cursor.Current = Cursors.Default

            SayimNoGetir = True

        Catch ex As Exception
            MsgBox(ex.Message)
            SayimNoGetir = False
        End Try

    End Function

    ''' <summary>
    ''' Loads every line of count mintSayimNo created by mstrKulNo in the selected depot, keys the
    ''' table for ListedeVarYok and binds it to grdListe. It then sets the panels and buttons from
    ''' the first line: an open count owned by the current user can be edited, and any other count
    ''' is read-only. After showing any error it returns False.
    ''' </summary>
    Private Function ListeGetir() As Boolean
        Try
            If ssceconn.State = ConnectionState.Closed Then ssceconn.Open()

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' Unbinding first keeps the grid from showing the old lines while the new set loads.
            grdListe.DataSource = Nothing
            btnYazdir.Enabled = False
            btnSakla.Enabled = False
            btnSayimSil.Enabled = False
            ' All entry panels are hidden first and then shown again according to the loaded
            ' count. An error leaves them hidden.
            pnlListeyeEkle.Enabled = True
            pnlMiktar.Visible = False
            pnlBarkod.Visible = False
            pnlIslemler.Visible = False
            pnlRaf.Visible = False
            pnlPartiLot.Visible = False

            Dim strCumle As String
            ' The empty barcode selects the branch that loads every line of the current count for
            ' the current user, not a single line.
            strCumle = Cmd_SelectCumlesi(cmbDepo.SelectedValue, "", "", "", 0)
            Dim sqlDa As SqlCeDataAdapter
            ' The SELECT aliases become the LISTE column names used by the grid style, the key and
            ' the posting loops.
            Using sqlCmd As New SqlCeCommand(strCumle, ssceconn)
                sqlDa = New SqlCeDataAdapter(sqlCmd)
                dsListe = New DataSet
                sqlDa.Fill(dsListe)
            End Using
            With dsListe.Tables(0)
                .TableName = "LISTE"
                ' This seven-column key identifies one count line, and ListedeVarYok builds its
                ' lookup array in this same order. Adding or reordering a column needs the same
                ' change there.
                .PrimaryKey = New DataColumn() {.Columns("USERNO"), _
                                                .Columns("DEPO"), _
                                                .Columns("RAF"), _
                                                .Columns("BARKOD"), _
                                                .Columns("PARTI"), _
                                                .Columns("LOT"), _
                                                .Columns("SAYIMNO")}
            End With
            Dim dv As DataView = dsListe.Tables(0).DefaultView
            dv.AllowDelete = False
            grdListe.DataSource = dv

            ' It starts False, so the entry panels stay hidden unless the checks below allow them.
            Dim blnVarmi As Boolean = False
            If dsListe.Tables(0).Rows.Count > 0 Then
                ' The flag and owner of the first line stand for the whole count. Flag 0 means it
                ' is still open.
                If dsListe.Tables(0).Rows(0)("FLAG") = 0 Then
                    ' Only the user who created the count may change it.
                    blnVarmi = (dsListe.Tables(0).Rows(0)("USERNO") = pstrUserName)
                    btnSakla.Enabled = True
                    If Not blnVarmi Then MsgBox("Sadece size ait sayımlarda değişiklik yapabilirsiniz!", MsgBoxStyle.Information, "Sayım")
                Else
                    btnSakla.Enabled = False
                    blnVarmi = False
                    MsgBox(String.Format("{0} no'lu sayım tamamlanmıştır.", mintSayimNo), MsgBoxStyle.Information, "Sayım")
                End If
                ' The entry panels are shown only for an open count owned by the current user.
                ' Otherwise the count is read-only.
                pnlMiktar.Visible = blnVarmi
                pnlBarkod.Visible = blnVarmi
                pnlIslemler.Visible = blnVarmi
                If blnVarmi Then
                    If cmbDepo.SelectedIndex > 0 Then
                        If cmbDepo.Text.EndsWith("*") Then
                            pnlRaf.Visible = True
                        Else
                            pnlRaf.Visible = False
                        End If
                    Else
                        pnlRaf.Visible = False
                    End If
                Else
                    pnlRaf.Visible = blnVarmi

                End If
                pnlPartiLot.Visible = blnVarmi
                ' Print and New are on for any count that has lines, whatever its state. Delete
                ' follows the same rule as the entry panels.
                btnYazdir.Enabled = True
                btnYeni.Enabled = True
                btnSayimSil.Enabled = blnVarmi
            Else
                ' A count with no lines yet, such as a new one, shows the entry panels so its
                ' first line can be added. Print, finish and delete stay off.
                pnlMiktar.Visible = True
                pnlBarkod.Visible = True
                pnlIslemler.Visible = True
                If cmbDepo.SelectedIndex > 0 Then
                    If cmbDepo.Text.EndsWith("*") Then
                        pnlRaf.Visible = True
                    Else
                        pnlRaf.Visible = False
                    End If
                Else
                    pnlRaf.Visible = False
                End If
                pnlPartiLot.Visible = True
                btnYeni.Enabled = True
            End If

            lblSayim.Visible = True
            lblSayim.Text = String.Format("SAYIM NO : {0}", mintSayimNo)

            System.Windows.Forms.Cursor.Current = Cursors.Default
            ListeGetir = True
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(ex.Message)
            ListeGetir = False
        End Try
    End Function

    Private Function SatirNoGetir() As Integer
        Try
            If ssceconn.State = ConnectionState.Closed Then ssceconn.Open()

            Dim strCumle As String
            strCumle = Cmd_SatirNoCumlesi(cmbDepo.SelectedValue)
            Using sqlCmd As SqlCeCommand = ssceconn.CreateCommand
                sqlCmd.CommandText = strCumle
                Using dsMax As New DataSet
                    Using sqlDa As New SqlCeDataAdapter(sqlCmd)
                        sqlDa.Fill(dsMax)
                        SatirNoGetir = dsMax.Tables(0).Rows(0)("SATIRNO")
                        Exit Function
                    End Using
                End Using
            End Using
        Catch ex As Exception
            SatirNoGetir = -1
        End Try
    End Function

    ''' <summary>
    ''' Runs Cmd_MaxSayimNoCumlesi and returns one past the highest count number in the depot, or 1
    ''' for an empty depot. Any error returns -1.
    ''' </summary>
    Private Function MaxSayimNoGetir() As Integer
        Try
            If ssceconn.State = ConnectionState.Closed Then ssceconn.Open()

            Dim strCumle As String
            strCumle = Cmd_MaxSayimNoCumlesi(cmbDepo.SelectedValue)
            Using sqlCmd As SqlCeCommand = ssceconn.CreateCommand
                sqlCmd.CommandText = strCumle
                Using dsMax As New DataSet
                    Using sqlDa As New SqlCeDataAdapter(sqlCmd)
                        sqlDa.Fill(dsMax)
                        MaxSayimNoGetir = dsMax.Tables(0).Rows(0)("SAYIMNO")
                        Exit Function
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MaxSayimNoGetir = -1
        End Try
    End Function

    ''' <summary>
    ''' Decides whether a barcode needs a batch by looking it up in the local STOK table, and stores
    ''' its stock code in mstrBarkodStok as a side effect. Every path ends at the TakipYok label.
    ''' Under Option Strict Off the depot check below compares the warehouse code as a number. A
    ''' code that does not read as a number raises an error, which the Catch reports before treating
    ''' the barcode as not lot-tracked.
    ''' </summary>
    Private Function LotTakibiVar(ByVal strBarkod As String) As Boolean
        Try
            ' For depot values 54 and 19 the stock lookup is skipped, and the barcode is treated
            ' as not lot-tracked.
            If CObj(cmbDepo.SelectedValue) = 54 Or _
               CObj(cmbDepo.SelectedValue) = 19 Then
                LotTakibiVar = False
                GoTo TakipYok
            End If

            If ssceconn.State = ConnectionState.Closed Then ssceconn.Open()

            Dim strCumle As String
            strCumle = Cmd_StokSecCumlesi(strBarkod)
            Using sqlCmd As SqlCeCommand = ssceconn.CreateCommand
                sqlCmd.CommandText = strCumle
                Using dsStok As New DataSet
                    Using sqlDa As New SqlCeDataAdapter(sqlCmd)
                        sqlDa.Fill(dsStok)
                        ' A barcode found in the local STOK table counts as lot-tracked. Its stock
                        ' code goes to mstrBarkodStok, which the batch picker in Button_Parti
                        ' uses.
                        If dsStok.Tables(0).Rows.Count > 0 Then
                            mstrBarkodStok = dsStok.Tables(0).Rows(0)("STOK")
                            LotTakibiVar = True
                            GoTo TakipYok
                        Else
                            LotTakibiVar = False
                            GoTo TakipYok
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Hata! Blok:LotTakibiVarMi" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
            ' After a lookup error the barcode is handled as not lot-tracked.
            LotTakibiVar = False
        End Try
TakipYok:
    End Function

#Region "Komutlar"

    ''' <summary>
    ''' Builds the INSERT for one new line from the twelve slots that Button_Ekle fills. Text slots
    ''' go through SqlMetin inside quotes. The line number, lot, flag and count number are joined in
    ''' as they are, and the quantity goes in quotes as text.
    ''' </summary>
    Private Function Cmd_InsertCumlesi(ByVal ParamArray objParam() As Object) As String
        Dim strSql As String =
            "INSERT INTO SAYIM(" & _
            " sym_create_user, sym_create_date, sym_database, sym_depo, sym_satir_no, sym_barkod," & _
            " sym_parti_kodu, sym_lot_no, sym_miktar, sym_flag, sym_sayimno, sym_raf_kodu)" & _
            "VALUES('" & SqlMetin(objParam(0)) & "','" & SqlMetin(objParam(1)) & "','" & SqlMetin(objParam(2)) & "','" & SqlMetin(objParam(3)) & "'," & objParam(4) & _
            ",'" & SqlMetin(objParam(5)) & "','" & SqlMetin(objParam(6)) & "'," & objParam(7) & _
            ",'" & objParam(8) & "'," & objParam(9) & "," & objParam(10) & _
            ",'" & SqlMetin(objParam(11)) & "')"
        Cmd_InsertCumlesi = strSql
    End Function

    ''' <summary>
    ''' Builds the UPDATE that rewrites the quantity and flag of one stored line. Its WHERE uses
    ''' user, database, depot, shelf, barcode, batch, lot and count number, which are the LISTE key
    ''' values plus the database. So it hits the row that ListedeVarYok found.
    ''' </summary>
    Private Function Cmd_UpdateCumlesi(ByVal ParamArray objParam() As Object) As String
        Dim strSql As String = _
            "UPDATE SAYIM"
        ' The quantity is written as a quoted string literal, as in the insert.
        strSql += " SET sym_miktar='" & objParam(8) & "',"
        strSql += " sym_flag=" & objParam(9)

        strSql += " WHERE "
        strSql += " sym_create_user ='" & SqlMetin(objParam(0)) & "'"
        strSql += " AND sym_database='" & SqlMetin(objParam(2)) & "'"
        strSql += " AND sym_depo='" & SqlMetin(objParam(3)) & "'"
        strSql += " AND sym_raf_kodu='" & SqlMetin(objParam(11)) & "'"
        strSql += " AND sym_barkod='" & SqlMetin(objParam(5)) & "'"
        strSql += " AND sym_parti_kodu='" & SqlMetin(objParam(6)) & "'"
        strSql += " AND sym_lot_no=" & objParam(7)
        ' The count number is taken from the form field, not from objParam(10). The line number is
        ' not part of the match.
        strSql += " AND sym_sayimno=" & mintSayimNo

        Cmd_UpdateCumlesi = strSql
    End Function

    Private Function Cmd_UpdateFlagCumlesi() As String
        ' Flag 1 marks every line of this user's count in this depot as finished. ListeGetir reads
        ' this flag to lock the count against changes.
        Return "UPDATE SAYIM SET sym_flag=1" & _
                " WHERE " & _
                " sym_database='" & SqlMetin(pstrDb) & "'" & _
                " AND sym_depo='" & SqlMetin(cmbDepo.SelectedValue) & "'" & _
                " AND sym_sayimno=" & mintSayimNo & _
                " AND sym_create_user ='" & SqlMetin(mstrKulNo) & "'"
    End Function

    Private Function Cmd_DeleteCumlesi(ByVal strDepo As String, ByVal strRafKodu As String, _
                                       ByVal strBarkod As String, ByVal strParti As String, _
                                       ByVal intLot As Integer) As String
        ' Both forms filter on the database, the user and the count in use, so lines of other
        ' users or other counts are left alone.
        Dim strSql As String = "DELETE FROM SAYIM "
        ' An empty barcode deletes the whole count for this user. A non-empty barcode deletes the
        ' one line that matches the full key.
        If strBarkod = "" Then
            strSql += "WHERE sym_depo='" & SqlMetin(strDepo) & "'" & _
                    " AND sym_sayimno=" & mintSayimNo & _
                    " AND sym_database='" & SqlMetin(pstrDb) & "'" & _
                    " AND sym_create_user ='" & SqlMetin(mstrKulNo) & "'"
        Else
            strSql += "WHERE sym_depo='" & SqlMetin(strDepo) & "'" & _
                    " AND sym_sayimno=" & mintSayimNo & _
                    " AND sym_barkod='" & SqlMetin(strBarkod) & "'" & _
                    " AND sym_parti_kodu='" & SqlMetin(strParti) & "'" & _
                    " AND sym_raf_kodu='" & SqlMetin(strRafKodu) & "'" & _
                    " AND sym_database='" & SqlMetin(pstrDb) & "'" & _
                    " AND sym_create_user ='" & SqlMetin(mstrKulNo) & "'" & _
                    " AND sym_lot_no=" & intLot
        End If

        Cmd_DeleteCumlesi = strSql
    End Function

    Private Function Cmd_SelectCumlesi(ByVal strDepo As String, ByVal strRafKodu As String, _
                                        ByVal strBarkod As String, ByVal strParti As String, _
                                        ByVal intLot As Integer) As String
        ' Both forms sort by sym_RECno. This fixes the order the grid shows and the order the
        ' posting loops number as U_EBYS_SatirNo.
        Dim strSql As String = _
            "SELECT sym_depo as DEPO, sym_raf_kodu as RAF, sym_sayimno as SAYIMNO, sym_barkod as BARKOD, sym_parti_kodu as PARTI, " & _
            "sym_lot_no as LOT, sym_miktar as MIKTAR, sym_satir_no as SATIRNO, sym_create_user as USERNO, sym_create_date as CRDATE, sym_flag as FLAG " & _
            " FROM SAYIM "
        ' The aliases DEPO, RAF, BARKOD and the others are the column names used by the grid
        ' styles, the primary key and the posting loops.
        If strBarkod = "" Then
            strSql += "WHERE sym_depo='" & SqlMetin(strDepo) & "'" & _
                    " AND sym_sayimno=" & mintSayimNo & _
                    " AND sym_create_user='" & SqlMetin(mstrKulNo) & "'" & _
                    " ORDER BY sym_RECno"
        Else
            strSql += "WHERE sym_depo='" & SqlMetin(strDepo) & "'" & _
                    " AND sym_sayimno=" & mintSayimNo & _
                    " AND sym_barkod='" & SqlMetin(strBarkod) & "'" & _
                    " AND sym_parti_kodu='" & SqlMetin(strParti) & "' " & _
                    " AND sym_raf_kodu='" & SqlMetin(strRafKodu) & "'" & _
                    " AND sym_create_user='" & SqlMetin(mstrKulNo) & "'" & _
                    " AND sym_lot_no=" & intLot & _
                    " ORDER BY sym_RECno"
        End If
        Cmd_SelectCumlesi = strSql
    End Function

    ''' <summary>
    ''' There is no user filter, so the list shows every user's counts in the depot. For example,
    ''' user A with counts 1 and 2 and user B with count 3 give three rows.
    ''' </summary>
    Private Function Cmd_SayimNoSelectCumlesi(ByVal strDepo As String) As String
        ' Returns one row per user and count number. SECILI is a constant 0 used as the selection
        ' checkbox. MAX(sym_flag) makes the whole count show as finished if any of its lines is
        ' flagged.
        Dim strSql As String =
            "SELECT 0 AS SECILI, sym_create_user as USERNO, sym_sayimno as SAYIMNO, SUM(sym_miktar) as MIKTAR, " & _
            "COUNT(sym_satir_no) as SATIRSAYISI, MAX(sym_flag) as FLAG" & _
            " FROM SAYIM" & _
            " WHERE sym_depo='" & SqlMetin(strDepo) & "'" & _
            " GROUP BY sym_create_user,sym_sayimno" & _
            " ORDER BY sym_create_user,sym_sayimno"

        Cmd_SayimNoSelectCumlesi = strSql
    End Function

    Private Function Cmd_SatirNoCumlesi(ByVal strDepo As String) As String
        Dim strSql As String _
             = "SELECT " & _
                " CASE WHEN MAX(sym_satir_no) is NULL THEN 1 " & _
                " ELSE MAX(sym_satir_no)+1 END AS SATIRNO" & _
                " FROM SAYIM " & _
                " WHERE sym_depo='" & SqlMetin(strDepo) & "'" & _
                " AND sym_create_user='" & SqlMetin(mstrKulNo) & "'" & _
                " AND sym_sayimno=" & mintSayimNo

        Cmd_SatirNoCumlesi = strSql
    End Function
    Private Function Cmd_MaxSayimNoCumlesi(ByVal strDepo As String) As String
        ' The next count number covers all users in the depot, because there is no user filter.
        ' For example, counts 1 and 3 by different users give 4.
        Dim strSql As String _
             = "SELECT " & _
                " CASE WHEN MAX(sym_sayimno) is NULL THEN 1 " & _
                " ELSE MAX(sym_sayimno)+1 END AS SAYIMNO" & _
                " FROM SAYIM " & _
                " WHERE sym_depo='" & SqlMetin(strDepo) & "'"

        Cmd_MaxSayimNoCumlesi = strSql
    End Function
    ''' <summary>
    ''' LotTakibiVar reads only the first matching row, so a barcode listed twice in STOK takes the
    ''' stock code of the row returned first.
    ''' </summary>
    Private Function Cmd_StokSecCumlesi(ByVal strBarkod As String) As String
        Dim strSql As String = _
            "SELECT sto_barkod AS BARKOD,sto_stok AS STOK" & _
            " FROM STOK " & _
            " WHERE sto_barkod='" & SqlMetin(strBarkod) & "'"
        Cmd_StokSecCumlesi = strSql
    End Function

    Private Function SqlMetin(ByVal objDeger As Object) As String
        ' Doubling single quotes keeps a text value inside its quoted SQL literal. Numeric
        ' arguments are concatenated without this call.
        Return Convert.ToString(objDeger).Replace("'", "''")
    End Function

#End Region

#Region "Cikis"

    Private Sub btnCikis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Button_Cikis()
    End Sub
    ''' <summary>
    ''' An error while closing the connection is ignored, so the form closes anyway.
    ''' </summary>
    Private Sub Button_Cikis()
        If MsgBox("Çıkmak istediğinize emin misiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Çıkış") = MsgBoxResult.Yes Then
            Try
                If ssceconn.State <> ConnectionState.Closed Then
                    ssceconn.Close()
                End If
            Catch ex As Exception

            End Try
            Me.Close()
        End If
    End Sub

#End Region

#Region "Sipariş Listesi"

    Private Sub btnEkle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEkle.Click
        Button_Ekle()
    End Sub

    ''' <summary>
    ''' Returns True when a real depot is chosen and either the depot has no counts yet or one row
    ''' of the count list is marked. With no depot it returns False without a message. Otherwise it
    ''' warns and goes back to the header tab. It reads dsSayimNo, which SayimNoGetir loads when a
    ''' depot is chosen.
    ''' </summary>
    Private Function KontrolEvrakAnaBaslik() As Boolean

        ' Index 0 counts as no depot chosen here, in Temizle and in cmbDepo_SelectedIndexChanged.
        If cmbDepo.SelectedIndex <= 0 Then
            Return False
        ElseIf CBool(dsSayimNo.Tables(0).Rows.Count = 0) Then
            Return True
        End If

        For intDx As Integer = 0 To dsSayimNo.Tables(0).Rows.Count - 1
            If dsSayimNo.Tables(0).Rows(intDx)("SECILI") = 1 Then
                Return True
            End If
        Next
        MsgBox("Lütfen sayım numarası seçiniz!", MsgBoxStyle.Exclamation, "SAYIM")
        Me.TabControl1.SelectedIndex = 0
        Return False
    End Function

    ''' <summary>
    ''' When a count is already set, opening the detail tab skips the check, so pnlListeyeEkle keeps
    ''' the state that ListeGetir gave it.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim blnAcikmi As Boolean
        Select Case TabControl1.SelectedIndex

            Case 0 'Başlık
                cmbDepo.Focus()
            Case 1 'Detay
                ' The check runs only when no count number is set yet.
                If mintSayimNo = 0 Then
                    blnAcikmi = KontrolEvrakAnaBaslik()
                    pnlListeyeEkle.Enabled = blnAcikmi
                End If
                txtBarkod.Focus()
        End Select
    End Sub

    Private Sub btnTemizle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTemizle.Click
        Try
            ' Index 0 loads nothing because the change handler ignores it. Temizle then resets the
            ' form.
            cmbDepo.SelectedIndex = 0
        Catch ex As Exception
        End Try
        Temizle()
    End Sub

    Private Sub grdListe_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdListe.CurrentCellChanged
        ' Selects the whole row of the current cell.
        grdListe.Select(Me.grdListe.CurrentCell.RowNumber)
    End Sub

    ''' <summary>
    ''' Deletes through Cmd_DeleteCumlesi and returns True only when at least one row was removed.
    ''' SQL errors are not caught here. Button_Sil and Button_SayimSil catch them.
    ''' </summary>
    Private Function Sil(ByVal strDepo As String, ByVal strRafKodu As String, _
                         ByVal strBarkod As String, ByVal strParti As String, _
                         ByVal intLot As Integer) As Boolean
        If ssceconn.State = ConnectionState.Closed Then ssceconn.Open()

        Dim strCumle As String
        strCumle = Cmd_DeleteCumlesi(cmbDepo.SelectedValue, strRafKodu, strBarkod, strParti, intLot)
        Using sqlCmd As SqlCeCommand = ssceconn.CreateCommand
            sqlCmd.CommandText = strCumle
            Dim intSonuc As Integer = sqlCmd.ExecuteNonQuery 'delete
            ' Returns True only when at least one row was deleted.
            If intSonuc > 0 Then Return True
        End Using
        Return False
    End Function

    Private Sub btnSayimSil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSayimSil.Click
        Button_SayimSil()
    End Sub
    ''' <summary>
    ''' After a confirmation, deletes every line of the count in use and reloads the count list. The
    ''' reload sets mintSayimNo back to 0, or to 1 when the depot has no counts left.
    ''' </summary>
    Private Sub Button_SayimSil()
        If MsgBox(String.Format("{0} no'lu sayım silinsin mi?", mintSayimNo), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "EVRAK SİL") <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try

            ' An empty barcode makes Sil delete every line of the count.
            If Sil(cmbDepo.SelectedValue, "", "", "", 0) Then
                lblSayim.Visible = False
                SayimNoGetir()
            Else
                MsgBox(String.Format("{0} no'lu sayım silinemedi!", mintSayimNo), MsgBoxStyle.Exclamation, "UYARI")
            End If
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Hata : " & ex.Message, MsgBoxStyle.OkOnly, "SAYIM SİL")
        End Try
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub cmbDepo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbDepo.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            ' Enter in the depot combo runs the header check and keeps focus there if the check
            ' fails.
            If Not KontrolEvrakAnaBaslik() Then cmbDepo.Focus()
        End If
    End Sub

    Private Sub btnSakla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSakla.Click
        Button_Sakla()
    End Sub

    ''' <summary>
    ''' Finishes a count. It posts each line to the U_EBYS_SAYIM table of the service layer, then
    ''' sets flag 1 on the local lines and reloads both grids, which locks the count. btnSakla is
    ''' off while posting and comes back on after a failed post.
    ''' </summary>
    Private Sub Button_Sakla()

        ' An empty count has nothing to post.
        If dsListe.Tables(0).Rows.Count = 0 Then Exit Sub

        Dim bytDialogResult As MsgBoxResult = MsgBox(String.Format("{0} no'lu sayım bitirilsin mi?", mintSayimNo), _
                                                     MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Sayımı Bitir")
        If bytDialogResult <> MsgBoxResult.Yes Then Exit Sub

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.btnSakla.Enabled = False

        Dim strHata As String = ""
        Dim intSay As Integer


        Dim strCumle As String
        strCumle = pstrSLPath + "U_EBYS_SAYIM"
        Try
            ' Lines are posted one by one. A failure stops the loop, and lines already posted are
            ' not withdrawn.
            For intSay = 0 To dsListe.Tables(0).Rows.Count - 1
                ' The table holds only the current line, so each request carries exactly one
                ' record.
                dsJsonBitir.Tables("sayimbitir").Rows.Clear()

                With dsListe.Tables(0).Rows(intSay)
                    Dim drow As DataRow
                    drow = dsJsonBitir.Tables("sayimbitir").NewRow
                    ' The depot and shelf come from the form, not from the line. The count number,
                    ' barcode, batch, quantity and user come from the line.
                    drow("U_EBYS_Depo") = cmbDepo.SelectedValue
                    drow("U_EBYS_Raf") = ""
                    drow("U_EBYS_SayimNo") = .Item("SAYIMNO")
                    drow("U_EBYS_Barkod") = .Item("BARKOD")
                    drow("U_EBYS_Parti") = .Item("PARTI")
                    drow("U_EBYS_Miktar") = .Item("MIKTAR")
                    drow("U_EBYS_SatirNo") = intSay
                    drow("U_EBYS_CreateDate") = dTarih.Date
                    drow("U_EBYS_CreateTime") = dTarih.TimeOfDay.ToString
                    drow("U_EBYS_CreateUser") = .Item("USERNO")

                    dsJsonBitir.Tables("sayimbitir").Rows.Add(drow)
                End With

                strHata = WebServisSAPIslem(strCumle, "POST", dsJsonBitir, _
                                            "B1S-ReplaceCollectionsOnPatch", "true", _
                                            Nothing)
                If Not strHata.StartsWith("OK") Then
                    MsgBox("Hata oluştu. İşlem iptal edildi!" & vbCrLf & _
                          strHata, MsgBoxStyle.Critical, "HATA")
                    Me.btnSakla.Enabled = True
                    Exit Sub
                End If
            Next

            Try
                ' Errors in this local update are not shown, and the success message below appears
                ' either way.
                If ssceconn.State = ConnectionState.Closed Then ssceconn.Open()

                ' Only after every line is posted is the local count marked finished.
                Dim strSqlCmd As String = Cmd_UpdateFlagCumlesi()
                Using sqlCmd As New SqlCeCommand(strSqlCmd, ssceconn)
                    sqlCmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception

            End Try

            MsgBox(String.Format("{0} no'lu sayım kaydedildi.", mintSayimNo), MsgBoxStyle.Information, "BİLGİ")

            ' The count list is reloaded first, then the lines, so the finished flag shows in both
            ' grids.
            SayimNoGetir()
            ListeGetir()
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Hata oluştu. İşlem iptal edildi!" & vbCrLf & _
                    strHata, MsgBoxStyle.Critical, "HATA")
            Me.btnSakla.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Builds the request table that Button_YazdirSakla fills and posts. Its column names are the
    ''' service layer field names carried by the posted rows. It has the ten columns of the finish
    ''' table plus MacAddr and Revizyon.
    ''' </summary>
    Private Sub DatasetTabloHazirlaJsonYazdir()
        Try
            dsJsonYazdir = New DataSet
            dsJsonYazdir.Tables.Add("sayimyazdir")
            With dsJsonYazdir.Tables("sayimyazdir")
                .Columns.Add("U_EBYS_Depo", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_Raf", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_SayimNo", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("U_EBYS_Barkod", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_Parti", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_Miktar", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("U_EBYS_SatirNo", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("U_EBYS_CreateDate", Type.GetType("System.DateTime")).DefaultValue = mstrTarih
                .Columns.Add("U_EBYS_CreateTime", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_CreateUser", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_MacAddr", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_Revizyon", Type.GetType("System.Int32")).DefaultValue = 0
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaJsonYazdir" & vbCrLf & _
                "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the request table that Button_Sakla fills and posts. It has the same first ten
    ''' columns as the print table and no device or revision fields.
    ''' </summary>
    Private Sub DatasetTabloHazirlaJsonBitir()
        Try
            dsJsonBitir = New DataSet
            dsJsonBitir.Tables.Add("sayimbitir")
            With dsJsonBitir.Tables("sayimbitir")
                .Columns.Add("U_EBYS_Depo", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_Raf", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_SayimNo", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("U_EBYS_Barkod", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_Parti", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_Miktar", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("U_EBYS_SatirNo", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("U_EBYS_CreateDate", Type.GetType("System.DateTime")).DefaultValue = mstrTarih
                .Columns.Add("U_EBYS_CreateTime", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_CreateUser", Type.GetType("System.String")).DefaultValue = ""
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaJsonBitir" & vbCrLf & _
                "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    ''' <summary>
    ''' Saves the lines through SayimYazdirKaydet. When the answer does not start with "Hata", it
    ''' prints the older report. Errors while printing are ignored.
    ''' </summary>
    Private Sub Button_YazdirSaklaSql()
        If dsListe.Tables(0).Rows.Count = 0 Then Exit Sub

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.btnSakla.Enabled = False

        Dim strHata As String = SayimYazdirKaydet(dsListe)
        If strHata.StartsWith("Hata") Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Hata oluştu. İşlem iptal edildi!" & vbCrLf & _
                    strHata, MsgBoxStyle.Critical, "HATA")
            Me.btnSakla.Enabled = True
        Else
            Try
                Button_YazdirEski()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub Button_YazdirEski()
        MsgBox("Button_YazdirEski")
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try

            KullaniciParametreAl()

            Dim strFormul, paramAdUst As String
            Dim paramDegerUst(5) As Object
            strFormul = ""
            paramAdUst = "KULLANICI"
            paramDegerUst(0) = pstrUserName
            paramAdUst += "|FIRMAADI"
            paramDegerUst(1) = pstrFirma
            paramAdUst += "|@DEPO"
            paramDegerUst(2) = cmbDepo.SelectedValue
            paramAdUst += "|@USERNO"
            ' The count owner comes from the first line, so this needs a loaded count with at
            ' least one line.
            paramDegerUst(3) = dsListe.Tables(0).Rows(0)("USERNO")
            paramAdUst += "|@SAYIMNO"
            paramDegerUst(4) = mintSayimNo
            paramAdUst += "|@IP"
            paramDegerUst(5) = pstrMAC
            If Not RaporCrystal_2("rpt_SayimEski.rpt", paramAdUst, pstrParamCurrentPrinter, 1, paramDegerUst) Then Exit Sub

            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Yazıcıya gönderildi.", MsgBoxStyle.Information, "BİLGİ")

        Catch ex As System.Web.Services.Protocols.SoapException
            ' Only SOAP errors are caught here. Other errors go to the caller.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:Yazdır " & vbCrLf & _
                    "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' Posts the current lines to U_EBYS_SAYIMYAZDIR as a control copy under a new revision number,
    ''' without changing the local flag. btnSakla is turned back on at the end, so the count can
    ''' still be finished afterwards.
    ''' </summary>
    Private Sub Button_YazdirSakla()
        If dsListe.Tables(0).Rows.Count = 0 Then Exit Sub

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.btnSakla.Enabled = False


        Dim intMaxRev As Integer
        ' Returns 0 when this depot, count, user and device have not posted before, and -1 on
        ' failure. Adding 1 below makes the first revision 1.
        intMaxRev = SayimMaxRevizyonGetir()
        If intMaxRev = -1 Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Hata oluştu. Revizyon alınamadı." _
                  + "İşlem iptal edildi!" + vbCrLf, MsgBoxStyle.Critical, "HATA")
            Me.btnSakla.Enabled = True
            Exit Sub
        End If

        Dim strHata As String = ""
        Dim intSay As Integer


        Dim strCumle As String
        strCumle = pstrSLPath + "U_EBYS_SAYIMYAZDIR"
        Try
            ' Each line is posted in its own request. On the first failure the loop stops, and
            ' lines posted before it stay on the server.
            For intSay = 0 To dsListe.Tables(0).Rows.Count - 1
                dsJsonYazdir.Tables("sayimyazdir").Rows.Clear()

                With dsListe.Tables(0).Rows(intSay)
                    Dim drow As DataRow
                    drow = dsJsonYazdir.Tables("sayimyazdir").NewRow
                    drow("U_EBYS_Depo") = cmbDepo.SelectedValue
                    drow("U_EBYS_Raf") = ""
                    drow("U_EBYS_SayimNo") = .Item("SAYIMNO")
                    drow("U_EBYS_Barkod") = .Item("BARKOD")
                    drow("U_EBYS_Parti") = .Item("PARTI")
                    drow("U_EBYS_Miktar") = .Item("MIKTAR")
                    ' The line number sent is the zero-based position in the list, not the local
                    ' sym_satir_no.
                    drow("U_EBYS_SatirNo") = intSay
                    drow("U_EBYS_CreateDate") = dTarih.Date
                    ' All lines carry the server time read when the form was loaded, not the time
                    ' of posting.
                    drow("U_EBYS_CreateTime") = dTarih.TimeOfDay.ToString
                    drow("U_EBYS_CreateUser") = .Item("USERNO")
                    drow("U_EBYS_MacAddr") = pstrMAC
                    ' Every line of this post shares the same revision number, so a later control
                    ' copy can be told apart from earlier ones.
                    drow("U_EBYS_Revizyon") = intMaxRev + 1

                    dsJsonYazdir.Tables("sayimyazdir").Rows.Add(drow)
                End With

                strHata = WebServisSAPIslem(strCumle, "POST", dsJsonYazdir, _
                                            "B1S-ReplaceCollectionsOnPatch", "true", _
                                            Nothing)
                If Not strHata.StartsWith("OK") Then
                    MsgBox("Hata oluştu. İşlem iptal edildi!" & vbCrLf & _
                          strHata, MsgBoxStyle.Critical, "HATA")
                    Me.btnSakla.Enabled = True
                    Exit Sub
                End If
            Next


            System.Windows.Forms.Cursor.Current = Cursors.Default
            Me.btnSakla.Enabled = True
            MsgBox("Kontrol için kaydedildi.", MsgBoxStyle.Information, "BİLGİ")

        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Hata oluştu. İşlem iptal edildi!" & vbCrLf & _
                    ex.Message() & vbCrLf & _
                    strHata, MsgBoxStyle.Critical, "HATA")
            Me.btnSakla.Enabled = True
        End Try


    End Sub

    ''' <summary>
    ''' Builds the SAYIM table of dsSayimMikro that SayimHazirlik fills. The @-prefixed names are
    ''' the keys SayimHazirlik writes, and only the count date column has no default.
    ''' </summary>
    Private Sub DatasetTabloHazirlaSayimMikro()
        Try
            dsSayimMikro = New DataSet
            dsSayimMikro.Tables.Add("SAYIM")
            With dsSayimMikro.Tables("SAYIM")
                .Columns.Add("@DEPONO", Type.GetType("System.Byte")).DefaultValue = 0
                .Columns.Add("@EVRAKNO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("@SATIRNO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("@RAFKODU", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("@STOKKODU", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("@PARTIKODU", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("@LOTNO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("@MIKTAR", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("@USERNO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("@SAYIMTARIHI", Type.GetType("System.DateTime"))
            End With
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:DatasetTabloHazirlaSayimMikro" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the report table that Button_Yazdir fills. "STOK KODU" is the column the report view
    ''' sorts on.
    ''' </summary>
    Private Sub DatasetTabloHazirlaRapor()
        Try
            dsRapor = New DataSet
            dsRapor.Tables.Add("RAPOR")
            With dsRapor.Tables("RAPOR")
                .Columns.Add("DEPO NO", Type.GetType("System.Byte")).DefaultValue = 0
                .Columns.Add("DEPO ADI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("RAF", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("GRUP", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("STOK KODU", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("STOK ADI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("PARTI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BIRIM", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("SAYIM MIKTAR", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("SATIR", Type.GetType("System.Int32")).DefaultValue = 0
            End With
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:DatasetTabloHazirlaSayim" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the thirteen-column SAYIM table of dsSayim that SayimHazirlik fills. Only the
    ''' creation date has no default.
    ''' </summary>
    Private Sub DatasetTabloHazirlaSayim()
        Try
            dsSayim = New DataSet
            dsSayim.Tables.Add("SAYIM")
            With dsSayim.Tables("SAYIM")
                .Columns.Add("@DEPO", Type.GetType("System.Byte")).DefaultValue = 0
                .Columns.Add("@RAFKODU", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("@SATIRNO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("@BARKOD", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("@STOKKODU", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("@PARTIKODU", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("@LOTNO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("@SAYIMBIRIM", Type.GetType("System.Byte")).DefaultValue = 0
                .Columns.Add("@SAYIMMIKTAR", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("@MIKTAR1", Type.GetType("System.Double")).DefaultValue = 0
                .Columns.Add("@USERNO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("@CRDATE", Type.GetType("System.DateTime"))
                .Columns.Add("@SAYIMNO", Type.GetType("System.Int32")).DefaultValue = 0
            End With
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:DatasetTabloHazirlaSayim" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    ''' <summary>
    ''' Turns the loaded lines into rows of dsSayim, and into dsSayimMikro rows where needed, using
    ''' BarkoddanStokGetir for each barcode. Both tables must already be built. A failed lookup
    ''' returns False and leaves the rows of earlier lines in the tables.
    ''' </summary>
    Private Function SayimHazirlik() As Boolean
        ' The step counter is shown on error so the assignment that failed can be located.
        Dim sayac As Integer = 0
        Dim dtSimdi As DateTime

        Try
            dtSimdi = ServerTarihi()
            For intSatir As Integer = 0 To dsListe.Tables(0).Rows.Count - 1
                ' Each line adds 14 to the counter, and 10 more when a second row is built. For
                ' example, a failure while setting @LOTNO on the first line shows 7: one at the
                ' loop start and six after @DEPO through @PARTIKODU.
                sayac += 1
                Dim drl As DataRow = dsListe.Tables(0).Rows(intSatir)

                ' The lookup fills mstrStokKodu, mintBirimPntr and mdblMiktar, which the
                ' assignments below read, so it must stay ahead of them.
                If Not BarkoddanStokGetir(drl("BARKOD"), CDbl(drl("MIKTAR"))) Then
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    Return False
                End If

                Dim drowSayim As DataRow
                drowSayim = dsSayim.Tables(0).NewRow
                drowSayim("@DEPO") = cmbDepo.SelectedValue
                sayac += 1
                drowSayim("@RAFKODU") = drl("RAF").ToString.TrimEnd()
                sayac += 1
                drowSayim("@SATIRNO") = -1
                sayac += 1
                drowSayim("@BARKOD") = drl("BARKOD").ToString.TrimEnd()
                sayac += 1
                drowSayim("@STOKKODU") = mstrStokKodu.ToString.TrimEnd()
                sayac += 1
                drowSayim("@PARTIKODU") = drl("PARTI").ToString.TrimEnd()
                sayac += 1
                drowSayim("@LOTNO") = drl("LOT")
                sayac += 1
                drowSayim("@SAYIMBIRIM") = mintBirimPntr
                sayac += 1
                drowSayim("@SAYIMMIKTAR") = drl("MIKTAR")
                sayac += 1
                drowSayim("@MIKTAR1") = mdblMiktar
                sayac += 1
                drowSayim("@USERNO") = drl("USERNO")
                sayac += 1
                drowSayim("@CRDATE") = drl("CRDATE")
                sayac += 1
                drowSayim("@SAYIMNO") = drl("SAYIMNO")
                sayac += 1
                dsSayim.Tables(0).Rows.Add(drowSayim)

                ' A separate row is added only when the barcode resolved to a different stock
                ' code.
                If mstrStokKodu <> drl("BARKOD") Then
                    ' BarkoddanStokGetir uses the barcode itself as the stock code for an unknown
                    ' barcode, so such lines never get a row here.
                    Dim drowMikro As DataRow
                    drowMikro = dsSayimMikro.Tables(0).NewRow
                    drowMikro("@DEPONO") = cmbDepo.SelectedValue
                    sayac += 1
                    drowMikro("@RAFKODU") = drl("RAF").ToString.TrimEnd()
                    sayac += 1
                    drowMikro("@EVRAKNO") = 0
                    sayac += 1
                    drowMikro("@SATIRNO") = -1
                    sayac += 1
                    drowMikro("@STOKKODU") = mstrStokKodu.ToString.TrimEnd()
                    sayac += 1
                    drowMikro("@PARTIKODU") = drl("PARTI").ToString.TrimEnd()
                    sayac += 1
                    drowMikro("@LOTNO") = drl("LOT")
                    sayac += 1
                    drowMikro("@MIKTAR") = mdblMiktar
                    sayac += 1
                    drowMikro("@USERNO") = drl("USERNO")
                    sayac += 1
                    ' All lines get the same date, read once from the server before the loop.
                    drowMikro("@SAYIMTARIHI") = dtSimdi.Date
                    sayac += 1

                    dsSayimMikro.Tables(0).Rows.Add(drowMikro)
                End If

            Next

            Return True

        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(sayac)
            MsgBox("Hata! Blok:SayimHazirlik" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resolves a barcode through the sp_EB_BarkoddanStokSec procedure called by WebServisIslem,
    ''' and stores the stock code, name, unit, unit pointer and group in the form fields.
    ''' MiktarHesapla then converts the counted quantity for that unit. It returns False when the
    ''' service gives no result or the converted quantity is 0.
    ''' </summary>
    Private Function BarkoddanStokGetir(ByVal strBar As String, ByVal dblMik As Double) As Boolean
        ' The fields are cleared first, so a failed lookup never leaves the previous barcode's
        ' values behind.
        mstrStokKodu = ""
        mstrStokAdi = ""
        mstrBirim = ""
        mstrGrup = ""
        mintBirimPntr = 0
        mdblMiktar = 0

        Dim dsBarkodStokVeri As DataSet
        ' The parameter names in this string pair by position with the values in paramDeger.
        Dim strSQL As String = "@BARKOD"
        Dim paramDeger(0) As Object
        paramDeger(0) = strBar
        dsBarkodStokVeri = WebServisIslem(0, "sp_EB_BarkoddanStokSec", strSQL, paramDeger)

        If dsBarkodStokVeri Is Nothing Then
            MsgBox(strBar + "barkodlu stok okunamadı!", MsgBoxStyle.Exclamation, "UYARI")
            Return False
        End If
        If CBool(dsBarkodStokVeri.Tables(0).Rows.Count) Then
            With dsBarkodStokVeri.Tables(0).Rows(0)
                mstrStokKodu = .Item("STOK KODU")
                mstrStokAdi = .Item("STOK ADI")
                mstrBirim = .Item("BIRIM")
                mintBirimPntr = .Item("BIRIM PNTR")
                mstrGrup = .Item("GRUP")
            End With
            ' A unit value of 0 is treated as unit 1.
            If mintBirimPntr = 0 Then mintBirimPntr = 1
            mdblMiktar = MiktarHesapla(mstrStokKodu, mintBirimPntr, dblMik)
            If mdblMiktar = 0 Then
                MsgBox(strBar & "barkodlu stok için miktar hesaplanamadı!", _
                       MsgBoxStyle.Exclamation, "UYARI")
                Return False
            End If
            Return True
        End If

        ' A barcode the service does not know is used as its own stock code, and the quantity is
        ' kept unchanged.
        mstrStokKodu = strBar
        mdblMiktar = dblMik

        Return True
    End Function

    ''' <summary>
    ''' The print button posts a control copy through Button_YazdirSakla instead of printing.
    ''' </summary>
    Private Sub btnYazdir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYazdir.Click
        Button_YazdirSakla()
    End Sub

    ''' <summary>
    ''' Prints rpt_Sayim.rpt through RaporCrystal_2. User, device, depot, count number and firm are
    ''' passed as "|"-joined names paired by position with the values. The user is the count owner,
    ''' taken from the first line.
    ''' </summary>
    Private Sub Button_Yazdir2()

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try

            KullaniciParametreAl()

            Dim strFormul, paramAdUst As String
            Dim paramDegerUst(4) As Object
            strFormul = ""
            paramAdUst = "KULLANICI"
            paramDegerUst(0) = dsListe.Tables(0).Rows(0)("USERNO")
            paramAdUst += "|MAC"
            paramDegerUst(1) = pstrMAC
            paramAdUst += "|DEPONO"
            paramDegerUst(2) = cmbDepo.SelectedValue
            paramAdUst += "|SAYIMNO"
            paramDegerUst(3) = mintSayimNo
            paramAdUst += "|FIRMAADI"
            paramDegerUst(4) = pstrFirma
            If Not RaporCrystal_2("rpt_Sayim.rpt", paramAdUst, pstrParamCurrentPrinter, 1, paramDegerUst) Then Exit Sub

            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Yazıcıya gönderildi.", MsgBoxStyle.Information, "BİLGİ")

        Catch ex As System.Web.Services.Protocols.SoapException
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:Yazdır " & vbCrLf & _
                    "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")

        End Try
    End Sub

    ''' <summary>
    ''' Prints the count from a report table built here. Each line is resolved to its stock code,
    ''' name, group and unit, the rows are sorted by stock code, and the sorted copy goes to
    ''' RaporCrystal_1. An empty count only shows a warning.
    ''' </summary>
    Private Sub Button_Yazdir()
        If dsListe.Tables(0).Rows.Count = 0 Then MsgBox("Yazdırılacak liste yok!", MsgBoxStyle.Exclamation, "UYARI") : Exit Sub

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try

            KullaniciParametreAl()

            Dim strFormul, paramAdUst As String
            Dim paramDegerUst(4) As Object
            strFormul = ""
            paramAdUst = "KULLANICI"
            paramDegerUst(0) = pstrUserName
            paramAdUst += "|FIRMAADI"
            paramDegerUst(1) = pstrFirma
            paramAdUst += "|@DEPO"
            paramDegerUst(2) = cmbDepo.SelectedValue
            paramAdUst += "|@USERNO"
            paramDegerUst(3) = dsListe.Tables(0).Rows(0)("USERNO")
            paramAdUst += "|@SAYIMNO"
            paramDegerUst(4) = mintSayimNo

            DatasetTabloHazirlaRapor()

            For intSatir As Integer = 0 To dsListe.Tables(0).Rows.Count - 1
                Dim drl As DataRow = dsListe.Tables(0).Rows(intSatir)

                ' A failed lookup ends printing, and BarkoddanStokGetir has already shown its
                ' warning.
                If Not BarkoddanStokGetir(drl("BARKOD"), CDbl(drl("MIKTAR"))) Then
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    Exit Sub
                End If

                Dim drow As DataRow
                drow = dsRapor.Tables(0).NewRow
                drow("DEPO NO") = cmbDepo.SelectedValue
                drow("DEPO ADI") = cmbDepo.Text
                drow("RAF") = drl("RAF")
                drow("GRUP") = mstrGrup
                drow("STOK KODU") = mstrStokKodu
                drow("STOK ADI") = mstrStokAdi
                drow("PARTI") = drl("PARTI")
                drow("SAYIM MIKTAR") = drl("MIKTAR")
                drow("BIRIM") = mstrBirim
                drow("SATIR") = 1

                dsRapor.Tables(0).Rows.Add(drow)

            Next

            Dim dv As DataView = dsRapor.Tables(0).DefaultView
            ' Report lines are sorted by stock code before printing.
            dv.Sort = "STOK KODU"
            ' ToTable copies the rows in view order, so the report receives them sorted.
            If Not RaporCrystal_1(dv.ToTable, "rpt_Sayim.rpt", paramAdUst, pstrParamCurrentPrinter, 1, paramDegerUst) Then Exit Sub

            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Yazıcıya gönderildi.", MsgBoxStyle.Information, "BİLGİ")

        Catch ex As System.Web.Services.Protocols.SoapException
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:Yazdır " & vbCrLf & _
                    "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the current scan among the loaded lines by the full LISTE key and prepares for an
    ''' add, reduce or delete. For example, scanning the same barcode again with the same batch and
    ''' shelf finds the stored line, while a different batch gives a new line. It needs dsListe
    ''' loaded by ListeGetir.
    ''' </summary>
    Private Sub ListedeVarYok()

        pnlIslemler.Enabled = True

        Dim paramDegerUst(6) As Object

        ' The first key slot is mstrKulNo, not pstrUserName, to match the USERNO part of the key.
        paramDegerUst(0) = mstrKulNo
        paramDegerUst(1) = cmbDepo.SelectedValue
        paramDegerUst(2) = txtRaf.Text.Trim
        paramDegerUst(3) = txtBarkod.Text.Trim
        paramDegerUst(4) = txtParti.Text.Trim
        paramDegerUst(5) = mintLotNo
        paramDegerUst(6) = mintSayimNo
        ' The key values must follow the LISTE primary key order set in ListeGetir: USERNO, DEPO,
        ' RAF, BARKOD, PARTI, LOT, SAYIMNO. Contains and Find match by position, not by name.
        mblnListedeVar = dsListe.Tables(0).Rows.Contains(paramDegerUst)
        Dim intIndx As Integer
        If mblnListedeVar Then
            mdr = dsListe.Tables(0).Rows.Find(paramDegerUst)
            ' The stored quantity is shown, so the user sees what an add or reduce will change.
            lblOncekiMiktar.Text = String.Format("Miktar={0}", FormatNumber(mdr("MIKTAR"), 4))
            intIndx = dsListe.Tables(0).Rows.IndexOf(mdr)

            ' The previous current row is unselected first, so only the found row is highlighted.
            grdListe.UnSelect(grdListe.CurrentRowIndex)
            grdListe.Select(intIndx)
            grdListe.CurrentRowIndex = intIndx

            btnEkle.Enabled = True
            btnSil.Enabled = True
            btnCikar.Enabled = True
        Else
            ' For a new line mdr is a detached row that is never added to the table.
            mdr = dsListe.Tables(0).NewRow
            lblOncekiMiktar.Text = String.Format("Miktar={0}", FormatNumber(0, 4))
            btnEkle.Enabled = True
            btnSil.Enabled = False
            btnCikar.Enabled = False
        End If
        ' Setting the text raises txtMiktar_TextChanged. Focus then moves to the quantity so the
        ' user can change it.
        txtMiktar.Text = "1"
        pnlMiktar.Enabled = True
        txtMiktar.Focus()

    End Sub

    Private Sub btnCikar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCikar.Click
        Button_Cikar()
    End Sub
    Private Sub btnSil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSil.Click
        Button_Sil()
    End Sub
    ''' <summary>
    ''' Lowers the quantity of a stored line by the typed amount through Cmd_UpdateCumlesi, then
    ''' reloads the lines and refreshes the count list. A line can't be brought to zero here,
    ''' because Button_Sil removes lines. It ends with BarkodTemizle.
    ''' </summary>
    Private Sub Button_Cikar()
        If Not MiktarKontrol() Then Exit Sub

        Dim dblMiktar As Double = Convert.ToDouble(txtMiktar.Text.Trim)
        If mblnLotTakip And txtParti.Text.Trim = "" Then
            MsgBox("Lot giriniz.", MsgBoxStyle.Exclamation, "UYARI")
            txtParti.Focus()
            Exit Sub
        End If
        Try
            ' A reduction must leave more than zero. For example, 5 minus 2 gives 3, but removing
            ' 5 or more from 5 is refused. Deleting the line is the way to remove it entirely.
            If mdr.Item("MIKTAR") <= dblMiktar Then
                MsgBox("Çıkartılacak miktar mevcut miktardan küçük olmalıdır.", MsgBoxStyle.Information, "UYARI")
                txtMiktar.Focus()
                Exit Sub
            End If

            Dim strCumle As String = ""
            If mblnListedeVar Then
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

                Dim paramDegerUst(11) As Object
                paramDegerUst(0) = mstrKulNo
                paramDegerUst(1) = mstrTarih
                paramDegerUst(2) = pstrDb
                paramDegerUst(3) = cmbDepo.SelectedValue
                ' The key values come from the stored row, not from the text boxes, so the update
                ' matches that row exactly, shelf included.
                paramDegerUst(4) = mdr("SATIRNO")
                paramDegerUst(5) = mdr("BARKOD")
                paramDegerUst(6) = mdr("PARTI")
                paramDegerUst(7) = mintLotNo
                If mblnTurk Then
                    ' For example, 5 minus 2 is written as "3", and 2,5 minus 1 is written as
                    ' "1.5".
                    paramDegerUst(8) = Replace(CDbl(mdr("MIKTAR")) - CDbl(txtMiktar.Text), ",", ".")
                Else
                    paramDegerUst(8) = CDbl(mdr("MIKTAR")) - CDbl(txtMiktar.Text)
                End If
                paramDegerUst(9) = 0
                paramDegerUst(10) = mintSayimNo
                paramDegerUst(11) = mdr("RAF")
                strCumle = Cmd_UpdateCumlesi(paramDegerUst)

                Try

                    If ssceconn.State = ConnectionState.Closed Then ssceconn.Open()

                    Using sqlCmd As New SqlCeCommand(strCumle, ssceconn)
                        sqlCmd.ExecuteNonQuery() 'update
                    End Using

                    ListeGetir()
                    ' If the count has no lines left, the list of counts is reloaded and the next
                    ' free count number is taken.
                    If dsListe.Tables(0).Rows.Count = 0 Then
                        SayimNoGetir()
                        mintSayimNo = MaxSayimNoGetir()
                    Else
                        Dim ke(1) As Object
                        ke(0) = mstrKulNo
                        ke(1) = mintSayimNo
                        Dim drow As DataRow
                        drow = dsSayimNo.Tables(0).Rows.Find(ke)
                        If drow IsNot Nothing Then drow("SATIRSAYISI") = dsListe.Tables(0).Rows.Count
                    End If


                    System.Windows.Forms.Cursor.Current = Cursors.Default
                Catch ex As SqlCeException
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    MsgBox("Hata1: " & ex.Message)
                End Try
            End If
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Hata2: " & ex.Message)
        End Try

        BarkodTemizle()
    End Sub
    ''' <summary>
    ''' After a confirmation, deletes the stored line of the current scan using the shelf, barcode,
    ''' batch and lot of mdr. It then reloads the lines, refreshes the count list and clears the
    ''' scan.
    ''' </summary>
    Private Sub Button_Sil()

        ' The detached row that ListedeVarYok makes for a new line has no barcode, so a delete of
        ' such a line stops here.
        If mdr("BARKOD").ToString.Trim = "" Then
            MsgBox("Barkod boş.", MsgBoxStyle.Exclamation, "UYARI")
            BarkodTemizle()
            Exit Sub
        End If

        If mblnLotTakip And txtParti.Text.Trim = "" Then
            MsgBox("Lot giriniz.", MsgBoxStyle.Exclamation, "UYARI")
            txtParti.Focus()
            Exit Sub
        End If
        If MsgBox(mdr("RAF") & " " & mdr("BARKOD") & " " & mdr("PARTI") & " silinsin mi?", _
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Barkod Sil") = MsgBoxResult.Yes Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            Try
                If Sil(cmbDepo.SelectedValue, mdr("RAF"), mdr("BARKOD"), mdr("PARTI"), mdr("LOT")) Then
                    ListeGetir()
                    ' Same rule as in Button_Cikar: an emptied count gives way to the next free
                    ' count number.
                    If dsListe.Tables(0).Rows.Count = 0 Then
                        SayimNoGetir()
                        mintSayimNo = MaxSayimNoGetir()
                    Else
                        Dim ke(1) As Object
                        ke(0) = mstrKulNo
                        ke(1) = mintSayimNo
                        Dim drow As DataRow
                        drow = dsSayimNo.Tables(0).Rows.Find(ke)
                        If drow IsNot Nothing Then drow("SATIRSAYISI") = dsListe.Tables(0).Rows.Count
                    End If
                Else
                    MsgBox(mdr("BARKOD") & " silinemedi!", MsgBoxStyle.Exclamation, "UYARI")
                End If

                BarkodTemizle()

                If dsListe.Tables(0).Rows.Count > 0 Then grdListe.UnSelect(grdListe.CurrentRowIndex)

            Catch ex As Exception
                System.Windows.Forms.Cursor.Current = Cursors.Default
                MsgBox("Hata : " & ex.Message, MsgBoxStyle.OkOnly)
            End Try

            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If
        ' Focus returns to the barcode box whether or not the delete was confirmed.
        txtBarkod.Focus()
    End Sub

    ''' <summary>
    ''' Returns -1 when the quantity parses and is not zero, and 0.0 otherwise. Callers test it with
    ''' Not: Not -1 is 0 (False), so they continue, and Not 0 is -1 (True), so they exit. Any other
    ''' non-zero value, such as 1 (Not 1 = -2), would also count as failure. Keep the -1 and 0 pair.
    ''' Only zero is rejected here, not negative values.
    ''' </summary>
    Private Function MiktarKontrol() As Double
        Dim dblMiktar As Double = 0.0
        Try
            dblMiktar = Convert.ToDouble(txtMiktar.Text)
        Catch ex As Exception
            MsgBox("Hatalı miktar girişi.", MsgBoxStyle.Exclamation, "UYARI")
            txtMiktar.Focus()
            Return 0.0
        End Try

        If CBool(dblMiktar = 0) Then
            MsgBox("Miktar sıfır olamaz.", MsgBoxStyle.Exclamation, "UYARI")
            txtMiktar.Focus()
            Return 0.0
        End If

        ' -1 is the success value the callers' Not test depends on.
        Return -1
    End Function

#End Region

    ''' <summary>
    ''' Builds the count-list grid columns: a selection check column, then user, count number, line
    ''' count, summed quantity and state. Widths are percentages of the grid width. For a 240-pixel
    ''' grid the check column gets 17 pixels, from 16.8 rounded.
    ''' </summary>
    Private Sub GridKolonHazirlaSayimNo()
        Dim column As DataGridCustomTextBoxColumn
        Dim clrAlternating As Color

        Try
            clrAlternating = pclrAlternate
            grdTableStyleSayim.GridColumnStyles.Clear()

            Dim col As DataGridCustomCheckBoxColumn
            col = New DataGridCustomCheckBoxColumn
            With col
                .Owner = Me.grdSayim
                ' The square-root sign serves as a check mark over the selection column.
                .HeaderText = ChrW(&H221A)
                .MappingName = "SECILI"
                .Width = (Me.grdSayim.Width * 7) / 100
                .AlternatingBackColor = clrAlternating
                ' The check column can't be edited. A row is marked through Isaret on Enter or a
                ' tap.
                .ReadOnly = True
            End With
            grdTableStyleSayim.GridColumnStyles.Add(col)

            column = New DataGridCustomTextBoxColumn
            With column
                .Owner = Me.grdSayim
                .HeaderText = "Kul."
                .MappingName = "USERNO"
                .Width = (Me.grdSayim.Width * 15) / 100
                .AlternatingBackColor = clrAlternating
                .ReadOnly = True
            End With
            grdTableStyleSayim.GridColumnStyles.Add(column)
            column = New DataGridCustomTextBoxColumn
            With column
                .Owner = Me.grdSayim
                .HeaderText = "No"
                .MappingName = "SAYIMNO"
                .Width = (Me.grdSayim.Width * 10) / 100
                .AlternatingBackColor = clrAlternating
                .ReadOnly = True
            End With
            grdTableStyleSayim.GridColumnStyles.Add(column)
            column = New DataGridCustomTextBoxColumn
            With column
                .Owner = Me.grdSayim
                .HeaderText = "Satır"
                .MappingName = "SATIRSAYISI"
                .Width = (Me.grdSayim.Width * 15) / 100
                .AlternatingBackColor = clrAlternating
                .ReadOnly = True
            End With
            grdTableStyleSayim.GridColumnStyles.Add(column)

            column = New DataGridCustomTextBoxColumn
            With column
                .Owner = Me.grdSayim
                .HeaderText = "Miktar"
                .MappingName = "MIKTAR"
                ' Two decimal places here, against four in the line grid.
                .Format = "#,##0.00"
                .Width = (Me.grdSayim.Width * 20) / 100
                .AlternatingBackColor = clrAlternating
                .ReadOnly = True
            End With
            grdTableStyleSayim.GridColumnStyles.Add(column)

            column = New DataGridCustomTextBoxColumn
            With column
                .Owner = Me.grdSayim
                .HeaderText = ""
                ' The untitled column shows the count state: 0 for open and 1 for finished.
                .MappingName = "FLAG"
                .Width = (Me.grdSayim.Width * 10) / 100
                .AlternatingBackColor = clrAlternating
                .ReadOnly = True
            End With
            grdTableStyleSayim.GridColumnStyles.Add(column)

            grdTableStyleSayim.MappingName = "SAYIM"

        Catch ex As Exception
            MsgBox("Hata! Blok:GridKolonHazirla" & vbCrLf & _
                    "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try

    End Sub

    Private Sub grdSayim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdSayim.KeyDown
        ' Enter toggles the mark on the current row.
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            Isaret(grdSayim.CurrentRowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Marks or unmarks one row of the count list by its table index, sets the count and its owner
    ''' from that row, and reloads the lines. The index is applied to the table directly, so this
    ''' assumes the grid shows the unsorted default view in table order.
    ''' </summary>
    Private Sub Isaret(ByVal intRow As Integer)
        Dim intSay As Integer

        For intSay = 0 To dsSayimNo.Tables(0).Rows.Count - 1
            If intRow <> intSay Then
                dsSayimNo.Tables(0).Rows(intSay)("SECILI") = 0
            End If
        Next

        ' Works like an option button: selecting a row clears the others, and selecting an already
        ' selected row clears the count and user.
        If dsSayimNo.Tables(0).Rows(intRow)("SECILI") = 1 Then
            dsSayimNo.Tables(0).Rows(intRow)("SECILI") = 0
            grdSayim.UnSelect(intRow)
            mintSayimNo = 0
            mstrKulNo = ""
            lblSayim.Visible = False
        Else
            dsSayimNo.Tables(0).Rows(intRow)("SECILI") = 1
            grdSayim.Select(intRow)
            mintSayimNo = dsSayimNo.Tables(0).Rows(intRow)("SAYIMNO")
            mstrKulNo = dsSayimNo.Tables(0).Rows(intRow)("USERNO")
            lblSayim.Visible = True
            lblSayim.Text = String.Format("SAYIM NO : {0}", mintSayimNo)
        End If

        ' After unmarking, the count is 0 and the user is empty, so the reload finds no lines.
        ListeGetir()
    End Sub

    ''' <summary>
    ''' Index 0 is ignored. A real depot resets the form and then loads its count list, and
    ''' Temizle's shelf check reads the new depot's text.
    ''' </summary>
    Private Sub cmbDepo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDepo.SelectedIndexChanged
        If cmbDepo.SelectedIndex <= 0 Then
            Exit Sub
        End If

        Temizle()
        SayimNoGetir()

    End Sub

    Private Sub grdSayim_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdSayim.MouseUp
        Dim HTI As DataGrid.HitTestInfo
        HTI = grdSayim.HitTest(e.X, e.Y)
        ' Only a tap on a cell changes the mark. Headers and empty space are ignored.
        If HTI.Type = DataGrid.HitTestType.Cell Then
            Isaret(HTI.Row)
        End If
    End Sub


    Private Sub btnYeni_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYeni.Click
        Button_Yeni()
    End Sub

    ''' <summary>
    ''' Starts a new count for the logged-in user. It resets the form, reloads the count list, takes
    ''' the next free number and opens the detail tab. For example, a depot with counts 1 and 3
    ''' starts count 4.
    ''' </summary>
    Private Sub Button_Yeni()
        Temizle()
        SayimNoGetir()
        ' This must follow SayimNoGetir, because SayimNoGetir sets mintSayimNo to 0 (or to 1 for a
        ' depot with no counts).
        mintSayimNo = MaxSayimNoGetir()
        lblSayim.Visible = True
        lblSayim.Text = String.Format("SAYIM NO : {0}", mintSayimNo)
        ' The user is set before ListeGetir, so the load looks for this user's lines. The new
        ' number has none, so the entry panels open.
        mstrKulNo = pstrUserName
        ListeGetir()
        ' mintSayimNo is now non-zero, so the tab handler skips the header check.
        TabControl1.SelectedIndex = 1
    End Sub

    Private Sub chkMiktar_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMiktar.CheckStateChanged
        mblnMiktarOtomatik = chkMiktar.Checked
        pnlMiktar.Visible = Not mblnMiktarOtomatik
        pnlIslemler.Visible = Not mblnMiktarOtomatik
        txtBarkod.Focus()
        ' Turning automatic quantity on while a full 13-character barcode is in the box adds it at
        ' once with quantity 1.
        If mblnMiktarOtomatik And txtBarkod.Text.Trim.Length = 13 Then
            If txtBarkod.Text.Trim = "" Then
                BarkodTemizle()
            Else
                ListedeVarYok()
                Button_Ekle()
            End If
        End If
    End Sub

    Private Sub chkMiktar_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkMiktar.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            ' Toggling Checked raises chkMiktar_CheckStateChanged, which applies the mode.
            chkMiktar.Checked = Not chkMiktar.Checked
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The window state comes from the shared setting, so all forms open the same way.
        Me.WindowState = intWindowsState
    End Sub

    Private Sub btnRafSil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRafSil.Click
        ' Clearing the shelf makes later lines use an empty shelf code, which is part of the line
        ' key.
        txtRaf.Text = ""
    End Sub

    ''' <summary>
    ''' The soft keyboard is shown while a text box has focus and hidden when it loses focus.
    ''' </summary>
    Private Sub txtRaf_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRaf.GotFocus
        inputPanel1.Enabled = True
    End Sub

    Private Sub txtParti_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParti.GotFocus
        inputPanel1.Enabled = True
    End Sub

    Private Sub txtParti_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtParti.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            PartiValidate()
        End If
    End Sub

    Private Sub txtBarkod_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarkod.LostFocus
        inputPanel1.Enabled = False
    End Sub

    Private Sub txtParti_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParti.LostFocus
        inputPanel1.Enabled = False
    End Sub

    Private Sub txtRaf_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRaf.LostFocus
        inputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' Handles a finished barcode entry. It splits off the batch suffix and checks lot tracking,
    ''' then either asks for a batch or looks up the line. In automatic mode it adds the line at
    ''' once.
    ''' </summary>
    Private Sub BarkodValidate()
        Dim strBarkod As String = ""
        Dim strParti As String = ""

        mstrBarkodStok = ""

        If txtBarkod.Text.Trim = "" Then
            BarkodTemizle()
            Exit Sub
        End If

        ' The first 13 characters are the barcode and anything after them is the batch. For
        ' example, "1234567890123AB12" gives barcode "1234567890123" and batch "AB12". Input
        ' shorter than 13 characters is discarded.
        If txtBarkod.Text.Trim.Length >= 13 Then
            strBarkod = txtBarkod.Text.Trim.Substring(0, 13)
        Else
            BarkodTemizle()
            Exit Sub
        End If

        If txtBarkod.Text.Trim.Length > 13 Then
            strParti = txtBarkod.Text.Trim.Substring(13)
        End If

        ' The box is cut back to the 13-character barcode, so later lookups and the insert never
        ' see the batch suffix.
        txtBarkod.Text = strBarkod
        ' LotTakibiVar also stores the stock code that Button_Parti needs, so it runs before the
        ' batch picker can open.
        mblnLotTakip = LotTakibiVar(strBarkod)
        ' A lot-tracked barcode needs a batch. Without one from the scan, focus moves to the batch
        ' box instead of adding.
        If mblnLotTakip Then
            txtParti.Text = strParti
            pnlPartiLot.Enabled = True
            If txtParti.Text.Trim <> "" Then
                ListedeVarYok()
                If mblnMiktarOtomatik Then Button_Ekle()
            Else
                txtParti.Focus()
            End If
        Else
            ' A batch suffix scanned with a barcode that is not lot-tracked is dropped, because
            ' txtParti is filled only in the branch above.
            pnlPartiLot.Enabled = False
            ListedeVarYok()
            If mblnMiktarOtomatik Then Button_Ekle()
        End If
    End Sub

    ''' <summary>
    ''' Runs on Enter in the batch box and after a pick in the batch dialog. It then looks up the
    ''' line and, in automatic mode, adds it.
    ''' </summary>
    Private Sub PartiValidate()
        ' Choosing a batch resets the quantity to 1 before the lookup.
        txtMiktar.Text = "1"
        pnlMiktar.Enabled = True
        txtMiktar.Focus()
        If txtBarkod.Text.Trim = "" Then
            BarkodTemizle()
        Else
            ListedeVarYok()
            If mblnMiktarOtomatik Then Button_Ekle()
        End If
    End Sub

    Private Sub btnParti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParti.Click
        Button_Parti()
    End Sub

    ''' <summary>
    ''' Opens the batch picker for the scanned stock code over the shared connection. A confirmed
    ''' pick fills the batch box and continues through PartiValidate, and the dialog is disposed
    ''' when the Using block ends.
    ''' </summary>
    Private Sub Button_Parti()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        txtParti.Focus()
        Using dlgParti As New frm_PartiListe
            ' The picker lists batches for the stock code that LotTakibiVar stored for this
            ' barcode.
            dlgParti.pstrStok = mstrBarkodStok
            dlgParti.pssceconn = ssceconn
            dlgParti.pblnSayimIcin = True
            dlgParti.Owner = Me
            If dlgParti.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtParti.Text = dlgParti.pstrParti
                PartiValidate()
            End If
        End Using
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

End Class
