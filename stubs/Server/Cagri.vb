' One SOAP call to the stand-in web service: reads the wrapped parameters of the request element,
' runs the method and writes the wrapped answer (the result, then the ByRef parameters).
Imports System.IO

Public Class Cagri
    Private Const XsiNs As String = "http://www.w3.org/2001/XMLSchema-instance"
    Private ReadOnly melmIstek As XmlElement
    Private ReadOnly mobjSunucu As Sunucu
    Private ReadOnly mlstCikis As New List(Of KeyValuePair(Of String, Object))

    Public Sub New(ByVal elmIstek As XmlElement, ByVal objSunucu As Sunucu)
        melmIstek = elmIstek
        mobjSunucu = objSunucu
    End Sub

    Private Function Eleman(ByVal strAd As String) As XmlElement
        For Each nd As XmlNode In melmIstek.ChildNodes
            If nd.NodeType = XmlNodeType.Element AndAlso nd.LocalName = strAd Then Return nd
        Next
        Return Nothing
    End Function

    Private Function Metin(ByVal strAd As String) As String
        Dim elm As XmlElement = Eleman(strAd)
        If elm Is Nothing OrElse elm.GetAttribute("nil", XsiNs) = "true" Then Return Nothing
        Return elm.InnerText
    End Function

    ''' <summary>A value written with its runtime type (xsi:type), as Object parameters are sent.</summary>
    Public Shared Function Deger(ByVal elm As XmlElement) As Object
        If elm.GetAttribute("nil", XsiNs) = "true" Then Return Nothing
        Dim strTur As String = elm.GetAttribute("type", XsiNs)
        strTur = strTur.Substring(strTur.IndexOf(":"c) + 1)
        Dim s As String = elm.InnerText
        Select Case strTur
            Case "int" : Return XmlConvert.ToInt32(s)
            Case "short" : Return XmlConvert.ToInt16(s)
            Case "long" : Return XmlConvert.ToInt64(s)
            Case "unsignedByte" : Return XmlConvert.ToByte(s)
            Case "boolean" : Return XmlConvert.ToBoolean(s)
            Case "double" : Return XmlConvert.ToDouble(s)
            Case "decimal" : Return XmlConvert.ToDecimal(s)
            Case "dateTime" : Return XmlConvert.ToDateTime(s, XmlDateTimeSerializationMode.RoundtripKind)
            Case Else : Return s
        End Select
    End Function

    Private Function Degerler(ByVal strAd As String) As Object()
        Dim elm As XmlElement = Eleman(strAd)
        If elm Is Nothing Then Return New Object() {}
        Return elm.ChildNodes.OfType(Of XmlElement).Select(Function(e) Deger(e)).ToArray()
    End Function

    ''' <summary>A DataSet sent in the DataSet XML form: its schema, then its diffgram.</summary>
    Private Function VeriSeti(ByVal strAd As String) As DataSet
        Dim elm As XmlElement = Eleman(strAd)
        If elm Is Nothing OrElse Not elm.HasChildNodes Then Return Nothing
        Dim ds As New DataSet
        For Each nd As XmlElement In elm.ChildNodes.OfType(Of XmlElement)
            If nd.LocalName = "schema" Then
                ds.ReadXmlSchema(New XmlNodeReader(nd))
            ElseIf nd.LocalName = "diffgram" Then
                ds.ReadXml(New XmlNodeReader(nd), XmlReadMode.DiffGram)
            End If
        Next
        ds.AcceptChanges()
        Return ds
    End Function

    Private Sub Cikis(ByVal strAd As String, ByVal objDeger As Object)
        mlstCikis.Add(New KeyValuePair(Of String, Object)(strAd, objDeger))
    End Sub

    Public Function Calistir() As String
        Dim strMetot As String = melmIstek.LocalName
        Dim objVeri As Veri = mobjSunucu.Veri
        Dim objSonuc As Object
        Select Case strMetot
            Case "IniFileOku"
                Dim dr As DataRow = objVeri.Tablo("Firma").Rows(0)
                objSonuc = String.Format("{0}|{1}|{2}", dr("Db"), dr("FirmaNo"), dr("Yil"))
            Case "CompanySelect"
                objSonuc = objVeri.Tablo("Firma").Rows(0)("Db")
            Case "ServerDate"
                objSonuc = Now
            Case "GetUpdateUrl"
                objSonuc = GuncellemeAdresi()
            Case "GetUpdateInfo"
                Dim objGelen As New Version(CInt(Metin("maj")), CInt(Metin("min")), CInt(Metin("bld")))
                Dim dr As DataRow = objVeri.Tablo("Versions").Select("Program = '" & Metin("name").Replace("'", "''") & "'").FirstOrDefault()
                Dim blnVar As Boolean = dr IsNot Nothing AndAlso New Version(CStr(dr("Version"))) > objGelen
                objSonuc = New GuncellemeBilgisi With {.Url = GuncellemeAdresi(), .IsAvailable = blnVar, .newVersion = If(dr Is Nothing, "", CStr(dr("Version")))}
            Case "RaporCrystal"
                Dim strAdlar() As String = Metin("strParamList").Split("|"c)
                Dim objDegerler() As Object = Degerler("objParam")
                Dim strParametreler As String = String.Join("; ", strAdlar.Select(Function(s, i) s & "=" & If(i < objDegerler.Length, Convert.ToString(objDegerler(i)), "")))
                File.AppendAllText(objVeri.YaziciKaydi, String.Format("{0:s} report={1}; printer={2}; copies={3}; {4}{5}", Now, Metin("strReportName"), Metin("CURRENT_PRINTER"), Metin("intCopy"), strParametreler, Environment.NewLine))
                objSonuc = ""
            Case "Record_Select", "Record_AddUpdateDelete"
                Dim strHata As String = ""
                Dim ndKullanici As XmlNode = melmIstek.OwnerDocument.SelectSingleNode("//*[local-name()='SoapHeaderSecurity']/*[local-name()='UserName']")
                objSonuc = New Prosedur(objVeri, If(ndKullanici Is Nothing, "", ndKullanici.InnerText)).Calistir(Metin("strSp"), Metin("strParamList"), Degerler("objParamVal"), strHata)
                If strMetot = "Record_Select" Then Cikis("strHata", If(strHata, ""))
            Case "Record_SayimYazdir"
                objSonuc = ""
                Cikis("strHata", "")
                Cikis("dsListe", VeriSeti("dsListe"))
            Case "SAP_Record_Process"
                Dim ds As DataSet = VeriSeti("resDataSet")
                objSonuc = New Servis(objVeri).Calistir(Metin("strPath"), Metin("strVerb"), ds)
                Cikis("resDataSet", ds)
            Case Else
                Throw New InvalidOperationException("Unknown method " & strMetot)
        End Select

        Dim sb As New Text.StringBuilder
        Using w As XmlWriter = XmlWriter.Create(sb, New XmlWriterSettings With {.OmitXmlDeclaration = True, .ConformanceLevel = ConformanceLevel.Fragment})
            w.WriteStartElement(strMetot & "Response", Sunucu.SoapNs)
            Yaz(w, strMetot & "Result", objSonuc)
            For Each kv In mlstCikis
                Yaz(w, kv.Key, kv.Value)
            Next
            w.WriteEndElement()
        End Using
        Return sb.ToString()
    End Function

    Private Function GuncellemeAdresi() As String
        Return String.Format("http://127.0.0.1:{0}/download/", mobjSunucu.Port)
    End Function

    Private Sub Yaz(ByVal w As XmlWriter, ByVal strAd As String, ByVal objDeger As Object)
        If objDeger Is Nothing Then
            If strAd.EndsWith("Result") AndAlso Not TypeOf objDeger Is String Then
                w.WriteStartElement(strAd, Sunucu.SoapNs)
                w.WriteAttributeString("xsi", "nil", XsiNs, "true")
                w.WriteEndElement()
            End If
            Return
        End If
        w.WriteStartElement(strAd, Sunucu.SoapNs)
        If TypeOf objDeger Is DataSet Then
            Dim ds As DataSet = objDeger
            ds.WriteXmlSchema(w)
            ds.WriteXml(w, XmlWriteMode.DiffGram)
        ElseIf TypeOf objDeger Is GuncellemeBilgisi Then
            Dim ui As GuncellemeBilgisi = objDeger
            w.WriteElementString("Url", Sunucu.SoapNs, ui.Url)
            w.WriteElementString("IsAvailable", Sunucu.SoapNs, XmlConvert.ToString(ui.IsAvailable))
            w.WriteElementString("newVersion", Sunucu.SoapNs, ui.newVersion)
        ElseIf TypeOf objDeger Is Date Then
            w.WriteString(XmlConvert.ToString(CDate(objDeger), XmlDateTimeSerializationMode.Local))
        Else
            w.WriteString(CStr(objDeger))
        End If
        w.WriteEndElement()
    End Sub

    Private Class GuncellemeBilgisi
        Public Url As String
        Public IsAvailable As Boolean
        Public newVersion As String
    End Class
End Class
