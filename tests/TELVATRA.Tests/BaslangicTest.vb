Public Class BaslangicTest
    <Fact>
    Public Sub IniDosyasiYoksaAyarEkraniAcilir()
        IO.File.Delete(TELVATRA.mod_Genel.strIniPath)
        Dim blnAcildi As Boolean = False
        Ekran.Calistir(AddressOf TELVATRA.mod_Genel.Main,
                       Function()
                           blnAcildi = Ekran.Form(Of TELVATRA.frm_Parametre)() IsNot Nothing
                           Return blnAcildi
                       End Function)
        Assert.True(blnAcildi)
    End Sub
End Class
