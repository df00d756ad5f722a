' The ERP entities and views (EBYS_CAL_*) that the client reads, computed from the stand-in's
' documents and stock. Each is a table of every row; the caller's $filter selects among them.
Public Class Gorunum
    Private ReadOnly mobjVeri As Veri

    Private Const BaslikKolonlari As String = "ID:Int32,EVRAK_NO:Int32,ACIKLAMA,TARIH:DateTime,KAYNAK_DEPO_NO,KAYNAK_DEPO_ADI,HEDEF_DEPO_NO,HEDEF_DEPO_ADI,OLUSTURAN,OLUSTURAN_ADI,GONDEREN,KAYNAK_DEPO,HEDEF_DEPO,MIKTAR:Double,SIPARIS_NO,TESLIM_TARIHI:DateTime,MUSTERI,TEMSILCI,DEPO_NO"
    Private Const SatirKolonlari As String = "ID:Int32,EVRAK_NO:Int32,TARIH:DateTime,KAYNAK_DEPO_NO,HEDEF_DEPO_NO,SATIR:Int32,SATIR_NO:Int32,BARKOD,KODU,ADI,BIRIM,BIRIM_PNTR:Int32,SATIR_TALEP:Double,PARTISIZ,PARTI,PARTI_TALEP:Double,MIKTAR:Double,OKUTULAN:Double,T_MIKTAR:Double,P_MIKTAR:Double,KARSILANAN:Double"

    Public Sub New(ByVal objVeri As Veri)
        mobjVeri = objVeri
    End Sub

    ''' <summary>
    ''' The entity or view of that name, or Nothing when there is none. blnVerilecek: a request's
    ''' lines are read for fulfilment, with MIKTAR what is given.
    ''' </summary>
    Public Function Getir(ByVal strAd As String, Optional ByVal blnVerilecek As Boolean = True) As DataTable
        Select Case strAd
            Case "Warehouses", "Items", "U_EBYS_SAYIMYAZDIR", "U_EBYS_SAYIM"
                Return mobjVeri.Tablo(strAd).Copy()
            Case "U_EBYS_SAYIMPARTI"
                Dim dt As DataTable = Veri.Yeni("value", "U_EBYS_Stok,U_EBYS_Parti,U_EBYS_Sira:Int32")
                For Each dr As DataRow In mobjVeri.Tablo("Batches").Rows
                    dt.Rows.Add(dr("ItemCode"), dr("BatchNumber"), dr("Sira"))
                Next
                Return dt
            Case "EBYS_CAL_ITEM_BARCODE"
                Dim dt As DataTable = Veri.Yeni("value", "BARKOD,KODU,ADI,BIRIM,BIRIM_PNTR:Int32,PARTI_TAKIP,BIRIM_1,BIRIM_2,BIRIM_3,BIRIM_2_KTSY:Double,BIRIM_3_KTSY:Double")
                For Each dr As DataRow In mobjVeri.Tablo("Items").Rows
                    dt.Rows.Add(dr("BarCode"), dr("ItemCode"), dr("ItemName"), dr("Unit1"), 1, dr("ManageBatchNumbers"), dr("Unit1"), dr("Unit2"), dr("Unit3"), dr("Factor2"), dr("Factor3"))
                Next
                Return dt
            Case "EBYS_CAL_ITEM_BATCH_QTY"
                Dim dt As DataTable = Veri.Yeni("value", "KODU,DEPO_NO,DEPO_ADI,PARTI,MIKTAR:Double")
                For Each dr As DataRow In mobjVeri.Tablo("Stock").Select("Quantity <> 0", "WarehouseCode, BatchNumber")
                    dt.Rows.Add(dr("ItemCode"), dr("WarehouseCode"), mobjVeri.Depo(dr("WarehouseCode")), dr("BatchNumber"), dr("Quantity"))
                Next
                Return dt
            Case "EBYS_CAL_DEL_DRF_BATCH_QTY_CTRL"
                Return Kullanilabilir(True)
            Case "EBYS_CAL_DEL_DRF_QTY_CTRL"
                Return Kullanilabilir(False)
            Case "EBYS_CAL_STK_TRF_LIST"
                ' Transfers into the transit warehouse that no later transfer has received.
                Dim strNakliye As String = mobjVeri.Tablo("GeneralParameters").Rows(0)("NAKLIYEDEPO").ToString
                Return Basliklar("StockTransfers", Function(dr) mobjVeri.Satirlar(dr("DocEntry")).Any(Function(l) l("WarehouseCode") = strNakliye) AndAlso mobjVeri.Tablo("Documents").Select("RefDocEntr = " & dr("DocEntry")).Length = 0)
            Case "EBYS_CAL_STK_TRF_DTL"
                Return Satirlar("StockTransfers")
            Case "EBYS_CAL_STK_TRF_DRF_LIST"
                Return Basliklar("StockTransferDrafts", Function(dr) dr("Status") = "O")
            Case "EBYS_CAL_STK_TRF_DRF_DTL"
                Return Satirlar("StockTransferDrafts", True)
            Case "EBYS_CAL_STK_TRF_DRF_DTL2"
                Return Satirlar("StockTransferDrafts")
            Case "EBYS_CAL_STK_TRF_FROM_DRF"
                Dim dt As DataTable = Veri.Yeni("value", "EVRAK_NO:Int32,TASLAK_EVRAK_NO:Int32")
                For Each dr As DataRow In mobjVeri.Tablo("Documents").Select("ObjType = 'StockTransfers' AND DraftEntry > 0")
                    dt.Rows.Add(dr("DocNum"), dr("DraftEntry"))
                Next
                Return dt
            Case "EBYS_CAL_STK_TRF_REQ_LIST"
                Return Basliklar("InventoryTransferRequests", Function(dr) True)
            Case "EBYS_CAL_STK_TRF_REQ_DTL"
                Return Satirlar("InventoryTransferRequests", blnVerilecek)
            Case "EBYS_CAL_DEL_DRF_LIST"
                Return Basliklar("Drafts", Function(dr) dr("Status") = "O")
            Case "EBYS_CAL_DEL_DRF_DTL"
                Return Satirlar("Drafts")
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Stock a warehouse, item (and batch) with what open delivery drafts have picked of it:
    ''' DEPODAKI on hand, TESLIMATTAKI in deliveries, KULLANILABILIR the difference.
    ''' </summary>
    Private Function Kullanilabilir(ByVal blnPartili As Boolean) As DataTable
        Dim dt As DataTable = Veri.Yeni("value", "DEPO_NO,KODU,PARTI,DEPODAKI:Double,TESLIMATTAKI:Double,KULLANILABILIR:Double")
        dt.PrimaryKey = New DataColumn() {dt.Columns("DEPO_NO"), dt.Columns("KODU"), dt.Columns("PARTI")}
        Dim Ekle = Sub(strDepo As String, strKod As String, strParti As String, dblDepoda As Double, dblTeslimatta As Double)
                       If Not blnPartili Then strParti = ""
                       Dim dr As DataRow = dt.Rows.Find(New Object() {strDepo, strKod, strParti})
                       If dr Is Nothing Then dr = dt.Rows.Add(strDepo, strKod, strParti, 0.0, 0.0, 0.0)
                       dr("DEPODAKI") += dblDepoda
                       dr("TESLIMATTAKI") += dblTeslimatta
                       dr("KULLANILABILIR") = dr("DEPODAKI") - dr("TESLIMATTAKI")
                   End Sub
        For Each dr As DataRow In mobjVeri.Tablo("Stock").Rows
            Ekle(dr("WarehouseCode"), dr("ItemCode"), dr("BatchNumber"), dr("Quantity"), 0)
        Next
        For Each drBelge As DataRow In mobjVeri.Tablo("Documents").Select("ObjType = 'Drafts' AND Status = 'O'")
            For Each drSatir In mobjVeri.Satirlar(drBelge("DocEntry"))
                For Each drParti In mobjVeri.Partiler(drBelge("DocEntry"), drSatir("LineNum"))
                    Ekle(drSatir("FromWarehouseCode"), drSatir("ItemCode"), drParti("BatchNumber"), 0, drParti("Quantity"))
                Next
            Next
        Next
        Return dt
    End Function

    ''' <summary>One row a document of the type that the condition keeps.</summary>
    Private Function Basliklar(ByVal strTur As String, ByVal Kosul As Func(Of DataRow, Boolean)) As DataTable
        Dim dt As DataTable = Veri.Yeni("value", BaslikKolonlari)
        For Each dr As DataRow In mobjVeri.Tablo("Documents").Select("ObjType = " & Veri.Metin(strTur), "DocEntry")
            If Not Kosul(dr) Then Continue For
            Dim dblMiktar As Double = mobjVeri.Satirlar(dr("DocEntry")).Sum(Function(l) CDbl(l("Quantity")))
            dt.Rows.Add(dr("DocEntry"), dr("DocNum"), dr("Comments"), dr("DocDate"), dr("FromWarehouse"), mobjVeri.Depo(dr("FromWarehouse")), dr("ToWarehouse"), mobjVeri.Depo(dr("ToWarehouse")),
                        dr("CreatorName"), dr("CreatorName"), dr("CreatorName"), mobjVeri.Depo(dr("FromWarehouse")), mobjVeri.Depo(dr("ToWarehouse")), dblMiktar,
                        dr("OrderNo"), dr("DueDate"), dr("CardName"), dr("SalesPerson"), dr("FromWarehouse"))
        Next
        Return dt
    End Function

    ''' <summary>
    ''' One row a line and batch of the documents of a type (one row with PARTI "" for a line with
    ''' no batch): SATIR_TALEP and T_MIKTAR the line's quantity, MIKTAR and PARTI_TALEP the batch's
    ''' (the line's when it has none), P_MIKTAR what the batch holds. Where the screen fulfils the
    ''' document (blnVerilecek), MIKTAR is what it gives, 0 at first; KARSILANAN is what transfers
    ''' based on a request's line have given.
    ''' </summary>
    Private Function Satirlar(ByVal strTur As String, Optional ByVal blnVerilecek As Boolean = False) As DataTable
        Dim dt As DataTable = Veri.Yeni("value", SatirKolonlari)
        For Each drBelge As DataRow In mobjVeri.Tablo("Documents").Select("ObjType = " & Veri.Metin(strTur), "DocEntry")
            For Each drSatir In mobjVeri.Satirlar(drBelge("DocEntry"))
                Dim drStok As DataRow = mobjVeri.Stok(drSatir("ItemCode"))
                Dim dblSatir As Double = drSatir("Quantity")
                Dim drPartiler() As DataRow = mobjVeri.Partiler(drBelge("DocEntry"), drSatir("LineNum"))
                Dim lstParti = drPartiler.Select(Function(p) New KeyValuePair(Of String, Double)(p("BatchNumber"), p("Quantity"))).ToList()
                If lstParti.Count = 0 Then lstParti.Add(New KeyValuePair(Of String, Double)("", Double.NaN))
                For Each kv In lstParti
                    Dim dblParti As Double = If(Double.IsNaN(kv.Value), dblSatir, kv.Value)
                    Dim dblKarsilanan As Double = mobjVeri.Tablo("Lines").Select("BaseEntry = " & drBelge("DocEntry") & " AND BaseLine = " & drSatir("LineNum")).Sum(Function(l) CDbl(l("Quantity")))
                    dt.Rows.Add(drBelge("DocEntry"), drBelge("DocNum"), drBelge("DocDate"), drBelge("FromWarehouse"), drBelge("ToWarehouse"), drSatir("LineNum"), drSatir("LineNum") + 1,
                                drStok("BarCode"), drSatir("ItemCode"), drStok("ItemName"), drStok("Unit1"), 1, dblSatir, "", kv.Key, If(lstParti.Count = 1 And kv.Key = "" And strTur = "InventoryTransferRequests", 0, dblParti),
                                If(blnVerilecek, 0, dblParti), 0, dblSatir, If(Double.IsNaN(kv.Value), 0, kv.Value), dblKarsilanan)
                Next
            Next
        Next
        Return dt
    End Function
End Class
