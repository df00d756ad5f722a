''' <summary>
''' Finds a document by number and hands it to frm_TalepFisi, which opens and this form closes.
''' Enter on a 13-character number runs a remote lookup through WebServisSAPIslem. The list button
''' takes a number picked in frm_TalepListe without any lookup, and btnYeni passes an empty number.
''' The lookup reads rows from the "value" table of dsListe, so DatasetTabloHazirla must run on load
''' before any Enter is handled.
''' </summary>
Public Class frm_TalepFisiGiris

    Dim dsListe As DataSet

    Private Sub frm_TalepFisiGiris_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F3 Then Me.Close()
    End Sub

    Private Sub frm_TalepFisiGiris_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '================================================================================
        '[Dataset tabloyu hazırla]
        '================================================================================
        DatasetTabloHazirla()
        txtEvrakNo.Focus()
    End Sub

    Private Sub txtEvrakNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEvrakNo.KeyDown
        ' Any length other than 13 is ignored without a message.
        If e.KeyCode = Keys.Enter Then
            '--------------------------------------------------------------------------------------------------
            'Girilen evrak no 13 karakter ise veri getir
            '--------------------------------------------------------------------------------------------------
            If txtEvrakNo.TextLength = 13 Then
                ' Characters 3 to 12 that are not a number are no request.
                Dim intEvrakNo As Integer
                ' Substring(2, 10) skips the first two characters and drops the last one. The
                ' parsed Integer becomes a String again when passed on, so leading zeros are lost:
                ' a middle part of 0000001234 is looked up as 1234. Ten digits above
                ' Integer.MaxValue fail TryParse and get the not-found message.
                If Integer.TryParse(txtEvrakNo.Text.Substring(2, 10), intEvrakNo) Then
                    StokNakliTalebiGetir(intEvrakNo)
                Else
                    ' The message quotes the full text as typed, not the parsed number.
                    MsgBox(txtEvrakNo.Text & " no'lu evrak bulunamadı.", MsgBoxStyle.Exclamation, "UYARI")
                End If
            End If
        End If
    End Sub

    Private Sub btnYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYeni.Click
        Cursor.Current = Cursors.WaitCursor
        Dim fForm As New frm_TalepFisi
        ' The other two paths pass a document number that was found or chosen; this one passes an
        ' empty string.
        fForm.pstrEvrakNo = ""
        fForm.Show()
        Me.Close()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens frm_TalepListe modally, owned by this form. Only an OK result with a non-empty
    ''' pstrEvrakNo opens frm_TalepFisi and closes this form. Cancel or an empty choice leaves this
    ''' form open. This path makes no version check, lookup or EvrakHareketleri call.
    ''' </summary>
    Private Sub Button_EvrakNo()
        Cursor.Current = Cursors.WaitCursor
        txtEvrakNo.Focus()
        Dim strEvrakNo As String

        Using fForm As New frm_TalepListe
            fForm.Owner = Me
            If fForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                strEvrakNo = fForm.pstrEvrakNo

                If strEvrakNo <> "" Then
                    Dim fFormDetay As New frm_TalepFisi
                    fFormDetay.pstrEvrakNo = strEvrakNo
                    fFormDetay.Show()
                    ' The cursor is reset here because Exit Sub skips the reset at the end;
                    ' leaving through Exit Sub still disposes the list form.
                    Cursor.Current = Cursors.Default
                    Me.Close()
                    Exit Sub
                End If
            End If
        End Using

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btnEvrakNo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEvrakNo.Click
        Button_EvrakNo()
    End Sub

    Private Sub DatasetTabloHazirla()
        Try
            dsListe = New DataSet
            ' StokNakliTalebiGetir counts rows in a table by this exact name. The defaults fill
            ' any column a new row leaves unset.
            dsListe.Tables.Add("value")
            With dsListe.Tables("value")
                .Columns.Add("EVRAK_NO", Type.GetType("System.Int32")).DefaultValue = 0
                .Columns.Add("OLUSTURAN_ADI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("KAYNAK_DEPO_ADI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("HEDEF_DEPO", Type.GetType("System.String")).DefaultValue = ""
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirla" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub

    Private Sub StokNakliTalebiGetir(ByVal strEvrakNo As String)
        '================================================================================
        '[SAP' deki versiyon kontrol yapılıyor]
        '================================================================================
        If VersiyonKontrol() = False Then Exit Sub
        ' Both checks exit before the cursor changes or the box is cleared, so a refused lookup
        ' leaves the typed text in place.
        If pblnGuncelle = True Then Exit Sub
        '================================================================================
        '[İşlemler]
        '================================================================================
        Cursor.Current = Cursors.WaitCursor
        txtEvrakNo.Text = ""
        '================================================================================
        '[GET Sorgusunu hazırla]
        '================================================================================
        Dim strWhere As String = "?$filter=EVRAK_NO eq '" & strEvrakNo.Replace("'", "''") & "'"
        Dim strURL As String = pstrSLGETViewPath & "EBYS_CAL_STK_TRF_REQ_LIST" & strWhere
        '================================================================================
        '[SAP' den ilgili evrağın listesi getiriliyor]
        '================================================================================
        Dim strReturn As String = WebServisSAPIslem(strURL, "GET", dsListe, "", "", Nothing)
        Cursor.Current = Cursors.Default
        ' Only a reply starting with OK counts as success; any other reply is shown as the error
        ' text.
        If strReturn.StartsWith("OK") Then
            If dsListe IsNot Nothing Then
                If dsListe.Tables("value").Rows.Count > 0 Then
                    ' On a hit, EvrakHareketleri runs before the slip form opens. Exit Sub is safe
                    ' here because the cursor was already reset right after the call.
                    EvrakHareketleri(3, 2, strEvrakNo, 0, "", "")
                    Dim fFormDetay As New frm_TalepFisi
                    fFormDetay.pstrEvrakNo = strEvrakNo
                    fFormDetay.Show()
                    Me.Close()
                    Exit Sub
                Else
                    MsgBox(strEvrakNo & " no'lu evrak bulunamadı.", MsgBoxStyle.Exclamation, "UYARI")
                End If
            Else
                ' With no DataSet no message is shown; the box is just left empty.
                txtEvrakNo.Text = ""
            End If
        Else
            MsgBox("Hata! Blok:StokNakliTalebiGetir" & vbCrLf & "Mesaj:" & strReturn, MsgBoxStyle.Critical, "HATA")
            txtEvrakNo.Text = ""
        End If
        Cursor.Current = Cursors.Default
    End Sub

    Public Sub New()
        InitializeComponent()

        ' This is set after InitializeComponent so that intWindowsState takes effect over whatever
        ' the designer set.
        Me.WindowState = intWindowsState
    End Sub
End Class
