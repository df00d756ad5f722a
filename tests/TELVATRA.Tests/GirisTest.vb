Imports System.IO

Public Class GirisTest
    ''' <summary>
    ''' The eleven menu entries expected after login, in the order the menu check compares them;
    ''' entry 0 also serves to tell a rebuilt menu from the previous one.
    ''' </summary>
    Private Shared ReadOnly MenuAdlari As String() = {"Stok Nakli", "Stok Nakli Numune", "Stok Nakli Kabul Kontrol", "Bitmiş Ürün Kabul Kontrol", "Stok Nakli Talep Karşılama",
        "Stok Nakli Toplu Talep Karşılama", "Stok Nakli Talebi", "Sayım", "Teslimat", "Barkod Kontrol", "Miktar Kontrol"}

    ''' <summary>
    ''' Returns, in MenuAdlari's order, only those names found anywhere in frm_Main1's control tree
    ''' (Find with searchAll True), so an empty result means no menu yet and a short one means a
    ''' partial menu.
    ''' </summary>
    Private Shared Function MenudekiAdlar() As String()
        Dim frm = Ekran.Form(Of TELVATRA.frm_Main1)()
        Return MenuAdlari.Where(Function(s) frm.Controls.Find(s, True).Length > 0).ToArray()
    End Function

    <Fact>
    Public Sub GuncelleyiciIndirilirGirisMenuyuKurarCikisYeniGirisIster()
        Ortam.Hazirla()
        ' The updater is deleted first, so the byte comparison at the end can pass only if this
        ' run downloads it again.
        Dim strGuncelleyici As String = TELVATRA.mod_Genel.GetCurrentDirectory() & "\SAP_B1_UPDATE.exe"
        File.Delete(strGuncelleyici)
        Dim strIlkMenu() As String = Nothing
        Dim strKullanici As String = ""
        Dim ctlIlkMenu As Control = Nothing
        ' Two sessions in one run: login, a step that captures the menu and presses btnCikis, a
        ' second login, and a step that waits for the rebuilt menu.
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Ortam.Giris(),
                       Function()
                           strIlkMenu = MenudekiAdlar()
                           ' Returning False leaves this step waiting until menu entries exist.
                           If strIlkMenu.Length = 0 Then Return False
                           ' The first entry's control instance is kept so the later step can see
                           ' that the menu was built anew rather than left over.
                           ctlIlkMenu = Ekran.Form(Of TELVATRA.frm_Main1)().Controls.Find(MenuAdlari(0), True)(0)
                           Return Ekran.Tikla(Ekran.Form(Of TELVATRA.frm_Main1)(), "btnCikis")
                       End Function,
                       Ortam.Giris(),
                       Function()
                           strKullanici = CType(Ekran.Alan(Ekran.Form(Of TELVATRA.frm_Main1)(), "lblKullanici"), Label).Text
                           ' The menu is built anew once the login has closed.
                           Dim ctlMenu() As Control = Ekran.Form(Of TELVATRA.frm_Main1)().Controls.Find(MenuAdlari(0), True)
                           ' Waits while the entry is missing, is still the old control instance,
                           ' or frmStatusMessage is still shown, so the count below comes from a
                           ' freshly built, settled menu.
                           If ctlMenu.Length = 0 OrElse ctlMenu(0) Is ctlIlkMenu OrElse TELVATRA.mod_Genel.frmStatusMessage.Visible Then Return False
                           Return MenudekiAdlar().Length = MenuAdlari.Length
                       End Function)
        Assert.Equal(MenuAdlari, strIlkMenu)
        ' The downloaded updater must equal, byte for byte, the copy in the test's files folder.
        Assert.Equal(File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "files", "SAP_B1_UPDATE.exe")), File.ReadAllBytes(strGuncelleyici))
        Assert.Equal("Kullanıcı : Ali Yılmaz", strKullanici)
    End Sub

    <Fact>
    Public Sub YanlisSifreReddedilir()
        Ortam.Hazirla()
        ' Password 9999 instead of the default 1234; the run stops as soon as any message is
        ' recorded.
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Ortam.Giris("ali", "9999"),
                       Function() Ekran.Mesajlar.Count > 0)
        Assert.Equal({"Hatalı şifre!"}, Ekran.Mesajlar)
        ' pintUserId staying 0 shows that no user was set after the rejected password.
        Assert.Equal(0, TELVATRA.mod_Genel.pintUserId)
    End Sub

    <Fact>
    Public Sub YoneticiSifresiyleProgramKapanir()
        Ortam.Hazirla()
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Function()
                           Dim frm = Ekran.Form(Of TELVATRA.frm_Giris)()
                           If frm Is Nothing OrElse Not frm.Visible Then Return False
                           ' F3 on the login screen leads to frm_Password, which the next step
                           ' waits for.
                           Ekran.Tus(frm, Keys.F3)
                           Return True
                       End Function,
                       Function()
                           Dim frm = Ekran.Form(Of TELVATRA.frm_Password)()
                           If frm Is Nothing Then Return False
                           ' The wrong password comes first so both the refusal and then the exit
                           ' question are recorded, in that order.
                           Ekran.Yaz(frm, "txtPassword", "yanlis")
                           Ekran.Yaz(frm, "txtPassword", "admin")
                           Return True
                       End Function,
                       AddressOf Ekran.PencereKalmadi)
        Assert.Equal({"Yanlış şifre!", "Programdan çıkılsın mı?"}, Ekran.Mesajlar)
    End Sub

    <Fact>
    Public Sub YeniSurumVarsaProgramBitipGuncelleyiciyiBaslatir()
        ' The Versions row is set to 1.0.1 so that login leads to the update message instead of
        ' the menu.
        Ortam.Hazirla(Sub(v) v.Tablo("Versions").Rows(0)("Version") = "1.0.1")
        Dim strKlasor As String = TELVATRA.mod_Genel.GetCurrentDirectory()
        ' Both files are removed so that only a log written during this run can satisfy the wait
        ' below.
        File.Delete(strKlasor & "\SAP_B1_UPDATE.exe")
        File.Delete(strKlasor & "\SAP_B1_UPDATE.log")
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Ortam.Giris(),
                       AddressOf Ekran.PencereKalmadi)
        Assert.Equal({"Güncelleme yapılacaktır."}, Ekran.Mesajlar)
        ' The updater stand-in, downloaded at start, records that the program started it.
        Dim dBitis As Date = Now.AddSeconds(20)
        ' Polls every 200 ms for up to 20 seconds, because the updater writes its log after the
        ' program has ended; if the log never appears, ReadAllText throws instead of the assertion
        ' failing.
        While Not File.Exists(strKlasor & "\SAP_B1_UPDATE.log") AndAlso Now < dBitis
            Threading.Thread.Sleep(200)
        End While
        Assert.Contains("SAP_B1_UPDATE started", File.ReadAllText(strKlasor & "\SAP_B1_UPDATE.log"))
    End Sub
End Class
