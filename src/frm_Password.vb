''' <summary>
''' Asks for a password before letting the user close the application. Typed text enables the
''' confirm button, and the button or Enter runs Button_Tamam. Button_Tamam passes the text through
''' Sifrele, stores it with the fixed user value in the shared pstrUserName/pstrUserPwd, calls
''' WebServiceTanimla and then the authentication procedure through WebServisIslem, and compares the
''' returned ŞİFRE column with the same transformed text. Only a match offers to exit; every other
''' outcome shows a warning and clears the box. Focus events enable and disable inputPanel1, Escape
''' in the box toggles it, and F3 on the form closes it.
''' </summary>
Public Class frm_Password
    Private Sub frm_Password_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F3 Then
            Me.Close()
        End If
    End Sub

    Private Sub frm_Password_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Minerex
        ''Kullanıcı Şifre Kısmının Temizlenmesi
        Me.txtPassword.Text = ""
        Me.txtPassword.Focus()
    End Sub

    Private Sub btnTamam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTamam.Click
        Call Me.Button_Tamam()
    End Sub

    Private Sub txtPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.GotFocus
        Me.inputPanel1.Enabled = True
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        ' The button follows raw length, so whitespace-only text enables it even though
        ' Button_Tamam trims and then returns without doing anything.
        If Me.txtPassword.TextLength > 0 Then
            Me.btnTamam.Enabled = True
        Else
            Me.btnTamam.Enabled = False
        End If
    End Sub

    Private Sub btnVazgec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Me.Close()
    End Sub

    Private Sub txtPassword_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Button_Tamam()
            Case Keys.Escape
                Me.inputPanel1.Enabled = Not Me.inputPanel1.Enabled
        End Select
    End Sub

    ''TAMAM tuşuna basıldığında yapılan işlemler
    Private Sub Button_Tamam()
        If Me.txtPassword.Text.Trim.Length = 0 Then Exit Sub

        Me.btnTamam.Focus()

        Cursor.Current = Cursors.WaitCursor

        Dim Mypassword As String ''Kullanıcının girdiği şifre
        Dim dtKullanici As DataSet

        ' The transformed value, not the raw text, is both sent as pstrUserPwd and compared with
        ' ŞİFRE, so both sides must come from the same Sifrele output.
        Mypassword = Sifrele(Me.txtPassword.Text)

        '------------------------------web service parametreleri--------------------------------
        Dim parametreAd As String = ""
        Dim parametreDeger(1) As Object
        ' Names are joined with "|" in the same order as parametreDeger, so @UName gets 61 and
        ' @Company gets pstrIniFirma.
        parametreAd = parametreAd + "@UName|@Company"
        parametreDeger(0) = 61
        parametreDeger(1) = pstrIniFirma
        '------------------------------web service parametreleri--------------------------------
        pstrUserName = "61"
        pstrUserPwd = Mypassword
        WebServiceTanimla()
        dtKullanici = WebServisIslem(0, "sp_EB_Users_Authanticate", parametreAd, parametreDeger)
        ' A Nothing result, an empty first table and a mismatching ŞİFRE each get their own
        ' warning.
        If Not dtKullanici Is Nothing Then
            If dtKullanici.Tables(0).Rows.Count > 0 Then
                If Mypassword = dtKullanici.Tables(0).Rows(0).Item("ŞİFRE") Then
                    Cursor.Current = Cursors.Default
                    ' Answering No falls through to clear the box and leaves the form open.
                    If MsgBox("Programdan çıkılsın mı?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Çıkış") = MsgBoxResult.Yes Then
                        inputPanel1.Enabled = False
                        Application.Exit()
                        Exit Sub
                    End If
                Else
                    Cursor.Current = Cursors.Default
                    MsgBox("Yanlış şifre!", MsgBoxStyle.Exclamation, "UYARI")
                End If
            Else
                Cursor.Current = Cursors.Default
                MsgBox("Kullanıcı bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
            End If
        Else
            Cursor.Current = Cursors.Default
            MsgBox("Şifre doğrulanamadı!", MsgBoxStyle.Exclamation, "UYARI")
        End If

        ' Every outcome except a confirmed exit reaches this point, so a failed attempt never
        ' leaves the old text behind.
        Me.txtPassword.Text = ""
        Me.txtPassword.Focus()

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub txtPassword_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.LostFocus
        Me.inputPanel1.Enabled = False
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' intWindowsState is read only once, when the form is constructed.
        Me.WindowState = intWindowsState
    End Sub
End Class
