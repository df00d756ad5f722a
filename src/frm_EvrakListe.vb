' Shows a read-only list of documents of one kind, fetched from a web service view, and returns
' the row the user picks through public fields. The caller sets pstrEvrakTur before the form
' loads. Load then builds the matching DataSet table and grid column styles, and EvrakListesi
' fills the table through WebServisSAPIslem and binds it to the grid. Double-click, Enter or the
' select button runs Button_Sec, which copies cells of the current row into the public fields and
' sets blnSecildi. Closing turns that flag into DialogResult OK, while the exit button, F3 or the
' close box give Cancel.
Imports System
Imports System.Data
Imports System.Math
Imports System.ComponentModel
Imports System.Data.SqlServerCe
Imports System.Windows.Forms.DataGrid


Imports DataGridCustomColumns
Imports OpenNETCF.Net

''' <summary>
''' The public p* fields carry the document kind in and the chosen document out, and dsListe holds
''' the fetched rows.
''' </summary>
Public Class frm_EvrakListe
#Region "Form Tanımlamaları"
    ''' <summary>
    ''' Button_Sec fills this from grid column 0 for "Teslimat" and from column 1 for the other
    ''' kinds. If reading the row throws, it is set to an empty string.
    ''' </summary>
    Public pstrEvrakNo As String = ""
    Public pstrDepoNo As String = ""
    ''' <summary>
    ''' This is set only for the non-"Teslimat" kinds, from the hidden ID column. For "Teslimat" it
    ''' keeps whatever value it had before.
    ''' </summary>
    Public pintEvrakId As Integer = 0
    Public pstrKarsiDepoNo As String = ""
    ''' <summary>
    ''' This must be set before Load. It picks the table schema, the grid columns, the service URL
    ''' and the column indexes Button_Sec reads. A value outside the five handled cases skips table
    ''' and column setup.
    ''' </summary>
    Public pstrEvrakTur As String = ""
    ''' <summary>
    ''' The single table is named "value". That name ties together the schema, the grid style's
    ''' MappingName and the DataView bound to the grid.
    ''' </summary>
    Public dsListe As DataSet

    ''' <summary>
    ''' This becomes True only after Button_Sec has copied a row. Closing reads it to set the dialog
    ''' result.
    ''' </summary>
    Private blnSecildi As Boolean = False

    Public Sub New()
        InitializeComponent()
        Me.WindowState = CType(intWindowsState, FormWindowState)
    End Sub
#End Region

#Region "Normal Fonksiyonlar"


#End Region

#Region "Standart Fonksiyonlar"
    ''' <summary>
    ''' Every close path passes through here, including the form's own close box. So DialogResult is
    ''' OK only when a selection finished, and Cancel otherwise.
    ''' </summary>
    Private Sub frm_EvrakListe_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If blnSecildi = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' F3 acts the same as the exit button.
    ''' </summary>
    Private Sub frm_EvrakListe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.F3 Then
            Button_Cikis()
        End If
    End Sub

    ''' <summary>
    ''' The order matters: the table must exist before EvrakListesi runs, because EvrakListesi
    ''' clears the rows of table "value" before fetching.
    ''' </summary>
    Private Sub frm_EvrakListe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Minerex
        Me.Text = pstrEvrakTur & " Listesi"
        Select Case pstrEvrakTur
            Case "Teslimat"
                DatasetTabloHazirlaTeslimat()
                GridKolonHazirlaTeslimat()
            Case "Talep"
                DatasetTabloHazirlaTalep()
                GridKolonHazirlaTalep()

            ' The three stock transfer kinds reuse the "Talep" schema and columns. Only "Stok
            ' Nakli" gets the extra MIKTAR column, and that is decided inside those methods.
            Case "Stok Nakli"
                DatasetTabloHazirlaTalep()
                GridKolonHazirlaTalep()

            Case "Stok Nakli Taslak"
                DatasetTabloHazirlaTalep()
                GridKolonHazirlaTalep()
            Case "Stok Nakli Taslak 2"
                DatasetTabloHazirlaTalep()
                GridKolonHazirlaTalep()


            Case Else

        End Select

        ' A failed fetch closes the form at once. blnSecildi is still False, so the caller gets
        ' Cancel.
        If Not EvrakListesi() Then
            Me.Close()
        End If

        ' This runs on both paths, so the default cursor is restored even when the form is
        ' closing.
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Widths are percentages of the grid width: 20+20+25+30+30 = 125%, so the later columns run
    ''' past the visible width. For example, a 240-pixel grid gives 48, 48, 60, 72 and 72 pixels.
    ''' </summary>
    Private Sub GridKolonHazirlaTeslimat()
        Try
            Dim clrAlternate As System.Drawing.Color = pclrAlternate

            grdTableStyle.GridColumnStyles.Clear()

            Dim newEvrakNo As New DataGridCustomTextBoxColumn
            With newEvrakNo
                .Owner = Me.grdListe
                .HeaderText = "Evrak No"
                .MappingName = "EVRAK_NO"
                ' The / operator yields a Double, which is converted to the Integer width. For
                ' example, a grid width of 230 gives 46.
                .Width = Me.grdListe.Width * 20 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True

            End With
            grdTableStyle.GridColumnStyles.Add(newEvrakNo)

            Dim newSiparisNo As New DataGridCustomTextBoxColumn
            With newSiparisNo
                .Owner = Me.grdListe
                .HeaderText = "Sipariş No"
                .MappingName = "SIPARIS_NO"
                .Width = Me.grdListe.Width * 20 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True

            End With
            grdTableStyle.GridColumnStyles.Add(newSiparisNo)

            Dim newMusteri As New DataGridCustomTextBoxColumn
            With newMusteri
                .Owner = Me.grdListe
                .HeaderText = "Müşteri"
                .MappingName = "MUSTERI"
                .Width = Me.grdListe.Width * 25 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(newMusteri)

            Dim newTarih As New DataGridCustomTextBoxColumn
            With newTarih
                .Owner = Me.grdListe
                .HeaderText = "Teslim Tarihi"
                .MappingName = "TESLIM_TARIHI"
                .Width = Me.grdListe.Width * 30 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(newTarih)

            Dim newTemsilci As New DataGridCustomTextBoxColumn
            With newTemsilci
                .Owner = Me.grdListe
                .HeaderText = "Temsilci"
                .MappingName = "TEMSILCI"
                .Width = Me.grdListe.Width * 30 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(newTemsilci)

            ' The style applies only to a list named "value", which is the name of the table whose
            ' DefaultView is bound in EvrakListesi.
            grdTableStyle.MappingName = "value"

        Catch ex As Exception
            ' Errors are shown and swallowed, so Load still goes on to fetch the list.
            MsgBox("Hata! Blok:GridKolonHazirla" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' The grid column order is a contract with Button_Sec, which reads cells by index: 0 is ID, 1
    ''' is EVRAK_NO, 3 is KAYNAK_DEPO_NO and 4 is HEDEF_DEPO_NO. The visible widths add up to 100%,
    ''' or 125% when MIKTAR is added.
    ''' </summary>
    Private Sub GridKolonHazirlaTalep()
        Try
            Dim clrAlternate As System.Drawing.Color = pclrAlternate

            grdTableStyle.GridColumnStyles.Clear()
            Dim newIdNo As New DataGridCustomTextBoxColumn
            With newIdNo
                .Owner = Me.grdListe
                .HeaderText = "Id"
                .MappingName = "ID"
                ' A zero width hides the column but keeps it at index 0, so Button_Sec can still
                ' read the record id from it.
                .Width = 0
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(newIdNo)


            Dim newEvrakNo As New DataGridCustomTextBoxColumn
            With newEvrakNo
                .Owner = Me.grdListe
                .HeaderText = "Evrak No"
                .MappingName = "EVRAK_NO"
                .Width = Me.grdListe.Width * 15 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(newEvrakNo)

            Dim newOlusTarih As New DataGridCustomTextBoxColumn
            With newOlusTarih
                .Owner = Me.grdListe
                .HeaderText = "Tarih"
                .MappingName = "TARIH"
                .Width = Me.grdListe.Width * 20 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(newOlusTarih)


            Dim newKaynakDepoNo As New DataGridCustomTextBoxColumn
            With newKaynakDepoNo
                .Owner = Me.grdListe
                .HeaderText = "Kaynak Depo No"
                .MappingName = "KAYNAK_DEPO_NO"
                ' This column is hidden but sits at index 3, where Button_Sec reads pstrDepoNo.
                .Width = 0
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(newKaynakDepoNo)

            Dim newHedefDepoNo As New DataGridCustomTextBoxColumn
            With newHedefDepoNo
                .Owner = Me.grdListe
                .HeaderText = "Hedef Depo No"
                .MappingName = "HEDEF_DEPO_NO"
                ' This column is hidden at index 4, which Button_Sec reads into pstrKarsiDepoNo.
                .Width = 0
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(newHedefDepoNo)


            ' MIKTAR is inserted after the hidden columns, so indexes 0 to 4 do not shift. It
            ' relies on DatasetTabloHazirlaTalep adding the MIKTAR data column under the same
            ' condition.
            If pstrEvrakTur = "Stok Nakli" Then

                Dim newMiktar As New DataGridCustomTextBoxColumn
                With newMiktar
                    .Owner = Me.grdListe
                    .HeaderText = "Miktar"
                    .MappingName = "MIKTAR"
                    ' Under a culture that groups digits with commas, 1234.5 is shown as 1,234.50.
                    .Format = "#,##0.00"
                    .Width = Me.grdListe.Width * 25 / 100
                    .Alignment = HorizontalAlignment.Right
                    .AlternatingBackColor = clrAlternate
                    .ReadOnly = True
                End With
                grdTableStyle.GridColumnStyles.Add(newMiktar)
            End If

            Dim newKaynakDepoAdi As New DataGridCustomTextBoxColumn
            With newKaynakDepoAdi
                .Owner = Me.grdListe
                .HeaderText = "Kaynak Depo"
                .MappingName = "KAYNAK_DEPO_ADI"
                .Width = Me.grdListe.Width * 20 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(newKaynakDepoAdi)

            Dim newHedefDepoAdi As New DataGridCustomTextBoxColumn
            With newHedefDepoAdi
                .Owner = Me.grdListe
                .HeaderText = "Hedef Depo"
                .MappingName = "HEDEF_DEPO_ADI"
                .Width = Me.grdListe.Width * 20 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(newHedefDepoAdi)


            Dim newOlusAdi As New DataGridCustomTextBoxColumn
            With newOlusAdi
                .Owner = Me.grdListe
                .HeaderText = "Oluşturan"
                .MappingName = "OLUSTURAN_ADI"
                .Width = Me.grdListe.Width * 25 / 100
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(newOlusAdi)

            grdTableStyle.MappingName = "value"

        Catch ex As Exception
            MsgBox("Hata! Blok:GridKolonHazirla" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' The column names here must match the MappingName values in GridKolonHazirlaTeslimat so the
    ''' grid can bind to them. The defaults apply only to rows added without a value.
    ''' </summary>
    Private Sub DatasetTabloHazirlaTeslimat()

        Try
            dsListe = New DataSet

            dsListe.Tables.Add("value")

            With dsListe.Tables("value")
                ' EVRAK_NO is an Int32, so the descending sort in EvrakListesi is numeric.
                ' Document 100 comes before 99, which would not happen with a text sort.
                .Columns.Add("EVRAK_NO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("SIPARIS_NO", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("TESLIM_TARIHI", Type.GetType("System.DateTime")).DefaultValue = Now.Date
                .Columns.Add("MUSTERI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("TEMSILCI", Type.GetType("System.String")).DefaultValue = ""
            End With

        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaTeslimat" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub


    ''' <summary>
    ''' ACIKLAMA is kept in the table but has no grid column, so it is never displayed.
    ''' </summary>
    Private Sub DatasetTabloHazirlaTalep()

        Try
            dsListe = New DataSet

            dsListe.Tables.Add("value")

            With dsListe.Tables("value")
                .Columns.Add("ID", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("EVRAK_NO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("ACIKLAMA", Type.GetType("System.String")).DefaultValue = ""
                ' Now.Date is read once, when the table is built, and is not refreshed while the
                ' form stays open.
                .Columns.Add("TARIH", Type.GetType("System.DateTime")).DefaultValue = Now.Date
                .Columns.Add("KAYNAK_DEPO_NO", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("KAYNAK_DEPO_ADI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("HEDEF_DEPO_NO", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("HEDEF_DEPO_ADI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("OLUSTURAN_ADI", Type.GetType("System.String")).DefaultValue = ""

                If pstrEvrakTur = "Stok Nakli" Then
                    ' The column exists only for "Stok Nakli", matching the conditional MIKTAR
                    ' grid column.
                    .Columns.Add("MIKTAR", Type.GetType("System.Double")).DefaultValue = 0.0
                End If


            End With

        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaTalep" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the service reply starts with "OK" and dsListe is not Nothing. Load
    ''' closes the form on False.
    ''' </summary>
    Private Function EvrakListesi() As Boolean

        Dim strFiltre As String = ""
        Dim strURL As String = ""
        Dim strSonuc As String
        Dim dvwListe As DataView

        ' Old rows are cleared and the grid is detached first, so a failed fetch leaves no stale
        ' rows bound to the grid.
        dsListe.Tables("value").Rows.Clear()
        Me.grdListe.DataSource = Nothing

        Select Case pstrEvrakTur
            Case "Teslimat"
                ' strFiltre is still empty here, so deliveries are fetched with no warehouse filter.
                strURL = pstrSLGETViewPath & "EBYS_CAL_DEL_DRF_LIST" & strFiltre
            Case "Talep"
                ' The comma-separated warehouse list becomes an OData "or" filter. For example,
                ' "01,03" gives "?$filter=(KAYNAK_DEPO_NO eq '01' or KAYNAK_DEPO_NO eq '03')".
                ' Quotes are doubled first, so the quotes added by the comma replace are not
                ' doubled. Spaces around commas stay inside the literals.
                strFiltre = "?$filter=(KAYNAK_DEPO_NO eq '" & pstrParamCalistigiDepo.Replace("'", "''").Replace(",", "' or KAYNAK_DEPO_NO eq '") & "')"
                strURL = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_REQ_LIST" & strFiltre
            Case "Stok Nakli"
                ' This filters on the target warehouse rather than the source, and drops rows
                ' whose target is '07'.
                strFiltre = "?$filter=(HEDEF_DEPO_NO eq '" & pstrParamCalistigiDepo.Replace("'", "''").Replace(",", "' or HEDEF_DEPO_NO eq '") & "') and HEDEF_DEPO_NO ne '07'"
                strURL = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_LIST" & strFiltre
            Case "Stok Nakli Taslak"
                strFiltre = "?$filter=(KAYNAK_DEPO_NO eq '" & pstrParamCalistigiDepo.Replace("'", "''").Replace(",", "' or KAYNAK_DEPO_NO eq '") & "') and HEDEF_DEPO_NO ne '07'"
                strURL = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_DRF_LIST" & strFiltre

            ' This reads the same view as "Stok Nakli Taslak" but ignores the working warehouses
            ' and returns only rows whose target is '07'.
            Case "Stok Nakli Taslak 2"
                strFiltre = "?$filter=HEDEF_DEPO_NO eq '07'"
                strURL = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_DRF_LIST" & strFiltre
        End Select

        ' Only a reply that begins with "OK" counts as success. Any other text makes the function
        ' return False.
        strSonuc = WebServisSAPIslem(strURL, "GET", dsListe, "", "", Nothing)

        If strSonuc.StartsWith("OK") = True Then
            If Not dsListe Is Nothing Then
                dvwListe = dsListe.Tables("value").DefaultView
                ' Row deletion is turned off on the view, so the user cannot delete rows through
                ' the grid.
                dvwListe.AllowDelete = False
                grdListe.DataSource = dvwListe
                ' The sort is applied to the already-bound view, so the grid reorders in place,
                ' with the newest delivery numbers first.
                If pstrEvrakTur = "Teslimat" Then
                    dvwListe.Sort = "EVRAK_NO DESC"
                End If

                ' CurrentRowIndex is -1 when the list is empty, so the row highlight is skipped.
                If Not grdListe.CurrentRowIndex < 0 Then
                    grdListe.Select(grdListe.CurrentRowIndex)
                End If

                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Sub btnCikis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Button_Cikis()
    End Sub

    ''' <summary>
    ''' The flag is cleared before closing, so Closing reports Cancel even after an earlier failed
    ''' selection attempt.
    ''' </summary>
    Private Sub Button_Cikis()
        blnSecildi = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' This highlights the whole row whenever the current cell moves, keeping the visible selection
    ''' on the row Button_Sec will read.
    ''' </summary>
    Private Sub grdListe_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdListe.CurrentCellChanged
        grdListe.Select(grdListe.CurrentRowIndex)
    End Sub

    Private Sub grdListe_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdListe.DoubleClick
        Button_Sec()

    End Sub

    ''' <summary>
    ''' The flag is cleared first, so an exception leaves it False and the form stays open. With an
    ''' empty grid, CurrentRowIndex is -1 and Item throws, which lands in the Catch.
    ''' </summary>
    Private Sub Button_Sec()

        blnSecildi = False

        Try
            If pstrEvrakTur = "Teslimat" Then
                pstrEvrakNo = grdListe.Item(Me.grdListe.CurrentRowIndex, 0).ToString
                pstrDepoNo = ""
                pstrKarsiDepoNo = ""
            Else
                ' The hidden ID cell is converted to Integer. A value that cannot be converted
                ' throws and is caught below.
                pintEvrakId = CType(grdListe.Item(Me.grdListe.CurrentRowIndex, 0), Integer)
                pstrEvrakNo = grdListe.Item(Me.grdListe.CurrentRowIndex, 1).ToString
                pstrDepoNo = grdListe.Item(Me.grdListe.CurrentRowIndex, 3).ToString
                pstrKarsiDepoNo = grdListe.Item(Me.grdListe.CurrentRowIndex, 4).ToString
            End If
            ' The flag is set only after every field has been copied, just before Close triggers
            ' Closing.
            blnSecildi = True
            Me.Close()
        Catch exp As Exception
            ' Only pstrEvrakNo is reset here. The other public fields keep any values copied
            ' before the failure.
            pstrEvrakNo = ""
        End Try
    End Sub

    Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click
        Button_Sec()
    End Sub

    Private Sub grdListe_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdListe.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then ' Enter tuşuna basınca sonuç değeri dön
            Button_Sec()
        End If
    End Sub

#End Region



End Class
