' Looks up a 13-character barcode through a web service GET and shows the matching stock's unit,
' code and name. Load prepares the shared dataset ds. Each lookup clears and then reads that
' dataset's "value" table. Pressing Enter in the barcode box starts a lookup, and Temizle resets
' the fields and focus after any failed lookup or when 0 is entered.
Imports TELVATRA.mod_Genel
Imports System.Data

Public Class frm_BarkodKontrol
    Dim ds As New Data.DataSet
    Private Sub btnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Me.Close()
    End Sub
    Private Sub txtBarkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown
        If e.KeyCode = Keys.Enter _
        Then
            ' Entering 0 clears the screen and the last shown barcode. Entries of any length other
            ' than 13 are ignored and stay in the box.
            If txtBarkod.Text = "0" Then
                Temizle()
                lblBarkod.Text = ""
                Return
            ElseIf txtBarkod.TextLength = 13 Then
                BarkoddanStokGetir()
            End If
        End If
    End Sub
    Private Sub BarkoddanStokGetir()
        ' Assumes the "value" table already exists, as Load prepares it before any key press.
        ds.Tables("value").Rows.Clear()
        Dim strAdres As String
        ' Single quotes are doubled so the barcode stays one filter literal, e.g. 12'4 becomes
        ' '12''4'.
        strAdres = mod_Genel.pstrSLGETViewPath & "EBYS_CAL_ITEM_BARCODE?$filter=BARKOD eq '" & txtBarkod.Text.Replace("'", "''") & "'"

        Dim strRes As String
        strRes = mod_Genel.WebServisSAPIslem(strAdres, "GET", ds, "", "", Nothing)
        If strRes.StartsWith("OK") Then
            If ds IsNot Nothing Then
                If ds.Tables("value").Rows.Count > 0 Then
                    Try
                        ' Copied before Temizle, which empties the text box.
                        lblBarkod.Text = txtBarkod.Text
                        Temizle()
                        txtBarkod.Focus()
                        With ds.Tables("value").Rows(0)
                            lblBirim.Text = .Item("BIRIM")
                            lblStokKodu.Text = .Item("KODU")
                            lblStokAdi.Text = .Item("ADI")
                        End With
                        ' Skips the reset below so the found values stay on screen.
                        Return
                    Catch ex As Exception
                        MsgBox("Hata! Blok:BarkoddanStokGetir" & vbCrLf & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
                    End Try
                Else
                    MsgBox("Stok bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                End If
            End If
        Else
            MsgBox("Hata! Blok:BarkoddanStokGetir" & vbCrLf & "Mesaj:" & strRes, MsgBoxStyle.Critical, "HATA")
        End If
        ' Reached on not found, service error or exception, so stale stock details never remain.
        Temizle()
        lblBarkod.Text = ""
    End Sub
    Private Sub Temizle()
        txtBarkod.Text = ""
        lblBirim.Text = ""
        lblStokAdi.Text = ""
        lblStokKodu.Text = ""
        txtBarkod.Focus()
    End Sub
    Private Sub frm_BarkodKontrol_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F3 Then
            Me.Close()
        End If
    End Sub
    Private Sub frm_BarkodKontrol_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Minerex
        mod_Genel.DatasetTabloHazirlaBarkod(ds)
        Temizle()
        lblBarkod.Text = ""
    End Sub
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.WindowState = intWindowsState

        ' Add any initialization after the InitializeComponent() call.
    End Sub
End Class
