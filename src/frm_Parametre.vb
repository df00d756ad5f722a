''' <summary>
''' A settings form for choosing the web service address: it fills two IP boxes from the shared
''' pstrURL1 and pstrURL2, lets the user pick one of two option buttons, and checks each address by
''' calling ServerDate on FenbedorWebService. A successful test stores the built URL in the shared
''' variable and enables Tamam. Tamam writes the URLs and the chosen option's text to the settings
''' file at strIniPath and then ends the application. Cancel, by button or F3, ends it without
''' writing.
''' </summary>
Public Class frm_Parametre

    Private Sub btnTest1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest1.Click
        Button_Test(1)
    End Sub

    Private Sub Button_Test(ByVal intIp As Integer)
        Cursor.Current = Cursors.WaitCursor
        Select Case intIp
            Case 1
                pstrURL1 = String.Format("http://{0}/{1}_SAP_B1_WS/FENBEDOR_SAP_B1_WS_Service.asmx", txtIP1.Text.Trim, IIf(optGolden.Checked, optGolden.Text, optMinerex.Text))
                ' pstrURL1 is set before the test runs, so it keeps the new address even when the
                ' test fails, and a later save writes that address.
                FenbedorWebService.Url = pstrURL1
            Case 2
                ' A blank backup address clears pstrURL2 but leaves the service Url as it was, so
                ' the call below goes to the last address set.
                If txtIP2.Text.Trim = "" Then
                    pstrURL2 = ""
                Else
                    pstrURL2 = String.Format("http://{0}/{1}_SAP_B1_WS/FENBEDOR_SAP_B1_WS_Service.asmx", txtIP2.Text.Trim, IIf(optGolden.Checked, optGolden.Text, optMinerex.Text))
                    FenbedorWebService.Url = pstrURL2
                End If
            ' Any value other than 1 or 2 leaves the service Url unchanged and tests the current
            ' address.
            Case Else
        End Select

        Try
            ' The call only checks that the server is reachable; the returned date is not used.
            Call FenbedorWebService.ServerDate()
            Cursor.Current = Cursors.Default
            MsgBox("Bağlantı başarılı.", MsgBoxStyle.Information, "BİLGİ")
            ' Tamam is enabled only after a successful test. Load disables it.
            btnTamam.Enabled = True
            btnTamam.Focus()
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            ' The exception text follows the message with no space between them.
            MsgBox("Bağlantı başarısız." & ex.Message, MsgBoxStyle.Exclamation, "UYARI")
        End Try
    End Sub

    Private Sub frm_Parametre_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview lets F3 cancel even while a text box has focus.
        If e.KeyCode = Windows.Forms.Keys.F3 Then Button_Iptal()
    End Sub

    Private Sub frm_Parametre_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Minerex

        If pstrURL1 = "" Then
            txtIP1.Text = ""
        Else
            Try
                ' Splitting on "/" gives "http:", an empty item and then the host, so index 2 is
                ' the server part, including any port. If there are fewer than three parts,
                ' GetValue throws and the box is cleared.
                txtIP1.Text = pstrURL1.Split("/"C).GetValue(2) 'Server IP çekmeği deneyelim.
            Catch ex As Exception
                txtIP1.Text = ""
            End Try
        End If

        If pstrURL2 = "" Then
            txtIP2.Text = ""
        Else
            Try
                ' The backup address goes through the same host extraction as the first one.
                txtIP2.Text = pstrURL2.Split("/"C).GetValue(2) 'Server IP çekmeği deneyelim.
            Catch ex As Exception
                txtIP2.Text = ""
            End Try
        End If

        ' An empty firm defaults to FENBEDOR. This matches optGolden.Text, which is the value
        ' IniDosyaKaydet writes.
        If pstrIniFirma = "" Then
            pstrIniFirma = "FENBEDOR"
        End If
        If pstrIniFirma = "FENBEDOR" Then
            optGolden.Checked = True
        Else
            optMinerex.Checked = True
        End If

        btnTamam.Enabled = False

        ' lblIP shows pstrIP as it stands after CihazBilgileriAl has run.
        Call CihazBilgileriAl()
        lblIP.Text = String.Format("IP : {0}", pstrIP)

    End Sub

    Private Sub txtIP1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP1.GotFocus
        ' The whole address is selected on focus, so typing replaces it instead of adding to it.
        txtIP1.Select(0, txtIP1.TextLength)
        inputPanel1.Enabled = True
    End Sub
    Private Sub txtIP1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIP1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.F1
                ' F1 shows or hides the on-screen keyboard.
                inputPanel1.Enabled = Not inputPanel1.Enabled
            Case Windows.Forms.Keys.Enter
                ' Enter on an empty box does nothing, which matches the test button being disabled
                ' for empty text.
                If txtIP1.Text.Trim.Length = 0 Then Exit Sub
                inputPanel1.Enabled = False
                Button_Test(1)
        End Select

    End Sub
    Private Sub txtIP1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP1.LostFocus
        inputPanel1.Enabled = False
    End Sub
    Private Sub txtIP1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP1.TextChanged
        ' TextLength counts spaces, so text made only of spaces still enables the button, although
        ' Enter ignores it.
        btnTest1.Enabled = txtIP1.TextLength > 0
    End Sub

    Private Sub btnTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTamam.Click
        ' The file is written before the form closes, so the settings are saved even though the
        ' application ends right after.
        IniDosyaKaydet()
        Me.Close()
        ' The application exits so it can start again and read the new settings.
        Application.Exit()
    End Sub

    Private Sub btnIptal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIptal.Click
        Button_Iptal()
    End Sub
    ''' <summary>
    ''' Nothing is saved here, but pstrURL1 and pstrURL2 may already hold addresses from earlier
    ''' tests.
    ''' </summary>
    Private Sub Button_Iptal()
        Me.Close()
        Application.Exit()
    End Sub

    Private Sub IniDosyaKaydet()
        ' CreateText overwrites the whole file, so all three keys are rewritten on every save.
        Dim objWriter As System.IO.StreamWriter = System.IO.File.CreateText(strIniPath)
        ' Each line has the form "key = value", and an empty URL is written as "URL1 = " with
        ' nothing after it.
        objWriter.WriteLine("URL1 = " & pstrURL1)
        objWriter.WriteLine("URL2 = " & pstrURL2)
        If optGolden.Checked Then
            objWriter.WriteLine("Firm = " & optGolden.Text)
        Else
            objWriter.WriteLine("Firm = " & optMinerex.Text)
        End If
        objWriter.Close()
    End Sub

    Private Sub txtIP2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP2.GotFocus
        txtIP2.Select(0, txtIP2.TextLength)
        inputPanel1.Enabled = True
    End Sub
    Private Sub txtIP2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIP2.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.F1
                inputPanel1.Enabled = Not inputPanel1.Enabled
            Case Windows.Forms.Keys.Enter
                ' Enter on the backup box follows the same rule as the first box: it hides the
                ' keyboard and tests address 2.
                If txtIP2.Text.Trim.Length = 0 Then Exit Sub
                inputPanel1.Enabled = False
                Button_Test(2)
        End Select

    End Sub
    Private Sub txtIP2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP2.LostFocus
        inputPanel1.Enabled = False
    End Sub
    Private Sub txtIP2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP2.TextChanged
        btnTest2.Enabled = txtIP2.TextLength > 0
    End Sub
    Private Sub btnTest2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest2.Click
        Button_Test(2)
    End Sub

    Public Sub New()
        InitializeComponent()
        ' The window state is taken from the shared intWindowsState after the controls are built
        ' and before the form is shown.
        Me.WindowState = intWindowsState
    End Sub
End Class
