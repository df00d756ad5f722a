''' <summary>
''' Shows a dialog that lists the lots (PARTI) of one stock code and returns the lot the user picks.
''' Before showing it, the caller sets pstrStok and one of two sources. For the web-service list it
''' sets pstrDepoNo. For the local SQL Server CE list it sets pblnSayimIcin and pssceconn. On load
''' the form builds an empty table, sets grid column styles to match the mode, then fills the grid,
''' and it closes itself if filling reports failure. Double-click, Enter or the select button copies
''' the first cell of the current row into pstrParti and closes with OK, while F3 or the exit button
''' closes with Cancel.
''' </summary>
Public Class frm_PartiListe
    Public pstrStok As String = ""
    Public pstrDepoNo As String = ""
    Public pdTarih As Date
    Public pstrParti As String
    ''' <summary>
    ''' True switches both the data source and the column set: lots come from the local database and
    ''' only the lot column is shown.
    ''' </summary>
    Public pblnSayimIcin As Boolean = False
    ''' <summary>
    ''' Read only in counting mode, and opened on demand if it is closed.
    ''' </summary>
    Public pssceconn As System.Data.SqlServerCe.SqlCeConnection
    ''' <summary>
    ''' Set True only by a successful selection; the Closing handler turns it into the DialogResult.
    ''' </summary>
    Private blnSecildi As Boolean = False
    ''' <summary>
    ''' Web-service mode reads its result from this set, using the table name value that the grid
    ''' style maps to.
    ''' </summary>
    Dim dsListe As New Data.DataSet

    Public Sub New()
        InitializeComponent()
        ' The window state comes from the shared setting in mod_Genel rather than from the
        ' designer.
        Me.WindowState = CType(mod_Genel.intWindowsState, Windows.Forms.FormWindowState)
    End Sub

    ''' <summary>
    ''' Every close path runs through here, so the result depends only on blnSecildi. Anything other
    ''' than a successful Button_Sec, including a close after a failed load, yields Cancel.
    ''' </summary>
    Private Sub frm_PartiListe_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If blnSecildi = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub frm_PartiListe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Windows.Forms.Keys.F3 Then 'F3 Çıkış
            Button_Cikis()
            Exit Sub
        End If

    End Sub

    Private Sub frm_PartiListe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.Minerex

        ' Order matters here: the table and the column styles must exist before Liste binds the
        ' view.
        DatasetTabloHazirla()
        GridKolonHazirla()
        ' A failed load closes the form at once, so the caller gets Cancel.
        If Liste() = False Then
            Me.Close()
        End If
        ' Resets the cursor whether or not the load succeeded.
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Recreates dsListe with an empty table named value whose column names match the grid mapping
    ''' names. Rows added without values start with an empty lot and 0 quantities.
    ''' </summary>
    Private Sub DatasetTabloHazirla()
        Try
            Dim colItem As Data.DataColumn

            dsListe = New Data.DataSet
            dsListe.Tables.Add("value")
            With dsListe.Tables("value")
                colItem = .Columns.Add("PARTI", Type.GetType("System.String"))
                colItem.DefaultValue = ""
                colItem = .Columns.Add("KULLANILABILIR", Type.GetType("System.Double"))
                colItem.DefaultValue = 0
                colItem = .Columns.Add("DEPODAKI", Type.GetType("System.Double"))
                colItem.DefaultValue = 0
                colItem = .Columns.Add("TESLIMATTAKI", Type.GetType("System.Double"))
                colItem.DefaultValue = 0
            End With

        Catch Ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirla" & vbCrLf & "Mesaj:" & Ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "HATA")
        End Try
    End Sub

    Private Sub GridKolonHazirla()
        Try

            Dim clrAlt As Color = mod_Genel.pclrAlternate


            Dim txtcolPartiKodu As DataGridCustomColumns.DataGridCustomTextBoxColumn
            Dim txtcolKullanilabilir As DataGridCustomColumns.DataGridCustomTextBoxColumn
            Dim txtcolDepodaki As DataGridCustomColumns.DataGridCustomTextBoxColumn
            Dim txtcolTeslimattaki As DataGridCustomColumns.DataGridCustomTextBoxColumn

            ' Clearing first keeps the styles from being added twice if this runs again.
            grdTableStyle.GridColumnStyles.Clear()

            txtcolPartiKodu = New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With txtcolPartiKodu
                .Owner = grdListe
                .HeaderText = "Parti"
                .MappingName = "PARTI"

                ' Widths are fractions of the grid's current width. With a 400-pixel grid the lot
                ' column gets 320 in counting mode, or 100 otherwise, next to three quantity
                ' columns of 100 each.
                If pblnSayimIcin Then
                    .Width = CInt(grdListe.Width * 80 / 100)
                Else
                    .Width = CInt(grdListe.Width * 25 / 100)
                End If
                .AlternatingBackColor = clrAlt
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(txtcolPartiKodu)

            ' The quantity columns are added only outside counting mode, because the local query
            ' returns just the lot column.
            If pblnSayimIcin = False Then

                txtcolKullanilabilir = New DataGridCustomColumns.DataGridCustomTextBoxColumn
                With txtcolKullanilabilir
                    .Owner = grdListe
                    .HeaderText = "Kullanılabilir"
                    .MappingName = "KULLANILABILIR"
                    ' Four decimals with digit grouping, so 1234.5 shows as 1,234.5000, with
                    ' separators following the current culture.
                    .Format = "#,##0.0000"
                    .Width = CInt(grdListe.Width * 25 / 100)
                    .Alignment = HorizontalAlignment.Right
                    .AlternatingBackColor = clrAlt
                    .ReadOnly = True
                End With
                grdTableStyle.GridColumnStyles.Add(txtcolKullanilabilir)

                txtcolDepodaki = New DataGridCustomColumns.DataGridCustomTextBoxColumn
                With txtcolDepodaki
                    .Owner = grdListe
                    .HeaderText = "Depodaki"
                    .MappingName = "DEPODAKI"
                    .Format = "#,##0.0000"
                    .Width = CInt(grdListe.Width * 25 / 100)
                    .Alignment = HorizontalAlignment.Right
                    .AlternatingBackColor = clrAlt
                    .ReadOnly = True
                End With
                grdTableStyle.GridColumnStyles.Add(txtcolDepodaki)

                txtcolTeslimattaki = New DataGridCustomColumns.DataGridCustomTextBoxColumn
                With txtcolTeslimattaki
                    .Owner = grdListe
                    .HeaderText = "Teslimattaki"
                    .MappingName = "TESLIMATTAKI"
                    .Format = "#,##0.0000"
                    .Width = CInt(grdListe.Width * 25 / 100)
                    .Alignment = HorizontalAlignment.Right
                    .AlternatingBackColor = clrAlt
                    .ReadOnly = True
                End With
                grdTableStyle.GridColumnStyles.Add(txtcolTeslimattaki)
            End If

            ' The style applies only to a bound table named value, which is why both loaders use
            ' that name.
            grdTableStyle.MappingName = "value"

        Catch Ex As Exception
            MsgBox("Hata! Blok:GridKolonHazirla" & vbCrLf & "Mesaj:" & Ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the loader by mode and passes its success flag straight back to the Load handler.
    ''' </summary>
    Private Function Liste() As Boolean
        If pblnSayimIcin = True Then
            Return StokPartiListesiSayimIcin()
        Else
            Return StokPartiListesi()
        End If
    End Function

    Private Function StokPartiListesi() As Boolean

        ' Single quotes are doubled inside the filter literals. A depot code O'K becomes 'O''K'
        ' and does not end the string early.
        Dim strFiltre As String = "?$filter=DEPO_NO eq '" & Replace(pstrDepoNo, "'", "''") & "' and KODU eq '" & Replace(pstrStok, "'", "''") & "'"
        Dim strURL As String = pstrSLGETViewPath & "EBYS_CAL_DEL_DRF_BATCH_QTY_CTRL" & strFiltre

        ' dsListe is handed to the call and its rows are read from it afterwards. Any reply not
        ' starting with OK counts as failure, which closes the form.
        Dim strSonuc As String = mod_Genel.WebServisSAPIslem(strURL, "GET", dsListe, "", "", Nothing)
        If strSonuc.StartsWith("OK") Then
            If dsListe IsNot Nothing Then
                Dim dt As Data.DataTable = dsListe.Tables("value")
                Dim dv As Data.DataView = dt.DefaultView
                ' Rows are shown through the default view with deletion turned off, so the grid
                ' cannot remove them.
                dv.AllowDelete = False
                grdListe.DataSource = dv

                ' Highlights the whole current row, but only when the index is not negative.
                If grdListe.CurrentRowIndex >= 0 Then
                    grdListe.Select(grdListe.CurrentRowIndex)
                End If
                Return True
            Else
                dsListe.Tables("value").Rows.Clear()
                Return False
            End If
        Else
            Return False
        End If

    End Function

    Private Function StokPartiListesiSayimIcin() As Boolean

        ' Opens the connection only if it is closed, and leaves it open afterwards.
        If Me.pssceconn.State = System.Data.ConnectionState.Closed Then
            Me.pssceconn.Open()
        End If

        Dim cmdText As String

        cmdText = Cmd_StokPartiSecCumlesi()

        Using sqlcmd As System.Data.SqlServerCe.SqlCeCommand = Me.pssceconn.CreateCommand()
            sqlcmd.CommandText = cmdText
            ' A null stock code is sent as an empty string. The value goes in as a parameter
            ' rather than into the SQL text.
            sqlcmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@stok", If(pstrStok, "")))

            Using dsListe As New DataSet
                Using da = New System.Data.SqlServerCe.SqlCeDataAdapter(sqlcmd)
                    da.Fill(dsListe)

                    If Not dsListe Is Nothing Then

                        ' Renaming the filled table to value lets the column style built earlier
                        ' apply to it.
                        dsListe.Tables(0).TableName = "value"
                        Dim dv As Data.DataView = dsListe.Tables(0).DefaultView
                        dv.AllowDelete = False
                        grdListe.DataSource = dv

                        If grdListe.CurrentRowIndex >= 0 Then
                            grdListe.Select(grdListe.CurrentRowIndex)
                        End If
                        Return True
                    Else
                        Return False
                    End If
                End Using
            End Using
        End Using


    End Function

    ''' <summary>
    ''' Lists the lot codes of one stock code in pl_sira order, aliased to PARTI so the lot column
    ''' style maps to them.
    ''' </summary>
    Private Function Cmd_StokPartiSecCumlesi() As String
        Return "SELECT " & _
               "pl_partikodu AS PARTI FROM PARTI " & _
               " WHERE pl_stokkodu=@stok ORDER BY pl_sira"
    End Function

    Private Sub btnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Button_Cikis()
    End Sub

    Private Sub Button_Cikis()

        ' Clearing the flag makes the Closing handler report Cancel.
        blnSecildi = False
        Me.Close()

    End Sub

    Private Sub grdListe_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdListe.CurrentCellChanged
        ' Keeps the whole row highlighted as the current cell moves.
        grdListe.Select(grdListe.CurrentRowIndex)
    End Sub

    Private Sub grdListe_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdListe.DoubleClick
        Button_Sec()
    End Sub

    Private Sub Button_Sec()

        ' Reset first so that a failed read leaves the flag False.
        blnSecildi = False

        Try
            ' Column 0 is the lot code in both modes. If the read throws, pstrParti is emptied and
            ' the form stays open.
            pstrParti = grdListe.Item(grdListe.CurrentRowIndex, 0).ToString
            blnSecildi = True
            Me.Close()
        Catch Ex As Exception
            pstrParti = ""
            Exit Sub
        End Try

    End Sub

    Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click
        Button_Sec()
    End Sub

    Private Sub grdListe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdListe.KeyDown
        ' Enter picks the current row, the same as a double-click or the select button.
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            Button_Sec()
        End If
    End Sub
End Class
