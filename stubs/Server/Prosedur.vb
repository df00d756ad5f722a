' The stored procedures (sp_EB_*) that the client calls through Record_Select and
' Record_AddUpdateDelete, each computed from the stand-in's data.
Public Class Prosedur
    Private ReadOnly mobjVeri As Veri
    Private ReadOnly mstrKullanici As String
    Private mdicParametre As Dictionary(Of String, Object)

    ''' <summary>strKullanici is the user of the call's security header.</summary>
    Public Sub New(ByVal objVeri As Veri, ByVal strKullanici As String)
        mobjVeri = objVeri
        mstrKullanici = strKullanici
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
            Case "sp_EB_DepoTalepEkle"
                dt = TalepEkle()
            Case "sp_EB_DepoTalepEvrakFlagGuncelle"
                dt = Veri.Yeni("Table", "SONUC:Int32")
                Dim drTalep As DataRow = Talep(CStr(P("@EVRAKNO")))
                If drTalep Is Nothing Then
                    dt.Rows.Add(-1)
                Else
                    drTalep("Flag") = P("@FLAG")
                    dt.Rows.Add(0)
                End If
            Case "sp_EB_DepoTalepSil"
                dt = Veri.Yeni("Table", "SONUC:Int32")
                Dim drTalep As DataRow = Talep(CStr(P("@EVRAKNO")))
                If drTalep IsNot Nothing Then
                    Dim strSatir As String = If(CInt(P("@SATIRNO")) = -1, "", " AND LineNum = " & (CInt(P("@SATIRNO")) - 1))
                    For Each dr In mobjVeri.Tablo("Lines").Select("DocEntry = " & drTalep("DocEntry") & strSatir)
                        dr.Delete()
                    Next
                    If strSatir = "" Then drTalep.Delete()
                End If
            Case Else
                strHata = strSp & " tanımlı değil."
                Return Nothing
        End Select
        If strSp.StartsWith("sp_EB_DepoTalep") Then mobjVeri.Kaydet()
        Dim ds As New DataSet
        dt.TableName = "Table"
        ds.Tables.Add(dt)
        Return ds
    End Function

    ''' <summary>A transfer request by its 13-character number.</summary>
    Private Function Talep(ByVal strEvrakNo As String) As DataRow
        Return mobjVeri.Tablo("Documents").Select("ObjType = 'InventoryTransferRequests' AND EvrakNo = " & Veri.Metin(strEvrakNo)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Writes a line of a transfer request: the first line (no number yet) opens the request,
    ''' numbered SERI + 10 digits + 0; SATIRNO 0 adds a line, another SATIRNO sets that line's
    ''' quantity. Answers the request's ID first, then EVRAKNO, SERI, NO, ID and SATIRNO.
    ''' </summary>
    Private Function TalepEkle() As DataTable
        Dim dt As DataTable = Veri.Yeni("Table", "SONUC:Int32,EVRAKNO,SERI,NO:Int32,ID:Int32,SATIRNO:Int32")
        Dim drTalep As DataRow = Talep(CStr(P("@EVRAKNO")))
        If drTalep Is Nothing Then
            Dim intNo As Integer = mobjVeri.YeniBelgeNo()
            Dim drKullanici As DataRow = mobjVeri.Tablo("Users").Select("[KULLANICI ADI] = " & Veri.Metin(mstrKullanici)).FirstOrDefault()
            drTalep = mobjVeri.Tablo("Documents").Rows.Add(intNo, "InventoryTransferRequests", intNo, P("@TARIH"), P("@KAYNAKDEPO"), P("@HEDEFDEPO"), "", mstrKullanici, If(drKullanici Is Nothing, mstrKullanici, drKullanici("UZUN ADI")), 0, 0, "O", P("@SERI"), P("@SERI") & intNo.ToString("0000000000") & "0", 0)
        End If
        Dim intBelge As Integer = drTalep("DocEntry")
        Dim intSatir As Integer = CInt(P("@SATIRNO")) - 1
        If intSatir < 0 Then
            intSatir = mobjVeri.Satirlar(intBelge).Select(Function(dr) CInt(dr("LineNum")) + 1).DefaultIfEmpty(0).Max()
            Dim drStok As DataRow = mobjVeri.Stok(CStr(P("@STOKKODU")))
            mobjVeri.Tablo("Lines").Rows.Add(intBelge, intSatir, P("@STOKKODU"), P("@KAYNAKDEPO"), P("@HEDEFDEPO"), P("@MIKTAR"), 0, 0, P("@BARKOD"), drStok("Unit" & CInt(P("@BIRIM"))), P("@BIRIM"))
        Else
            mobjVeri.Tablo("Lines").Select("DocEntry = " & intBelge & " AND LineNum = " & intSatir)(0)("Quantity") = P("@MIKTAR")
        End If
        dt.Rows.Add(intBelge, drTalep("EvrakNo"), drTalep("Series"), drTalep("DocNum"), intBelge, intSatir + 1)
        Return dt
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
