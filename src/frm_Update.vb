''' <summary>
''' Downloads UpdateFile into DownloadDir from the web service's update address (GetUpdateUrl),
''' showing its progress, and closes; a failed download says so and closes.
''' </summary>
Public Class frm_Update
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both fields must be set before the form loads: the file is fetched from the update address
    ''' plus UpdateFile and saved as DownloadDir, a backslash, then UpdateFile.
    ''' </summary>
    Public DownloadDir As String = ""
    Public UpdateFile As String = ""

    ''' <summary>
    ''' The 100 ms delay lets Load finish and the form appear before the blocking download starts in
    ''' the first tick.
    ''' </summary>
    Private WithEvents Timer1 As New Timer With {.Interval = 100}
    Private Label1 As New Label With {.Location = New Point(15, 116), .Size = New Size(210, 20), .ForeColor = Color.Red}
    Private Label2 As New Label With {.Location = New Point(15, 136), .Size = New Size(210, 20), .Text = "0"}
    Private pbProgress As New ProgressBar With {.Location = New Point(15, 159), .Size = New Size(210, 20)}

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New Size(240, 294)
        Me.ControlBox = False
        Me.Text = "Güncelleme"
        Me.Controls.AddRange(New Control() {Label1, Label2, pbProgress})
        Me.WindowState = intWindowsState
    End Sub

    Private Sub frm_Update_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = UpdateFile & " indiriliyor..."
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabled first so the download runs only once.
        Timer1.Enabled = False
        Try
            Dim m_req As System.Net.WebRequest = System.Net.WebRequest.Create(FenbedorWebService.GetUpdateUrl() & UpdateFile)
            Using m_resp As System.Net.WebResponse = m_req.GetResponse(), stream As IO.Stream = m_resp.GetResponseStream(), m_fs As New IO.FileStream(DownloadDir & "\" & UpdateFile, IO.FileMode.Create)
                ' An unknown length arrives as -1 and is clamped to 0, so the bar then stays
                ' empty.
                pbProgress.Maximum = Math.Max(CInt(m_resp.ContentLength), 0)
                Dim dataBuffer(65535) As Byte
                Dim bytesRead As Integer = stream.Read(dataBuffer, 0, dataBuffer.Length)
                While bytesRead > 0
                    m_fs.Write(dataBuffer, 0, bytesRead)
                    ' Capping at Maximum keeps Value in range when more bytes arrive than
                    ' announced.
                    pbProgress.Value = Math.Min(pbProgress.Value + bytesRead, pbProgress.Maximum)
                    Label2.Text = String.Format("{0}\{1}", m_fs.Length, m_resp.ContentLength)
                    ' The loop runs on the UI thread, so this lets the bar and labels repaint
                    ' between reads.
                    Application.DoEvents()
                    bytesRead = stream.Read(dataBuffer, 0, dataBuffer.Length)
                End While
            End Using
        Catch ex As Exception
            MsgBox(UpdateFile & " indirilemedi!" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "HATA")
        End Try
        ' Reached after success and after a failed download alike.
        Me.Close()
    End Sub
End Class
