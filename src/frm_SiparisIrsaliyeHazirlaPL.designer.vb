<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_SiparisIrsaliyeHazirlaPL
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlButton = New System.Windows.Forms.Panel
        Me.btnFark = New System.Windows.Forms.Button
        Me.btnHata = New System.Windows.Forms.Button
        Me.btnYazdir = New System.Windows.Forms.Button
        Me.btnCikis = New System.Windows.Forms.Button
        Me.btnYeni = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tbPgEvrak = New System.Windows.Forms.TabPage
        Me.pnlEvrak = New System.Windows.Forms.Panel
        Me.pnlSiparis = New System.Windows.Forms.Panel
        Me.lblDurum2 = New System.Windows.Forms.Label
        Me.lblDurum1 = New System.Windows.Forms.Label
        Me.lblSipCariAdi = New System.Windows.Forms.Label
        Me.txtSipCariAdi = New System.Windows.Forms.TextBox
        Me.lblTeslimTarihi = New System.Windows.Forms.Label
        Me.dtpTeslimTarihi = New System.Windows.Forms.DateTimePicker
        Me.txtSipNo = New System.Windows.Forms.TextBox
        Me.lblSipNo = New System.Windows.Forms.Label
        Me.lblSipDepo = New System.Windows.Forms.Label
        Me.cmbSipDepo = New System.Windows.Forms.ComboBox
        Me.pnlSipBarkod = New System.Windows.Forms.Panel
        Me.btnEvrakNo = New System.Windows.Forms.Button
        Me.lblSipBarkod = New System.Windows.Forms.Label
        Me.txtTeslimatNo = New System.Windows.Forms.TextBox
        Me.tbPgListe = New System.Windows.Forms.TabPage
        Me.pnlListeyeEkle = New System.Windows.Forms.Panel
        Me.grdListe = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.lblStokAdi = New System.Windows.Forms.Label
        Me.pnlIslemler = New System.Windows.Forms.Panel
        Me.btnStokSil = New System.Windows.Forms.Button
        Me.btnCikar = New System.Windows.Forms.Button
        Me.btnSil = New System.Windows.Forms.Button
        Me.btnEkle = New System.Windows.Forms.Button
        Me.pnlMiktar = New System.Windows.Forms.Panel
        Me.cmbBirim = New System.Windows.Forms.ComboBox
        Me.lblOncekiMiktar = New System.Windows.Forms.Label
        Me.txtMiktar = New System.Windows.Forms.TextBox
        Me.lblMiktar = New System.Windows.Forms.Label
        Me.pnlPartiLot = New System.Windows.Forms.Panel
        Me.btnParti = New System.Windows.Forms.Button
        Me.txtParti = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnlBarkod = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtBarkod = New System.Windows.Forms.TextBox
        Me.btnBarkodSil = New System.Windows.Forms.Button
        Me.chkMiktar = New System.Windows.Forms.CheckBox
        Me.lblBarkod = New System.Windows.Forms.Label
        Me.inputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.pnlButton.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbPgEvrak.SuspendLayout()
        Me.pnlEvrak.SuspendLayout()
        Me.pnlSiparis.SuspendLayout()
        Me.pnlSipBarkod.SuspendLayout()
        Me.tbPgListe.SuspendLayout()
        Me.pnlListeyeEkle.SuspendLayout()
        Me.pnlIslemler.SuspendLayout()
        Me.pnlMiktar.SuspendLayout()
        Me.pnlPartiLot.SuspendLayout()
        Me.pnlBarkod.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButton
        '
        Me.pnlButton.BackColor = System.Drawing.Color.White
        Me.pnlButton.Controls.Add(Me.btnFark)
        Me.pnlButton.Controls.Add(Me.btnHata)
        Me.pnlButton.Controls.Add(Me.btnYazdir)
        Me.pnlButton.Controls.Add(Me.btnCikis)
        Me.pnlButton.Controls.Add(Me.btnYeni)
        Me.pnlButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButton.Location = New System.Drawing.Point(0, 271)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(240, 25)
        '
        'btnFark
        '
        Me.btnFark.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnFark.Enabled = False
        Me.btnFark.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnFark.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnFark.Location = New System.Drawing.Point(92, 1)
        Me.btnFark.Name = "btnFark"
        Me.btnFark.Size = New System.Drawing.Size(40, 23)
        Me.btnFark.TabIndex = 11
        Me.btnFark.TabStop = False
        Me.btnFark.Text = "Fark"
        '
        'btnHata
        '
        Me.btnHata.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnHata.Enabled = False
        Me.btnHata.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnHata.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnHata.Location = New System.Drawing.Point(51, 1)
        Me.btnHata.Name = "btnHata"
        Me.btnHata.Size = New System.Drawing.Size(40, 23)
        Me.btnHata.TabIndex = 10
        Me.btnHata.TabStop = False
        Me.btnHata.Text = "Hata"
        '
        'btnYazdir
        '
        Me.btnYazdir.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnYazdir.Enabled = False
        Me.btnYazdir.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnYazdir.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnYazdir.Location = New System.Drawing.Point(133, 1)
        Me.btnYazdir.Name = "btnYazdir"
        Me.btnYazdir.Size = New System.Drawing.Size(64, 23)
        Me.btnYazdir.TabIndex = 7
        Me.btnYazdir.TabStop = False
        Me.btnYazdir.Text = "Tüm Liste"
        '
        'btnCikis
        '
        Me.btnCikis.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnCikis.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnCikis.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnCikis.Location = New System.Drawing.Point(198, 1)
        Me.btnCikis.Name = "btnCikis"
        Me.btnCikis.Size = New System.Drawing.Size(40, 23)
        Me.btnCikis.TabIndex = 4
        Me.btnCikis.TabStop = False
        Me.btnCikis.Text = "Çıkış"
        '
        'btnYeni
        '
        Me.btnYeni.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnYeni.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnYeni.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnYeni.Location = New System.Drawing.Point(2, 1)
        Me.btnYeni.Name = "btnYeni"
        Me.btnYeni.Size = New System.Drawing.Size(48, 23)
        Me.btnYeni.TabIndex = 2
        Me.btnYeni.TabStop = False
        Me.btnYeni.Text = "Yeni"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tbPgEvrak)
        Me.TabControl1.Controls.Add(Me.tbPgListe)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(240, 271)
        Me.TabControl1.TabIndex = 3
        '
        'tbPgEvrak
        '
        Me.tbPgEvrak.Controls.Add(Me.pnlEvrak)
        Me.tbPgEvrak.Location = New System.Drawing.Point(0, 0)
        Me.tbPgEvrak.Name = "tbPgEvrak"
        Me.tbPgEvrak.Size = New System.Drawing.Size(240, 248)
        Me.tbPgEvrak.Text = "Taslak"
        '
        'pnlEvrak
        '
        Me.pnlEvrak.BackColor = System.Drawing.Color.White
        Me.pnlEvrak.Controls.Add(Me.pnlSiparis)
        Me.pnlEvrak.Controls.Add(Me.pnlSipBarkod)
        Me.pnlEvrak.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEvrak.Location = New System.Drawing.Point(0, 0)
        Me.pnlEvrak.Name = "pnlEvrak"
        Me.pnlEvrak.Size = New System.Drawing.Size(240, 248)
        '
        'pnlSiparis
        '
        Me.pnlSiparis.BackColor = System.Drawing.Color.White
        Me.pnlSiparis.Controls.Add(Me.lblDurum2)
        Me.pnlSiparis.Controls.Add(Me.lblDurum1)
        Me.pnlSiparis.Controls.Add(Me.lblSipCariAdi)
        Me.pnlSiparis.Controls.Add(Me.txtSipCariAdi)
        Me.pnlSiparis.Controls.Add(Me.lblTeslimTarihi)
        Me.pnlSiparis.Controls.Add(Me.dtpTeslimTarihi)
        Me.pnlSiparis.Controls.Add(Me.txtSipNo)
        Me.pnlSiparis.Controls.Add(Me.lblSipNo)
        Me.pnlSiparis.Controls.Add(Me.lblSipDepo)
        Me.pnlSiparis.Controls.Add(Me.cmbSipDepo)
        Me.pnlSiparis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSiparis.Enabled = False
        Me.pnlSiparis.Location = New System.Drawing.Point(0, 31)
        Me.pnlSiparis.Name = "pnlSiparis"
        Me.pnlSiparis.Size = New System.Drawing.Size(240, 217)
        '
        'lblDurum2
        '
        Me.lblDurum2.Location = New System.Drawing.Point(86, 165)
        Me.lblDurum2.Name = "lblDurum2"
        Me.lblDurum2.Size = New System.Drawing.Size(135, 15)
        Me.lblDurum2.Text = "İrsaliye tamamlandı"
        Me.lblDurum2.Visible = False
        '
        'lblDurum1
        '
        Me.lblDurum1.Location = New System.Drawing.Point(4, 165)
        Me.lblDurum1.Name = "lblDurum1"
        Me.lblDurum1.Size = New System.Drawing.Size(78, 15)
        Me.lblDurum1.Text = "Durum"
        Me.lblDurum1.Visible = False
        '
        'lblSipCariAdi
        '
        Me.lblSipCariAdi.Location = New System.Drawing.Point(7, 85)
        Me.lblSipCariAdi.Name = "lblSipCariAdi"
        Me.lblSipCariAdi.Size = New System.Drawing.Size(78, 15)
        Me.lblSipCariAdi.Text = "Müşteri"
        '
        'txtSipCariAdi
        '
        Me.txtSipCariAdi.Location = New System.Drawing.Point(86, 85)
        Me.txtSipCariAdi.Multiline = True
        Me.txtSipCariAdi.Name = "txtSipCariAdi"
        Me.txtSipCariAdi.Size = New System.Drawing.Size(133, 46)
        Me.txtSipCariAdi.TabIndex = 55
        '
        'lblTeslimTarihi
        '
        Me.lblTeslimTarihi.Location = New System.Drawing.Point(4, 60)
        Me.lblTeslimTarihi.Name = "lblTeslimTarihi"
        Me.lblTeslimTarihi.Size = New System.Drawing.Size(78, 15)
        Me.lblTeslimTarihi.Text = "Teslim Tarihi"
        '
        'dtpTeslimTarihi
        '
        Me.dtpTeslimTarihi.CustomFormat = "dd.MM.yyyy"
        Me.dtpTeslimTarihi.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTeslimTarihi.Location = New System.Drawing.Point(86, 57)
        Me.dtpTeslimTarihi.Name = "dtpTeslimTarihi"
        Me.dtpTeslimTarihi.Size = New System.Drawing.Size(112, 22)
        Me.dtpTeslimTarihi.TabIndex = 49
        Me.dtpTeslimTarihi.Value = New Date(2006, 8, 29, 0, 0, 0, 0)
        '
        'txtSipNo
        '
        Me.txtSipNo.Location = New System.Drawing.Point(86, 0)
        Me.txtSipNo.Multiline = True
        Me.txtSipNo.Name = "txtSipNo"
        Me.txtSipNo.Size = New System.Drawing.Size(111, 53)
        Me.txtSipNo.TabIndex = 5
        '
        'lblSipNo
        '
        Me.lblSipNo.Location = New System.Drawing.Point(4, 4)
        Me.lblSipNo.Name = "lblSipNo"
        Me.lblSipNo.Size = New System.Drawing.Size(78, 15)
        Me.lblSipNo.Text = "Sipariş No"
        '
        'lblSipDepo
        '
        Me.lblSipDepo.Location = New System.Drawing.Point(4, 139)
        Me.lblSipDepo.Name = "lblSipDepo"
        Me.lblSipDepo.Size = New System.Drawing.Size(78, 15)
        Me.lblSipDepo.Text = "Depo"
        '
        'cmbSipDepo
        '
        Me.cmbSipDepo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSipDepo.Location = New System.Drawing.Point(86, 137)
        Me.cmbSipDepo.Name = "cmbSipDepo"
        Me.cmbSipDepo.Size = New System.Drawing.Size(135, 22)
        Me.cmbSipDepo.TabIndex = 8
        '
        'pnlSipBarkod
        '
        Me.pnlSipBarkod.BackColor = System.Drawing.Color.White
        Me.pnlSipBarkod.Controls.Add(Me.btnEvrakNo)
        Me.pnlSipBarkod.Controls.Add(Me.lblSipBarkod)
        Me.pnlSipBarkod.Controls.Add(Me.txtTeslimatNo)
        Me.pnlSipBarkod.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSipBarkod.Location = New System.Drawing.Point(0, 0)
        Me.pnlSipBarkod.Name = "pnlSipBarkod"
        Me.pnlSipBarkod.Size = New System.Drawing.Size(240, 31)
        '
        'btnEvrakNo
        '
        Me.btnEvrakNo.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnEvrakNo.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnEvrakNo.Location = New System.Drawing.Point(176, 4)
        Me.btnEvrakNo.Name = "btnEvrakNo"
        Me.btnEvrakNo.Size = New System.Drawing.Size(21, 23)
        Me.btnEvrakNo.TabIndex = 16
        Me.btnEvrakNo.TabStop = False
        Me.btnEvrakNo.Text = "..."
        '
        'lblSipBarkod
        '
        Me.lblSipBarkod.Location = New System.Drawing.Point(4, 7)
        Me.lblSipBarkod.Name = "lblSipBarkod"
        Me.lblSipBarkod.Size = New System.Drawing.Size(72, 17)
        Me.lblSipBarkod.Text = "Teslimat No"
        '
        'txtTeslimatNo
        '
        Me.txtTeslimatNo.Location = New System.Drawing.Point(86, 4)
        Me.txtTeslimatNo.Name = "txtTeslimatNo"
        Me.txtTeslimatNo.Size = New System.Drawing.Size(88, 21)
        Me.txtTeslimatNo.TabIndex = 2
        '
        'tbPgListe
        '
        Me.tbPgListe.Controls.Add(Me.pnlListeyeEkle)
        Me.tbPgListe.Location = New System.Drawing.Point(0, 0)
        Me.tbPgListe.Name = "tbPgListe"
        Me.tbPgListe.Size = New System.Drawing.Size(240, 248)
        Me.tbPgListe.Text = "Liste"
        '
        'pnlListeyeEkle
        '
        Me.pnlListeyeEkle.Controls.Add(Me.grdListe)
        Me.pnlListeyeEkle.Controls.Add(Me.lblStokAdi)
        Me.pnlListeyeEkle.Controls.Add(Me.pnlIslemler)
        Me.pnlListeyeEkle.Controls.Add(Me.pnlMiktar)
        Me.pnlListeyeEkle.Controls.Add(Me.pnlPartiLot)
        Me.pnlListeyeEkle.Controls.Add(Me.pnlBarkod)
        Me.pnlListeyeEkle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListeyeEkle.Location = New System.Drawing.Point(0, 0)
        Me.pnlListeyeEkle.Name = "pnlListeyeEkle"
        Me.pnlListeyeEkle.Size = New System.Drawing.Size(240, 248)
        '
        'grdListe
        '
        Me.grdListe.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grdListe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdListe.HeaderBackColor = System.Drawing.SystemColors.ActiveCaption
        Me.grdListe.HeaderForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.grdListe.Location = New System.Drawing.Point(0, 138)
        Me.grdListe.Name = "grdListe"
        Me.grdListe.RowHeadersVisible = False
        Me.grdListe.Size = New System.Drawing.Size(240, 110)
        Me.grdListe.TabIndex = 12
        Me.grdListe.TableStyles.Add(Me.DataGridTableStyle1)
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.MappingName = "STOKHAR"
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'lblStokAdi
        '
        Me.lblStokAdi.BackColor = System.Drawing.Color.White
        Me.lblStokAdi.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblStokAdi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblStokAdi.ForeColor = System.Drawing.Color.Red
        Me.lblStokAdi.Location = New System.Drawing.Point(0, 112)
        Me.lblStokAdi.Name = "lblStokAdi"
        Me.lblStokAdi.Size = New System.Drawing.Size(240, 26)
        '
        'pnlIslemler
        '
        Me.pnlIslemler.BackColor = System.Drawing.Color.White
        Me.pnlIslemler.Controls.Add(Me.btnStokSil)
        Me.pnlIslemler.Controls.Add(Me.btnCikar)
        Me.pnlIslemler.Controls.Add(Me.btnSil)
        Me.pnlIslemler.Controls.Add(Me.btnEkle)
        Me.pnlIslemler.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlIslemler.Location = New System.Drawing.Point(0, 90)
        Me.pnlIslemler.Name = "pnlIslemler"
        Me.pnlIslemler.Size = New System.Drawing.Size(240, 24)
        Me.pnlIslemler.Visible = False
        '
        'btnStokSil
        '
        Me.btnStokSil.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnStokSil.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnStokSil.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnStokSil.Location = New System.Drawing.Point(178, 0)
        Me.btnStokSil.Name = "btnStokSil"
        Me.btnStokSil.Size = New System.Drawing.Size(58, 23)
        Me.btnStokSil.TabIndex = 41
        Me.btnStokSil.TabStop = False
        Me.btnStokSil.Text = "Stok Sil"
        Me.btnStokSil.Visible = False
        '
        'btnCikar
        '
        Me.btnCikar.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnCikar.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnCikar.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnCikar.Location = New System.Drawing.Point(62, 0)
        Me.btnCikar.Name = "btnCikar"
        Me.btnCikar.Size = New System.Drawing.Size(60, 23)
        Me.btnCikar.TabIndex = 40
        Me.btnCikar.TabStop = False
        Me.btnCikar.Text = "Çıkar (F1)"
        '
        'btnSil
        '
        Me.btnSil.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnSil.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnSil.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnSil.Location = New System.Drawing.Point(123, 0)
        Me.btnSil.Name = "btnSil"
        Me.btnSil.Size = New System.Drawing.Size(54, 23)
        Me.btnSil.TabIndex = 39
        Me.btnSil.TabStop = False
        Me.btnSil.Text = "Sil (F2)"
        '
        'btnEkle
        '
        Me.btnEkle.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnEkle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnEkle.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnEkle.Location = New System.Drawing.Point(1, 0)
        Me.btnEkle.Name = "btnEkle"
        Me.btnEkle.Size = New System.Drawing.Size(60, 23)
        Me.btnEkle.TabIndex = 38
        Me.btnEkle.TabStop = False
        Me.btnEkle.Text = "Ekle (Ent)"
        '
        'pnlMiktar
        '
        Me.pnlMiktar.BackColor = System.Drawing.Color.White
        Me.pnlMiktar.Controls.Add(Me.cmbBirim)
        Me.pnlMiktar.Controls.Add(Me.lblOncekiMiktar)
        Me.pnlMiktar.Controls.Add(Me.txtMiktar)
        Me.pnlMiktar.Controls.Add(Me.lblMiktar)
        Me.pnlMiktar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMiktar.Enabled = False
        Me.pnlMiktar.Location = New System.Drawing.Point(0, 66)
        Me.pnlMiktar.Name = "pnlMiktar"
        Me.pnlMiktar.Size = New System.Drawing.Size(240, 24)
        Me.pnlMiktar.Visible = False
        '
        'cmbBirim
        '
        Me.cmbBirim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBirim.Location = New System.Drawing.Point(106, 0)
        Me.cmbBirim.Name = "cmbBirim"
        Me.cmbBirim.Size = New System.Drawing.Size(49, 22)
        Me.cmbBirim.TabIndex = 40
        '
        'lblOncekiMiktar
        '
        Me.lblOncekiMiktar.ForeColor = System.Drawing.Color.Red
        Me.lblOncekiMiktar.Location = New System.Drawing.Point(157, 2)
        Me.lblOncekiMiktar.Name = "lblOncekiMiktar"
        Me.lblOncekiMiktar.Size = New System.Drawing.Size(79, 17)
        '
        'txtMiktar
        '
        Me.txtMiktar.AcceptsReturn = True
        Me.txtMiktar.Location = New System.Drawing.Point(45, 0)
        Me.txtMiktar.MaxLength = 18
        Me.txtMiktar.Name = "txtMiktar"
        Me.txtMiktar.Size = New System.Drawing.Size(60, 21)
        Me.txtMiktar.TabIndex = 10
        Me.txtMiktar.Text = "1"
        '
        'lblMiktar
        '
        Me.lblMiktar.Location = New System.Drawing.Point(2, 0)
        Me.lblMiktar.Name = "lblMiktar"
        Me.lblMiktar.Size = New System.Drawing.Size(43, 19)
        Me.lblMiktar.Text = "Miktar"
        '
        'pnlPartiLot
        '
        Me.pnlPartiLot.BackColor = System.Drawing.Color.White
        Me.pnlPartiLot.Controls.Add(Me.btnParti)
        Me.pnlPartiLot.Controls.Add(Me.txtParti)
        Me.pnlPartiLot.Controls.Add(Me.Label2)
        Me.pnlPartiLot.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPartiLot.Location = New System.Drawing.Point(0, 43)
        Me.pnlPartiLot.Name = "pnlPartiLot"
        Me.pnlPartiLot.Size = New System.Drawing.Size(240, 23)
        '
        'btnParti
        '
        Me.btnParti.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnParti.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnParti.Location = New System.Drawing.Point(196, 0)
        Me.btnParti.Name = "btnParti"
        Me.btnParti.Size = New System.Drawing.Size(21, 23)
        Me.btnParti.TabIndex = 74
        Me.btnParti.TabStop = False
        Me.btnParti.Text = "..."
        '
        'txtParti
        '
        Me.txtParti.AcceptsReturn = True
        Me.txtParti.Location = New System.Drawing.Point(45, 0)
        Me.txtParti.MaxLength = 15
        Me.txtParti.Name = "txtParti"
        Me.txtParti.Size = New System.Drawing.Size(150, 21)
        Me.txtParti.TabIndex = 71
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 16)
        Me.Label2.Text = "Parti"
        '
        'pnlBarkod
        '
        Me.pnlBarkod.BackColor = System.Drawing.Color.White
        Me.pnlBarkod.Controls.Add(Me.Label1)
        Me.pnlBarkod.Controls.Add(Me.txtBarkod)
        Me.pnlBarkod.Controls.Add(Me.btnBarkodSil)
        Me.pnlBarkod.Controls.Add(Me.chkMiktar)
        Me.pnlBarkod.Controls.Add(Me.lblBarkod)
        Me.pnlBarkod.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBarkod.Location = New System.Drawing.Point(0, 0)
        Me.pnlBarkod.Name = "pnlBarkod"
        Me.pnlBarkod.Size = New System.Drawing.Size(240, 43)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 19)
        Me.Label1.Text = "Parti"
        '
        'txtBarkod
        '
        Me.txtBarkod.AcceptsReturn = True
        Me.txtBarkod.Location = New System.Drawing.Point(45, 20)
        Me.txtBarkod.MaxLength = 39
        Me.txtBarkod.Name = "txtBarkod"
        Me.txtBarkod.Size = New System.Drawing.Size(150, 21)
        Me.txtBarkod.TabIndex = 7
        '
        'btnBarkodSil
        '
        Me.btnBarkodSil.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnBarkodSil.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnBarkodSil.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnBarkodSil.Location = New System.Drawing.Point(196, 20)
        Me.btnBarkodSil.Name = "btnBarkodSil"
        Me.btnBarkodSil.Size = New System.Drawing.Size(21, 23)
        Me.btnBarkodSil.TabIndex = 69
        Me.btnBarkodSil.TabStop = False
        Me.btnBarkodSil.Text = "Sil"
        '
        'chkMiktar
        '
        Me.chkMiktar.Location = New System.Drawing.Point(45, 2)
        Me.chkMiktar.Name = "chkMiktar"
        Me.chkMiktar.Size = New System.Drawing.Size(160, 17)
        Me.chkMiktar.TabIndex = 9
        Me.chkMiktar.Text = "Miktar otomatik eklensin"
        '
        'lblBarkod
        '
        Me.lblBarkod.Location = New System.Drawing.Point(2, 22)
        Me.lblBarkod.Name = "lblBarkod"
        Me.lblBarkod.Size = New System.Drawing.Size(45, 19)
        Me.lblBarkod.Text = "Barkod"
        '
        'frm_SiparisIrsaliyeHazirlaPL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pnlButton)
        Me.KeyPreview = True
        Me.Name = "frm_SiparisIrsaliyeHazirlaPL"
        Me.Text = "Teslimat"
        Me.TopMost = True
        Me.pnlButton.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tbPgEvrak.ResumeLayout(False)
        Me.pnlEvrak.ResumeLayout(False)
        Me.pnlSiparis.ResumeLayout(False)
        Me.pnlSipBarkod.ResumeLayout(False)
        Me.tbPgListe.ResumeLayout(False)
        Me.pnlListeyeEkle.ResumeLayout(False)
        Me.pnlIslemler.ResumeLayout(False)
        Me.pnlMiktar.ResumeLayout(False)
        Me.pnlPartiLot.ResumeLayout(False)
        Me.pnlBarkod.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents btnYazdir As System.Windows.Forms.Button
    Friend WithEvents btnCikis As System.Windows.Forms.Button
    Friend WithEvents btnYeni As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tbPgEvrak As System.Windows.Forms.TabPage
    Friend WithEvents pnlEvrak As System.Windows.Forms.Panel
    Friend WithEvents pnlSiparis As System.Windows.Forms.Panel
    Friend WithEvents lblSipCariAdi As System.Windows.Forms.Label
    Friend WithEvents txtSipCariAdi As System.Windows.Forms.TextBox
    Friend WithEvents lblTeslimTarihi As System.Windows.Forms.Label
    Friend WithEvents dtpTeslimTarihi As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtSipNo As System.Windows.Forms.TextBox
    Friend WithEvents lblSipNo As System.Windows.Forms.Label
    Friend WithEvents lblSipDepo As System.Windows.Forms.Label
    Friend WithEvents cmbSipDepo As System.Windows.Forms.ComboBox
    Friend WithEvents pnlSipBarkod As System.Windows.Forms.Panel
    Friend WithEvents lblSipBarkod As System.Windows.Forms.Label
    Friend WithEvents txtTeslimatNo As System.Windows.Forms.TextBox
    Friend WithEvents tbPgListe As System.Windows.Forms.TabPage
    Friend WithEvents pnlListeyeEkle As System.Windows.Forms.Panel
    Friend WithEvents grdListe As System.Windows.Forms.DataGrid
    Friend WithEvents pnlIslemler As System.Windows.Forms.Panel
    Friend WithEvents btnCikar As System.Windows.Forms.Button
    Friend WithEvents btnSil As System.Windows.Forms.Button
    Friend WithEvents btnEkle As System.Windows.Forms.Button
    Friend WithEvents pnlMiktar As System.Windows.Forms.Panel
    Friend WithEvents cmbBirim As System.Windows.Forms.ComboBox
    Friend WithEvents lblOncekiMiktar As System.Windows.Forms.Label
    Friend WithEvents txtMiktar As System.Windows.Forms.TextBox
    Friend WithEvents lblMiktar As System.Windows.Forms.Label
    Private WithEvents pnlBarkod As System.Windows.Forms.Panel
    Friend WithEvents btnBarkodSil As System.Windows.Forms.Button
    Friend WithEvents chkMiktar As System.Windows.Forms.CheckBox
    Friend WithEvents txtBarkod As System.Windows.Forms.TextBox
    Friend WithEvents lblBarkod As System.Windows.Forms.Label
    Friend WithEvents inputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents lblDurum2 As System.Windows.Forms.Label
    Friend WithEvents lblDurum1 As System.Windows.Forms.Label
    Friend WithEvents btnHata As System.Windows.Forms.Button
    Friend WithEvents lblStokAdi As System.Windows.Forms.Label
    Friend WithEvents btnStokSil As System.Windows.Forms.Button
    Friend WithEvents btnFark As System.Windows.Forms.Button
    Friend WithEvents txtParti As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnParti As System.Windows.Forms.Button
    Private WithEvents pnlPartiLot As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents btnEvrakNo As System.Windows.Forms.Button
End Class
