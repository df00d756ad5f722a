' Shows the current user's stock transfer requests from a web service view in a read-only grid and
' lets the user pick one. On load, the form builds an empty dataset table named "value", styles
' the grid columns to map onto it, and then asks WebServisSAPIslem to fill it. Double-click, Enter
' or the select button stores the first grid column of the current row in pstrEvrakNo, sets
' blnSecildi and closes the form. The Closing handler turns blnSecildi into DialogResult OK or
' Cancel, so callers read pstrEvrakNo only after OK.
Imports DataGridCustomColumns
Imports System.Data.SqlServerCe

Public Class frm_TalepListe

    ''' <summary>
    ''' Stays empty until a row is picked, and is reset to empty if reading the row fails.
    ''' </summary>
    Public pstrEvrakNo As String = ""
    Public pstrTur As String = ""

    Dim dsListe As DataSet
    ''' <summary>
    ''' Every close path runs through the Closing handler, so this flag alone decides the dialog
    ''' result.
    ''' </summary>
    Dim blnSecildi As Boolean = False

    Private Sub frm_TalepListe_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If blnSecildi Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub frm_TalepListe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F3 Then
            Button_Cikis()
        End If
    End Sub

    Private Sub frm_TalepListe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DatasetTabloHazirla()
        GridKolonHazirla()

        ' If the list cannot be loaded, the form closes at once, and the result is Cancel because
        ' blnSecildi is still False.
        If Not StokNakliTalepListesi() Then
            Me.Close()
        End If

        Cursor.Current = Cursors.Default 
    End Sub

    Public Sub New()

        ' This call is required by the auto generated code.
        InitializeComponent()
        Me.WindowState = intWindowsState
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The table name "value" must match grdTableStyle.MappingName and the lookup in
    ''' StokNakliTalepListesi, and this must run before the web call, which receives dsListe.
    ''' </summary>
    Private Sub DatasetTabloHazirla()
        'Listeleme işlemi için dataset tablolarını düzeniyoruz.
        Try
            dsListe = New DataSet
            dsListe.Tables.Add("value")
            With dsListe.Tables("value")
                .Columns.Add("EVRAK_NO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("GONDEREN", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("KAYNAK_DEPO", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("HEDEF_DEPO", Type.GetType("System.String")).DefaultValue = ""
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirla" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Sub GridKolonHazirla()
        Try
            'Grid görünümünü hazırlıyoruz.
            Dim clrAlternate As Color = pclrAlternate

            grdTableStyle.GridColumnStyles.Clear()

            Dim grdColEvrakNo As New DataGridCustomTextBoxColumn
            With grdColEvrakNo
                .Owner = grdListe
                .HeaderText = "Evrak No"
                .MappingName = "EVRAK_NO"
                ' Widths are percentages of the grid width: 35 + 20 + 20 leaves 25% unused. For a
                ' grid 240 pixels wide, the columns are 84, 48 and 48. GONDEREN is held in the
                ' table but has no grid column.
                .Width = CType(grdListe.Width * 35 / 100, Integer)
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColEvrakNo)

            Dim grdColKaynak As New DataGridCustomTextBoxColumn
            With grdColKaynak
                .Owner = grdListe
                .HeaderText = "Kaynak Depo"
                .MappingName = "KAYNAK_DEPO"
                .Width = CType(grdListe.Width * 20 / 100, Integer)
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColKaynak)

            Dim grdColHedef As New DataGridCustomTextBoxColumn
            With grdColHedef
                .Owner = grdListe
                .HeaderText = "Hedef Depo"
                .MappingName = "HEDEF_DEPO"
                .Width = CType(grdListe.Width * 20 / 100, Integer)
                .AlternatingBackColor = clrAlternate
                .ReadOnly = True
            End With
            grdTableStyle.GridColumnStyles.Add(grdColHedef)

            grdTableStyle.MappingName = "value"

        Catch ex As Exception
            MsgBox("Hata! Blok:GridKolonHazirla" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Function StokNakliTalepListesi() As Boolean
        'sap servisindeki view dan stok nakli taleplerini çekiyoruz.
        grdListe.DataSource = Nothing

        ' Single quotes in the user name are doubled so they stay inside the quoted filter
        ' literal; a name with one apostrophe is sent with two.
        Dim strFiltre As String = "?$filter=OLUSTURAN eq '" & Replace(pstrUserLongName, "'", "''") & "'"
        Dim strURL As String = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_REQ_LIST" & strFiltre

        Dim strSonuc As String = WebServisSAPIslem(strURL, "GET", dsListe, "", "", Nothing)
        ' Only a result that begins with "OK" counts as success; any other text leaves the grid
        ' unbound and returns False.
        If strSonuc.StartsWith("OK") Then
            If Not dsListe Is Nothing Then
                If dsListe.Tables.Count > 0 Then
                    Dim dvListe As DataView = dsListe.Tables("value").DefaultView
                    dvListe.AllowDelete = False
                    grdListe.DataSource = dvListe
                    ' CurrentRowIndex is -1 when the list is empty, so the first row is
                    ' highlighted only when one exists.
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
        Else
            Return False
        End If
    End Function

    Private Sub btnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Call Button_Cikis()
    End Sub

    Private Sub Button_Cikis()
        ' Clearing the flag makes Closing report Cancel, even after an earlier failed pick.
        blnSecildi = False
        Me.Close()
    End Sub

    Private Sub grdListe_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdListe.CurrentCellChanged
        ' Highlights the whole row whenever the current cell moves, so the highlighted row always
        ' matches what Button_Sec will read.
        grdListe.Select(grdListe.CurrentRowIndex)
    End Sub

    Private Sub grdListe_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdListe.DoubleClick
        Call Button_Sec()
    End Sub

    Private Sub Button_Sec()
        blnSecildi = False
        Try
            ' Column 0 is EVRAK_NO because it was added first to the table style. If the grid has
            ' no rows, this throws, the catch clears pstrEvrakNo, and the form stays open.
            pstrEvrakNo = grdListe.Item(grdListe.CurrentRowIndex, 0).ToString
            blnSecildi = True
            Me.Close()
        Catch ex As Exception
            pstrEvrakNo = ""
        End Try
    End Sub

    Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click
        Call Button_Sec()
    End Sub

    Private Sub grdListe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdListe.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Button_Sec()
        End If
    End Sub
End Class
