' The stored procedures (sp_EB_*) that the client calls through Record_Select and
' Record_AddUpdateDelete, each computed from the stand-in's data.
Public Class Prosedur
    Private ReadOnly mobjVeri As Veri
    Private mdicParametre As Dictionary(Of String, Object)

    Public Sub New(ByVal objVeri As Veri)
        mobjVeri = objVeri
    End Sub

    Private Function P(ByVal strAd As String) As Object
        Return mdicParametre(strAd)
    End Function

    ''' <summary>Runs a procedure; an unknown one gives no DataSet and says why in strHata.</summary>
    Public Function Calistir(ByVal strSp As String, ByVal strAdlar As String, ByVal objDegerler() As Object, ByRef strHata As String) As DataSet
        mdicParametre = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim strAd() As String = If(strAdlar, "").Split("|"c)
        For i As Integer = 0 To strAd.Length - 1
            mdicParametre(strAd(i)) = If(i < objDegerler.Length, objDegerler(i), Nothing)
        Next
        Dim dt As DataTable
        Select Case strSp
            Case "sp_EB_Users_Authanticate"
                dt = Satirlar("Users", "[KULLANICI ADI] = " & Veri.Metin(CStr(P("@UName"))))
            Case "sp_EB_UserParameters_Select"
                dt = Satirlar("UserParameters", "[KULLANICI ADI] = " & Veri.Metin(CStr(P("@USERNAME"))))
            Case "sp_EB_GeneralParameters_Select"
                dt = Satirlar("GeneralParameters", "")
            Case "sp_EB_Users_MenuSelect"
                dt = Satirlar("Menu", "[KULLANICI ADI] = " & Veri.Metin(CStr(P("@UName"))))
            Case "sp_EB_DepoParametreSec"
                dt = Satirlar("WarehouseParameters", "DEPO = " & Veri.Metin(CStr(P("@DEPO"))))
            Case "sp_EB_DepoSecIsimden"
                dt = Veri.Yeni("Table", "DEPO NO,DEPO ADI")
                For Each dr As DataRow In mobjVeri.Tablo("Warehouses").Select("WarehouseName LIKE " & Veri.Metin("%" & CStr(P("@DEPO")) & "%"), "WarehouseCode")
                    dt.Rows.Add(dr("WarehouseCode"), dr("WarehouseName"))
                Next
            Case "sp_EB_MiktarHesapla"
                dt = Veri.Yeni("Table", "MIKTAR:Double")
                Dim drStok As DataRow = mobjVeri.Stok(CStr(P("@STOKKODU")))
                If drStok IsNot Nothing Then dt.Rows.Add(CDbl(P("@MIKTAR")) * Katsayi(drStok, P("@GIRISBIRIM")) / Katsayi(drStok, P("@CIKISBIRIM")))
            Case Else
                strHata = strSp & " tanımlı değil."
                Return Nothing
        End Select
        Dim ds As New DataSet
        dt.TableName = "Table"
        ds.Tables.Add(dt)
        Return ds
    End Function

    ''' <summary>How many of the item's first unit one of unit 1, 2 or 3 holds.</summary>
    Private Function Katsayi(ByVal drStok As DataRow, ByVal objBirim As Object) As Double
        If CInt(objBirim) <= 1 Then Return 1
        Return Math.Abs(CDbl(drStok("Factor" & CInt(objBirim))))
    End Function

    Private Function Satirlar(ByVal strTablo As String, ByVal strFiltre As String) As DataTable
        Dim dtKaynak As DataTable = mobjVeri.Tablo(strTablo)
        Dim dt As DataTable = dtKaynak.Clone()
        For Each dr In dtKaynak.Select(strFiltre)
            dt.ImportRow(dr)
        Next
        Return dt
    End Function
End Class
