''' <summary>
''' A login form that checks a user's name and password against a web service and fills the
''' module-level p-prefixed globals that the rest of the program reads. Load and each login attempt
''' read a pipe-separated configuration string from the service. If the first endpoint fails and
''' pstrURL2 is set, they retry once on the second endpoint. A successful check runs three follow-up
''' steps in order, then sets blnTamam and closes the form. The Closing handler turns blnTamam and
''' pintUserId into the dialog result the caller sees.
''' </summary>
Public Class frm_Giris
    ''' <summary>
    ''' Set to True only after authentication and all three follow-up steps succeed, and never reset
    ''' afterwards.
    ''' </summary>
    Private blnTamam As Boolean = False
    Private Sub frm_Giris_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Both conditions are needed. Closing the window any other way, or after a failed attempt,
        ' yields Cancel. Button_Tamam sets pintUserId back to 0 at the start of every attempt.
        If blnTamam = False Or pintUserId = 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' With the password still blank, Button_Tamam returns at once, so Enter here in effect just
    ''' moves on to the password box.
    ''' </summary>
    Private Sub txtKullanici_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKullanici.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Button_Tamam()
                txtSifre.Focus()
            Case Keys.Escape
                ' Escape flips inputPanel1 on or off rather than setting a fixed state.
                inputPanel1.Enabled = Not inputPanel1.Enabled
        End Select
    End Sub

    ''' <summary>
    ''' The panel is enabled only while the password box has focus, and txtSifre_LostFocus disables
    ''' it again.
    ''' </summary>
    Private Sub txtSifre_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSifre.GotFocus
        inputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Enter tries to log in, then sends focus back to the user name box. If the attempt closed the
    ''' form, this focus call has no visible effect.
    ''' </summary>
    Private Sub txtSifre_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSifre.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Button_Tamam()
                txtKullanici.Focus()
            Case Keys.Escape
                inputPanel1.Enabled = Not inputPanel1.Enabled
        End Select
    End Sub

    Private Sub txtSifre_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSifre.LostFocus
        inputPanel1.Enabled = False
    End Sub


    ''' <summary>
    ''' One handler serves both boxes. The button is enabled only when both are non-blank after
    ''' trimming, so a password of only spaces keeps it disabled.
    ''' </summary>
    Private Sub txtKullanici_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKullanici.TextChanged, txtSifre.TextChanged
        If txtKullanici.Text.Trim.Length > 0 And txtSifre.Text.Trim.Length > 0 Then
            btnTamam.Enabled = True
        Else
            btnTamam.Enabled = False
        End If
    End Sub

    Private Sub btnTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTamam.Click
        Button_Tamam()
    End Sub

    ''' <summary>
    ''' Runs one login attempt. It stops silently if either box is blank after trimming, if
    ''' VersiyonKontrol returns False, or if pblnGuncelle is True after that call.
    ''' </summary>
    Private Sub Button_Tamam()
        If txtKullanici.Text.Trim.Length = 0 Then
            Exit Sub
        End If
        If txtSifre.Text.Trim.Length = 0 Then
            Exit Sub
        End If

        If VersiyonKontrol() = False Then
            Exit Sub
        End If
        If pblnGuncelle = True Then
            Exit Sub
        End If

        ' Clears the previous session's globals before anything can fail. Setting pintEWS to 1
        ' makes the next WebServiceTanimla target the first endpoint.
        pstrParamCikisDepo = "" : pstrParamCurrentPrinter = "" : pstrParamHedefDepo = "" : pstrParamKaynakDepo = "" : pstrParamSevkDepo = ""
        pstrUserName = "" : pstrUserPwd = "" : pintUserId = 0 : pstrUserLongName = "" : pintEWS = 1

        Dim strIni As String = ""

        WebServiceTanimla()

        ' On an exception, pintEWS is flipped between 1 and 2, the service is rebuilt, and the
        ' call is retried once. A second failure, or an empty pstrURL2, ends the application.
        Try
            strIni = FenbedorWebService.IniFileOku()

        Catch ex As Exception

            If pstrURL2 <> "" Then

                Select Case pintEWS
                    Case 1 : pintEWS = 2
                    Case 2 : pintEWS = 1
                End Select

                WebServiceTanimla()

                Try
                    strIni = FenbedorWebService.IniFileOku()
                Catch ex1 As Exception
                    Cursor.Current = Cursors.Default
                    MsgBox("Sunucuya ulaşılamadı.", MsgBoxStyle.Exclamation, "VERSİYON KONTROL")
                    Application.Exit()
                    Exit Sub
                End Try

            Else
                Cursor.Current = Cursors.Default
                MsgBox("Sunucuya ulaşılamadı.", MsgBoxStyle.Exclamation, "VERSİYON KONTROL")
                Application.Exit()
                Exit Sub
            End If

        End Try
        ' Field 0 of the configuration string is the database, field 1 the firm number and field 2
        ' the year. For example, "DBX|3|Y1" gives pstrDb "DBX" and pintFirmaNo 3.
        pstrDb = strIni.Split("|").GetValue(0)
        pintFirmaNo = strIni.Split("|").GetValue(1)
        pstrYil = strIni.Split("|").GetValue(2)


        ' Returns to the first endpoint even if the fallback was used above. The service is
        ' rebuilt before the authentication call.
        pintEWS = 1
        btnTamam.Enabled = False
        ' The typed password is passed through Sifrele and then compared with the ŞİFRE column.
        ' The raw text is never compared.
        pstrUserPwd = Sifrele(txtSifre.Text)
        frmStatusMessage.Show("Bağlanıyor...")

        ' Names in strParamName are pipe-separated and match Params by position: @UName takes the
        ' typed user name and @Company takes pstrIniFirma.
        Dim strParamName As String = "", Params(1) As Object
        pstrUserName = txtKullanici.Text
        strParamName &= "@UName|@Company"
        Params(0) = pstrUserName : Params(1) = pstrIniFirma
        WebServiceTanimla()
        Dim ds As DataSet = WebServisIslem(0, "sp_EB_Users_Authanticate", strParamName, Params)
        ' Each check runs only if the previous one passed: a row exists, the password matches, the
        ' user is active, the firm is active, and access is granted. The first check that fails
        ' shows its own message and clears both boxes through Button_Tamam_Mesaj.
        If ds Is Nothing = False Then
            If ds.Tables(0).Rows.Count > 0 Then
                If pstrUserPwd = ds.Tables(0).Rows(0)("ŞİFRE") Then
                    If ds.Tables(0).Rows(0)("KULLANICI AKTİF") = True Then
                        If ds.Tables(0).Rows(0)("FİRMA AKTİF") = True Then
                            If ds.Tables(0).Rows(0)("ERİŞİM") = True Then
                                ' pintUserId becomes non-zero here. If a later step fails, it
                                ' stays set, but blnTamam remains False, so Closing still returns
                                ' Cancel.
                                pintUserId = ds.Tables(0).Rows(0)("ID") : pstrUserName = ds.Tables(0).Rows(0)("KULLANICI ADI")
                                pstrUserLongName = ds.Tables(0).Rows(0)("UZUN ADI")
                                If ds.Tables(0).Rows(0)("DEĞİŞİKLİK") = 0 Then
                                Else

                                End If
                                ' The three steps run in order, and each must return True before
                                ' the next one runs. A failure keeps the typed values and only
                                ' re-enables the button.
                                If KullaniciHareketGuncelle(0) = True Then
                                    If KullaniciParametreAl() = True Then
                                        If GenelParametreler() Then
                                            blnTamam = True
                                            frm_Main1.lblFirma.Text = String.Format("Firma : {0}.. Yıl : {1}", pstrIniFirma, pstrYil)
                                            ' Close raises the Closing handler, which now returns
                                            ' OK because blnTamam and pintUserId are both set.
                                            Me.Close()
                                        Else
                                            MsgBox("Genel parametreler okunamadı!", vbExclamation, "UYARI")
                                            btnTamam.Enabled = True
                                        End If
                                    Else
                                        MsgBox("Kullanıcı parametreleri okunamadı!", vbExclamation, "UYARI")
                                        btnTamam.Enabled = True
                                    End If
                                Else
                                    MsgBox("Kullanıcı giriş bilgileri kaydedilemedi!", vbExclamation, "UYARI")
                                    btnTamam.Enabled = True
                                End If
                            Else
                                Button_Tamam_Mesaj("Firmaya erişim yetkiniz yok!")
                            End If
                        Else
                            Button_Tamam_Mesaj("Firma aktif değil!")
                        End If
                    Else
                        Button_Tamam_Mesaj("Kullanıcı aktif değil!")
                    End If
                Else
                    Button_Tamam_Mesaj("Hatalı şifre!")
                End If
            Else
                Button_Tamam_Mesaj("Kullanıcı tanımlı değil!")
            End If
        Else
            ' A Nothing dataset shows no message here. Only the button is re-enabled.
            btnTamam.Enabled = True
        End If

        frmStatusMessage.Hide()
    End Sub

    ''' <summary>
    ''' Hides the status message before the message box, then resets the inputs so the user starts
    ''' again from the name box.
    ''' </summary>
    Private Sub Button_Tamam_Mesaj(ByVal strMesaj As String)
        frmStatusMessage.Hide()
        MsgBox(strMesaj, vbExclamation, "UYARI")
        txtKullanici.Text = "" : txtSifre.Text = "" : txtKullanici.Focus() : btnTamam.Enabled = True
    End Sub

    ''' <summary>
    ''' Looks up pstrDb with sp_EB_DatabaseSec, then looks up its code with sp_EB_VeritabaniSec. It
    ''' returns True only when both lookups find rows, and it clears the inputs on any failure.
    ''' </summary>
    Private Function Database_Kontrol() As Boolean
        Dim strParamName As String = "", Params(0) As Object

        strParamName &= "@DB"
        Params(0) = pstrDb
        Dim ds As DataSet = WebServisIslem(0, "sp_EB_DatabaseSec", strParamName, Params)
        If ds Is Nothing = False Then
            If ds.Tables(0).Rows.Count = 0 Then
                frmStatusMessage.Hide()
                MsgBox("(" & pstrDb & ") veritabanı bulunamadı!", vbExclamation, "UYARI")
                Database_Kontrol = False
            Else
                strParamName = "@KOD"
                ' The code is pstrDb with its fixed prefix removed. For example, the prefix
                ' followed by "ABC" becomes "ABC".
                Params(0) = pstrDb.Replace("MikroDB_V15_", "")
                ds = WebServisIslem(0, "sp_EB_VeritabaniSec", strParamName, Params)
                If ds Is Nothing = False Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' The found database row ID is stored in txtKullanici.Tag, which is set to
                        ' 0 when the second lookup finds no row.
                        txtKullanici.Tag = ds.Tables(0).Rows(0)("ID")
                        Database_Kontrol = True
                    Else
                        txtKullanici.Tag = 0
                        frmStatusMessage.Hide()
                        MsgBox("(" & pstrDb & ") veritabanı bulunamadı!", vbExclamation, "UYARI")
                        Database_Kontrol = False
                    End If
                Else
                    Database_Kontrol = False
                End If
            End If
        Else

            Database_Kontrol = False
        End If

        ' Database_Kontrol is read here as the return value assigned on whichever branch ran.
        If Database_Kontrol = False Then
            txtKullanici.Text = "" : txtSifre.Text = "" : txtKullanici.Focus()
        End If

        Return Database_Kontrol
    End Function

    Private Sub btnVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Button_Vazgec()
    End Sub

    ''' <summary>
    ''' Opens frm_Password without waiting for it. It is reached from btnVazgec and from F3 on the
    ''' form.
    ''' </summary>
    Private Sub Button_Vazgec()


        txtKullanici.Focus()
        Dim frmParola As New frm_Password
        frmParola.Show()
    End Sub

    Private Sub frm_Giris_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.F3
                Button_Vazgec()
        End Select
    End Sub

    ''' <summary>
    ''' Repeats the configuration read and endpoint fallback from Button_Tamam. When no second URL
    ''' exists, it shows the exception's own message instead of a fixed text.
    ''' </summary>
    Private Sub frm_Giris_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Minerex
        lblVersion.Text = String.Format("Versiyon : {0}", pAsName.Version.ToString)

        CihazBilgileriAl()

        pstrParamCikisDepo = "" : pstrParamCurrentPrinter = "" : pstrParamHedefDepo = "" : pstrParamKaynakDepo = "" : pstrParamSevkDepo = ""
        pstrUserName = "" : pstrUserLongName = "" : pintUserId = 0 : pintEWS = 1

        WebServiceTanimla()
        Dim strIni As String = ""
        Try
            strIni = FenbedorWebService.IniFileOku()
        Catch ex As Exception

            If pstrURL2 <> "" Then

                Select Case pintEWS
                    Case 1 : pintEWS = 2
                    Case 2 : pintEWS = 1
                End Select

                WebServiceTanimla()

                Try
                    strIni = FenbedorWebService.IniFileOku()
                Catch ex1 As Exception
                    Cursor.Current = Cursors.Default
                    MsgBox("Sunucuya ulaşılamadı.", MsgBoxStyle.Exclamation, "frm_Giris_Load")
                    Application.Exit()
                    Exit Sub
                End Try

            Else
                Cursor.Current = Cursors.Default
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "frm_Giris_Load")
                Application.Exit()
                Exit Sub
            End If

        End Try
        pstrDb = strIni.Split("|").GetValue(0)
        pintFirmaNo = strIni.Split("|").GetValue(1)
        pstrYil = strIni.Split("|").GetValue(2)
        ' After a possible fallback, the service is rebuilt against the first endpoint before the
        ' form is shown.
        pintEWS = 1
        WebServiceTanimla()
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' The window state comes from the global intWindowsState, applied after the designer controls
    ''' exist.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        WindowState = intWindowsState
    End Sub

    Private Sub frm_Giris_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus

    End Sub

    Private Sub btnAyarlar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAyarlar.Click
        Button_Ayarlar()
    End Sub

    ''' <summary>
    ''' Opens the settings form without waiting for it, so the login form stays usable.
    ''' </summary>
    Private Sub Button_Ayarlar()
        Dim frmParametre As New frm_Parametre
        frmParametre.Show()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
