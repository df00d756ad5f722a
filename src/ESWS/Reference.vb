' Client-side SOAP proxy: each public method turns a call into a document/literal request through
' the inherited Invoke, BeginInvoke and EndInvoke, and unpacks the response array into a return
' value plus any ByRef arguments. Every remote operation comes in three forms: a blocking call, a
' Begin method that starts the request and returns an IAsyncResult, and an End method that waits
' for that request and yields its results. One SoapHeaderSecurity instance, held in
' SoapHeaderSecurityValue, is shared by all calls on a proxy object and sent only with operations
' marked by SoapHeaderAttribute. UpdateInfo is the shape the serializer fills from the
' GetUpdateInfo response.
Namespace ESWS

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members, and XmlInclude of Object()
    ''' lets the serializer write an object array where a parameter is typed Object, as inside
    ''' objParam, objParamVal or strBody.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="FENBEDOR_SapB1_WS_ServiceSoap", [Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Object()))>  _
    Public Class FENBEDOR_SapB1_WS_Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Stays Nothing until a caller assigns SoapHeaderSecurityValue; the same instance is then
        ''' reused by every header-bearing call made through this proxy object.
        ''' </summary>
        Private soapHeaderSecurityValueField As SoapHeaderSecurity

        Public Sub New()
            MyBase.New
            ' Default endpoint set at construction; callers may reassign Url afterwards, and each
            ' Invoke or BeginInvoke posts to whatever Url holds at the moment of the call.
            Me.Url = "http://192.168.10.8/FENBEDOR_SapB1_WS/FENBEDOR_SapB1_WS_Service.asmx"
        End Sub

        ''' <summary>
        ''' SoapHeaderAttribute on the operations names this property by string, so renaming it
        ''' breaks header lookup at runtime rather than at compile time. Set UserName, Password and
        ''' Company on the instance before calling Record_Select, Record_AddUpdateDelete,
        ''' Record_SayimYazdir, CompanySelect or SAP_Record_Process.
        ''' </summary>
        Public Property SoapHeaderSecurityValue() As SoapHeaderSecurity
            Get
                Return Me.soapHeaderSecurityValueField
            End Get
            Set
                Me.soapHeaderSecurityValueField = value
            End Set
        End Property

        ''' <summary>
        ''' Wrapped literal style puts one element named after the operation in the body, holding
        ''' the parameters in signature order; this operation has no SoapHeaderAttribute, so the
        ''' security header is not sent with it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RaporCrystal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RaporCrystal(ByVal strReportName As String, ByVal strParamList As String, ByVal CURRENT_PRINTER As String, ByVal intCopy As Integer, ByVal objParam() As Object) As String
            ' Invoke finds this method's SOAP attributes by the name string passed here, so it
            ' must equal the method name; the array must list arguments in signature order, with
            ' intCopy boxed as an Integer.
            Dim results() As Object = Me.Invoke("RaporCrystal", New Object() {strReportName, strParamList, CURRENT_PRINTER, intCopy, objParam})
            ' Index 0 holds the operation's return value; with no ByRef parameters there is
            ' nothing further in the array to read.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Starts the same request without blocking; callback runs when the response arrives and
        ''' asyncState comes back through the IAsyncResult. Each Begin call needs a matching
        ''' EndRaporCrystal to obtain the result or any fault.
        ''' </summary>
        Public Function BeginRaporCrystal(ByVal strReportName As String, ByVal strParamList As String, ByVal CURRENT_PRINTER As String, ByVal intCopy As Integer, ByVal objParam() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RaporCrystal", New Object() {strReportName, strParamList, CURRENT_PRINTER, intCopy, objParam}, callback, asyncState)
        End Function

        Public Function EndRaporCrystal(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke blocks until the request begun by BeginRaporCrystal finishes and rethrows
            ' any SOAP fault or transport error raised during it.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Unlike the report operation above, this one attaches SoapHeaderSecurityValue to the
        ''' request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Record_Select", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("SoapHeaderSecurityValue")>  _
        Public Function Record_Select(ByRef strHata As String, ByVal strSp As String, ByVal strParamList As String, ByVal objParamVal() As Object) As System.Data.DataSet
            ' strHata is ByRef, so the serializer treats it as in/out: its current value is sent
            ' and a new value is expected back.
            Dim results() As Object = Me.Invoke("Record_Select", New Object() {strHata, strSp, strParamList, objParamVal})
            ' Out values follow the return value in the order of the ByRef parameters: the DataSet
            ' sits at index 0 and strHata, the only ByRef parameter, at index 1.
            strHata = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The Begin form takes strHata ByVal, so it only supplies the input; the returned value
        ''' reaches the caller only through EndRecord_Select's ByRef strHata.
        ''' </summary>
        Public Function BeginRecord_Select(ByVal strHata As String, ByVal strSp As String, ByVal strParamList As String, ByVal objParamVal() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Record_Select", New Object() {strHata, strSp, strParamList, objParamVal}, callback, asyncState)
        End Function

        Public Function EndRecord_Select(ByVal asyncResult As System.IAsyncResult, ByRef strHata As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same layout as the blocking form: index 1 is strHata, written back before the
            ' DataSet at index 0 is returned.
            strHata = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Attribute order has no effect; this header-bearing operation has no ByRef parameters, so
        ''' only index 0 of the response is read.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("SoapHeaderSecurityValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Record_AddUpdateDelete", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Record_AddUpdateDelete(ByVal strSp As String, ByVal strParamList As String, ByVal objParamVal() As Object) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("Record_AddUpdateDelete", New Object() {strSp, strParamList, objParamVal})
            Return CType(results(0),System.Data.DataSet)
        End Function

        Public Function BeginRecord_AddUpdateDelete(ByVal strSp As String, ByVal strParamList As String, ByVal objParamVal() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Record_AddUpdateDelete", New Object() {strSp, strParamList, objParamVal}, callback, asyncState)
        End Function

        Public Function EndRecord_AddUpdateDelete(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Waits for the call begun by BeginRecord_AddUpdateDelete if its response has not yet
            ' arrived, then returns its DataSet.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Two ByRef parameters, strHata and dsListe, give this operation two out values besides
        ''' its return string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Record_SayimYazdir", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("SoapHeaderSecurityValue")>  _
        Public Function Record_SayimYazdir(ByRef strHata As String, ByVal strSp As String, ByVal strMac As String, ByRef dsListe As System.Data.DataSet) As String
            ' dsListe travels in the request as well as back in the response, so a DataSet passed
            ' in adds to the request size.
            Dim results() As Object = Me.Invoke("Record_SayimYazdir", New Object() {strHata, strSp, strMac, dsListe})
            strHata = CType(results(1),String)
            ' Out values keep the order of the ByRef parameters: strHata (first parameter) lands
            ' at index 1 and dsListe (fourth) at index 2, both after the return string at 0;
            ' reordering the signature would shift these indices.
            dsListe = CType(results(2),System.Data.DataSet)
            Return CType(results(0),String)
        End Function

        Public Function BeginRecord_SayimYazdir(ByVal strHata As String, ByVal strSp As String, ByVal strMac As String, ByVal dsListe As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Record_SayimYazdir", New Object() {strHata, strSp, strMac, dsListe}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Outputs of the call started by BeginRecord_SayimYazdir arrive only here, written into
        ''' both ByRef arguments with the same index layout as the blocking form.
        ''' </summary>
        Public Function EndRecord_SayimYazdir(ByVal asyncResult As System.IAsyncResult, ByRef strHata As String, ByRef dsListe As System.Data.DataSet) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            strHata = CType(results(1),String)
            dsListe = CType(results(2),System.Data.DataSet)
            Return CType(results(0),String)
        End Function

        <System.Web.Services.Protocols.SoapHeaderAttribute("SoapHeaderSecurityValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CompanySelect", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CompanySelect() As String
            ' New Object(-1) {} is an empty array, since an upper bound of -1 gives zero elements,
            ' matching an operation with no parameters; the security header is still attached.
            Dim results() As Object = Me.Invoke("CompanySelect", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        Public Function BeginCompanySelect(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CompanySelect", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndCompanySelect(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' strBody is typed Object, so the serializer writes its runtime type into the message; a
        ''' runtime type it cannot map makes the call fail during serialization before anything is
        ''' sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SAP_Record_Process", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("SoapHeaderSecurityValue")>  _
        Public Function SAP_Record_Process(ByVal strPath As String, ByVal strVerb As String, ByRef resDataSet As System.Data.DataSet, ByVal strHeaderKey As String, ByVal strHeaderValue As String, ByVal strBody As Object) As String
            ' resDataSet is the third parameter but the only ByRef one, so its returned value sits
            ' at index 1, right after the return string.
            Dim results() As Object = Me.Invoke("SAP_Record_Process", New Object() {strPath, strVerb, resDataSet, strHeaderKey, strHeaderValue, strBody})
            resDataSet = CType(results(1),System.Data.DataSet)
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' resDataSet is ByVal here and only supplies the outgoing value; the DataSet the service
        ''' returns is available only through EndSAP_Record_Process.
        ''' </summary>
        Public Function BeginSAP_Record_Process(ByVal strPath As String, ByVal strVerb As String, ByVal resDataSet As System.Data.DataSet, ByVal strHeaderKey As String, ByVal strHeaderValue As String, ByVal strBody As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SAP_Record_Process", New Object() {strPath, strVerb, resDataSet, strHeaderKey, strHeaderValue, strBody}, callback, asyncState)
        End Function

        Public Function EndSAP_Record_Process(ByVal asyncResult As System.IAsyncResult, ByRef resDataSet As System.Data.DataSet) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Index 1 is the returned DataSet and index 0 the string result, as in the blocking
            ' form.
            resDataSet = CType(results(1),System.Data.DataSet)
            Return CType(results(0),String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IniFileOku", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IniFileOku() As String
            ' No header and no parameters; the string at index 0 is the whole response.
            Dim results() As Object = Me.Invoke("IniFileOku", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        Public Function BeginIniFileOku(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("IniFileOku", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndIniFileOku(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ServerDate", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ServerDate() As Date
            Dim results() As Object = Me.Invoke("ServerDate", New Object(-1) {})
            ' The serializer reads the response element as a boxed Date, which CType unboxes into
            ' the value returned.
            Return CType(results(0),Date)
        End Function

        Public Function BeginServerDate(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ServerDate", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndServerDate(ByVal asyncResult As System.IAsyncResult) As Date
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Date)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUpdateInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUpdateInfo(ByVal name As String, ByVal platform As String, ByVal arch As String, ByVal maj As Integer, ByVal min As Integer, ByVal bld As Integer) As UpdateInfo
            ' maj, min and bld are boxed Integers sent as separate elements after the three
            ' strings, in signature order.
            Dim results() As Object = Me.Invoke("GetUpdateInfo", New Object() {name, platform, arch, maj, min, bld})
            ' The response element is deserialized into UpdateInfo by matching its child element
            ' names to UpdateInfo's property names.
            Return CType(results(0),UpdateInfo)
        End Function

        Public Function BeginGetUpdateInfo(ByVal name As String, ByVal platform As String, ByVal arch As String, ByVal maj As Integer, ByVal min As Integer, ByVal bld As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetUpdateInfo", New Object() {name, platform, arch, maj, min, bld}, callback, asyncState)
        End Function

        Public Function EndGetUpdateInfo(ByVal asyncResult As System.IAsyncResult) As UpdateInfo
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),UpdateInfo)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUpdateUrl", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUpdateUrl() As String
            ' Plain parameterless operation without the security header; index 0 carries the
            ' string result.
            Dim results() As Object = Me.Invoke("GetUpdateUrl", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        Public Function BeginGetUpdateUrl(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetUpdateUrl", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndGetUpdateUrl(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class

    ''' <summary>
    ''' XmlRoot in the service namespace names the header element after this class, and IsNullable
    ''' false means the serializer writes no nil element for it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", IsNullable:=false)>  _
    Public Class SoapHeaderSecurity
        Inherits System.Web.Services.Protocols.SoapHeader

        Private userNameField As String

        Private passwordField As String

        Private companyField As String

        ''' <summary>
        ''' Backs AnyAttr, which gathers attributes on the header element that match no property, so
        ''' they survive a read and rewrite of the header.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute

        ''' <summary>
        ''' UserName, Password and Company are written as child elements of the header exactly as
        ''' the caller sets them; the proxy applies no transformation of its own.
        ''' </summary>
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
            End Set
        End Property

        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property

        Public Property Company() As String
            Get
                Return Me.companyField
            End Get
            Set
                Me.companyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                Me.anyAttrField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Filled by the XmlSerializer from the GetUpdateInfo response; any element the response omits
    ''' leaves the property at its default, Nothing for the strings and False for IsAvailable.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class UpdateInfo

        Private urlField As String

        Private isAvailableField As Boolean

        Private newVersionField As String

        Public Property Url() As String
            Get
                Return Me.urlField
            End Get
            Set
                Me.urlField = value
            End Set
        End Property

        Public Property IsAvailable() As Boolean
            Get
                Return Me.isAvailableField
            End Get
            Set
                Me.isAvailableField = value
            End Set
        End Property

        ''' <summary>
        ''' The lowercase property name is the element name the serializer expects; renaming it
        ''' without an XmlElement attribute would stop the value from being read.
        ''' </summary>
        Public Property newVersion() As String
            Get
                Return Me.newVersionField
            End Get
            Set
                Me.newVersionField = value
            End Set
        End Property
    End Class
End Namespace
