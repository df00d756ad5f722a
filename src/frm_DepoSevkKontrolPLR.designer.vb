<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_DepoSevkKontrolPLR
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form Designer gerekli
    Private components As System.ComponentModel.IContainer

    'NOT: Aşağıdaki yordam Windows Form Tasarımcısı için gereklidir.
    'Windows Form Tasarımcısı kullanılarak değiştirilebilir.  
    'Kod düzenleyicisini kullanarak değiştirmeyin.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnCikis = New System.Windows.Forms.Button
        Me.btnIadeEt = New System.Windows.Forms.Button
        Me.btnKontrolEt = New System.Windows.Forms.Button
        Me.btnTeslimAl = New System.Windows.Forms.Button
        Me.pnlEvrak = New System.Windows.Forms.Panel
        Me.chkMiktar = New System.Windows.Forms.CheckBox
        Me.txtEvrakNo = New System.Windows.Forms.TextBox
        Me.txtBarkod = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.pnlPartiLot = New System.Windows.Forms.Panel
        Me.btnParti = New System.Windows.Forms.Button
        Me.txtParti = New System.Windows.Forms.TextBox
        Me.lblParti = New System.Windows.Forms.Label
        Me.pnlMiktar = New System.Windows.Forms.Panel
        Me.txtMiktar = New System.Windows.Forms.TextBox
        Me.cmbBirim = New System.Windows.Forms.ComboBox
        Me.btnTamam = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.grdGelenListe = New System.Windows.Forms.DataGrid
        Me.grdTableStyleGelen = New System.Windows.Forms.DataGridTableStyle
        Me.lblTxtEvrakNo = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblTxtEvrakSeri = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.grdFazlaListe = New System.Windows.Forms.DataGrid
        Me.grdTableStyleFazla = New System.Windows.Forms.DataGridTableStyle
        Me.inputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Panel2.SuspendLayout()
        Me.pnlEvrak.SuspendLayout()
        Me.pnlPartiLot.SuspendLayout()
        Me.pnlMiktar.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 19)
        Me.Label1.Text = "Barkod"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.btnCikis)
        Me.Panel2.Controls.Add(Me.btnIadeEt)
        Me.Panel2.Controls.Add(Me.btnKontrolEt)
        Me.Panel2.Controls.Add(Me.btnTeslimAl)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 271)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(240, 25)
        '
        'btnCikis
        '
        Me.btnCikis.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnCikis.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnCikis.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnCikis.Location = New System.Drawing.Point(190, 1)
        Me.btnCikis.Name = "btnCikis"
        Me.btnCikis.Size = New System.Drawing.Size(48, 23)
        Me.btnCikis.TabIndex = 29
        Me.btnCikis.TabStop = False
        Me.btnCikis.Text = "Çıkış"
        '
        'btnIadeEt
        '
        Me.btnIadeEt.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnIadeEt.Enabled = False
        Me.btnIadeEt.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnIadeEt.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnIadeEt.Location = New System.Drawing.Point(139, 1)
        Me.btnIadeEt.Name = "btnIadeEt"
        Me.btnIadeEt.Size = New System.Drawing.Size(50, 23)
        Me.btnIadeEt.TabIndex = 28
        Me.btnIadeEt.TabStop = False
        Me.btnIadeEt.Text = "İade Et"
        '
        'btnKontrolEt
        '
        Me.btnKontrolEt.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnKontrolEt.Enabled = False
        Me.btnKontrolEt.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnKontrolEt.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnKontrolEt.Location = New System.Drawing.Point(2, 1)
        Me.btnKontrolEt.Name = "btnKontrolEt"
        Me.btnKontrolEt.Size = New System.Drawing.Size(70, 23)
        Me.btnKontrolEt.TabIndex = 27
        Me.btnKontrolEt.TabStop = False
        Me.btnKontrolEt.Text = "Kontrol Et"
        '
        'btnTeslimAl
        '
        Me.btnTeslimAl.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnTeslimAl.Enabled = False
        Me.btnTeslimAl.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnTeslimAl.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnTeslimAl.Location = New System.Drawing.Point(73, 1)
        Me.btnTeslimAl.Name = "btnTeslimAl"
        Me.btnTeslimAl.Size = New System.Drawing.Size(65, 23)
        Me.btnTeslimAl.TabIndex = 26
        Me.btnTeslimAl.TabStop = False
        Me.btnTeslimAl.Text = "Teslim Al"
        '
        'pnlEvrak
        '
        Me.pnlEvrak.BackColor = System.Drawing.Color.White
        Me.pnlEvrak.Controls.Add(Me.chkMiktar)
        Me.pnlEvrak.Controls.Add(Me.txtEvrakNo)
        Me.pnlEvrak.Controls.Add(Me.txtBarkod)
        Me.pnlEvrak.Controls.Add(Me.Label1)
        Me.pnlEvrak.Controls.Add(Me.Label7)
        Me.pnlEvrak.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEvrak.Location = New System.Drawing.Point(0, 0)
        Me.pnlEvrak.Name = "pnlEvrak"
        Me.pnlEvrak.Size = New System.Drawing.Size(240, 69)
        '
        'chkMiktar
        '
        Me.chkMiktar.Location = New System.Drawing.Point(43, 1)
        Me.chkMiktar.Name = "chkMiktar"
        Me.chkMiktar.Size = New System.Drawing.Size(175, 17)
        Me.chkMiktar.TabIndex = 11
        Me.chkMiktar.Text = "Miktar otomatik 1 eklensin"
        '
        'txtEvrakNo
        '
        Me.txtEvrakNo.AcceptsReturn = True
        Me.txtEvrakNo.Location = New System.Drawing.Point(43, 22)
        Me.txtEvrakNo.MaxLength = 16
        Me.txtEvrakNo.Name = "txtEvrakNo"
        Me.txtEvrakNo.Size = New System.Drawing.Size(160, 21)
        Me.txtEvrakNo.TabIndex = 1
        '
        'txtBarkod
        '
        Me.txtBarkod.AcceptsReturn = True
        Me.txtBarkod.Location = New System.Drawing.Point(43, 45)
        Me.txtBarkod.MaxLength = 39
        Me.txtBarkod.Name = "txtBarkod"
        Me.txtBarkod.Size = New System.Drawing.Size(160, 21)
        Me.txtBarkod.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(2, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 19)
        Me.Label7.Text = "Evrak"
        '
        'pnlPartiLot
        '
        Me.pnlPartiLot.BackColor = System.Drawing.Color.White
        Me.pnlPartiLot.Controls.Add(Me.btnParti)
        Me.pnlPartiLot.Controls.Add(Me.txtParti)
        Me.pnlPartiLot.Controls.Add(Me.lblParti)
        Me.pnlPartiLot.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPartiLot.Location = New System.Drawing.Point(0, 69)
        Me.pnlPartiLot.Name = "pnlPartiLot"
        Me.pnlPartiLot.Size = New System.Drawing.Size(240, 24)
        Me.pnlPartiLot.Visible = False
        '
        'btnParti
        '
        Me.btnParti.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnParti.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnParti.Location = New System.Drawing.Point(203, 0)
        Me.btnParti.Name = "btnParti"
        Me.btnParti.Size = New System.Drawing.Size(21, 23)
        Me.btnParti.TabIndex = 18
        Me.btnParti.TabStop = False
        Me.btnParti.Text = "..."
        '
        'txtParti
        '
        Me.txtParti.Location = New System.Drawing.Point(43, 0)
        Me.txtParti.MaxLength = 25
        Me.txtParti.Name = "txtParti"
        Me.txtParti.Size = New System.Drawing.Size(160, 21)
        Me.txtParti.TabIndex = 3
        '
        'lblParti
        '
        Me.lblParti.Location = New System.Drawing.Point(2, 0)
        Me.lblParti.Name = "lblParti"
        Me.lblParti.Size = New System.Drawing.Size(54, 19)
        Me.lblParti.Text = "Parti"
        '
        'pnlMiktar
        '
        Me.pnlMiktar.BackColor = System.Drawing.Color.White
        Me.pnlMiktar.Controls.Add(Me.txtMiktar)
        Me.pnlMiktar.Controls.Add(Me.cmbBirim)
        Me.pnlMiktar.Controls.Add(Me.btnTamam)
        Me.pnlMiktar.Controls.Add(Me.Label10)
        Me.pnlMiktar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMiktar.Enabled = False
        Me.pnlMiktar.Location = New System.Drawing.Point(0, 93)
        Me.pnlMiktar.Name = "pnlMiktar"
        Me.pnlMiktar.Size = New System.Drawing.Size(240, 24)
        '
        'txtMiktar
        '
        Me.txtMiktar.AcceptsReturn = True
        Me.txtMiktar.Location = New System.Drawing.Point(43, 0)
        Me.txtMiktar.MaxLength = 18
        Me.txtMiktar.Name = "txtMiktar"
        Me.txtMiktar.Size = New System.Drawing.Size(62, 21)
        Me.txtMiktar.TabIndex = 5
        Me.txtMiktar.Text = "1"
        '
        'cmbBirim
        '
        Me.cmbBirim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBirim.Location = New System.Drawing.Point(106, 0)
        Me.cmbBirim.Name = "cmbBirim"
        Me.cmbBirim.Size = New System.Drawing.Size(59, 22)
        Me.cmbBirim.TabIndex = 40
        '
        'btnTamam
        '
        Me.btnTamam.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnTamam.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnTamam.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnTamam.Location = New System.Drawing.Point(166, 0)
        Me.btnTamam.Name = "btnTamam"
        Me.btnTamam.Size = New System.Drawing.Size(52, 23)
        Me.btnTamam.TabIndex = 6
        Me.btnTamam.TabStop = False
        Me.btnTamam.Text = "Tamam"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 19)
        Me.Label10.Text = "Miktar"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 117)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(240, 154)
        Me.TabControl1.TabIndex = 23
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdGelenListe)
        Me.TabPage1.Controls.Add(Me.lblTxtEvrakNo)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.lblTxtEvrakSeri)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Location = New System.Drawing.Point(0, 0)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(240, 131)
        Me.TabPage1.Text = "Evrak Listesi"
        '
        'grdGelenListe
        '
        Me.grdGelenListe.BackColor = System.Drawing.Color.White
        Me.grdGelenListe.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grdGelenListe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdGelenListe.HeaderBackColor = System.Drawing.SystemColors.ActiveCaption
        Me.grdGelenListe.HeaderForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.grdGelenListe.Location = New System.Drawing.Point(0, 0)
        Me.grdGelenListe.Name = "grdGelenListe"
        Me.grdGelenListe.RowHeadersVisible = False
        Me.grdGelenListe.Size = New System.Drawing.Size(240, 131)
        Me.grdGelenListe.TabIndex = 29
        Me.grdGelenListe.TableStyles.Add(Me.grdTableStyleGelen)
        '
        'grdTableStyleGelen
        '
        Me.grdTableStyleGelen.MappingName = "STOKHAR"
        Me.grdTableStyleGelen.RowHeadersVisible = False
        '
        'lblTxtEvrakNo
        '
        Me.lblTxtEvrakNo.ForeColor = System.Drawing.Color.Red
        Me.lblTxtEvrakNo.Location = New System.Drawing.Point(137, 57)
        Me.lblTxtEvrakNo.Name = "lblTxtEvrakNo"
        Me.lblTxtEvrakNo.Size = New System.Drawing.Size(92, 19)
        Me.lblTxtEvrakNo.Visible = False
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(136, 56)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(94, 21)
        Me.Label17.Visible = False
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(11, 56)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 21)
        Me.Label11.Text = "Evrak No"
        Me.Label11.Visible = False
        '
        'lblTxtEvrakSeri
        '
        Me.lblTxtEvrakSeri.ForeColor = System.Drawing.Color.Red
        Me.lblTxtEvrakSeri.Location = New System.Drawing.Point(97, 57)
        Me.lblTxtEvrakSeri.Name = "lblTxtEvrakSeri"
        Me.lblTxtEvrakSeri.Size = New System.Drawing.Size(36, 19)
        Me.lblTxtEvrakSeri.Visible = False
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(96, 56)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(38, 21)
        Me.Label14.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grdFazlaListe)
        Me.TabPage2.Location = New System.Drawing.Point(0, 0)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(240, 131)
        Me.TabPage2.Text = "Fazla"
        '
        'grdFazlaListe
        '
        Me.grdFazlaListe.BackColor = System.Drawing.Color.White
        Me.grdFazlaListe.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grdFazlaListe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdFazlaListe.HeaderBackColor = System.Drawing.SystemColors.ActiveCaption
        Me.grdFazlaListe.HeaderForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.grdFazlaListe.Location = New System.Drawing.Point(0, 0)
        Me.grdFazlaListe.Name = "grdFazlaListe"
        Me.grdFazlaListe.RowHeadersVisible = False
        Me.grdFazlaListe.Size = New System.Drawing.Size(240, 131)
        Me.grdFazlaListe.TabIndex = 33
        Me.grdFazlaListe.TableStyles.Add(Me.grdTableStyleFazla)
        '
        'grdTableStyleFazla
        '
        Me.grdTableStyleFazla.MappingName = "KONTROL"
        Me.grdTableStyleFazla.RowHeadersVisible = False
        '
        'frm_DepoSevkKontrolPLR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pnlMiktar)
        Me.Controls.Add(Me.pnlPartiLot)
        Me.Controls.Add(Me.pnlEvrak)
        Me.Controls.Add(Me.Panel2)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frm_DepoSevkKontrolPLR"
        Me.Text = "Stok Nakli Kontrolü"
        Me.TopMost = True
        Me.Panel2.ResumeLayout(False)
        Me.pnlEvrak.ResumeLayout(False)
        Me.pnlPartiLot.ResumeLayout(False)
        Me.pnlMiktar.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnCikis As System.Windows.Forms.Button
    Friend WithEvents btnIadeEt As System.Windows.Forms.Button
    Private WithEvents btnKontrolEt As System.Windows.Forms.Button
    Friend WithEvents btnTeslimAl As System.Windows.Forms.Button
    Friend WithEvents pnlEvrak As System.Windows.Forms.Panel
    Friend WithEvents txtEvrakNo As System.Windows.Forms.TextBox
    Friend WithEvents txtBarkod As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents pnlPartiLot As System.Windows.Forms.Panel
    Friend WithEvents txtParti As System.Windows.Forms.TextBox
    Friend WithEvents lblParti As System.Windows.Forms.Label
    Friend WithEvents pnlMiktar As System.Windows.Forms.Panel
    Friend WithEvents btnTamam As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtMiktar As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents grdGelenListe As System.Windows.Forms.DataGrid
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grdFazlaListe As System.Windows.Forms.DataGrid
    Friend WithEvents inputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cmbBirim As System.Windows.Forms.ComboBox
    Friend WithEvents lblTxtEvrakNo As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblTxtEvrakSeri As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkMiktar As System.Windows.Forms.CheckBox
    Friend WithEvents btnParti As System.Windows.Forms.Button
    Friend WithEvents grdTableStyleGelen As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents grdTableStyleFazla As System.Windows.Forms.DataGridTableStyle
End Class
