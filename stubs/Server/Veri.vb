' The stand-in web service's data: plain tables read from its data file and written back after
' every change. Column types are set here; the file holds only the rows.
Imports System.IO

Public Class Veri
    Public ReadOnly Ds As New DataSet("Veri")
    Public ReadOnly Dosya As String
    Public ReadOnly YaziciKaydi As String

    Private Shared ReadOnly Tanimlar As String() = {
        "Firma|Db,FirmaNo:Int32,Yil:Int32",
        "Versions|Program,Version",
        "Warehouses|WarehouseCode,WarehouseName",
        "Items|ItemCode,ItemName,BarCode,ManageBatchNumbers,Unit1,Unit2,Unit3,Factor2:Double,Factor3:Double",
        "Batches|ItemCode,BatchNumber,Sira:Int32",
        "Stock|WarehouseCode,ItemCode,BatchNumber,Quantity:Double",
        "Users|KULLANICI ADI,UZUN ADI,ŞİFRE,KULLANICI AKTİF:Boolean,FİRMA AKTİF:Boolean,ERİŞİM:Boolean,ID:Int32,DEĞİŞİKLİK:Int32",
        "UserParameters|KULLANICI ADI,YAZICI,YAZDIR:Boolean,KAYNAK DEPO,HEDEF DEPO,CALISTIGI DEPO,GORDUGU DEPO,URETIM DEPO,TUKETIM DEPO,EMAIL,SIPARIS CARI,SIPARIS DEPO,SIPARIS SERI,URETIM SILEBILIR:Boolean,SIPARIS OKUTMA:Byte",
        "GeneralParameters|MAIL FROM,MAIL FROM OUT,URETIM MAIL,DEPO MAIL,DEPO SEVK NEDEN,DEPO SEVK NEDEN MAIL,SIPARIS YETKILI MAIL,TARIH LIMIT:DateTime,SIPARIS DEFAULT DEPO:Int32,NAKLIYEDEPO:Int32,TALEPSERI,DEPOSEVKSERI,RAFTAKIBI:Boolean,URTSURETAKPDEPO,SIPARIS FATURA MAIL",
        "Menu|KULLANICI ADI,Name,RowNumber:Int32",
        "WarehouseParameters|DEPO,YAZICI1,YAZICI2,YAZICI3",
        "Documents|DocEntry:Int32,ObjType,DocNum:Int32,DocDate:DateTime,FromWarehouse,ToWarehouse,Comments,CreatorCode,CreatorName,RefDocEntr:Int32,DraftEntry:Int32,Status,Series,EvrakNo,Flag:Int32,CardCode,CardName,OrderNo,DueDate:DateTime,SalesPerson",
        "Lines|DocEntry:Int32,LineNum:Int32,ItemCode,FromWarehouseCode,WarehouseCode,Quantity:Double,BaseEntry:Int32,BaseLine:Int32,BarCode,Unit,UnitNo:Int32",
        "LineBatches|DocEntry:Int32,LineNum:Int32,BatchNumber,Quantity:Double",
        "U_EBYS_SAYIMYAZDIR|U_EBYS_Depo,U_EBYS_Raf,U_EBYS_SayimNo:Int32,U_EBYS_Barkod,U_EBYS_Parti,U_EBYS_Miktar:Double,U_EBYS_SatirNo:Int32,U_EBYS_CreateDate:DateTime,U_EBYS_CreateTime,U_EBYS_CreateUser,U_EBYS_MacAddr,U_EBYS_Revizyon:Int32",
        "U_EBYS_SAYIM|U_EBYS_Depo,U_EBYS_Raf,U_EBYS_SayimNo:Int32,U_EBYS_Barkod,U_EBYS_Parti,U_EBYS_Miktar:Double,U_EBYS_SatirNo:Int32,U_EBYS_CreateDate:DateTime,U_EBYS_CreateTime,U_EBYS_CreateUser"}

    Public Sub New(ByVal strDosya As String)
        Dosya = Path.GetFullPath(strDosya)
        YaziciKaydi = Path.Combine(Path.GetDirectoryName(Dosya), "print.log")
        For Each strTanim In Tanimlar
            Ds.Tables.Add(Yeni(strTanim.Split("|"c)(0), strTanim.Split("|"c)(1)))
        Next
        Ds.ReadXml(Dosya, XmlReadMode.IgnoreSchema)
        Ds.AcceptChanges()
    End Sub

    ''' <summary>A table from a column list: "A,B:Int32" (a column without a type is a String).</summary>
    Public Shared Function Yeni(ByVal strAd As String, ByVal strKolonlar As String) As DataTable
        Dim dt As New DataTable(strAd)
        For Each strKolon In strKolonlar.Split(","c)
            Dim p() As String = strKolon.Split(":"c)
            dt.Columns.Add(p(0), Type.GetType("System." & If(p.Length > 1, p(1), "String")))
        Next
        Return dt
    End Function

    Public Function Tablo(ByVal strAd As String) As DataTable
        Return Ds.Tables(strAd)
    End Function

    Public Sub Kaydet()
        Ds.WriteXml(Dosya)
    End Sub

    Public Shared Function Metin(ByVal strDeger As String) As String
        Return "'" & strDeger.Replace("'", "''") & "'"
    End Function

    Public Function Depo(ByVal strKod As String) As String
        Dim dr As DataRow = Tablo("Warehouses").Select("WarehouseCode = " & Metin(strKod)).FirstOrDefault()
        Return If(dr Is Nothing, "", CStr(dr("WarehouseName")))
    End Function

    Public Function Stok(ByVal strKod As String) As DataRow
        Return Tablo("Items").Select("ItemCode = " & Metin(strKod)).FirstOrDefault()
    End Function

    Public Function YeniBelgeNo() As Integer
        Dim objMax As Object = Tablo("Documents").Compute("MAX(DocEntry)", "")
        Return If(IsDBNull(objMax), 1, CInt(objMax) + 1)
    End Function

    Public Function Belge(ByVal intNo As Integer, ByVal strTur As String) As DataRow
        Return Tablo("Documents").Select("DocEntry = " & intNo & " AND ObjType = " & Metin(strTur)).FirstOrDefault()
    End Function

    Public Function Satirlar(ByVal intNo As Integer) As DataRow()
        Return Tablo("Lines").Select("DocEntry = " & intNo, "LineNum")
    End Function

    Public Function Partiler(ByVal intNo As Integer, ByVal intSatir As Integer) As DataRow()
        Return Tablo("LineBatches").Select("DocEntry = " & intNo & " AND LineNum = " & intSatir, "BatchNumber")
    End Function

    ''' <summary>Adds a quantity (negative to take away) to a warehouse's stock of an item and batch.</summary>
    Public Sub StokEkle(ByVal strDepo As String, ByVal strKod As String, ByVal strParti As String, ByVal dblMiktar As Double)
        Dim dtStok As DataTable = Tablo("Stock")
        Dim dr As DataRow = dtStok.Select("WarehouseCode = " & Metin(strDepo) & " AND ItemCode = " & Metin(strKod) & " AND BatchNumber = " & Metin(strParti)).FirstOrDefault()
        If dr Is Nothing Then dr = dtStok.Rows.Add(strDepo, strKod, strParti, 0.0)
        dr("Quantity") += dblMiktar
    End Sub

    ''' <summary>Moves the stock of a document's lines from each line's source to its warehouse.</summary>
    Public Sub StokTasi(ByVal intNo As Integer)
        For Each drSatir In Satirlar(intNo)
            Dim drPartiler() As DataRow = Partiler(intNo, drSatir("LineNum"))
            If drPartiler.Length = 0 Then
                StokEkle(drSatir("FromWarehouseCode"), drSatir("ItemCode"), "", -drSatir("Quantity"))
                StokEkle(drSatir("WarehouseCode"), drSatir("ItemCode"), "", drSatir("Quantity"))
            End If
            For Each drParti In drPartiler
                StokEkle(drSatir("FromWarehouseCode"), drSatir("ItemCode"), drParti("BatchNumber"), -drParti("Quantity"))
                StokEkle(drSatir("WarehouseCode"), drSatir("ItemCode"), drParti("BatchNumber"), drParti("Quantity"))
            Next
        Next
    End Sub
End Class
