''' <summary>
''' Fills local SQL Server CE tables with stock barcodes and lot records fetched from a web service,
''' then opens frm_DepoSayimPLR and closes itself. Load only starts Timer1, and the tick does the
''' work through SqldenIndir, which opens the shared connection and runs each download only when its
''' local table check returns False. The two download functions share dBas and dBit for timing, and
''' share pbVal and maxVal, which SetProgressMax and UpdateProgressValue read through
''' pbProgress.Invoke. A separate asynchronous file download runs HttpdenIndir, then
''' ResponseReceived, then repeated OnDataRead calls, and ends in AllDone.
''' </summary>
Public Class frm_DepoSayimPLRUpdate

    ''' <summary>
    ''' Both download functions overwrite dBas and dBit, so they hold only the start and end of the
    ''' most recent run.
    ''' </summary>
    Dim dBas As DateTime
    Dim dBit As DateTime
    Dim intStok As Integer
    Dim intLot As Integer

    Private Sub frm_DepoSayimPLRUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starting the timer here, rather than working inside Load, lets the form appear before
        ' SqldenIndir blocks the UI thread.
        Timer1.Enabled = True
    End Sub

#Region "STOK DATASETI"
    ''' <summary>
    ''' The ByRef parameter is replaced with a new dataset holding one table, "value", with two
    ''' string columns that default to empty. StokBarkodlariIndir reads its rows back by these
    ''' column names.
    ''' </summary>
    Public Sub DatasetTabloHazirlaStok(ByRef dsStok As DataSet)
        Try
            dsStok = New DataSet
            dsStok.Tables.Add("value")

            With dsStok.Tables("value")
                .Columns.Add("BarCode", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("ItemCode", Type.GetType("System.String")).DefaultValue = ""
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaStok" + vbCrLf +
                    "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub
#End Region

#Region "PARTİ DATASETI"
    ''' <summary>
    ''' Same pattern as the stock table, with U_EBYS_Sira as an Int32 defaulting to 0.
    ''' </summary>
    Public Sub DatasetTabloHazirlaParti(ByRef dsParti As DataSet)
        Try
            dsParti = New DataSet
            dsParti.Tables.Add("value")

            With dsParti.Tables("value")
                .Columns.Add("U_EBYS_Stok", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_Parti", Type.GetType("System.String")).DefaultValue = ""
                .Columns.Add("U_EBYS_Sira", Type.GetType("System.Int32")).DefaultValue = 0
            End With
        Catch ex As Exception
            MsgBox("Hata! Blok:DatasetTabloHazirlaParti" + vbCrLf +
                    "Mesaj:" + ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
    End Sub
#End Region

#Region "Stok Barkodlari Servisden İndir"
    ''' <summary>
    ''' Timed in seconds into intStok. Returns False only when an exception is caught. A response
    ''' that does not start with "OK" skips the inserts but still returns True.
    ''' </summary>
    Private Function StokBarkodlariIndir()
        dBas = Now()
        Dim resSAP As String = ""
        Try
            Dim STOKdsWS As New DataSet
            DatasetTabloHazirlaStok(STOKdsWS)

            ' The query asks the service for only the two columns and leaves out items whose
            ' BarCode is null or empty.
            Dim URLItems As String = pstrSLPath + "Items?$select=BarCode,ItemCode&$filter=BarCode ne null and BarCode ne ''"
            ' The dataset is passed to WebServisSAPIslem and its first table is read afterwards.
            ' The Prefer header carries odata.maxpagesize=0 with the GET.
            resSAP = WebServisSAPIslem(URLItems, "GET", STOKdsWS, "Prefer", "odata.maxpagesize=0", Nothing)
            If resSAP.StartsWith("OK") Then
                If Not STOKdsWS Is Nothing Then
                    ' The bar's maximum is the row count. For example, 1200 rows gives a 1200-step
                    ' bar, and Label2 reads "0\1200" before the first insert.
                    maxVal = STOKdsWS.Tables(0).Rows.Count
                    pbProgress.Invoke(New EventHandler(AddressOf SetProgressMax))
                    pbVal = 0
                    pbProgress.Invoke(New EventHandler(AddressOf UpdateProgressValue))
                    For d1 As Integer = 0 To STOKdsWS.Tables(0).Rows.Count - 1
                        Dim CmdStokInsert As String = Cmd_StokInsertCumlesi(
                                                      STOKdsWS.Tables(0).Rows(d1)("BarCode"),
                                                      STOKdsWS.Tables(0).Rows(d1)("ItemCode"))
                        ' The connection is checked on every row and reopened if it is closed.
                        If ssceconn.State = ConnectionState.Closed Then
                            ssceconn.Open()
                        End If
                        ' Each row runs as its own command. An exception on any row ends the loop,
                        ' keeps the rows already inserted, and jumps to the Catch.
                        Using dbProc As New SqlServerCe.SqlCeCommand(CmdStokInsert, ssceconn)
                            dbProc.ExecuteNonQuery()
                        End Using
                        pbVal = pbVal + 1
                        pbProgress.Invoke(New EventHandler(AddressOf UpdateProgressValue))
                    Next

                End If
            End If
            dBit = Now()
            ' Whole seconds between start and end. For example, 10:00:05 to 10:01:17 gives 72.
            intStok = DateDiff(DateInterval.Second, dBas, dBit)
            Return True
        Catch ex As Exception
            ' resSAP is appended so the service's response text appears next to the exception
            ' message.
            MsgBox("Hata! Blok:StokBarkodlariIndir" + vbCrLf +
                     "Mesaj:" + ex.Message + resSAP, MsgBoxStyle.Critical, "HATA")
            dBit = Now()
            intStok = DateDiff(DateInterval.Second, dBas, dBit)
            Return False
        End Try
    End Function
#End Region

#Region "Lot Bilgilerini Servisden İndir"
    Private Function LotlariIndir()
        dBas = Now()
        Dim resSAP As String = ""
        Try
            Dim PARTIdsWS As New DataSet
            DatasetTabloHazirlaParti(PARTIdsWS)

            ' No filter is applied, so every record returned is inserted with its three fields.
            Dim URLItems As String = pstrSLPath + "U_EBYS_SAYIMPARTI?$select=U_EBYS_Stok,U_EBYS_Parti,U_EBYS_Sira"
            resSAP = WebServisSAPIslem(URLItems, "GET", PARTIdsWS, "Prefer", "odata.maxpagesize=0", Nothing)
            If resSAP.StartsWith("OK") Then
                If Not PARTIdsWS Is Nothing Then
                    maxVal = PARTIdsWS.Tables(0).Rows.Count
                    pbProgress.Invoke(New EventHandler(AddressOf SetProgressMax))
                    pbVal = 0
                    pbProgress.Invoke(New EventHandler(AddressOf UpdateProgressValue))
                    For d1 As Integer = 0 To PARTIdsWS.Tables(0).Rows.Count - 1
                        Dim CmdLotInsert As String = Cmd_LotInsertCumlesi(
                                                    PARTIdsWS.Tables(0).Rows(d1)("U_EBYS_Stok"),
                                                    PARTIdsWS.Tables(0).Rows(d1)("U_EBYS_Parti"),
                                                    PARTIdsWS.Tables(0).Rows(d1)("U_EBYS_Sira"))
                        If ssceconn.State = ConnectionState.Closed Then
                            ssceconn.Open()
                        End If
                        Using dbProc As New SqlServerCe.SqlCeCommand(CmdLotInsert, ssceconn)
                            dbProc.ExecuteNonQuery()
                        End Using
                        pbVal = pbVal + 1
                        pbProgress.Invoke(New EventHandler(AddressOf UpdateProgressValue))
                    Next
                End If
            End If
            dBit = Now()
            intLot = DateDiff(DateInterval.Second, dBas, dBit)
            Return True
        Catch ex As Exception
            dBit = Now()
            intLot = DateDiff(DateInterval.Second, dBas, dBit)
            MsgBox("Hata! Blok:LotlariIndir" + vbCrLf +
                        "Mesaj:" + ex.Message + resSAP, MsgBoxStyle.Critical, "HATA")
            Return False
        End Try
    End Function

#End Region

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Disabling the timer first makes the tick fire once. Otherwise it could tick again after
        ' SqldenIndir finishes.
        Timer1.Enabled = False
        SqldenIndir()

        Dim frm_DSayimplr = New frm_DepoSayimPLR()
        frm_DSayimplr.Show()
        Me.Close()
    End Sub

    Private Sub SqldenIndir()
        ' Every insert uses this shared connection, so it must be created before either download
        ' runs.
        ssceconn = New SqlServerCe.SqlCeConnection(mstrConnString)

        ' The result is kept in pblnStokIndir. When a download is needed, StokTablosuSil runs
        ' before the refill.
        pblnStokIndir = Not (StokTablosuDolu())
        If pblnStokIndir Then
            Label1.Text = "Stok barkodları alınıyor.Bekleyiniz..."
            Label2.Text = "0"
            ' DoEvents repaints the labels before the blocking download starts.
            Application.DoEvents()
            StokTablosuSil()
            StokBarkodlariIndir()
        End If

        ' This check does not depend on the stock step, so neither, one or both downloads may run.
        pblnLotIndir = Not (LotTablosuDolu())
        If pblnLotIndir Then
            Label1.Text = "Parti kodları alınıyor.Bekleyiniz..."
            Label2.Text = "0"
            Application.DoEvents()
            LotTablosuSil()
            LotlariIndir()
        End If
    End Sub

    ''' <summary>
    ''' BeginGetResponse returns at once. The rest of the download continues in ResponseReceived on
    ''' a callback thread.
    ''' </summary>
    Private Sub HttpdenIndir()
        Try
            m_req = System.Net.WebRequest.Create(UpdateUrl & UpdateFileUrl)
            m_req.BeginGetResponse(New System.AsyncCallback(AddressOf ResponseReceived), Nothing)
            Cursor.Current = Cursors.WaitCursor
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private m_req As System.Net.HttpWebRequest
    Private m_resp As System.Net.HttpWebResponse
    Private m_fs As System.IO.FileStream

    Private UpdateUrl As String = "http://203.0.113.8/Mobil_WS/download/Mobil/"
    Private UpdateFileUrl As String = "FENBEDOR_GUNCELLEME.exe"
    Private dataBuffer As Byte()
    Private Const DataBlockSize As Integer = 65536

    ''' <summary>
    ''' On a WebException it shows the message and stops. Otherwise it sets the bar's maximum from
    ''' ContentLength, creates or overwrites the target file, and starts the first read into
    ''' dataBuffer.
    ''' </summary>
    Public Sub ResponseReceived(ByVal res As IAsyncResult)
        Try
            Try
                m_resp = m_req.EndGetResponse(res)
            Catch ex As System.Net.WebException
                MsgBox("ResponseReceived 1:" + ex.Message)
                Exit Sub
            End Try

            dataBuffer = New Byte(DataBlockSize) {}

            maxVal = CInt(m_resp.ContentLength)
            pbProgress.Invoke(New EventHandler(AddressOf SetProgressMax))

            GetCurrentDirectory()
            m_fs = New System.IO.FileStream(GetCurrentDirectory() + "\" & UpdateFileUrl, System.IO.FileMode.Create)

            m_resp.GetResponseStream().BeginRead(dataBuffer, 0, DataBlockSize, New System.AsyncCallback(AddressOf OnDataRead), Me)
        Catch ex As Exception
            MsgBox("ResponseReceived 2:" + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Each callback writes the bytes it got and adds them to pbVal, then starts the next read
    ''' until EndRead returns 0. For example, 150000 bytes could arrive as 65536, 65536, 18928, then
    ''' 0.
    ''' </summary>
    Public Sub OnDataRead(ByVal res As IAsyncResult)
        Try
            Dim bytesRead As Integer = m_resp.GetResponseStream().EndRead(res)
            m_fs.Write(dataBuffer, 0, bytesRead)
            pbVal = pbVal + bytesRead
            pbProgress.Invoke(New EventHandler(AddressOf UpdateProgressValue))

            If bytesRead > 0 Then
                m_resp.GetResponseStream().BeginRead(dataBuffer, 0, DataBlockSize, New System.AsyncCallback(AddressOf OnDataRead), Me)
            Else
                m_fs.Close()
                m_fs = Nothing
                m_resp.Close()
                pbVal = 0
                pbProgress.Invoke(New EventHandler(AddressOf UpdateProgressValue))
                ' Invoke moves AllDone onto the UI thread, because it changes the cursor and
                ' closes the form.
                Invoke(New EventHandler(AddressOf AllDone))
            End If
        Catch ex As Exception
            MsgBox("OnDataRead:" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' If the FENBEDOR_GUNCELLEME folder exists under the backup directory, it is deleted with
    ''' everything inside it. The form closes even if the delete fails.
    ''' </summary>
    Private Sub AllDone(ByVal sender As Object, ByVal e As EventArgs)

        Application.DoEvents()
        Cursor.Current = Cursors.Default
        Try
            If IO.Directory.Exists(GetBackUpDirectory() + "\FENBEDOR_GUNCELLEME") Then
                IO.Directory.Delete(GetBackUpDirectory() + "\FENBEDOR_GUNCELLEME", True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' The worker code sets these before invoking the UI handlers, which read them.
    ''' </summary>
    Private pbVal As Integer = 0
    Private maxVal As Integer = 0

    ''' <summary>
    ''' Label2 shows progress as count\maximum, for example "350\1200".
    ''' </summary>
    Private Sub UpdateProgressValue(ByVal sender As Object, ByVal e As EventArgs)
        Try
            pbProgress.Value = pbVal
            Label2.Text = String.Format("{0}\{1}", pbVal, maxVal)
        Catch ex As Exception
            MsgBox("UpdateProgressValue:" + ex.Message)
        End Try
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub SetProgressMax(ByVal sender As Object, ByVal e As EventArgs)
        Try
            pbProgress.Maximum = maxVal
        Catch ex As Exception
            MsgBox("SetProgressMax:" + ex.Message)
        End Try
        System.Windows.Forms.Application.DoEvents()
    End Sub


    Private Sub btnCikis_Click(sender As System.Object, e As System.EventArgs) Handles btnCikis.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' HttpdenIndir only starts the request, so the next form opens and this one closes while the
    ''' download is still in progress.
    ''' </summary>
    Private Sub btnHttp_Click(sender As System.Object, e As System.EventArgs)
        HttpdenIndir()
        Dim frm_DSayimplr = New frm_DepoSayimPLR()
        frm_DSayimplr.Show()
        Me.Close()
    End Sub

    Private Sub btnSql_Click(sender As System.Object, e As System.EventArgs)
        SqldenIndir()
        Dim frm_DSayimplr = New frm_DepoSayimPLR()
        frm_DSayimplr.Show()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens frm_Update modally, passing the current directory and the file name.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs)
        Dim updateForm = New frm_Update()
        updateForm.DownloadDir = GetCurrentDirectory()
        updateForm.UpdateFile = "FENBEDOR_GUNCELLEME.exe"
        updateForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same as above, but with the backup directory and the database file name.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs)
        Dim updateForm = New frm_Update()
        updateForm.DownloadDir = GetBackUpDirectory()
        updateForm.UpdateFile = "ERTE2017.sdf"
        updateForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Runs the same steps as the timer path: download if needed, open the next form, then close.
    ''' </summary>
    Private Sub Button1_Click_1(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        SqldenIndir()
        Dim frm_DSayimplr = New frm_DepoSayimPLR()
        frm_DSayimplr.Show()
        Me.Close()
    End Sub
End Class
