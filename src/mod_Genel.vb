Imports System.IO
Imports System.Xml

''' <summary>
''' Shared state and helpers for a handheld client that reaches its back end through one web service
''' proxy. Session values, server-supplied parameters and device details are kept in public module
''' fields that the forms read. Most data calls go through WebServisIslem, which runs named stored
''' procedures from a pipe-separated name list and a positional value array, or through
''' WebServisSAPIslem, which relays REST paths. When a call throws and a second URL exists, these
''' and the other proxy wrappers switch pintEWS to the other endpoint, rebuild the proxy with
''' WebServiceTanimla and retry once. Main reads the ini file before the first form runs; that file
''' sets the endpoint URLs and the firm that names the local SQL Server Compact file. Also included
''' are comma-decimal number formatting, a reversible text encoding, EAN-13 helpers and SQL text
''' builders for the local STOK and PARTI tables.
''' </summary>
Module mod_Genel
    ''' <summary>
    ''' Proxy used by every server call. WebServiceTanimla replaces it with a new instance, so code
    ''' should read this field at call time rather than keep its own reference to an older proxy.
    ''' </summary>
    Public FenbedorWebService As New ESWS.FENBEDOR_SapB1_WS_Service
    ''' <summary>
    ''' Header object kept across proxy rebuilds. WebServiceTanimla fills its user, password and
    ''' company fields, and the wrappers attach it to the current proxy before calling.
    ''' </summary>
    Public GuvenlikNesnesi As New ESWS.SoapHeaderSecurity
    ''' <summary>
    ''' Base for REST paths passed to WebServisSAPIslem; ComboDepoDoldur appends an entity name and
    ''' OData query options to it.
    ''' </summary>
    Public pstrSLPath As String = "https://192.168.10.7:50000/b1s/v1/"
    ''' <summary>
    ''' Computed once at module start from pstrSLPath, so later changes to pstrSLPath do not reach
    ''' this field.
    ''' </summary>
    Public pstrSLGETViewPath As String = pstrSLPath & "sml.svc/"

    ''' <summary>
    ''' Chooses the active endpoint: 1 selects pstrURL1 and 2 selects pstrURL2 in WebServiceTanimla.
    ''' Each wrapper flips it after a failed call, and the new value stays in effect for all later
    ''' calls.
    ''' </summary>
    Public pintEWS As Integer = 1
    Public pclrAlternate As Color = Color.FromArgb(230, 230, 230)
    Public pstrZimmet As String = ""
    Public pstrDb As String = ""
    Public pstrFirma As String = ""
    Public pintFirmaNo As Integer = 0
    Public pstrYil As String = ""
    Public pintUserId As Integer = 0
    Public pstrUserName As String = ""
    Public pstrUserPwd As String = ""
    Public pstrUserLongName As String = ""
    Public pblnPartiLotTakip As Boolean = False
    Public pstrParamCurrentPrinter As String = ""
    Public pstrParamKaynakDepo As String = ""
    Public pstrParamHedefDepo As String = ""
    Public pstrParamSevkDepo As String = ""
    Public pstrParamCikisDepo As String = ""
    Public pstrParamCalistigiDepo As String = ""
    Public pstrParamGorduguDepo As String = ""
    Public pstrParamSipDepo As String = ""
    Public pstrParamKulMail As String = ""
    ''' <summary>
    ''' Default until KullaniciParametreAl overwrites it with the user's SIPARIS OKUTMA value, which
    ''' must fit in a Byte.
    ''' </summary>
    Public pbytParamSipOkutma As Byte = 3
    Public pstrParamSipCari As String = ""
    Public pstrParamSipSeri As String = ""

    Public pblnParamSipCariPen As Boolean = False
    Public pblnParamVerSipCariPen As Boolean = False
    Public pblnParamSevkTarihEnabled As Boolean = False
    Public pblnParamHemenYazdir As Boolean = False
    Public pblnParamUretimSilebilir As Boolean = False
    Public pblnParamSiparisSilebilir As Boolean = True

    ''' <summary>
    ''' Fields marked GnPar are filled by GenelParametreler from the general parameter row for the
    ''' ini firm. Until that call succeeds they keep the initial values written here.
    ''' </summary>
    Public pstrGnParDepoSevkNeden As String = ""
    Public pstrGnParFaturaMail As String = ""
    Public pblnGnParUretimSilebilir As Boolean = False
    Public pblnRafTakibi As Boolean = False
    Public pstrGnParUrtSureTkpDepo As String = ""
    Public pblnDepoSevkSilebilir As Boolean = True
    ''' <summary>
    ''' GenelParametreler replaces this value with SIPARIS DEFAULT DEPO and the nakliye field with
    ''' NAKLIYEDEPO. Without that call, these numbers are the warehouses in use.
    ''' </summary>
    Public pintGnParSiparisDepo As Integer = 4
    Public pintGnParSipKarsilamaDepo As Integer = 13
    Public pintGnParNakliyeDepo As Integer = 15
    Public pstrGnParTalepSeri As String = ""
    Public pstrGnParDepoSevkSeri As String = ""

    ''' <summary>
    ''' Single shared status form. The error paths of the server wrappers hide it before they show
    ''' their message box.
    ''' </summary>
    Public frmStatusMessage As New frm_Status
    Public frmStatusMessage2 As New frm_Status2

    ''' <summary>
    ''' Evaluated once at module start. AssemblyOku loads this executable to read the version that
    ''' VersiyonKontrol sends.
    ''' </summary>
    Public pstrAppPath As String = GetCurrentDirectory() & "\SAP_B1.EXE"
    Public pstrAppName As String = "SAP_B1"
    ''' <summary>
    ''' Set to True only by VersiyonKontrol, when an update is found and the updater is about to
    ''' start.
    ''' </summary>
    Public pblnGuncelle As Boolean = False
    ''' <summary>
    ''' Replaced by AssemblyOku. Until then this is a bare AssemblyName whose Version is Nothing.
    ''' </summary>
    Public pAsName As New Reflection.AssemblyName
    ''' <summary>
    ''' Filled by CihazBilgileriAl. pstrMAC is also sent as a parameter by SayimYazdirKaydet.
    ''' </summary>
    Public pstrIP As String = ""
    Public pstrMAC As String = ""
    Public pstrDeviceName As String = ""
    Public pstrProgramName As String = "SAP_B1_MOBIL"

    ''' <summary>
    ''' Main checks for this file. When it is absent, the parameter form opens instead of the main
    ''' form.
    ''' </summary>
    Public strIniPath As String = GetCurrentDirectory() & "\EBI.ini"
    ''' <summary>
    ''' Endpoint URLs read by IniDosyaOku. An empty pstrURL2 disables failover in every wrapper,
    ''' because each one checks pstrURL2 &lt;&gt; "" first.
    ''' </summary>
    Public pstrURL1 As String = ""
    Public pstrURL2 As String = ""
    Public pstrIniFirma As String = ""
    Public blnWM As Boolean = False
    ''' <summary>
    ''' Set by Main: 2 when the OS minor version is 0, otherwise 0.
    ''' </summary>
    Public intWindowsState As Integer = 0
    ''' <summary>
    ''' pstrIniFirma is still empty when this initializer runs, so the path has no firm prefix yet.
    ''' IniDosyaOku rebuilds this path and mstrConnString once it reads the Firm line.
    ''' </summary>
    Public mstrSayimFile As String = GetBackUpDirectory() & "\" & pstrIniFirma & "2025.sdf"
    Public mstrConnString As String = String.Format("Data Source= {0}", mstrSayimFile)
    Public pblnStokIndir As Boolean = False
    Public pblnLotIndir As Boolean = False
    ''' <summary>
    ''' Local database connection. Cmd_MobilVeritabaniOlustur creates it, and the table routines
    ''' below reuse it, opening it when they find it closed.
    ''' </summary>
    Public ssceconn As System.Data.SqlServerCe.SqlCeConnection
    Private xmlConfig As XmlDocument
    Public pstrGnParMailFromAdmin, pstrGnParMailFromInfo, pstrGnParSiparisAracDurumMail, pstrGnParSiparisYetkiliMail As String
    ''' <summary>
    ''' TARIH LIMIT from GenelParametreler. It holds Date's default value until that call succeeds.
    ''' </summary>
    Public pdGnParTarihLimit As Date
    ''' <summary>
    ''' Filled by GenelParametreler, which splits a semicolon list into this array. The array stays
    ''' Nothing, or keeps its previous contents, when the server value is empty.
    ''' </summary>
    Public pstrGnParUretimMail() As String
    Public pstrGnParDepoSevkNedenMail() As String
    Public pstrGnParDepoMail() As String
    ''' <summary>
    ''' Sifir is 0, and the other members are fixed at 11 to 13. Any code that stores or compares
    ''' these values by number depends on those exact values.
    ''' </summary>
    Public Enum IrsaliyeDurum As Byte
        Sifir
        Hazirlaniyor = 11
        Hazirlandi = 12
        Silindi = 13
    End Enum
    ''' <summary>
    ''' Same layout as IrsaliyeDurum, with the non-zero members fixed at 14 to 16.
    ''' </summary>
    Public Enum AracDurum As Byte
        Sifir
        Geldi = 14
        Yuklendi = 15
        Ayrildi = 16
    End Enum
    ''' <summary>
    ''' No explicit values, so members count up from 0 in declaration order. Inserting or reordering
    ''' a member changes the number of every member after it.
    ''' </summary>
    Public Enum SiparisDurum As Byte
        IlkDurum
        Yeni
        Silindi
        Guncellendi
        OnayaGonderildi
        Onaylandi
        Reddedildi
        DuzeltmeTalebi
        DuzeltmeOnayi
        DuzeltmeReddi
        Kapandi
    End Enum
    Public Enum SiparisCins As Byte
        Normal
        IhracKayitli
        Ihracat
        Ozel
    End Enum
    '#######################################################################
    '#######################################################################
    Public Function DegerGetir(ByVal objDeger As Object) As Object
        ' DBNull becomes an empty string. Any other value, including Nothing, comes back unchanged
        ' as Object, so the caller's assignment does the conversion.
        If objDeger Is DBNull.Value Then
            Return ""
        Else
            Return objDeger
        End If
    End Function
    '#######################################################################
    '#######################################################################
    Public Function DegerGetirInt(ByVal objDeger As Object) As Object
        ' Same pattern as DegerGetir, but DBNull maps to the integer 0.
        If objDeger Is DBNull.Value Then
            Return 0
        Else
            Return objDeger
        End If
    End Function
    '#######################################################################
    '#######################################################################
    Public Function DegerGetirDouble(ByVal objDeger As Object) As Object
        ' Same pattern again, with DBNull mapped to the Double 0.0.
        If objDeger Is DBNull.Value Then
            Return 0.0
        Else
            Return objDeger
        End If
    End Function
    '#######################################################################
    '#######################################################################
    Public Function FormatClean(ByVal sNum As String) As String
        ' Keeps only the digits and the first comma of sNum, so signs, dot group separators and
        ' any other characters are dropped. For example, "-1.234,50" becomes "1234,50". The first
        ' character follows its own rules below.
        Dim i As Integer
        Dim iPos As Integer
        Dim orgAsc As Integer
        Dim strChar As String
        Dim iNegatif As Integer
        Dim strReturn As String = ""
        Dim iLen As Integer

        ' iLen is the last index, not the length, so iLen >= 1 below means the input has at least
        ' two characters.
        iLen = sNum.Length - 1
        For i = 0 To iLen

            strChar = sNum.Chars(i)
            orgAsc = Asc(strChar)
            ' The first character is judged alone. A leading "0" is dropped when the text before
            ' the last comma is longer than one character ("05,5" gives "5,5") or when the input
            ' is that single character ("0" gives ""). A single zero before the comma is kept
            ' ("0,5" stays "0,5").
            If i = 0 Then
                iNegatif = sNum.LastIndexOf(",")
                If iNegatif > -1 Then
                    If sNum.Substring(0, iNegatif).Length > 1 Then
                        If (orgAsc >= 49 And orgAsc <= 57) Or orgAsc = 44 Then
                            strReturn = strReturn & sNum.Chars(i)
                        End If
                    Else
                        If (orgAsc >= 48 And orgAsc <= 57) Or orgAsc = 44 Then
                            strReturn = strReturn & sNum.Chars(i)
                        End If
                    End If
                Else
                    If iLen >= 1 Then
                        If (orgAsc >= 48 And orgAsc <= 57) Or orgAsc = 44 Then
                            strReturn = strReturn & sNum.Chars(i)
                        End If
                    Else
                        If (orgAsc >= 49 And orgAsc <= 57) Or orgAsc = 44 Then
                            strReturn = strReturn & sNum.Chars(i)
                        End If
                    End If
                End If
            Else
                If (orgAsc >= 48 And orgAsc <= 57) Or orgAsc = 44 Then

                    ' A later comma is kept only while the result has no comma yet, so "1,2,3"
                    ' gives "1,23".
                    If orgAsc = 44 Then
                        iPos = strReturn.IndexOf(",", 0)
                        If iPos < 0 Then
                            strReturn = strReturn & sNum.Chars(i)
                        End If
                    Else
                        strReturn = strReturn & sNum.Chars(i)
                    End If
                End If
            End If
        Next
        Return strReturn
    End Function
    '#######################################################################
    '#######################################################################
    Public Function FormatDecimal(ByVal sNum As String, ByVal bytDecimalNo As Byte) As String
        ' Turns comma-decimal text into dot-grouped text with a fixed number of decimals. For
        ' example, ("-1.234,50", 2) returns "-1.234,50" and ("1234", 2) returns "1.234,00". The
        ' sign, the integer part and the fraction are built separately and joined at the end.
        Dim j As Integer
        Dim sPrefix As String
        Dim sSufix As String
        Dim sThousandSeparator As String
        Dim sNeg As String = ""
        sPrefix = ""
        sSufix = ""
        sThousandSeparator = "."
        Dim iPos As Integer = 0
        Dim sRes As String

        sNeg = ""
        ' The sign is read before cleaning because FormatClean drops the minus. It counts only
        ' when the last minus in the text sits at index 0.
        If sNum.LastIndexOf("-") = 0 Then
            sNeg = "-"
        End If

        sNum = FormatClean(sNum)

        sRes = sNum
        ' Empty cleaned input becomes a zero with 0, 2 or 3 decimals. Any other decimal count
        ' leaves it empty, and the function then returns only the sign.
        If sRes = "" Then
            Select Case bytDecimalNo
                Case 0
                    sRes = "0"
                Case 2
                    sRes = "0,00"
                Case 3
                    sRes = "0,000"
            End Select
        End If

        ' Runs at most twice. Without a comma and with 2 or 3 decimals, it appends a zero fraction
        ' and loops once more to split it off. With any other count, it leaves the text as it is.
        Do
            iPos = sRes.LastIndexOf(",")
            If iPos > -1 Then
                If bytDecimalNo = 0 Then
                    sSufix = ""
                    sRes = sRes.Replace(",", "")
                Else
                    ' The fraction keeps its comma and is padded or cut to bytDecimalNo digits
                    ' without rounding. With 2 decimals, ",5" becomes ",50" and ",125" becomes
                    ' ",12". With 0 decimals, the comma is removed and only the digits before it
                    ' are kept.
                    sSufix = sRes.Substring(iPos)
                    If sSufix.Length < bytDecimalNo + 1 Then sSufix = sSufix.PadRight(bytDecimalNo + 1, "0"c)
                    If sSufix.Length > bytDecimalNo + 1 Then sSufix = sSufix.Substring(0, bytDecimalNo + 1)
                End If
                sRes = sRes.Substring(0, iPos)
                ' A fraction-only input such as ",5" leaves an empty integer part, which is
                ' written as "0".
                If sRes = "" Then
                    sRes = "0"
                End If
                Exit Do
            Else
                Select Case bytDecimalNo
                    Case 2
                        sRes = sRes & ",00"
                    Case 3
                        sRes = sRes & ",000"
                    Case Else
                        Exit Do
                End Select
            End If
        Loop
        If sRes.Length > 6 Then
            sRes = sRes.Substring(0, 6)
        End If
        ' Inserts a dot every three digits from the right. The loop's upper bound is evaluated
        ' once, with j = 0. For example, "1234" gets one pass and becomes "1.234", while "123"
        ' gets none. Each later pass offsets by 4*j+3 to step over the dot already inserted.
        For j = 0 To CInt(Math.Floor((sRes.Length - (1 + j)) / 3) - 1)
            sRes = sRes.Substring(0, sRes.Length - (4 * j + 3)) & sThousandSeparator & sRes.Substring(sRes.Length - (4 * j + 3))
        Next
        Return sNeg & sRes & sSufix
    End Function
    '#######################################################################
    '#######################################################################
    Public Function Sifrele(ByVal xSifre As String) As String
        ' Encodes text into uppercase hex that SifreCoz reverses. The text is right-trimmed and
        ' padded to 10 characters, characters 1-5 and 6-10 are each lowered by 1 to 5, and each
        ' pair is XORed with the key and written second-first. For "AB", both shifted characters
        ' become 64, which XOR 59 gives hex 7B, so the output starts with "3B7B7B" and is 22
        ' characters long.
        Dim xKey As Byte = 59 '003b
        Dim hVal1, hVal2 As Byte
        Dim xSayac As Integer

        Dim sRes As String
        xSifre = xSifre.TrimEnd
        ' Padding to ten characters gives both shift loops a character at every position.
        ' Characters beyond the tenth are copied without a shift.
        If Len(xSifre) < 10 Then xSifre = xSifre & Space(10 - Len(xSifre))
        Dim sTemp As String = xSifre
        For xSayac = 1 To 5
            Mid(sTemp, xSayac, 1) = Chr(Asc(Mid(xSifre, xSayac, 1)) - xSayac)
        Next
        For xSayac = 6 To 10
            Mid(sTemp, xSayac, 1) = Chr(Asc(Mid(xSifre, xSayac, 1)) - (xSayac - 5))
        Next

        sRes = ""
        ' Each pair is emitted in swapped order, second character first. SifreCoz undoes this by
        ' reading the second hex pair of each group first.
        For xSayac = 1 To Len(sTemp) Step 2
            hVal2 = Asc(Mid(sTemp, xSayac + 1, 1))
            hVal1 = Asc(Mid(sTemp, xSayac, 1))

            hVal2 = hVal2 Xor xKey
            hVal1 = hVal1 Xor xKey

            ' Right("0" & ..., 2) keeps every byte at exactly two hex digits, so values below 16
            ' get a leading zero and the decoder can split the text every two characters.
            sRes = sRes & Right("0" & Hex(hVal2), 2)
            sRes = sRes & Right("0" & Hex(hVal1), 2)
        Next
        ' The key is stored as the first two hex characters, so the decoder needs no separate key
        ' argument.
        sRes = Right("0" & Hex(xKey), 2) & sRes
        Sifrele = UCase(sRes)
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SifreCoz(ByVal xSifre As String) As String
        Dim xKey As Byte
        Dim hVal1, hVal2 As Byte
        Dim Cnt, Cnt2 As Integer

        ' Reads the key back from the first two hex characters. The rest holds two hex digits per
        ' character, so Cnt2 is the character count, 10 for the encoding of a short input.
        xKey = Val("&H" & Mid(xSifre, 1, 2))
        xSifre = Mid(xSifre, 3)
        Cnt2 = Len(xSifre) / 2
        SifreCoz = Space(Cnt2)
        ' Each step decodes two characters. The hex pair at position Cnt*2+1, which Sifrele wrote
        ' second, goes to character Cnt, and the pair before it goes to Cnt+1, restoring the
        ' original order.
        For Cnt = 1 To Cnt2 Step 2
            hVal1 = Val("&H" & Mid(xSifre, (Cnt * 2) + 1, 2))
            hVal2 = Val("&H" & Mid(xSifre, (Cnt * 2) - 1, 2))
            hVal1 = hVal1 Xor xKey
            hVal2 = hVal2 Xor xKey
            Mid(SifreCoz, Cnt) = Chr(hVal1)
            Mid(SifreCoz, Cnt + 1) = Chr(hVal2)
        Next
        ' Raises characters 1-5 and 6-10 by the same 1 to 5 that Sifrele subtracted.
        For Cnt = 1 To 5
            Mid(SifreCoz, Cnt, 1) = Chr(Asc(Mid(SifreCoz, Cnt, 1)) + Cnt)
        Next
        For Cnt = 6 To 10
            Mid(SifreCoz, Cnt, 1) = Chr(Asc(Mid(SifreCoz, Cnt, 1)) + (Cnt - 5))
        Next
        ' Removes the padding spaces. Trailing spaces in the original were already trimmed by
        ' Sifrele, so the round trip returns the trimmed text.
        SifreCoz = RTrim(SifreCoz)
    End Function
    '#######################################################################
    '#######################################################################
    Public Function RestrictTxtDecimal(ByVal keyz As Integer) As Boolean
        'kabul edilen karakterler 
        '(48-57) = 0'dan 9'a
        '44 =virgul
        '8=backspace
        'yukarıdakiler haricinde girişi kabul etme diyorum
        If (keyz >= 48 And keyz <= 57) Or keyz = 44 Or keyz = 8 Then
            ' False means the key is accepted. The comma is accepted here because FormatClean and
            ' FormatDecimal treat the comma as the decimal mark.
            Return False
        Else
            Return True
        End If
    End Function
    '#######################################################################
    '#######################################################################
    Public Function RestrictTxtDecimal1(ByVal keyz As Integer) As Boolean
        'kabul edilen karakterler 
        '(48-57) = 0'dan 9'a
        '46 =nokta
        '8=backspace
        'yukarıdakiler haricinde girişi kabul etme diyorum
        If (keyz >= 48 And keyz <= 57) Or keyz = 46 Or keyz = 8 Then
            ' Same contract as RestrictTxtDecimal, but this one accepts the dot instead of the
            ' comma. FormatClean discards dots, so text typed under this filter is not meant for
            ' it.
            Return False
        Else
            Return True
        End If
    End Function
    '#######################################################################
    '#######################################################################
    Public Function RestrictTxtNumeric(ByVal keyz As Integer) As Boolean
        'kabul edilen karakterler 
        '(48-57) = 0'dan 9'a
        '8=backspace
        'yukarıdakiler haricinde girişi kabul etme diyorum
        If (keyz >= 48 And keyz <= 57) Or keyz = 8 Then
            ' Only digits and backspace return False; every other key returns True and is
            ' rejected.
            Return False
        Else
            Return True
        End If
    End Function
    '#######################################################################
    '#######################################################################
    Public Function RestrictTxtAlfaNum(ByVal keyz As Integer) As Boolean
        'kabul edilen karakterler 
        '(48-57) = 0'dan 9'a
        '(65-90) =A'dan Z'ye
        '8=backspace
        '124=|(9 un solundaki tus)
        'yukarıdakiler haricinde girişi kabul etme diyorum
        If (keyz >= 48 And keyz <= 57) Or (keyz >= 65 And keyz <= 90) Or keyz = 8 Or keyz = 124 Then
            ' Only the uppercase letters 65-90 count as letters here, so lowercase keys return
            ' True and are rejected.
            Return False
        Else
            Return True
        End If
    End Function
    '#######################################################################
    '#######################################################################
    Public Function EAN13(ByVal BarTextIn As String) As String
        ' Builds the display string for an EAN-13 code from any input and computes the check digit
        ' itself. The result is two shifted leading characters, five characters from getAB, a "|"
        ' separator, digits 8-12 unchanged, the check digit and a closing "]".
        Dim EanWord As String
        Dim CheckSum As String = ""
        Dim DigitSum As Integer
        Dim WorkDouble As Long
        Dim str12 As String = ""
        Dim EanDataA As String = ""
        Dim EanDataB As String = ""
        WorkDouble = 0
        BarTextIn = BarTextIn.Trim
        ' Non-digit characters are skipped, so for example "1234 5678" yields "12345678".
        For i As Integer = 1 To BarTextIn.Length
            If IsNumeric(Mid$(BarTextIn, i, 1)) = True Then
                str12 = str12 & Mid$(BarTextIn, i, 1)
            End If
        Next
        ' An input with fewer than 12 digits is not padded but replaced entirely. It encodes as
        ' twelve zeros with check digit 0.
        If str12.Length < 12 Then
            str12 = "000000000000"
        End If
        If str12.Length > 12 Then
            str12 = Mid$(str12, 1, 12)  ' EAN-13 max. length 
        End If
        ' Applies the EAN-13 weighting to the first 12 digits: odd positions count once and even
        ' positions three times. For 123456789012 the sum is 26 + 3*22 = 92, so the check digit is
        ' 10 - 2 = 8 and the full code is 1234567890128.
        For i As Integer = 1 To 12
            If i Mod 2 = 0 Then
                WorkDouble = WorkDouble + 3 * CDbl(Mid$(str12, i, 1))
            Else
                WorkDouble = WorkDouble + CDbl(Mid$(str12, i, 1))
            End If
            ' Digits 3-7 go through getAB with positions 1-5, and the first digit chooses the
            ' pattern. Digits 8-12 are copied unchanged after the separator.
            If i > 2 And i < 8 Then
                EanDataA = EanDataA & getAB(Mid$(str12, 1, 1), Mid$(str12, i, 1), i - 2)
            ElseIf i > 7 Then
                EanDataB = EanDataB & Mid$(str12, i, 1)
            End If
        Next
        ' A sum ending in 0 gives 10 here, which the next line folds to 0.
        DigitSum = 10 - (WorkDouble Mod 10)
        If DigitSum = 10 Then DigitSum = 0
        CheckSum = Chr(48 + DigitSum)
        ' The first digit's character code is lowered by 15 and the second digit's raised by 17.
        ' The same +17 offset is used for the A positions in getAB.
        EanWord = CStr(Chr(Asc(Mid$(str12, 1, 1)) - 15)) + _
        CStr(Chr(Asc(Mid$(str12, 2, 1)) + 17)) + _
        EanDataA + "|" + _
        EanDataB + _
        CheckSum + "]"
        Return EanWord
    End Function
    '#######################################################################
    '#######################################################################
    Public Function EanWithCheckSum(ByVal str12 As String) As String
        ' Appends the EAN-13 check digit to str12 using the same weighting as EAN13, but without
        ' cleaning or padding the input. Characters after the twelfth are ignored in the sum but
        ' kept in the result.
        Dim CheckSum As String = ""
        Dim DigitSum As Integer
        Dim WorkInteger As Integer
        Try
            WorkInteger = 0
            DigitSum = 0
            CheckSum = ""
            For intCounter As Integer = 1 To 12
                If intCounter Mod 2 = 0 Then
                    WorkInteger = WorkInteger + 3 * CDbl(Mid$(str12, intCounter, 1))
                Else
                    WorkInteger = WorkInteger + CDbl(Mid$(str12, intCounter, 1))
                End If
            Next
            DigitSum = 10 - (WorkInteger Mod 10)

            If DigitSum = 10 Then DigitSum = 0
            CheckSum = Chr(48 + DigitSum)
            EanWithCheckSum = str12 & CheckSum
        Catch ex As Exception
            ' A non-digit, or a string shorter than 12 characters, makes CDbl fail on a character.
            ' The catch then appends "9" instead of a computed digit.
            EanWithCheckSum = str12 & "9"
        End Try
    End Function
    '#######################################################################
    '#######################################################################
    Public Function getAB(ByVal FirstFlag As Integer, ByVal datachar As String, ByVal position As Integer) As String
        ' Shifts the first character of datachar up by 17 when the pattern chosen by FirstFlag has
        ' A at position, and by 33 when it has B. The patterns for 0-9 follow the EAN-13 parity
        ' table for the last five left-half digits. FirstFlag values outside 0-9 leave the
        ' character unshifted.
        Dim bcharposition As Integer
        Select Case FirstFlag
            Case 0 'UPCA ADD 2
                If Mid("AAAAA", position, 1) = "A" Then
                    bcharposition = 17
                Else
                    bcharposition = 33
                End If
            Case 1
                If Mid("ABABB", position, 1) = "A" Then
                    bcharposition = 17
                Else
                    bcharposition = 33
                End If
            Case 2
                If Mid("ABBAB", position, 1) = "A" Then
                    bcharposition = 17
                Else
                    bcharposition = 33
                End If
            Case 3
                If Mid("ABBBA", position, 1) = "A" Then
                    bcharposition = 17
                Else
                    bcharposition = 33
                End If
            Case 4
                If Mid("BAABB", position, 1) = "A" Then
                    bcharposition = 17
                Else
                    bcharposition = 33
                End If
            Case 5
                If Mid("BBAAB", position, 1) = "A" Then
                    bcharposition = 17
                Else
                    bcharposition = 33
                End If
            Case 6
                If Mid("BBBAA", position, 1) = "A" Then
                    bcharposition = 17
                Else
                    bcharposition = 33
                End If
            Case 7
                If Mid("BABAB", position, 1) = "A" Then
                    bcharposition = 17
                Else
                    bcharposition = 33
                End If
            Case 8
                If Mid("BABBA", position, 1) = "A" Then
                    bcharposition = 17
                Else
                    bcharposition = 33
                End If
            Case 9
                If Mid("BBABA", position, 1) = "A" Then
                    bcharposition = 17
                Else
                    bcharposition = 33
                End If
            Case Else
                bcharposition = 0
        End Select
        getAB = Chr(Asc(Mid$(datachar, 1, 1)) + bcharposition)
    End Function
    '#######################################################################
    '#######################################################################
    Public Sub DatasetTabloHazirlaDepo(ByRef dsDepo As DataSet)
        Try
            ' Replaces the caller's DataSet with a new one holding an empty table named "value".
            ' That is the table name WebServisSAPIslem requires before it accepts a GET result.
            ' The column names match the fields that ComboDepoDoldur selects.
            dsDepo = New DataSet
            dsDepo.Tables.Add("value")
            With dsDepo.Tables("value")
                .Columns.Add("WarehouseCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("WarehouseName", Type.GetType("System.String")).DefaultValue = ""
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaDepo" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub
    '#######################################################################
    '#######################################################################
    Public Sub DatasetTabloHazirlaRevizyon(ByRef dsRev As DataSet)
        Try
            ' Same "value" table convention, with a single integer column that defaults to 0.
            dsRev = New DataSet
            dsRev.Tables.Add("value")
            With dsRev.Tables("value")
                .Columns.Add("Revizyon", Type.GetType("System.Int32")).DefaultValue = 0
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaRevizyon" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub
    '#######################################################################
    '#######################################################################
    Public Sub DatasetTabloHazirlaBirim(ByRef dsBirim As DataSet, ByRef cmb As ComboBox)
        ' Unlike the other builders, this one has no error handler. It also binds cmb to the new
        ' table, showing BIRIM and returning BIRIMPNTR as the value, so rows added later appear in
        ' the combo through the binding.
        dsBirim = New DataSet
        dsBirim.Tables.Add("value")
        With dsBirim.Tables("value")
            .Columns.Add("BIRIMPNTR", Type.GetType("System.Int32")).DefaultValue = 0
            .Columns.Add("BIRIM", Type.GetType("System.String")).DefaultValue = ""
            .Columns.Add("KATSAYI", Type.GetType("System.Double")).DefaultValue = 0.0
        End With
        cmb.DataSource = dsBirim.Tables("value")
        cmb.DisplayMember = "BIRIM"
        cmb.ValueMember = "BIRIMPNTR"
    End Sub
    '#######################################################################
    '#######################################################################
    Public Sub DatasetTabloHazirlaBarkod(ByRef dsBarkod As DataSet)
        Try
            ' Column defaults apply to rows created from this table. BIRIM_PNTR starts at 1, while
            ' the other numeric columns start at 0.
            dsBarkod = New DataSet
            dsBarkod.Tables.Add("value")
            With dsBarkod.Tables("value")
                .Columns.Add("BARKOD", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("KODU", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("ADI", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BIRIM", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BIRIM_PNTR", Type.GetType("System.Int32")).DefaultValue = 1
                .Columns.Add("PARTI_TAKIP", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BIRIM_1", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BIRIM_2", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BIRIM_3", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("BIRIM_2_KTSY", Type.GetType("System.Double")).DefaultValue = 0.0
                .Columns.Add("BIRIM_3_KTSY", Type.GetType("System.Double")).DefaultValue = 0.0
            End With

        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaBarkod" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub
    '#######################################################################
    '#######################################################################
    Public Function ComboDepoDoldur(ByRef cmb As ComboBox, ByVal strParamDepo As String) As Boolean
        Dim dsDepo As New DataSet
        ' dsDepo is passed by reference down to the proxy call, so the code checks it for Nothing
        ' again after the call returns and before binding it.
        DatasetTabloHazirlaDepo(dsDepo)
        Dim strDepo As String = ""
        ' Turns a comma list of warehouse codes into one OData filter. "01,02" becomes "01' or
        ' WarehouseCode eq '02'", and the URL prefix completes it to "WarehouseCode eq '01' or
        ' WarehouseCode eq '02'".
        strDepo = strParamDepo.Replace(",", "' or WarehouseCode eq '") & "'"
        Dim sURL As String = pstrSLPath & "Warehouses?$select=WarehouseCode,WarehouseName&$filter=WarehouseCode eq '" & strDepo
        Dim strResult As String = WebServisSAPIslem(sURL, "GET", dsDepo, "", "", Nothing)
        ' Success is recognised only by an "OK" prefix. Any other text, including the "Hata"
        ' messages from WebServisSAPIslem, clears the combo and returns False.
        If strResult.StartsWith("OK") = True Then
            If dsDepo IsNot Nothing Then 'dataset geri döndü
                cmb.DataSource = dsDepo.Tables("value")
                cmb.DisplayMember = "WarehouseName"
                cmb.ValueMember = "WarehouseCode"
                ' No row is selected after binding, so the combo starts empty even when warehouses
                ' were loaded.
                cmb.SelectedIndex = -1
                Return True
            Else 'dataset gelmedi
                cmb.DataSource = Nothing
                Return False
            End If
        Else
            cmb.DataSource = Nothing
            Return False
        End If
    End Function
    '#######################################################################
    '#######################################################################
    Public Sub KullaniciFirmaGuncelle(ByVal bytAktifPAsif As Byte)
        Try
            ' The names in strParamName are joined with "|" and must line up one-to-one with the
            ' entries of oval. Every WebServisIslem caller in this module follows that pairing.
            Dim oval(2) As Object
            Dim strParamName As String = ""
            strParamName = "@NO"
            oval(0) = pintUserId
            strParamName = strParamName & "|@FIRMA"
            ' Sends the segment of pstrDb after the first underscore. A name without an underscore
            ' makes GetValue(1) throw, and the empty catch below swallows that error along with
            ' any service error.
            oval(1) = pstrDb.Split("_").GetValue(1)
            strParamName = strParamName & "|@PASIF"
            oval(2) = bytAktifPAsif

            ' Mode 1 routes the call to Record_AddUpdateDelete, and the DataSet it returns is
            ' discarded.
            WebServisIslem(1, "sp_EB_KullaniciFirmaGuncelle", strParamName, oval)
        Catch ex As Exception

        End Try
    End Sub
    '#######################################################################
    '#######################################################################
    Public Function MiktarHesapla(ByVal strStokKodu As String, ByVal intBirimPntr As Integer, ByVal dblMiktar As Double) As Double
        ' Sends the item code, the quantity and the input unit, with the output unit fixed at 1,
        ' and returns the MIKTAR column of the first row. It returns 0.0 when the call fails, when
        ' there are no rows, or when MIKTAR cannot be converted.
        Dim strParamName As String = ""
        Dim oval(3) As Object

        strParamName = strParamName & "@STOKKODU"
        oval(0) = strStokKodu
        strParamName = strParamName & "|@GIRISBIRIM"
        oval(1) = intBirimPntr
        strParamName = strParamName & "|@MIKTAR"
        oval(2) = dblMiktar
        strParamName = strParamName & "|@CIKISBIRIM"
        oval(3) = 1

        MiktarHesapla = 0.0
        Dim ds As DataSet = WebServisIslem(0, "sp_EB_MiktarHesapla", strParamName, oval)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Try
                    MiktarHesapla = ds.Tables(0).Rows(0).Item("MIKTAR")
                Catch ex As Exception
                    MiktarHesapla = 0.0
                    Exit Function
                End Try
            End If
        End If
        Return MiktarHesapla
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SatinAlmaSartiFiyat(ByVal strCariKodu As String, ByVal strStokKodu As String, ByVal intDepo As Integer, ByVal dTarih As Date) As Double
        ' Returns the FIYAT column of the first row for the given account, item, warehouse and
        ' date. A failed call, an empty result and an unconvertible value all give 0.0, so callers
        ' cannot tell any of these apart from a price of zero.
        Dim strParamName As String = ""
        Dim oval(3) As Object

        strParamName = strParamName & "@CARIKODU"
        oval(0) = strCariKodu
        strParamName = strParamName & "|@STOKKODU"
        oval(1) = strStokKodu
        strParamName = strParamName & "|@DEPO"
        oval(2) = intDepo
        strParamName = strParamName & "|@TARIH"
        oval(3) = dTarih

        SatinAlmaSartiFiyat = 0.0
        Dim ds As DataSet = WebServisIslem(0, "sp_EB_SatinalmaSartiFiyat", strParamName, oval)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Try
                    SatinAlmaSartiFiyat = ds.Tables(0).Rows(0).Item("FIYAT")
                Catch ex As Exception
                    SatinAlmaSartiFiyat = 0.0
                    Exit Function
                End Try
            End If
        End If
        Return SatinAlmaSartiFiyat
    End Function
    '#######################################################################
    '#######################################################################
    Public Function MiktarHesapla2(ByVal strStokKodu As String, ByVal intGirisBirimPntr As Integer, ByVal dblMiktar As Double, ByVal intCikisBirimPntr As Integer) As Double
        ' Same stored procedure and result rules as MiktarHesapla, except that the caller chooses
        ' the output unit instead of it being fixed at 1.
        Dim strParamName As String = ""
        Dim oval(3) As Object

        strParamName = strParamName & "@STOKKODU"
        oval(0) = strStokKodu
        strParamName = strParamName & "|@GIRISBIRIM"
        oval(1) = intGirisBirimPntr
        strParamName = strParamName & "|@MIKTAR"
        oval(2) = dblMiktar
        strParamName = strParamName & "|@CIKISBIRIM"
        oval(3) = intCikisBirimPntr

        MiktarHesapla2 = 0.0
        Dim ds As DataSet = WebServisIslem(0, "sp_EB_MiktarHesapla", strParamName, oval)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Try
                    MiktarHesapla2 = ds.Tables(0).Rows(0).Item("MIKTAR")
                Catch ex As Exception
                    MiktarHesapla2 = 0.0
                    Exit Function
                End Try
            End If
        End If
        Return MiktarHesapla2
    End Function
    '#######################################################################
    '#######################################################################
    Public Function GetCurrentDirectory() As String
        ' Application folder under the backup root. pstrAppPath, strIniPath and the updater path
        ' are all built from this folder.
        Return GetBackUpDirectory() & "\SAP_B1"
    End Function
    '#######################################################################
    '#######################################################################
    Public Function GetBackUpDirectory() As String
        ' Returns \Nand\BACKUP when a \Nand folder exists and \BACKUP otherwise. The folder check
        ' runs again on every call.
        If System.IO.Directory.Exists("\Nand") Then
            Return "\Nand\BACKUP"
        Else
            Return "\BACKUP"
        End If
    End Function
    '#######################################################################
    '#######################################################################
    Public Function VersiyonKontrol() As Boolean
        ' Returns True when the server reports no update. When an update is available, it sets
        ' pblnGuncelle, asks the application to exit, launches the updater and returns False. A
        ' connection failure shows a message and returns False. It sends the version read by
        ' AssemblyOku, so that routine must run first.
        pblnGuncelle = False
        Cursor.Current = Cursors.WaitCursor
        Dim ui As ESWS.UpdateInfo
        Const platform As String = "WCE"
        Const processor As String = "ARM"
        Try
            ' The version parts come from pAsName. If AssemblyOku has not run, reading Version
            ' throws and lands in the same catch as a network error.
            ui = FenbedorWebService.GetUpdateInfo(pstrAppName, platform, processor, pAsName.Version.Major, pAsName.Version.Minor, pAsName.Version.Build)
            FenbedorWebService.GetUpdateInfo("", "", "", 0, 0, 0)
        Catch ex As Exception
            ' Failover runs only when a second URL is configured. It flips pintEWS, rebuilds the
            ' proxy and repeats the same request once.
            If pstrURL2 <> "" Then

                Select Case pintEWS
                    Case 1
                        pintEWS = 2
                    Case 2
                        pintEWS = 1
                End Select

                WebServiceTanimla()

                Try
                    ui = FenbedorWebService.GetUpdateInfo(pstrAppName, platform, processor, pAsName.Version.Major, pAsName.Version.Minor, pAsName.Version.Build)
                    FenbedorWebService.GetUpdateInfo("", "", "", 0, 0, 0)

                Catch ex2 As Exception
                    frmStatusMessage.Hide()
                    Cursor.Current = Cursors.Default
                    MsgBox("Sunucuya ulaşılamadı.", MsgBoxStyle.Exclamation, "VERSİYON KONTROL")
                    Return False
                End Try

            Else
                frmStatusMessage.Hide()
                Cursor.Current = Cursors.Default
                MsgBox("Sunucuya ulaşılamadı.", MsgBoxStyle.Exclamation, "VERSİYON KONTROL")
                Return False
            End If
        End Try
        Cursor.Current = Cursors.Default
        frmStatusMessage.Hide()
        ' ui is always assigned by this point, because both failure paths return before reaching
        ' it.
        If ui.IsAvailable Then
            MsgBox("Güncelleme yapılacaktır.", MsgBoxStyle.Information, "VERSİYON KONTROL")
            pblnGuncelle = True
            ' KullaniciHareketGuncelle only returns True, so this call does not change the flow.
            KullaniciHareketGuncelle(1)
            Application.Exit()
            Update()
            Return False
        End If
        Return True
    End Function
    '#######################################################################
    '#######################################################################
    Public Sub AssemblyOku()
        Try
            Dim ms As System.Reflection.Assembly = Nothing
            ' The version falls back to 0.0.0 when the executable is missing or cannot be loaded,
            ' so VersiyonKontrol still has numbers to send.
            pAsName = New Reflection.AssemblyName
            pAsName.Version = New Version("0.0.0")
            Try
                If System.IO.File.Exists(pstrAppPath) Then
                    ms = System.Reflection.Assembly.LoadFrom(pstrAppPath)
                    pAsName = ms.GetName
                End If
            Catch ex As Exception
                ms = Nothing
            End Try
            ms = Nothing
        Catch ex As Exception

        End Try

    End Sub
    '#######################################################################
    '#######################################################################
    Private Sub Update()
        ' Starts SAP_B1_UPDATE.exe from the application folder through the shell and returns
        ' without waiting for it.
        Dim p As New Process
        With p.StartInfo
            .FileName = GetCurrentDirectory() & "\SAP_B1_UPDATE.exe"
            .UseShellExecute = True
            .Verb = "open"
        End With
        p.Start()
    End Sub
    '#######################################################################
    '#######################################################################
    Public Sub WebServiceTanimla()
        Try
            ' A new proxy instance is built on every call. The header is refilled from
            ' pstrUserName, pstrUserPwd and pstrIniFirma, so this routine must run again after any
            ' of those fields change. WebServisIslem only re-attaches the header and does not
            ' refresh its contents.
            FenbedorWebService = New ESWS.FENBEDOR_SapB1_WS_Service
            FenbedorWebService.Credentials = New System.Net.NetworkCredential("administrator", "PASSWORD_PLACEHOLDER")
            GuvenlikNesnesi.UserName = pstrUserName
            GuvenlikNesnesi.Password = pstrUserPwd
            GuvenlikNesnesi.Company = pstrIniFirma
            FenbedorWebService.SoapHeaderSecurityValue = GuvenlikNesnesi
            ' A pintEWS value other than 1 or 2 leaves Url unassigned here.
            Select Case pintEWS
                Case 1
                    FenbedorWebService.Url = pstrURL1
                Case 2
                    FenbedorWebService.Url = pstrURL2
            End Select
        Catch ex As Exception
            ' Any failure while building the proxy ends the application once the message is closed
            ' with OK.
            If MsgBox("Hata! Blok:Sunucu Tanımla" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA") = MsgBoxResult.Ok Then
                Application.Exit()
            End If
        End Try
    End Sub
    '#######################################################################
    '#######################################################################
    Public Function SaticiEmail(ByVal strSaticiKodu As String) As String
        ' Returns the EMAIL of the first row, with DBNull turned into an empty string. Every
        ' failure path, including a result with no rows, also returns an empty string.
        Dim strParamName = "@SATICIKODU"
        Dim oval(0) As Object
        oval(0) = strSaticiKodu

        Dim ds As DataSet = WebServisIslem(0, "sp_EB_SaticiMailSec", strParamName, oval)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Try
                    SaticiEmail = DegerGetir(ds.Tables(0).Rows(0).Item("EMAIL"))
                Catch ex As Exception
                    SaticiEmail = ""
                    Exit Function
                End Try
                Exit Function
            End If
        End If
        SaticiEmail = ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function GenelParametreler() As Boolean
        ' Loads the general parameter row for the ini firm into the GnPar fields. It returns True
        ' whenever the call answers, even with zero rows, in which case nothing changes. If a
        ' value cannot be converted, it shows the exception and returns False, keeping the fields
        ' already assigned before that point.
        Dim strParamName As String = ""
        Dim oval(0) As Object
        strParamName = "@DB"
        oval(0) = pstrIniFirma
        Dim ds As DataSet = WebServisIslem(0, "sp_EB_GeneralParameters_Select", strParamName, oval)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Try
                    pstrGnParMailFromAdmin = DegerGetir(ds.Tables(0).Rows(0).Item("MAIL FROM"))
                    pstrGnParMailFromInfo = DegerGetir(ds.Tables(0).Rows(0).Item("MAIL FROM OUT"))
                    ' A semicolon list becomes an array only when the value is non-empty. An empty
                    ' value keeps whatever array the field already held.
                    Dim strVal As String = DegerGetir(ds.Tables(0).Rows(0).Item("URETIM MAIL"))
                    If strVal <> "" Then
                        Dim arVal() As String
                        arVal = strVal.Split(";")
                        pstrGnParUretimMail = arVal
                    End If
                    Dim strValDepo As String = DegerGetir(ds.Tables(0).Rows(0).Item("DEPO MAIL"))
                    If strValDepo <> "" Then
                        Dim arValDepo() As String
                        arValDepo = strValDepo.Split(";")
                        pstrGnParDepoMail = arValDepo
                    End If
                    pstrGnParDepoSevkNeden = DegerGetir(ds.Tables(0).Rows(0).Item("DEPO SEVK NEDEN"))
                    Dim strValDepoSevkNeden As String = DegerGetir(ds.Tables(0).Rows(0).Item("DEPO SEVK NEDEN MAIL"))
                    If strValDepoSevkNeden <> "" Then
                        Dim arValDepoSevkNeden() As String
                        arValDepoSevkNeden = strValDepoSevkNeden.Split(";")
                        pstrGnParDepoSevkNedenMail = arValDepoSevkNeden
                    End If
                    pstrGnParSiparisYetkiliMail = DegerGetir(ds.Tables(0).Rows(0).Item("SIPARIS YETKILI MAIL"))
                    ' These fields are read without DegerGetir, so a DBNull in any of them throws
                    ' and the catch reports it.
                    pdGnParTarihLimit = ds.Tables(0).Rows(0).Item("TARIH LIMIT")
                    pintGnParSiparisDepo = ds.Tables(0).Rows(0).Item("SIPARIS DEFAULT DEPO")
                    pintGnParNakliyeDepo = ds.Tables(0).Rows(0).Item("NAKLIYEDEPO")
                    pstrGnParTalepSeri = ds.Tables(0).Rows(0).Item("TALEPSERI")
                    pstrGnParDepoSevkSeri = ds.Tables(0).Rows(0).Item("DEPOSEVKSERI")
                    pblnRafTakibi = ds.Tables(0).Rows(0).Item("RAFTAKIBI")
                    ' A comma is always appended, so the stored list ends with one, and an empty
                    ' server value is stored as ",".
                    pstrGnParUrtSureTkpDepo = DegerGetir(ds.Tables(0).Rows(0).Item("URTSURETAKPDEPO")) & ","
                    pstrGnParFaturaMail = DegerGetir(ds.Tables(0).Rows(0).Item("SIPARIS FATURA MAIL"))
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Return False
                End Try
            End If

            Return True
        End If
        Return False
    End Function
    '#######################################################################
    '#######################################################################
    Public Function DepoOnayParametreler(ByVal intDepoNo As Integer, ByVal blnKaynakmi As Boolean) As DataSet
        ' Returns the stored procedure's DataSet unchanged, or Nothing after WebServisIslem has
        ' shown its own message.
        Dim strSpName As String = ""
        Dim strParamName As String = ""
        Dim oval(2) As Object
        strSpName = "sp_EB_DepoOnayParamSecDB"
        strParamName = "@DEPONO|@KAYNAKMI|@DB"
        oval(0) = intDepoNo
        oval(1) = blnKaynakmi
        oval(2) = pstrIniFirma
        Return WebServisIslem(0, strSpName, strParamName, oval)
    End Function
    '#######################################################################
    '#######################################################################
    Public Function KullaniciParametreAl() As Boolean
        ' Same pattern as GenelParametreler, applied to the logged-in user's row. It returns True
        ' when the call answers, even with no rows, and False on a failed call or a value that
        ' cannot be converted.
        Dim strParamName As String = ""
        Dim oval(0) As Object
        strParamName = "@USERNAME"
        oval(0) = pstrUserName
        Dim ds As DataSet = WebServisIslem(0, "sp_EB_UserParameters_Select", strParamName, oval)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Try
                    With ds.Tables(0).Rows(0)
                        pstrParamCurrentPrinter = DegerGetir(.Item("YAZICI"))
                        ' YAZDIR, EMAIL, URETIM SILEBILIR and SIPARIS OKUTMA are read without
                        ' DegerGetir. A DBNull in any of them throws and ends the load with False,
                        ' and SIPARIS OKUTMA must also fit in a Byte.
                        pblnParamHemenYazdir = .Item("YAZDIR")
                        pstrParamKaynakDepo = DegerGetir(.Item("KAYNAK DEPO"))
                        pstrParamHedefDepo = DegerGetir(.Item("HEDEF DEPO"))
                        pstrParamCalistigiDepo = DegerGetir(.Item("CALISTIGI DEPO"))
                        pstrParamGorduguDepo = DegerGetir(.Item("GORDUGU DEPO"))
                        pstrParamSevkDepo = DegerGetir(.Item("URETIM DEPO"))
                        pstrParamCikisDepo = DegerGetir(.Item("TUKETIM DEPO"))
                        pstrParamKulMail = .Item("EMAIL")
                        pstrParamSipCari = DegerGetir(.Item("SIPARIS CARI"))
                        pstrParamSipDepo = DegerGetir(.Item("SIPARIS DEPO"))
                        pstrParamSipSeri = DegerGetir(.Item("SIPARIS SERI"))

                        pblnParamUretimSilebilir = .Item("URETIM SILEBILIR")

                        pbytParamSipOkutma = .Item("SIPARIS OKUTMA")
                    End With
                Catch ex As Exception
                    Return False
                End Try
            End If
            Return True
        End If
        Return False
    End Function
    '#######################################################################
    '#######################################################################
    Public Function KullaniciHareketGuncelle(ByVal intAction As Integer) As Boolean
        ' Always returns True without using intAction. VersiyonKontrol calls it just before it
        ' starts the updater.
        Return True
    End Function
    '#######################################################################
    '#######################################################################
    Public Function CihazBilgileriAl() As Boolean
        Try
            ' pstrIP first takes the first address that DNS reports for the host name. An empty
            ' address list throws and ends in a message and False.
            pstrDeviceName = System.Net.Dns.GetHostName()
            Dim objHostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName())
            Dim arrIp() As System.Net.IPAddress = objHostEntry.AddressList
            pstrIP = arrIp(0).ToString
            Dim oNetworkInterface As OpenNETCF.Net.NetworkInformation.INetworkInterface
            ' The first interface whose address starts with the prefix tested below overrides
            ' pstrIP and supplies pstrMAC. When no interface matches, pstrMAC keeps its previous
            ' value.
            For Each oNetworkInterface In OpenNETCF.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
                If oNetworkInterface.CurrentIpAddress.ToString.StartsWith("10.0") Then
                    pstrIP = oNetworkInterface.CurrentIpAddress.ToString
                    pstrMAC = oNetworkInterface.GetPhysicalAddress.ToString
                    Exit For
                End If
            Next
            Return True
        Catch ex As Exception
            If ex.InnerException IsNot Nothing Then
                MsgBox(ex.InnerException.Message)
            Else
                MsgBox(ex.Message)
            End If
            Return False
        End Try
    End Function
    '#######################################################################
    '#######################################################################
    Private Sub MacAddress()
        Try
            ' Same interface scan as CihazBilgileriAl, but with a different address prefix. Errors
            ' are ignored, so the fields keep their previous values.
            Dim oNetworkInterface As OpenNETCF.Net.NetworkInformation.INetworkInterface
            For Each oNetworkInterface In OpenNETCF.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
                If oNetworkInterface.CurrentIpAddress.ToString.StartsWith("192.168") Then
                    pstrIP = oNetworkInterface.CurrentIpAddress.ToString
                    pstrMAC = oNetworkInterface.GetPhysicalAddress.ToString
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    '#######################################################################
    '#######################################################################
    Public Function WebServisIslem(ByVal bytTur As Byte, ByVal strSpName As String, ByVal strParamName As String, ByVal ParamArray objParam() As Object) As DataSet
        ' Central call for named stored procedures. A bytTur of 0 uses Record_Select, which also
        ' returns an error text in strError, and any other value uses Record_AddUpdateDelete.
        ' Callers pass an Object array, which the ParamArray receives as is. Every path that
        ' returns Nothing has already reset the cursor and shown a message, so callers only need
        ' to test for Nothing.
        Dim ds As DataSet
        Dim strError As String = ""
        Try
            FenbedorWebService.SoapHeaderSecurityValue = GuvenlikNesnesi
            If bytTur = 0 Then
                ds = FenbedorWebService.Record_Select(strError, strSpName, strParamName, objParam)
            Else
                ds = FenbedorWebService.Record_AddUpdateDelete(strSpName, strParamName, objParam)
            End If
            ' A Nothing result without an exception is reported at once with the procedure name
            ' and strError, and it does not trigger failover.
            If ds Is Nothing Then
                frmStatusMessage.Hide()
                Cursor.Current = Cursors.Default
                MsgBox("Sorgu hatası!" & vbNewLine & strSpName & vbNewLine & strError, MsgBoxStyle.Exclamation, "UYARI")
                Return Nothing
            End If
            Cursor.Current = Cursors.Default
            Return ds
        Catch ex As Exception
            ' Only an exception triggers failover. The flip of pintEWS persists, so later calls
            ' also go to the other endpoint. Every path inside this block returns, so the lines
            ' after it run only when no second URL exists.
            If pstrURL2 <> "" Then

                Select Case pintEWS
                    Case 1
                        pintEWS = 2
                    Case 2
                        pintEWS = 1
                End Select

                WebServiceTanimla()
                Try
                    If bytTur = 0 Then
                        ds = FenbedorWebService.Record_Select(strError, strSpName, strParamName, objParam)
                    Else
                        ds = FenbedorWebService.Record_AddUpdateDelete(strSpName, strParamName, objParam)
                    End If
                    If ds Is Nothing Then
                        frmStatusMessage.Hide()
                        Cursor.Current = Cursors.Default
                        MsgBox("Sorgu hatası!" & vbNewLine & strSpName & vbNewLine & strError, MsgBoxStyle.Exclamation, "UYARI")
                        Return Nothing
                    End If
                    Cursor.Current = Cursors.Default
                    Return ds
                Catch ex2 As Exception
                    frmStatusMessage.Hide()
                    Cursor.Current = Cursors.Default

                    If ex2.InnerException IsNot Nothing Then
                        MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & strSpName & vbNewLine & ex2.InnerException.Message, MsgBoxStyle.Exclamation, "UYARI")
                    Else
                        MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & strSpName, MsgBoxStyle.Exclamation, "UYARI")
                    End If

                    Return Nothing
                End Try
            End If

            frmStatusMessage.Hide()
            Cursor.Current = Cursors.Default

            If ex.InnerException IsNot Nothing Then
                MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & strSpName & vbNewLine & ex.InnerException.Message, MsgBoxStyle.Exclamation, "UYARI")
            Else
                MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & strSpName, MsgBoxStyle.Exclamation, "UYARI")
            End If
            ' After the summary message, the raw exception text appears in a second message box.
            MsgBox(ex.Message)

            Return Nothing
        End Try
    End Function
    '#######################################################################
    '#######################################################################
    Public Function WebServisSAPIslem(ByVal strPath As String, ByVal strVerb As String, ByRef ds As DataSet, ByVal strHeaderKey As String, ByVal strHeaderValue As String, ByVal strBody As Object) As String
        ' Relays a REST call through the proxy and returns a status string in which any text
        ' starting with "Hata" is an error. A non-Nothing body gives "OK". A GET passes the reply
        ' text on only when ds has a first table named "value". Other verbs pass the reply text
        ' through unchanged.
        Dim strError As String = ""
        Try
            FenbedorWebService.SoapHeaderSecurityValue = GuvenlikNesnesi
            ' ds goes to the proxy by reference, so the DataSet the proxy fills or replaces is the
            ' one the caller sees.
            strError = FenbedorWebService.SAP_Record_Process(strPath, strVerb, ds, strHeaderKey, strHeaderValue, strBody)
            If strError.StartsWith("Hata") Then
                Return strError
            Else
                ' Any non-Nothing body, whatever the verb, turns a reply without an error into the
                ' fixed "OK".
                If strBody IsNot Nothing Then
                    Return "OK"
                Else
                    If strVerb = "GET" Then
                        If ds.Tables.Count > 0 Then
                            If ds.Tables(0).TableName = "value" Then
                                Return strError
                            Else
                                Return "Hata : Tablo değeri yanlış!"
                            End If
                        Else
                            Return "Hata : Dataset biçimlenmemiş!"
                        End If
                    Else
                        Return strError
                    End If
                End If
            End If
        Catch ex As Exception
            ' Failover works as in WebServisIslem, and the retry applies the same result rules as
            ' the first try.
            If pstrURL2 <> "" Then

                Select Case pintEWS
                    Case 1
                        pintEWS = 2
                    Case 2
                        pintEWS = 1
                End Select

                WebServiceTanimla()
                Try
                    strError = FenbedorWebService.SAP_Record_Process(strPath, strVerb, ds, strHeaderKey, strHeaderValue, strBody)
                    If strError.StartsWith("Hata") Then
                        Return strError
                    Else
                        If strBody IsNot Nothing Then
                            Return "OK"
                        Else
                            If strVerb = "GET" Then
                                If ds.Tables.Count > 0 Then
                                    If ds.Tables(0).TableName = "value" Then
                                        Return strError
                                    Else
                                        Return "Hata : Tablo değeri yanlış!"
                                    End If
                                Else
                                    Return "Hata : Dataset biçimlenmemiş!"
                                End If
                            Else
                                Return strError
                            End If
                        End If
                    End If
                Catch ex2 As Exception
                    frmStatusMessage.Hide()
                    Cursor.Current = Cursors.Default

                    If ex2.InnerException IsNot Nothing Then
                        MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & strPath & vbNewLine & ex2.InnerException.Message, MsgBoxStyle.Exclamation, "UYARI")
                    Else
                        MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & strPath, MsgBoxStyle.Exclamation, "UYARI")
                    End If

                    Return "Hata : Sunucuya ulaşılamadı!"
                End Try
            End If

            frmStatusMessage.Hide()
            Cursor.Current = Cursors.Default

            If ex.InnerException IsNot Nothing Then
                MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & strPath & vbNewLine & ex.InnerException.Message, MsgBoxStyle.Exclamation, "UYARI")
            Else
                MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & strPath, MsgBoxStyle.Exclamation, "UYARI")
            End If

            ' Connection failures also return text that starts with "Hata", so callers can test
            ' one prefix for every kind of error.
            Return "Hata : Sunucuya ulaşılamadı!"
        End Try
    End Function
    '#######################################################################
    '#######################################################################
    Public Function ServerTarihi() As Date
        ' Returns the server's date and retries once on the other endpoint. On failure, Return
        ' Nothing gives Date's default value, which callers have to recognise as no date.
        Try
            ServerTarihi = FenbedorWebService.ServerDate()
        Catch ex As Exception
            If pstrURL2 <> "" Then

                Select Case pintEWS
                    Case 1
                        pintEWS = 2
                    Case 2
                        pintEWS = 1
                End Select

                WebServiceTanimla()
                Try
                    ServerTarihi = FenbedorWebService.ServerDate()
                Catch ex2 As Exception
                    MsgBox("Sunucuya ulaşılamadı.", MsgBoxStyle.Exclamation, "ServerTarihi")
                    Return Nothing
                End Try
            Else
                MsgBox("Sunucuya ulaşılamadı.", MsgBoxStyle.Exclamation, "ServerTarihi")
                Return Nothing
            End If
        End Try
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SayimTarihi() As Date

    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisAracDurumGuncelle(ByVal dsDurum As DataSet) As String
        ' Returns an empty string without reading dsDurum.
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisDurumGuncelle(ByVal dsDurum As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function IrsaliyeSiparisGuncelle(ByVal dsIrsMiktar As DataSet, ByVal dsDepo As DataSet, ByVal strSipSeri As String, ByVal intSipNo As Integer, ByVal intUserNo As Integer) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function MailGonder(ByVal strFrom As String, ByVal strTo() As String, ByVal strSubject As String, ByVal strMessage As String, ByVal fileList() As String) As Boolean
        ' Returns True without reading any of its arguments.
        Return True

    End Function
    '#######################################################################
    '#######################################################################
    Public Function MailGonder_2(ByVal strFrom As String, ByVal strTo As String, ByVal strSubject As String, ByVal strMessage As String, ByVal fileList() As String) As Boolean
        Return True

    End Function
    '#######################################################################
    '#######################################################################
    Public Function RaporCrystal_1(ByVal dtRapor As DataTable, ByVal strReportName As String, ByVal strParamList As String, ByVal CURRENT_PRINTER As String, ByVal intCopy As Integer, ByVal ParamArray objParam() As Object) As Boolean
        Return True
    End Function
    '#######################################################################
    '#######################################################################
    Public Function RaporCrystal_2(ByVal strReportName As String, ByVal strParamList As String, ByVal CURRENT_PRINTER As String, ByVal intCopy As Integer, ByVal ParamArray objParam() As Object) As Boolean
        'sonuç mesaj dönmüşse yazdırmamış diyor 
        Dim strResult As String = ""
        Try
            ' The call returns an empty string when printing went through; any other text is shown
            ' as the error and the function returns False.
            strResult = FenbedorWebService.RaporCrystal(strReportName, strParamList, CURRENT_PRINTER, intCopy, objParam)
            If strResult <> "" Then
                Cursor.Current = Cursors.Default
                MsgBox("Hata! Blok:Yazdır " & vbNewLine & "Mesaj:" & strResult, MsgBoxStyle.Critical, "HATA")
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            ' Exceptions from both tries, or from the only try when no pstrURL2 is set, end in an
            ' error message and a return value of False.
            If pstrURL2 <> "" Then

                Select Case pintEWS
                    Case 1
                        pintEWS = 2
                    Case 2
                        pintEWS = 1
                End Select

                WebServiceTanimla()
                Try
                    strResult = FenbedorWebService.RaporCrystal(strReportName, strParamList, CURRENT_PRINTER, intCopy, objParam)
                    If strResult <> "" Then
                        Cursor.Current = Cursors.Default
                        MsgBox("Hata! Blok:Yazdır " & vbNewLine & "Mesaj:" & strResult, MsgBoxStyle.Critical, "HATA")
                        Return False
                    Else
                        Return True
                    End If
                Catch ex2 As Exception
                    Cursor.Current = Cursors.Default
                    MsgBox("Hata! Blok:Yazdır " & vbNewLine & "Mesaj:" & ex2.Message, MsgBoxStyle.Critical, "HATA")
                    Return False
                End Try
            End If
            Cursor.Current = Cursors.Default
            MsgBox("Hata! Blok:Yazdır " & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
            Return False
        End Try
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SayimEKLKaydet(ByVal dsSayim As DataSet, ByVal dsSayimMikro As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SayimKaydet(ByVal dsSayim As DataSet, ByVal dsSayimMikro As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SayimYazdirKaydet(ByVal dsListe As DataSet) As String
        ' Sends dsListe with pstrMAC as a parameter; pstrMAC comes from CihazBilgileriAl and stays
        ' empty if no interface matched there. Returns "" when the reply does not start with
        ' "Hata", the reply itself when it does, and the plain text "Hata" when the server cannot
        ' be reached.
        Dim strResult As String = ""

        Dim strError As String = ""
        Try
            FenbedorWebService.SoapHeaderSecurityValue = GuvenlikNesnesi
            ' strError is passed in but never read afterwards; only strResult decides the outcome.
            strResult = FenbedorWebService.Record_SayimYazdir(strError, "sp_EB_SayimYazdirEkle", pstrMAC, dsListe)
            If strResult.StartsWith("Hata") Then
                Return strResult
            End If
        Catch ex As Exception
            If pstrURL2 <> "" Then

                Select Case pintEWS
                    Case 1
                        pintEWS = 2
                    Case 2
                        pintEWS = 1
                End Select

                WebServiceTanimla()
                Try
                    strResult = FenbedorWebService.Record_SayimYazdir(strError, "sp_EB_SayimYazdirEkle", pstrMAC, dsListe)
                    If strResult.StartsWith("Hata") Then
                        Return (strResult)
                    End If
                Catch ex2 As Exception

                    frmStatusMessage.Hide()
                    Cursor.Current = Cursors.Default

                    If ex2.InnerException IsNot Nothing Then
                        MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & "sp_EB_SayimYazdirEkle" & vbNewLine & ex2.InnerException.Message, MsgBoxStyle.Exclamation, "UYARI")
                    Else
                        MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & "sp_EB_SayimYazdirEkle", MsgBoxStyle.Exclamation, "UYARI")
                    End If

                    Return "Hata"
                End Try
            Else

                frmStatusMessage.Hide()
                Cursor.Current = Cursors.Default

                If ex.InnerException IsNot Nothing Then
                    MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & "sp_EB_SayimYazdirEkle" & vbNewLine & ex.InnerException.Message, MsgBoxStyle.Exclamation, "UYARI")
                Else
                    MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & "sp_EB_SayimYazdirEkle", MsgBoxStyle.Exclamation, "UYARI")
                End If

                Return "Hata"
            End If
        End Try
        Return ""

    End Function
    '#######################################################################
    '#######################################################################
    Public Function DepoSevkOnay(ByVal dsStokHar As DataSet, ByVal dsMikroStokHar As DataSet, ByVal dsFlag As DataSet, ByVal blnTeslimAlinacak As Boolean) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisIrsaliyeKaydet(ByVal strSp As String, ByVal dsHar As DataSet, ByVal dsSipRec As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisIrsaliyeKaydet_2(ByVal dsDepo As DataSet, ByVal dsHar As DataSet, ByVal dsSipRec As DataSet, ByVal dsSipDurum As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisIrsaliyeKaydet_4(ByVal dsDepo As DataSet, ByVal dsHar As DataSet, ByVal dsSipDurum As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisIrsaliyeKaydet_PL(ByVal dsDepo As DataSet, ByVal dsHar As DataSet, ByVal dsSipDurum As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisIrsaliyeKaydet_5(ByVal dsDepo As DataSet, ByVal dsHar As DataSet, ByVal dsSipDurum As DataSet, ByVal strMusteri As String, ByVal strSatici As String) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function PazarlamaSiparisKaydet(ByVal strEvrakSeri As String, ByVal intEvrakNo As Integer, ByVal bytCins As Byte, ByVal bytTip As Byte) As String
        Return ""

    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisIrsaliyeSil_1(ByVal dsDepoFisSil As DataSet, ByVal dsSipDurum As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisModulaIrsaliyeBirlestir(ByVal strEvrakSeri As String, ByVal intEvrakNo As Integer) As String
        Return ""

    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisIrsaliyeGrupSil(ByVal dsDepoFisSil As DataSet, ByVal dsSipDurum As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisIrsaliyeSil(ByVal dsHar As DataSet, ByVal dsSip As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisIrsaliyeBitir(ByVal dsTarih As DataSet, ByVal dsSipDurum As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisIrsaliyeTarihGuncelle(ByVal dsTarih As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function SiparisIrsaliyeSilSatirBazinda(ByVal dsDepo As DataSet, ByVal dsHar As DataSet, ByVal dsSip As DataSet, ByVal dsSipDurum As DataSet) As String
        Return ""

    End Function
    '#######################################################################
    '#######################################################################
    Public Function IrsaliyeKaydet(ByVal dsHar As DataSet, ByVal dsSip As DataSet, ByVal blnSil As Boolean) As String
        Return ""

    End Function
    '#######################################################################
    '#######################################################################
    Public Function Uretim(ByVal dsIsEmri As DataSet, ByVal dsStokHar As DataSet, ByVal dsIsEmriHar As DataSet, ByVal dsMuhFis As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function Uretim_2(ByVal dsListe As DataSet, ByVal dsIsEmri As DataSet, ByVal dsStokHar As DataSet, ByVal dsIsEmriHar As DataSet, ByVal dsMuhFis As DataSet, ByVal intFirmaNo As Integer, ByVal strYil As String, ByVal intUserNo As Integer, ByVal strIsEmriKodu As String, ByVal strUrunMuhGrpKod As String, ByVal strYeniUrunKodu As String, ByVal strYeniUrunAdi As String, ByVal dblYeniUrunMiktar As Double, ByVal intYeniSevkDepo As Integer, ByVal dYeniTarih As Date, ByVal strEskiUrunKodu As String, ByVal strEskiUrunAdi As String, ByVal dblEskiUrunMiktar As Double, ByVal intEskiSevkDepo As Integer, ByVal dEskiTarih As Date, ByVal strUrunMuhKod As String) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Function UrunBozma(ByVal strSeri As String, ByVal intEvrakNo As Integer, ByVal dsStokHar As DataSet, ByVal dsMuhFis As DataSet) As String
        Return ""
    End Function
    '#######################################################################
    '#######################################################################
    Public Sub EvrakHareketleri(ByVal intEvrakTipi As Integer, ByVal intIslemTipi As Integer, ByVal strEvrakNo As String, ByVal strMikroEvrakNo As String, ByVal strMikroEvrakSeri As String, ByVal strAciklama As String)

    End Sub
    '#######################################################################
    '#######################################################################
    Public Function DepodakiMiktarKontrol(ByVal blnUyar As Boolean, ByVal blnGiris As Boolean, ByVal strStokKodu As String, ByVal strStokAdi As String, ByVal intDepo As Integer, ByVal dYeniTarih As Date, ByVal dEskiTarih As Date, ByVal dblKontrolMiktar As Double, ByVal dblKayitliMiktar As Double) As Boolean
        ' oval must follow the order of the pipe-separated names in the call below. Returns True
        ' only when the first row's MIKTAR is zero or more. A negative MIKTAR returns False with a
        ' message worded by dblKayitliMiktar: zero means a new entry finds too little stock,
        ' non-zero means changing a recorded entry would push the warehouse below zero. blnUyar
        ' only controls whether that message appears.
        Dim oval(6) As Object


        oval(0) = strStokKodu
        oval(1) = intDepo
        oval(2) = dYeniTarih
        oval(3) = dblKontrolMiktar
        oval(4) = dEskiTarih
        oval(5) = dblKayitliMiktar
        oval(6) = blnGiris

        Dim ds As DataSet = WebServisIslem(0, "sp_EB_StokDepoEksiKontrol", "@STOKKODU|@DEPO|@TARIH|@MIKTAR|@ESKITARIH|@ESKIMIKTAR|@GIRISMI", oval)
        If ds IsNot Nothing Then
            ' TARIH from the same row supplies the date shown in the message.
            If ds.Tables(0).Rows(0).Item("MIKTAR") < 0 Then
                If dblKayitliMiktar = 0 Then
                    If blnUyar Then MsgBox(String.Format("{0} için {1} tarihinde depoda yeterli miktar bulunmuyor!", strStokKodu, ds.Tables(0).Rows(0).Item("TARIH")), MsgBoxStyle.Information, "BİLGİ")
                Else
                    If blnUyar Then MsgBox(String.Format("{0} için {1} tarihinde depo eksiye düşmektedir!", strStokKodu, ds.Tables(0).Rows(0).Item("TARIH")), MsgBoxStyle.Information, "BİLGİ")
                End If
                Return False
            Else
                Return True
            End If
        Else
            ' A failed call returns False after a second message, on top of the one WebServisIslem
            ' has already shown.
            Cursor.Current = Cursors.Default
            MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & strStokKodu, MsgBoxStyle.Critical, "UYARI")
        End If
        Return False
    End Function
    '#######################################################################
    '#######################################################################
    Public Function DepoRaftakiPartiliMiktarKontrol(ByVal blnUyar As Boolean, ByVal blnGiris As Boolean, ByVal strStokKodu As String, ByVal strStokAdi As String, ByVal intDepo As Integer, ByVal strParti As String, ByVal intLot As Integer, ByVal strRaf As String, ByVal dYeniTarih As Date, ByVal dEskiTarih As Date, ByVal dblKontrolMiktar As Double, ByVal dblKayitliMiktar As Double) As Boolean
        ' Same contract and messages as DepodakiMiktarKontrol, with strParti, intLot and strRaf
        ' added to the parameters of a different stored procedure.
        Dim oval(9) As Object


        oval(0) = strStokKodu
        oval(1) = intDepo
        oval(2) = dYeniTarih
        oval(3) = dblKontrolMiktar
        oval(4) = strParti
        oval(5) = intLot
        oval(6) = strRaf
        oval(7) = dEskiTarih
        oval(8) = dblKayitliMiktar
        oval(9) = blnGiris

        Dim ds As DataSet = WebServisIslem(0, "sp_EB_StokDepoEksiKontrolPLR", "@STOKKODU|@DEPO|@TARIH|@MIKTAR|@PARTI|@LOT|@RAF|@ESKITARIH|@ESKIMIKTAR|@GIRISMI", oval)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows(0).Item("MIKTAR") < 0 Then
                If dblKayitliMiktar = 0 Then
                    If blnUyar Then MsgBox(String.Format("{0} için {1} tarihinde depoda yeterli miktar bulunmuyor!", strStokKodu, ds.Tables(0).Rows(0).Item("TARIH")), MsgBoxStyle.Information, "BİLGİ")
                Else
                    If blnUyar Then MsgBox(String.Format("{0} için {1} tarihinde depo eksiye düşmektedir!", strStokKodu, ds.Tables(0).Rows(0).Item("TARIH")), MsgBoxStyle.Information, "BİLGİ")
                End If
                Return False
            Else
                Return True
            End If
        Else
            Cursor.Current = Cursors.Default
            MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & strStokKodu, MsgBoxStyle.Critical, "UYARI")
        End If
        Return False
    End Function
    '#######################################################################
    '#######################################################################
    Public Function DepodakiPartiliMiktarKontrol(ByVal blnUyar As Boolean, ByVal blnGiris As Boolean, ByVal strStokKodu As String, ByVal strStokAdi As String, ByVal intDepo As Integer, ByVal strParti As String, ByVal dYeniTarih As Date, ByVal dEskiTarih As Date, ByVal dblKontrolMiktar As Double, ByVal dblKayitliMiktar As Double) As Boolean
        ' Same contract again, with strParti added and the @LOT parameter fixed.
        Dim oval(8) As Object

        oval(0) = strStokKodu
        oval(1) = intDepo
        oval(2) = dYeniTarih
        oval(3) = dblKontrolMiktar
        oval(4) = strParti
        ' @LOT is always sent as 0 from this function.
        oval(5) = 0
        oval(6) = dEskiTarih
        oval(7) = dblKayitliMiktar
        oval(8) = blnGiris

        Dim ds As DataSet = WebServisIslem(0, "sp_EB_StokDepoEksiKontrolPL2", "@STOKKODU|@DEPO|@TARIH|@MIKTAR|@PARTI|@LOT|@ESKITARIH|@ESKIMIKTAR|@GIRISMI", oval)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows(0).Item("MIKTAR") < 0 Then
                If dblKayitliMiktar = 0 Then
                    If blnUyar Then MsgBox(String.Format("{0} için {1} tarihinde depoda yeterli miktar bulunmuyor!", strStokKodu, ds.Tables(0).Rows(0).Item("TARIH")), MsgBoxStyle.Information, "BİLGİ")
                Else
                    If blnUyar Then MsgBox(String.Format("{0} için {1} tarihinde depo eksiye düşmektedir!", strStokKodu, ds.Tables(0).Rows(0).Item("TARIH")), MsgBoxStyle.Information, "BİLGİ")
                End If
                Return False
            Else
                Return True
            End If
        Else
            Cursor.Current = Cursors.Default
            MsgBox("Sunucuya ulaşılamadı!" & vbNewLine & strStokKodu, MsgBoxStyle.Critical, "UYARI")
        End If
        Return False
    End Function
    '#######################################################################
    '#######################################################################
    Public Function TumDepolar() As String
        ' Sends an empty @DEPO value and returns every DEPO NO in the result, each enclosed by
        ' commas. For example, rows 1 and 4 give ",1,4,". No rows and a failed call both give an
        ' empty string.
        Dim oval(0) As Object

        oval(0) = ""

        Dim ds As DataSet = WebServisIslem(0, "sp_EB_DepoSecIsimden", "@DEPO", oval)
        If ds Is Nothing Then
            Return ""
        End If
        TumDepolar = ""
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            If i = 0 Then
                TumDepolar = ","
            End If
            TumDepolar = TumDepolar + (ds.Tables(0).Rows(i).Item("DEPO NO") & ",")
        Next
        Return TumDepolar
    End Function
    '#######################################################################
    '#######################################################################
    Public Function BirimFiyatHesapla(ByVal strStokKodu As String, ByVal dTarih As Date) As Double
        Dim strParamName As String = ""
        Dim oval(1) As Object

        strParamName = strParamName & "@STOKKODU"
        oval(0) = strStokKodu
        strParamName = strParamName & "|@TARIH"
        oval(1) = dTarih

        BirimFiyatHesapla = -1.0

        ' Returns column 0 of the first row, or 0.0 when the call fails or returns no rows. There
        ' is no catch here, so a value that cannot be converted raises an exception to the caller.
        Dim ds As DataSet = WebServisIslem(0, "sp_EB_StokBirimFiyati", strParamName, oval)
        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                BirimFiyatHesapla = ds.Tables(0).Rows(0).Item(0)
                Exit Function
            End If
        End If
        BirimFiyatHesapla = 0.0
        Return BirimFiyatHesapla

    End Function
    '#######################################################################
    '#######################################################################
    Public Function CariAdiGetir(ByVal strCariKodu As String, ByVal intTip As Integer, ByRef strCariAdi As String, ByRef intDvzCinsi As String, ByRef intOpNo As Integer) As Boolean

        ' On success it fills strCariAdi, intDvzCinsi (a String that receives DOVIZ) and intOpNo
        ' from the first row and returns True. No rows shows a message and returns False, and a
        ' failed call returns False after WebServisIslem's own message. The ByRef arguments are
        ' left untouched whenever it returns False.
        Dim strParamName As String = "@KOD|@TIP"
        Dim oval(1) As Object

        oval(0) = strCariKodu
        oval(1) = intTip

        Dim ds As DataSet = WebServisIslem(0, "sp_EB_CariSec_1", strParamName, oval)

        If ds IsNot Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                strCariAdi = ds.Tables(0).Rows(0).Item("ISMI")
                intDvzCinsi = ds.Tables(0).Rows(0).Item("DOVIZ")
                intOpNo = ds.Tables(0).Rows(0).Item("ODEME PLANI")
                Return True
            Else
                MsgBox("Cari bulunamadı!", MsgBoxStyle.Exclamation, "UYARI")
                Return False
            End If
        End If
        Return False
    End Function
    '#######################################################################
    '#######################################################################
    Public Sub Main()
        ' Startup routine. It sets intWindowsState, then either reads the ini file and continues
        ' from there, or opens the parameter form when the file is missing. Application.Run blocks
        ' until the form it starts is closed.
        intWindowsState = IIf(Environment.OSVersion.Version.Minor = 0, 2, 0)
        If File.Exists(strIniPath) Then
            IniDosyaOku()
        Else
            Application.Run(New frm_Parametre)
        End If
    End Sub
    '#######################################################################
    '#######################################################################
    Private Sub IniDosyaOku()
        ' Reads the ini file line by line. A line starting with URL1, URL2 or Firm sets the
        ' matching field from its eighth character on, so the first seven characters hold the key
        ' and its separator. A later line with the same key overwrites an earlier one.
        Dim strLine As String
        Dim fs As StreamReader = IO.File.OpenText(strIniPath)
        Do While fs.Peek >= 0
            strLine = fs.ReadLine()
            If Mid(strLine, 1, 4) = "URL1" Then
                pstrURL1 = Mid(strLine, 8)
            End If
            If Mid(strLine, 1, 4) = "URL2" Then
                pstrURL2 = Mid(strLine, 8)
            End If
            If Mid(strLine, 1, 4) = "Firm" Then
                pstrIniFirma = Mid(strLine, 8)
                ' The local database path depends on the firm, so it is rebuilt here. The
                ' module-level value was computed while pstrIniFirma was still empty.
                mstrSayimFile = GetBackUpDirectory() & "\" & pstrIniFirma & "2025.sdf"
                mstrConnString = String.Format("Data Source= {0}", mstrSayimFile)
            End If
        Loop
        fs.Close()
        ' Only URL1 is applied here. WebServiceTanimla later chooses between the two URLs
        ' according to pintEWS.
        FenbedorWebService.Url = pstrURL1
        Dim blnGo As Boolean = False
        Try
            blnGo = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Without a Firm line, the parameter form opens instead of the main form.
        If pstrIniFirma = "" Then blnGo = False
        If blnGo Then
            Application.Run(New frm_Main1)
        Else
            Application.Run(New frm_Parametre)
        End If
    End Sub
    '#######################################################################
    '#######################################################################
    Public Function Tarih(ByVal dtarih As Date) As String
        ' Returns year, month and day as digits with no separators, padding month and day to two
        ' digits (month 3 becomes "03"). Text compared in this form sorts in date order.
        Return dtarih.Year.ToString & Format(dtarih.Month, "0#") & Format(dtarih.Day, "0#")
    End Function
    '#######################################################################
    '#######################################################################
    Public Sub Cmd_MobilVeritabaniOlustur()
        ' Creates the local database only when the file does not exist yet. When it already
        ' exists, the routine returns at once and leaves ssceconn as it was.
        If File.Exists(mstrSayimFile) Then
            Return
        End If
        Dim engine As System.Data.SqlServerCe.SqlCeEngine
        Try
            'Create the db
            engine = New System.Data.SqlServerCe.SqlCeEngine(mstrConnString)
            engine.CreateDatabase()
            ' The connection is stored in ssceconn and left open after the tables are created, for
            ' the table routines below to use.
            ssceconn = New System.Data.SqlServerCe.SqlCeConnection(mstrConnString)
            Try
                'Create tables
                Using cmd As System.Data.SqlServerCe.SqlCeCommand = ssceconn.CreateCommand()
                    ' SAYIM gets an identity primary key, while STOK and PARTI are created with no
                    ' key or index, so they accept duplicate rows.
                    cmd.CommandText = "CREATE TABLE SAYIM (sym_RECno int IDENTITY (1, 1) NOT NULL PRIMARY KEY, " & _
                        "sym_create_user nvarchar (10) NOT NULL," & _
                        "sym_create_date datetime NOT NULL," & _
                        "sym_database nvarchar (25) NOT NULL," & _
                        "sym_depo nvarchar (10) NOT NULL," & _
                        "sym_sayimno smallint NOT NULL," & _
                        "sym_satir_no int NOT NULL," & _
                        "sym_barkod nvarchar (25) NOT NULL," & _
                        "sym_parti_kodu nvarchar (25) NOT NULL," & _
                        "sym_lot_no int NOT NULL," & _
                        "sym_miktar float NOT NULL," & _
                        "sym_flag tinyint NOT NULL," & _
                        "sym_raf_kodu nvarchar (25) NOT NULL)"

                    ' Opened once before the first command, and the following commands reuse the
                    ' open connection. cmd3 re-opens it only if it is found closed.
                    ssceconn.Open()
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd2 As System.Data.SqlServerCe.SqlCeCommand = ssceconn.CreateCommand()

                    cmd2.CommandText = "CREATE TABLE STOK (sto_barkod nvarchar (25) NOT NULL," & _
                        "sto_stok nvarchar (50) NOT NULL)"
                    cmd2.ExecuteNonQuery()
                End Using
                Using cmd3 As System.Data.SqlServerCe.SqlCeCommand = ssceconn.CreateCommand()
                    cmd3.CommandText = "CREATE TABLE PARTI (pl_stokkodu nvarchar (50) NOT NULL," & _
                        "pl_partikodu nvarchar (25) NOT NULL," & _
                        "pl_sira int NOT NULL)"
                    If ssceconn.State = ConnectionState.Closed Then
                        ssceconn.Open()
                    End If
                    cmd3.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                frmStatusMessage.Hide()
                MsgBox("Hata! Blok:MobilVeritabaniOlustur" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
            End Try
        Catch ex As Exception
            frmStatusMessage.Hide()
            MsgBox("Hata! Blok:MobilVeritabaniOlustur" & vbNewLine & "Mesaj:" & ex.Message, MsgBoxStyle.Critical, "HATA")
            Exit Sub
        End Try

    End Sub
    '#######################################################################
    '#######################################################################
    Public Sub StokTablosuSil()
        ' Deletes every STOK row, opening ssceconn first when it is closed. ssceconn must already
        ' exist, so Cmd_MobilVeritabaniOlustur or another routine must have created it.
        Dim sqlcmd As String
        sqlcmd = Cmd_StokDeleteCumlesi()
        If ssceconn.State = ConnectionState.Closed Then
            ssceconn.Open()
        End If
        Using cmdx As System.Data.SqlServerCe.SqlCeCommand = New System.Data.SqlServerCe.SqlCeCommand(sqlcmd, ssceconn)
            cmdx.ExecuteNonQuery()
        End Using
    End Sub
    '#######################################################################
    '#######################################################################
    Public Sub LotTablosuSil()
        ' Same as StokTablosuSil, but for every row of PARTI.
        Dim sqlcmd As String
        sqlcmd = Cmd_LotDeleteCumlesi()
        If ssceconn.State = ConnectionState.Closed Then
            ssceconn.Open()
        End If
        Using cmdx As System.Data.SqlServerCe.SqlCeCommand = New System.Data.SqlServerCe.SqlCeCommand(sqlcmd, ssceconn)
            cmdx.ExecuteNonQuery()
        End Using
    End Sub
    '#######################################################################
    '#######################################################################
    Public Function StokTablosuDolu() As Boolean
        Dim sqlcmd As String
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        ' Returns True only when STOK holds at least the fixed minimum number of rows. An empty
        ' table, or one with fewer rows, gives False. Any error, such as a missing table or
        ' connection, gives True.
        Try
            If ssceconn.State = ConnectionState.Closed Then
                ssceconn.Open()
            End If
            sqlcmd = Cmd_StokSayisiCumlesi()
            Using cmdx As System.Data.SqlServerCe.SqlCeCommand = ssceconn.CreateCommand()
                cmdx.CommandText = sqlcmd
                Using dsx As DataSet = New DataSet
                    Using daax As System.Data.SqlServerCe.SqlCeDataAdapter = New System.Data.SqlServerCe.SqlCeDataAdapter(cmdx)
                        daax.Fill(dsx)
                        If dsx.Tables(0).Rows(0)(0) > 0 Then
                            ' The threshold is a fixed constant, so a table holding between 1 and
                            ' one less than this count still reports False.
                            Dim intMinStokSayisi As Integer = 61948 'min 61948
                            If dsx.Tables(0).Rows(0)(0) < intMinStokSayisi Then
                                Return False
                            Else
                                Return True
                            End If
                        Else
                            Return False
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Return True
        End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    End Function
    '#######################################################################
    '#######################################################################
    Public Function LotTablosuDolu() As Boolean
        ' Same test on PARTI with its own fixed minimum. There is no error handler here, so
        ' failures propagate to the caller.
        Dim sqlcmd As String
        If ssceconn.State = ConnectionState.Closed Then
            ssceconn.Open()
        End If
        sqlcmd = Cmd_LotSayisiCumlesi()
        Using cmdx As System.Data.SqlServerCe.SqlCeCommand = ssceconn.CreateCommand()
            cmdx.CommandText = sqlcmd
            Using dsx As DataSet = New DataSet
                Using daax As System.Data.SqlServerCe.SqlCeDataAdapter = New System.Data.SqlServerCe.SqlCeDataAdapter(cmdx)
                    daax.Fill(dsx)
                    If dsx.Tables(0).Rows(0)(0) > 0 Then
                        Dim intMinLotSayisi As Integer = 43662
                        If dsx.Tables(0).Rows(0)(0) < intMinLotSayisi Then
                            Return False
                        Else
                            Return True
                        End If
                    Else
                        Return False
                    End If
                End Using
            End Using
        End Using

    End Function
    '#######################################################################
    '#######################################################################
    Public Function Cmd_StokInsertCumlesi(ByVal strBarkod As String, ByVal strStok As String) As String
        ' Single quotes are doubled so the values stay inside the SQL literals. For example, a
        ' barcode A'B is written as 'A''B'.
        Cmd_StokInsertCumlesi = "INSERT INTO STOK(sto_barkod,sto_stok) VALUES('" & _
    Replace(strBarkod, "'", "''") & "','" & _
    Replace(strStok, "'", "''") & "')"
    End Function
    '#######################################################################
    '#######################################################################
    Public Function Cmd_LotInsertCumlesi(ByVal strStok As String, ByVal strParti As String, ByVal intSira As Integer) As String
        ' intSira is written as a bare number, without quotes, and text values have their single
        ' quotes doubled as in Cmd_StokInsertCumlesi.
        Cmd_LotInsertCumlesi = "INSERT INTO PARTI(pl_stokkodu,pl_partikodu,pl_sira)VALUES('" & _
    Replace(strStok, "'", "''") & "','" & _
    Replace(strParti, "'", "''") & "'," & _
    intSira & ")"
    End Function
    '#######################################################################
    '#######################################################################
    Public Function Cmd_StokDeleteCumlesi() As String
        ' Removes all rows without a filter. StokTablosuSil runs it on the shared connection.
        Cmd_StokDeleteCumlesi = "DELETE FROM STOK"
    End Function
    '#######################################################################
    '#######################################################################
    Public Function Cmd_LotDeleteCumlesi() As String
        Cmd_LotDeleteCumlesi = "DELETE FROM PARTI"
    End Function
    '#######################################################################
    '#######################################################################
    Public Function Cmd_StokSayisiCumlesi() As String
        ' Counts the sto_barkod column; since that column is NOT NULL, the count equals the row
        ' count that StokTablosuDolu compares with its minimum.
        Cmd_StokSayisiCumlesi = "SELECT count(sto_barkod) AS SAYI FROM STOK"
    End Function
    '#######################################################################
    '#######################################################################
    Public Function Cmd_LotSayisiCumlesi() As String
        ' Counts pl_partikodu, which is NOT NULL, so this is the row count of PARTI used by
        ' LotTablosuDolu.
        Cmd_LotSayisiCumlesi = "SELECT count(pl_partikodu) AS SAYI FROM PARTI"
    End Function

End Module
