' SAP_Record_Process: the ERP paths the client sends as text. The part after /b1s/v1/ (and
' sml.svc/) names an entity or a view, with (key) and /SaveDraftToDocument; the query takes
' $filter (eq, ne, and, or, parentheses, quoted text, numbers, null), $select, $orderby and
' $apply=aggregate(X with max as Y). A GET fills the caller's table "value", keeping its columns
' and key; POST and PATCH write documents and user tables.
Imports System.Text.RegularExpressions

Public Class Servis
    Private ReadOnly mobjVeri As Veri

    Public Sub New(ByVal objVeri As Veri)
        mobjVeri = objVeri
    End Sub

    Public Function Calistir(ByVal strPath As String, ByVal strVerb As String, ByRef ds As DataSet) As String
        ' Only a key of digits in parentheses is recognized; a quoted key such as Items('A1'),
        ' which OData allows, leaves text before the end of the path, so the match fails and the
        ' caller gets the unrecognized-address message.
        Dim m As Match = Regex.Match(strPath, "/b1s/v1/(?:sml\.svc/)?(\w+)(?:\((\d+)\))?(?:/(\w+))?(?:\?(.*))?$", RegexOptions.Singleline)
        If Not m.Success Then Return "Hata : Tanınmayan adres " & strPath
        Dim strAd As String = m.Groups(1).Value
        Dim intAnahtar As Integer = If(m.Groups(2).Success, CInt(m.Groups(2).Value), 0)
        Dim strIslem As String = m.Groups(3).Value
        Dim dicSorgu As New Dictionary(Of String, String)
        For Each strParca In m.Groups(4).Value.Split("&"c)
            Dim intEsit As Integer = strParca.IndexOf("="c)
            If intEsit > 0 Then dicSorgu(strParca.Substring(0, intEsit)) = strParca.Substring(intEsit + 1)
        Next

        Select Case strVerb
            Case "GET"
                ' Of a request's lines, the fulfilling screen (its table has SATIR_TALEP) reads in
                ' MIKTAR what it gives; the request screen reads the quantity asked.
                Dim blnVerilecek As Boolean = ds IsNot Nothing AndAlso ds.Tables.Contains("value") AndAlso ds.Tables("value").Columns.Contains("SATIR_TALEP")
                Dim dt As DataTable = New Gorunum(mobjVeri).Getir(strAd, blnVerilecek)
                If dt Is Nothing Then Return "Hata : " & strAd & " bulunamadı."
                Dim drSatirlar() As DataRow
                Try
                    drSatirlar = dt.Select(If(dicSorgu.ContainsKey("$filter"), Filtre(dicSorgu("$filter")), ""), If(dicSorgu.ContainsKey("$orderby"), dicSorgu("$orderby"), ""))
                Catch ex As Exception
                    Return "Hata : " & ex.Message
                End Try
                If dicSorgu.ContainsKey("$apply") Then drSatirlar = Topla(dt, drSatirlar, dicSorgu("$apply"))
                ds = Doldur(ds, If(drSatirlar.Length > 0, drSatirlar(0).Table, dt), drSatirlar)
                Return "OK"
            Case "POST"
                If strIslem = "SaveDraftToDocument" Then Return TaslakBelgeye(intAnahtar)
                Select Case strAd
                    Case "StockTransferDrafts", "StockTransfers"
                        Dim intNo As Integer = mobjVeri.YeniBelgeNo()
                        Dim strHata As String = BelgeYaz(intNo, strAd, ds)
                        If strHata <> "" Then Return strHata
                        If strAd = "StockTransfers" Then mobjVeri.StokTasi(intNo)
                        mobjVeri.Kaydet()
                        Return "OK:" & intNo
                    Case "U_EBYS_SAYIMYAZDIR", "U_EBYS_SAYIM"
                        Dim dtHedef As DataTable = mobjVeri.Tablo(strAd)
                        For Each drGelen As DataRow In ds.Tables(0).Rows
                            Dim drYeni As DataRow = dtHedef.NewRow()
                            For Each dc As DataColumn In dtHedef.Columns
                                If drGelen.Table.Columns.Contains(dc.ColumnName) Then drYeni(dc) = drGelen(dc.ColumnName)
                            Next
                            dtHedef.Rows.Add(drYeni)
                        Next
                        mobjVeri.Kaydet()
                        Return "OK"
                End Select
            Case "PATCH"
                Select Case strAd
                    Case "StockTransferDrafts"
                        If mobjVeri.Belge(intAnahtar, strAd) Is Nothing Then Return "Hata : " & intAnahtar & " no'lu taslak yok."
                        For Each dr In mobjVeri.Tablo("Lines").Select("DocEntry = " & intAnahtar).Concat(mobjVeri.Tablo("LineBatches").Select("DocEntry = " & intAnahtar))
                            dr.Delete()
                        Next
                        Dim strHata As String = BelgeYaz(intAnahtar, strAd, ds)
                        If strHata <> "" Then Return strHata
                        mobjVeri.Kaydet()
                        Return "OK"
                    Case "Drafts"
                        If mobjVeri.Belge(intAnahtar, strAd) Is Nothing Then Return "Hata : " & intAnahtar & " no'lu teslimat yok."
                        Dim dtParti As DataTable = mobjVeri.Tablo("LineBatches")
                        For Each drGelen As DataRow In ds.Tables("teslimat").Rows
                            Dim dr As DataRow = dtParti.Select("DocEntry = " & intAnahtar & " AND LineNum = " & drGelen("LineNum") & " AND BatchNumber = " & Veri.Metin(drGelen("BatchNumber"))).FirstOrDefault()
                            If dr Is Nothing Then dr = dtParti.Rows.Add(intAnahtar, drGelen("LineNum"), drGelen("BatchNumber"), 0.0)
                            dr("Quantity") += drGelen("Quantity")
                        Next
                        mobjVeri.Kaydet()
                        Return "OK"
                End Select
        End Select
        Return "Hata : " & strVerb & " " & strAd & " desteklenmiyor."
    End Function

    ''' <summary>An OData $filter as a DataTable.Select expression; quoted text is left as it is.</summary>
    Public Shared Function Filtre(ByVal strFiltre As String) As String
        ' Only eq and ne, with null, are translated; other OData operators such as gt, ge, lt and
        ' le, and functions such as startswith or contains, reach DataTable.Select unchanged,
        ' which rejects them, so the GET returns a "Hata :" message where an OData service would
        ' filter.
        Dim strParca() As String = Regex.Split(strFiltre, "('(?:[^']|'')*')")
        For i As Integer = 0 To strParca.Length - 1 Step 2
            Dim s As String = Regex.Replace(strParca(i), "(\w+)\s+eq\s+null\b", "$1 IS NULL")
            s = Regex.Replace(s, "(\w+)\s+ne\s+null\b", "$1 IS NOT NULL")
            s = Regex.Replace(s, "\beq\b", "=")
            strParca(i) = Regex.Replace(s, "\bne\b", "<>")
        Next
        Return String.Join("", strParca)
    End Function

    ''' <summary>$apply=aggregate(X with max as Y): one row of the largest X, or none.</summary>
    Private Function Topla(ByVal dt As DataTable, ByVal drSatirlar() As DataRow, ByVal strApply As String) As DataRow()
        ' Only "with max" is recognized; OData's aggregate also offers sum, min, average and
        ' countdistinct, which this stub does not handle.
        Dim m As Match = Regex.Match(strApply, "aggregate\((\w+) with max as (\w+)\)")
        Dim dtSonuc As New DataTable("value")
        dtSonuc.Columns.Add(m.Groups(2).Value, dt.Columns(m.Groups(1).Value).DataType)
        If drSatirlar.Length = 0 Then Return New DataRow() {}
        dtSonuc.Rows.Add(drSatirlar.Max(Function(dr) dr(m.Groups(1).Value)))
        Return dtSonuc.Select()
    End Function

    ''' <summary>
    ''' Fills the caller's table "value" (its columns, types and key kept; other columns of the view
    ''' added) with the rows; the caller's other tables come back as they were sent.
    ''' </summary>
    Private Function Doldur(ByVal ds As DataSet, ByVal dtKaynak As DataTable, ByVal drSatirlar() As DataRow) As DataSet
        If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables(0).TableName <> "value" Then
            ds = New DataSet("NewDataSet")
            ds.Tables.Add("value")
        End If
        Dim dt As DataTable = ds.Tables("value")
        dt.Clear()
        For Each dc As DataColumn In dtKaynak.Columns
            If Not dt.Columns.Contains(dc.ColumnName) Then dt.Columns.Add(dc.ColumnName, dc.DataType)
        Next
        For Each drKaynak In drSatirlar
            Dim dr As DataRow = dt.NewRow()
            For Each dc As DataColumn In dt.Columns
                If dtKaynak.Columns.Contains(dc.ColumnName) AndAlso Not IsDBNull(drKaynak(dc.ColumnName)) Then dr(dc) = Convert.ChangeType(drKaynak(dc.ColumnName), dc.DataType)
            Next
            dt.Rows.Add(dr)
        Next
        ds.AcceptChanges()
        Return ds
    End Function

    ''' <summary>
    ''' Writes a document from a posted DataSet: the header from row 0 of its first table, a line for
    ''' each row of SATIR (the grouped lines), and each line's batches from the rows of the first
    ''' table that match the line on SATIR's columns.
    ''' </summary>
    Private Function BelgeYaz(ByVal intNo As Integer, ByVal strTur As String, ByVal ds As DataSet) As String
        If ds Is Nothing OrElse ds.Tables.Count < 2 OrElse ds.Tables(0).Rows.Count = 0 Then Return "Hata : Belge boş."
        Dim dtDetay As DataTable = ds.Tables(0)
        Dim dtSatir As DataTable = ds.Tables("SATIR")
        Dim drBaslik As DataRow = dtDetay.Rows(0)
        Dim B = Function(strKolon As String) If(dtDetay.Columns.Contains(strKolon), drBaslik(strKolon), DBNull.Value)
        Dim drBelge As DataRow = mobjVeri.Belge(intNo, strTur)
        If drBelge Is Nothing Then
            drBelge = mobjVeri.Tablo("Documents").Rows.Add(intNo, strTur, intNo)
            drBelge("Status") = "O"
        End If
        drBelge("DocDate") = B("DocDate")
        drBelge("FromWarehouse") = B("FromWarehouse")
        drBelge("ToWarehouse") = B("ToWarehouse")
        drBelge("Comments") = B("Comments")
        drBelge("CreatorCode") = B("U_EBYS_CreateUserCode")
        drBelge("CreatorName") = B("U_EBYS_CreateUserName")
        drBelge("RefDocEntr") = B("RefDocEntr")
        drBelge("CardCode") = B("CardCode")
        drBelge("CardName") = B("CardName")

        Dim strEslesen() As String = dtSatir.Columns.Cast(Of DataColumn).Select(Function(dc) dc.ColumnName).Where(Function(s) s <> "Quantity" AndAlso dtDetay.Columns.Contains(s)).ToArray()
        Dim intSatir As Integer = 0
        For Each drSatir As DataRow In dtSatir.Rows
            Dim S = Function(strKolon As String) If(dtSatir.Columns.Contains(strKolon), drSatir(strKolon), DBNull.Value)
            Dim drStok As DataRow = mobjVeri.Stok(drSatir("ItemCode"))
            mobjVeri.Tablo("Lines").Rows.Add(intNo, intSatir, drSatir("ItemCode"), drSatir("FromWarehouseCode"), drSatir("WarehouseCode"), drSatir("Quantity"), S("BaseEntry"), S("BaseLine"), If(drStok Is Nothing, "", drStok("BarCode")))
            For Each drDetay As DataRow In dtDetay.Rows
                If strEslesen.All(Function(k) drDetay(k).Equals(drSatir(k))) AndAlso CStr(drDetay("BatchNumber")) <> "" AndAlso drDetay("Quantity") <> 0 Then
                    mobjVeri.Tablo("LineBatches").Rows.Add(intNo, intSatir, drDetay("BatchNumber"), drDetay("Quantity"))
                End If
            Next
            intSatir += 1
        Next
        Return ""
    End Function

    ''' <summary>Turns an open transfer draft into a transfer that remembers it, and moves the stock.</summary>
    Private Function TaslakBelgeye(ByVal intTaslak As Integer) As String
        Dim drTaslak As DataRow = mobjVeri.Belge(intTaslak, "StockTransferDrafts")
        If drTaslak Is Nothing OrElse CStr(drTaslak("Status")) <> "O" Then Return "Hata : " & intTaslak & " no'lu açık taslak yok."
        Dim intNo As Integer = mobjVeri.YeniBelgeNo()
        Dim drBelge As DataRow = mobjVeri.Tablo("Documents").Rows.Add(drTaslak.ItemArray)
        drBelge("DocEntry") = intNo
        drBelge("DocNum") = intNo
        drBelge("ObjType") = "StockTransfers"
        drBelge("DraftEntry") = intTaslak
        drTaslak("Status") = "C"
        For Each strTablo In {"Lines", "LineBatches"}
            For Each dr In mobjVeri.Tablo(strTablo).Select("DocEntry = " & intTaslak)
                Dim drYeni As DataRow = mobjVeri.Tablo(strTablo).Rows.Add(dr.ItemArray)
                drYeni("DocEntry") = intNo
            Next
        Next
        mobjVeri.StokTasi(intNo)
        mobjVeri.Kaydet()
        Return "OK"
    End Function
End Class
