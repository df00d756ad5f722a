''' <summary>
''' Lets the user pick a shipment document and opens the pallet check form, frm_DepoSevkKontrolPLR,
''' for it, then closes itself. A 13-character number can be typed or scanned and confirmed with
''' Enter, or the "..." button can open a document list. Both paths hand mblnBitmisUrunMu to the
''' check form, and the list path also passes the document id and the source and target depots.
''' </summary>
Public Class frm_DepoSevkKontrolGirisPLR
    ' The list that "..." opens, and the mode of the check screen; frm_DepoSevkKontrolGirisPLR2
    ' sets them for finished goods.
    Protected mstrEvrakTur As String = "Stok Nakli"
    Protected mblnBitmisUrunMu As Boolean = False

    Private Sub frm_DepoSevkKontrolGiris_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F3 Then
            Me.Close()
        End If
    End Sub

    Private Sub frm_DepoSevkKontrolGiris_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtEvrakNo.Focus()
    End Sub

    Private Sub txtEvrakNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEvrakNo.KeyDown
        Dim f_frm_DepoSevkKontrol As frm_DepoSevkKontrolPLR
        If e.KeyCode = Keys.Enter Then
            ' Only 13-character input is accepted. Characters 3 to 12 become the document number,
            ' so "AB1234567890C" gives "1234567890".
            If txtEvrakNo.TextLength = 13 Then
                f_frm_DepoSevkKontrol = New frm_DepoSevkKontrolPLR
                If txtEvrakNo.TextLength = 13 Then
                    f_frm_DepoSevkKontrol.pstrEvrakNo = txtEvrakNo.Text.Substring(2, 10)
                Else
                    f_frm_DepoSevkKontrol.pstrEvrakNo = txtEvrakNo.Text
                End If
                f_frm_DepoSevkKontrol.pblnBitmisUrunMu = mblnBitmisUrunMu
                ' The check form is shown before this form closes, so it stays open on its own.
                f_frm_DepoSevkKontrol.Show()
                Cursor.Current = Cursors.Default
                Me.Close()
            End If
        End If
    End Sub

    Private Sub btnYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYeni.Click
    End Sub

    Private Sub btnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Close()
        ' Brings the main menu back to the front after this form closes.
        frm_Main1.Activate()
    End Sub

    ''' <summary>
    ''' The list opens modally and is filtered by mstrEvrakTur. Only OK with a non-empty number
    ''' opens the check form, and its properties are read before Using disposes the list.
    ''' </summary>
    Private Sub Button_EvrakNo()
        Dim f_frm_DepoSevkKontrol As frm_DepoSevkKontrolPLR
        Dim strEvrakNo As String

        Cursor.Current = Cursors.WaitCursor
        txtEvrakNo.Focus()

        ' Evrak Listesini Açınız (Açık Beleş listesini aç)
        Using f_EvrakListe As New frm_EvrakListe
            f_EvrakListe.pstrEvrakTur = mstrEvrakTur
            f_EvrakListe.Owner = Me
            If f_EvrakListe.ShowDialog() = Windows.Forms.DialogResult.OK Then
                strEvrakNo = f_EvrakListe.pstrEvrakNo

                If strEvrakNo <> "" Then
                    f_frm_DepoSevkKontrol = New frm_DepoSevkKontrolPLR
                    f_frm_DepoSevkKontrol.pstrEvrakNo = f_EvrakListe.pstrEvrakNo
                    f_frm_DepoSevkKontrol.pintEvrakId = f_EvrakListe.pintEvrakId
                    f_frm_DepoSevkKontrol.pstrKaynakDepo = f_EvrakListe.pstrDepoNo
                    f_frm_DepoSevkKontrol.pstrHedefDepo = f_EvrakListe.pstrKarsiDepoNo
                    f_frm_DepoSevkKontrol.pblnBitmisUrunMu = mblnBitmisUrunMu
                    f_frm_DepoSevkKontrol.Show()
                    Cursor.Current = Cursors.Default
                    Me.Close()
                End If
            End If
        End Using
        ' Restores the cursor when the list is cancelled or returns no number.
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btnEvrakNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvrakNo.Click
        Call Button_EvrakNo()
    End Sub

    Public Sub New()
        MyBase.New()

        'Bu çağrı Windows Form Tasarımcısı için gereklidir.
        InitializeComponent()

        ' InitializeComponent() çağrısından sonra herhangi bir başlatma kodunu ekleyin.
        Me.WindowState = intWindowsState

    End Sub

End Class
