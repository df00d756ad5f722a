''' <summary>
''' Stock lookup form that reads a 13-digit barcode, fetches the matching stock record through
''' WebServisSAPIslem and then lists that stock's per-warehouse batch quantities in grdMiktar. Two
''' DataSets, each holding a table named "value", are shared by the methods: dsBarkod receives the
''' barcode lookup and dsMiktar holds the quantity rows shown in the grid. Load must build both
''' tables before Temizle runs, because Temizle and the lookups clear rows in those tables without
''' checking that they exist. A lookup runs from the Enter key, goes through BarkoddanStokGetir,
''' fills the labels and then calls MiktarListe with the stock code from the first barcode row.
''' </summary>
Public Class frm_MiktarKontrol

    ''' <summary>
    ''' Replaced by a new DataSet in DatasetTabloHazirla, so the instance created here is not the
    ''' one bound to the grid.
    ''' </summary>
    Dim dsMiktar As New DataSet
    Dim dsBarkod As New DataSet

    Public Sub New()

        ' The window state comes from the shared intWindowsState value, so every opening of this
        ' form uses the same state.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.WindowState = intWindowsState

    End Sub

#Region "Procedures"

    ''' <summary>
    ''' Builds the grid's column styles; the table style's MappingName must equal the bound table
    ''' name "value" for these columns to apply.
    ''' </summary>
    Private Sub GridKolonHazirla()
        Try
            Dim renk As System.Drawing.Color

            renk = pclrAlternate

            grdTableStyle.GridColumnStyles.Clear()

            'Datagridin odg(Depo no) kolonunu eklemeliyiz

            Dim txtTextBoxColumnDepo_NO As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With txtTextBoxColumnDepo_NO
                .Owner = grdMiktar
                .HeaderText = "No"
                .MappingName = "DEPO_NO"
                ' Width 0 keeps DEPO_NO in the style but hides it from the user.
                .Width = 0
                .AlternatingBackColor = renk
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(txtTextBoxColumnDepo_NO)

            Dim txtTextBoxColumnDepo_ADI As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With txtTextBoxColumnDepo_ADI
                .Owner = grdMiktar
                .HeaderText = "Depo"
                .MappingName = "DEPO_ADI"
                ' Each visible column gets a quarter of the grid width, e.g. a 400-pixel grid
                ' gives 400*25/100 = 100 per column, 300 in total.
                .Width = grdMiktar.Width * 25 / 100
                .AlternatingBackColor = renk
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(txtTextBoxColumnDepo_ADI)

            Dim txtTextBoxColumnPARTI As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With txtTextBoxColumnPARTI
                .Owner = grdMiktar
                .HeaderText = "Parti"
                .MappingName = "PARTI"
                .Width = grdMiktar.Width * 25 / 100
                .AlternatingBackColor = renk
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(txtTextBoxColumnPARTI)

            Dim txtTextBoxColumnMIKTAR As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With txtTextBoxColumnMIKTAR
                .Owner = grdMiktar
                .HeaderText = "Miktar"
                .MappingName = "MIKTAR"
                .Width = grdMiktar.Width * 25 / 100
                .AlternatingBackColor = renk
                .Alignment = HorizontalAlignment.Right
                ' Shows four decimals with thousands separators, e.g. 1234.5 is displayed as
                ' 1,234.5000.
                .Format = "#,##0.0000"
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(txtTextBoxColumnMIKTAR)

            'Degerleri ata, ilk oncelikle acilacak ekrani hazirla
            grdTableStyle.MappingName = "value"

        Catch ex As Exception
            MsgBox("Hata! Blok:GridKolonHazirla" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Sub MiktarListe(ByVal strStokKodu As String)
        Dim strFilter As String = ""
        ' Old rows are cleared first so a failed or empty query leaves the grid empty rather than
        ' showing the previous stock.
        dsMiktar.Tables("value").Rows.Clear()

        ' An empty warehouse list is filled once from TumDepolar() and kept in the shared value
        ' for later calls.
        If pstrParamGorduguDepo = "" Then
            pstrParamGorduguDepo = TumDepolar()
        End If

        ' Quotes in the stock code are doubled and each comma in the warehouse list becomes an OR
        ' term, e.g. code O'X with list "01,02" gives KODU eq 'O''X' and (DEPO_NO eq '01' or
        ' DEPO_NO eq '02').
        strFilter = "KODU eq '" & strStokKodu.Replace("'", "''") & "' and (DEPO_NO eq '" & pstrParamGorduguDepo.Replace(",", "' or DEPO_NO eq '") & "')"
        Dim strsource As String = pstrSLGETViewPath & "EBYS_CAL_ITEM_BATCH_QTY?$filter=" & strFilter
        Dim sonuc As String = WebServisSAPIslem(strsource, "GET", dsMiktar, "", "", Nothing)

        ' Any result string starting with "OK" counts as success; otherwise the whole string is
        ' shown as the error message.
        If sonuc.StartsWith("OK") = True Then
            If Not dsMiktar Is Nothing Then
                If dsMiktar.Tables("value").Rows.Count > 0 Then
                    Try
                        Dim dvDetay As DataView
                        dvDetay = dsMiktar.Tables("value").DefaultView
                        dvDetay.AllowDelete = False
                        ' Rebinds the same DefaultView that DatasetTabloHazirla already bound,
                        ' with deletes still disabled.
                        Me.grdMiktar.DataSource = dvDetay
                    Catch ex As Exception
                        MsgBox("Hata! Blok:MiktarListe" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
                    End Try
                Else
                    MsgBox("Kayıt yok!", MsgBoxStyle.Exclamation, "UYARI")
                    Exit Sub
                End If
            End If
        Else
            MsgBox("Hata! Blok:BarkoddanStokGetir" & vbNewLine & "Mesaj:" & sonuc, MsgBoxStyle.Critical, "HATA")
        End If
    End Sub

#End Region

#Region "Forms Events"

    Private Sub btnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Me.Close()
    End Sub

    Private Sub txtBarkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Entering "0" and pressing Enter clears the form instead of searching.
            If txtBarkod.Text = "0" Then
                Call Temizle()
                Exit Sub
            End If

            ' Only a value of exactly 13 characters starts a lookup; other lengths are ignored
            ' without a message.
            If txtBarkod.TextLength = 13 Then
                Call BarkoddanStokGetir()
            End If
        End If
    End Sub

    Private Sub BarkoddanStokGetir()
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        With dsBarkod
            ' Clearing before the call keeps rows from an earlier barcode out of this result.
            .Tables("value").Rows.Clear()
        End With

        Dim strsource As String = pstrSLGETViewPath & "EBYS_CAL_ITEM_BARCODE?$filter=BARKOD eq '" & txtBarkod.Text.Replace("'", "''") & "'"
        Dim sonuc As String = WebServisSAPIslem(strsource, "GET", dsBarkod, "", "", Nothing)

        If sonuc.StartsWith("OK") = True Then
            If Not dsBarkod Is Nothing Then
                If dsBarkod.Tables("value").Rows.Count > 0 Then
                    Try
                        ' Temizle runs before the labels are filled because it blanks them,
                        ' including txtBarkod.
                        Call Temizle()
                        txtBarkod.Focus()

                        ' Only the first matching row is used if the barcode returns several.
                        With dsBarkod.Tables("value").Rows(0)
                            lblBarkod.Text = .Item("BARKOD")
                            lblBirim.Text = .Item("BIRIM")
                            lblStokKodu.Text = .Item("KODU")
                            lblStokAdi.Text = .Item("ADI")

                            Call MiktarListe(.Item("KODU"))
                        End With

                        Cursor.Current = System.Windows.Forms.Cursors.Default
                        ' Leaving here skips the Temizle at the end, which would otherwise wipe
                        ' the labels just filled.
                        Exit Sub
                    Catch ex As Exception
                        MsgBox("Hata! Blok:BarkoddanStokGetir" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
                    End Try
                Else
                    MsgBox("Stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
            Else
                MsgBox("Stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
            End If
        Else
            MsgBox("Hata! Blok:BarkoddanStokGetir" & vbNewLine & "Mesaj:" & sonuc, MsgBoxStyle.Critical, "HATA")
        End If

        ' Every failure path reaches this point: not found, service error or an exception while
        ' filling the labels.
        Cursor.Current = System.Windows.Forms.Cursors.Default
        Call Temizle()
    End Sub

    ''' <summary>
    ''' Clearing dsMiktar rows also empties the grid, since the grid is bound to that table's
    ''' DefaultView.
    ''' </summary>
    Private Sub Temizle()
        txtBarkod.Text = ""
        lblBarkod.Text = ""
        lblBirim.Text = ""
        lblStokAdi.Text = ""
        lblStokKodu.Text = ""
        dsMiktar.Tables("value").Rows.Clear()
        txtBarkod.Focus()
    End Sub

    Private Sub frm_MiktarKontrol_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F3 Then
            Me.Close()
        End If
    End Sub

    Private Sub frm_MiktarKontrol_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Minerex
        ' Column styles are set up before DatasetTabloHazirla binds the grid, and Temizle runs
        ' last because it needs the dsMiktar table to exist.
        GridKolonHazirla()
        Call DatasetTabloHazirlaBarkod()
        Call DatasetTabloHazirla()
        Call Temizle()
    End Sub

    Private Sub btnTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTemizle.Click
        Temizle()
    End Sub

#End Region

    ''' <summary>
    ''' Creates the "value" table with string columns defaulting to "", matching the fields
    ''' BarkoddanStokGetir reads.
    ''' </summary>
    Private Sub DatasetTabloHazirlaBarkod()
        Try
            'dataset tabloları hazırladım.
            dsBarkod = New DataSet
            dsBarkod.Tables.Add("value")

            With dsBarkod.Tables("value")
                .Columns.Add("BARKOD", Type.GetType("System.String")).DefaultValue = "" 'barkod
                .Columns.Add("KODU", Type.GetType("System.String")).DefaultValue = "" 'stok  kodu
                .Columns.Add("ADI", Type.GetType("System.String")).DefaultValue = "" 'stok adı
                .Columns.Add("BIRIM", Type.GetType("System.String")).DefaultValue = "" 'Birim 


            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaBarkod" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Sub DatasetTabloHazirla()
        Try
            'dataset tabloları hazırladım.
            dsMiktar = New DataSet
            dsMiktar.Tables.Add("value")

            With dsMiktar.Tables("value")
                .Columns.Add("DEPO_NO", Type.GetType("System.String")).DefaultValue = "" 'depo_no
                .Columns.Add("DEPO_ADI", Type.GetType("System.String")).DefaultValue = "" 'depo adı
                .Columns.Add("PARTI", Type.GetType("System.String")).DefaultValue = "" 'parti 
                ' MIKTAR is a Double so the grid's numeric format applies; new rows default to
                ' 0.0.
                .Columns.Add("MIKTAR", Type.GetType("System.Double")).DefaultValue = 0.0 'miktar 


            End With

            'Miktar tablosuna Datagridi bagla
            Dim dvMiktar As DataView
            dvMiktar = dsMiktar.Tables("value").DefaultView
            dvMiktar.AllowDelete = False
            ' Binding here lets the grid show the empty table with its columns before any lookup.
            Me.grdMiktar.DataSource = dvMiktar

        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirla" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

End Class
