<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_DepoSevkPLR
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
        Me.btnSatirSil = New System.Windows.Forms.Button
        Me.btnYazdir = New System.Windows.Forms.Button
        Me.btnCikis = New System.Windows.Forms.Button
        Me.btnYeni = New System.Windows.Forms.Button
        Me.btnSakla = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tbPgEvrak = New System.Windows.Forms.TabPage
        Me.pnlEvrak = New System.Windows.Forms.Panel
        Me.btnTalepNo = New System.Windows.Forms.Button
        Me.btnEvrakNo = New System.Windows.Forms.Button
        Me.lblTxtEvrakNo = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtTalepNo = New System.Windows.Forms.TextBox
        Me.lblDurum = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblEvrakNo = New System.Windows.Forms.Label
        Me.txtBelgeNo = New System.Windows.Forms.TextBox
        Me.cmbHedefDepo = New System.Windows.Forms.ComboBox
        Me.cmbKaynakDepo = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.dtpTarih = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbPgListe = New System.Windows.Forms.TabPage
        Me.pnlListeyeEkle = New System.Windows.Forms.Panel
        Me.grdListe = New System.Windows.Forms.DataGrid
        Me.grdTableStyle = New System.Windows.Forms.DataGridTableStyle
        Me.pnlMiktar = New System.Windows.Forms.Panel
        Me.cmbBirim = New System.Windows.Forms.ComboBox
        Me.txtMiktar = New System.Windows.Forms.TextBox
        Me.btnEkle = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.pnlNeden = New System.Windows.Forms.Panel
        Me.cmbNeden = New System.Windows.Forms.ComboBox
        Me.lblNeden = New System.Windows.Forms.Label
        Me.pnlRaf = New System.Windows.Forms.Panel
        Me.btnRaf = New System.Windows.Forms.Button
        Me.txtRaf = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnlPartiLot = New System.Windows.Forms.Panel
        Me.btnParti = New System.Windows.Forms.Button
        Me.txtParti = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlBarkod = New System.Windows.Forms.Panel
        Me.chkMiktar = New System.Windows.Forms.CheckBox
        Me.txtBarkod = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.inputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.pnlButton.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbPgEvrak.SuspendLayout()
        Me.pnlEvrak.SuspendLayout()
        Me.tbPgListe.SuspendLayout()
        Me.pnlListeyeEkle.SuspendLayout()
        Me.pnlMiktar.SuspendLayout()
        Me.pnlNeden.SuspendLayout()
        Me.pnlRaf.SuspendLayout()
        Me.pnlPartiLot.SuspendLayout()
        Me.pnlBarkod.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButton
        '
        Me.pnlButton.BackColor = System.Drawing.Color.White
        Me.pnlButton.Controls.Add(Me.btnSatirSil)
        Me.pnlButton.Controls.Add(Me.btnYazdir)
        Me.pnlButton.Controls.Add(Me.btnCikis)
        Me.pnlButton.Controls.Add(Me.btnYeni)
        Me.pnlButton.Controls.Add(Me.btnSakla)
        Me.pnlButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButton.Location = New System.Drawing.Point(0, 264)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(240, 30)
        '
        'btnSatirSil
        '
        Me.btnSatirSil.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnSatirSil.Enabled = False
        Me.btnSatirSil.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnSatirSil.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnSatirSil.Location = New System.Drawing.Point(47, 1)
        Me.btnSatirSil.Name = "btnSatirSil"
        Me.btnSatirSil.Size = New System.Drawing.Size(54, 23)
        Me.btnSatirSil.TabIndex = 7
        Me.btnSatirSil.TabStop = False
        Me.btnSatirSil.Text = "Satır Sil"
        '
        'btnYazdir
        '
        Me.btnYazdir.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnYazdir.Enabled = False
        Me.btnYazdir.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnYazdir.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnYazdir.Location = New System.Drawing.Point(150, 1)
        Me.btnYazdir.Name = "btnYazdir"
        Me.btnYazdir.Size = New System.Drawing.Size(50, 23)
        Me.btnYazdir.TabIndex = 5
        Me.btnYazdir.TabStop = False
        Me.btnYazdir.Text = "Yazdır"
        '
        'btnCikis
        '
        Me.btnCikis.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnCikis.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnCikis.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnCikis.Location = New System.Drawing.Point(201, 1)
        Me.btnCikis.Name = "btnCikis"
        Me.btnCikis.Size = New System.Drawing.Size(37, 23)
        Me.btnCikis.TabIndex = 3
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
        Me.btnYeni.Size = New System.Drawing.Size(44, 23)
        Me.btnYeni.TabIndex = 2
        Me.btnYeni.TabStop = False
        Me.btnYeni.Text = "Yeni"
        '
        'btnSakla
        '
        Me.btnSakla.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnSakla.Enabled = False
        Me.btnSakla.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnSakla.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnSakla.Location = New System.Drawing.Point(102, 1)
        Me.btnSakla.Name = "btnSakla"
        Me.btnSakla.Size = New System.Drawing.Size(47, 23)
        Me.btnSakla.TabIndex = 1
        Me.btnSakla.TabStop = False
        Me.btnSakla.Text = "Sakla"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tbPgEvrak)
        Me.TabControl1.Controls.Add(Me.tbPgListe)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(240, 264)
        Me.TabControl1.TabIndex = 0
        '
        'tbPgEvrak
        '
        Me.tbPgEvrak.Controls.Add(Me.pnlEvrak)
        Me.tbPgEvrak.Location = New System.Drawing.Point(0, 0)
        Me.tbPgEvrak.Name = "tbPgEvrak"
        Me.tbPgEvrak.Size = New System.Drawing.Size(240, 241)
        Me.tbPgEvrak.Text = "Evrak Bilgileri"
        '
        'pnlEvrak
        '
        Me.pnlEvrak.BackColor = System.Drawing.Color.White
        Me.pnlEvrak.Controls.Add(Me.btnTalepNo)
        Me.pnlEvrak.Controls.Add(Me.btnEvrakNo)
        Me.pnlEvrak.Controls.Add(Me.lblTxtEvrakNo)
        Me.pnlEvrak.Controls.Add(Me.Label17)
        Me.pnlEvrak.Controls.Add(Me.Label11)
        Me.pnlEvrak.Controls.Add(Me.Label9)
        Me.pnlEvrak.Controls.Add(Me.txtTalepNo)
        Me.pnlEvrak.Controls.Add(Me.lblDurum)
        Me.pnlEvrak.Controls.Add(Me.Label8)
        Me.pnlEvrak.Controls.Add(Me.lblEvrakNo)
        Me.pnlEvrak.Controls.Add(Me.txtBelgeNo)
        Me.pnlEvrak.Controls.Add(Me.cmbHedefDepo)
        Me.pnlEvrak.Controls.Add(Me.cmbKaynakDepo)
        Me.pnlEvrak.Controls.Add(Me.Label6)
        Me.pnlEvrak.Controls.Add(Me.Label5)
        Me.pnlEvrak.Controls.Add(Me.dtpTarih)
        Me.pnlEvrak.Controls.Add(Me.Label2)
        Me.pnlEvrak.Location = New System.Drawing.Point(0, 0)
        Me.pnlEvrak.Name = "pnlEvrak"
        Me.pnlEvrak.Size = New System.Drawing.Size(240, 250)
        '
        'btnTalepNo
        '
        Me.btnTalepNo.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnTalepNo.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnTalepNo.Location = New System.Drawing.Point(197, 32)
        Me.btnTalepNo.Name = "btnTalepNo"
        Me.btnTalepNo.Size = New System.Drawing.Size(21, 23)
        Me.btnTalepNo.TabIndex = 16
        Me.btnTalepNo.TabStop = False
        Me.btnTalepNo.Text = "..."
        Me.btnTalepNo.Visible = False
        '
        'btnEvrakNo
        '
        Me.btnEvrakNo.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnEvrakNo.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnEvrakNo.Location = New System.Drawing.Point(197, 8)
        Me.btnEvrakNo.Name = "btnEvrakNo"
        Me.btnEvrakNo.Size = New System.Drawing.Size(21, 23)
        Me.btnEvrakNo.TabIndex = 15
        Me.btnEvrakNo.TabStop = False
        Me.btnEvrakNo.Text = "..."
        Me.btnEvrakNo.Visible = False
        '
        'lblTxtEvrakNo
        '
        Me.lblTxtEvrakNo.ForeColor = System.Drawing.Color.Red
        Me.lblTxtEvrakNo.Location = New System.Drawing.Point(93, 56)
        Me.lblTxtEvrakNo.Name = "lblTxtEvrakNo"
        Me.lblTxtEvrakNo.Size = New System.Drawing.Size(104, 19)
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(92, 55)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(106, 21)
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(7, 55)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 21)
        Me.Label11.Text = "Evrak No"
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(7, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 21)
        Me.Label9.Text = "Talep No"
        Me.Label9.Visible = False
        '
        'txtTalepNo
        '
        Me.txtTalepNo.BackColor = System.Drawing.Color.White
        Me.txtTalepNo.Location = New System.Drawing.Point(92, 32)
        Me.txtTalepNo.Name = "txtTalepNo"
        Me.txtTalepNo.Size = New System.Drawing.Size(104, 21)
        Me.txtTalepNo.TabIndex = 2
        Me.txtTalepNo.Visible = False
        '
        'lblDurum
        '
        Me.lblDurum.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblDurum.Location = New System.Drawing.Point(55, 160)
        Me.lblDurum.Name = "lblDurum"
        Me.lblDurum.Size = New System.Drawing.Size(173, 21)
        Me.lblDurum.Text = "Yeni Fiş"
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(7, 160)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 21)
        Me.Label8.Text = "Durum :"
        '
        'lblEvrakNo
        '
        Me.lblEvrakNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblEvrakNo.Location = New System.Drawing.Point(7, 8)
        Me.lblEvrakNo.Name = "lblEvrakNo"
        Me.lblEvrakNo.Size = New System.Drawing.Size(54, 21)
        Me.lblEvrakNo.Text = "Belge No"
        Me.lblEvrakNo.Visible = False
        '
        'txtBelgeNo
        '
        Me.txtBelgeNo.BackColor = System.Drawing.Color.White
        Me.txtBelgeNo.Location = New System.Drawing.Point(92, 8)
        Me.txtBelgeNo.Name = "txtBelgeNo"
        Me.txtBelgeNo.Size = New System.Drawing.Size(104, 21)
        Me.txtBelgeNo.TabIndex = 1
        Me.txtBelgeNo.Visible = False
        '
        'cmbHedefDepo
        '
        Me.cmbHedefDepo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHedefDepo.Location = New System.Drawing.Point(92, 126)
        Me.cmbHedefDepo.Name = "cmbHedefDepo"
        Me.cmbHedefDepo.Size = New System.Drawing.Size(133, 22)
        Me.cmbHedefDepo.TabIndex = 5
        '
        'cmbKaynakDepo
        '
        Me.cmbKaynakDepo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKaynakDepo.Location = New System.Drawing.Point(92, 102)
        Me.cmbKaynakDepo.Name = "cmbKaynakDepo"
        Me.cmbKaynakDepo.Size = New System.Drawing.Size(133, 22)
        Me.cmbKaynakDepo.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(7, 126)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 21)
        Me.Label6.Text = "Hedef Depo"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(7, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 21)
        Me.Label5.Text = "Kaynak Depo"
        '
        'dtpTarih
        '
        Me.dtpTarih.CustomFormat = "dd.MM.yyyy"
        Me.dtpTarih.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTarih.Location = New System.Drawing.Point(92, 78)
        Me.dtpTarih.Name = "dtpTarih"
        Me.dtpTarih.Size = New System.Drawing.Size(104, 22)
        Me.dtpTarih.TabIndex = 3
        Me.dtpTarih.Value = New Date(2006, 6, 28, 0, 0, 0, 0)
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(7, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 21)
        Me.Label2.Text = "Tarih"
        '
        'tbPgListe
        '
        Me.tbPgListe.Controls.Add(Me.pnlListeyeEkle)
        Me.tbPgListe.Location = New System.Drawing.Point(0, 0)
        Me.tbPgListe.Name = "tbPgListe"
        Me.tbPgListe.Size = New System.Drawing.Size(240, 241)
        Me.tbPgListe.Text = "Liste"
        '
        'pnlListeyeEkle
        '
        Me.pnlListeyeEkle.Controls.Add(Me.grdListe)
        Me.pnlListeyeEkle.Controls.Add(Me.pnlMiktar)
        Me.pnlListeyeEkle.Controls.Add(Me.pnlNeden)
        Me.pnlListeyeEkle.Controls.Add(Me.pnlRaf)
        Me.pnlListeyeEkle.Controls.Add(Me.pnlPartiLot)
        Me.pnlListeyeEkle.Controls.Add(Me.pnlBarkod)
        Me.pnlListeyeEkle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListeyeEkle.Location = New System.Drawing.Point(0, 0)
        Me.pnlListeyeEkle.Name = "pnlListeyeEkle"
        Me.pnlListeyeEkle.Size = New System.Drawing.Size(240, 241)
        '
        'grdListe
        '
        Me.grdListe.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grdListe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdListe.HeaderBackColor = System.Drawing.SystemColors.ActiveCaption
        Me.grdListe.HeaderForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.grdListe.Location = New System.Drawing.Point(0, 141)
        Me.grdListe.Name = "grdListe"
        Me.grdListe.RowHeadersVisible = False
        Me.grdListe.Size = New System.Drawing.Size(240, 100)
        Me.grdListe.TabIndex = 40
        Me.grdListe.TableStyles.Add(Me.grdTableStyle)
        '
        'grdTableStyle
        '
        Me.grdTableStyle.MappingName = "STOKHAR"
        Me.grdTableStyle.RowHeadersVisible = False
        '
        'pnlMiktar
        '
        Me.pnlMiktar.BackColor = System.Drawing.Color.White
        Me.pnlMiktar.Controls.Add(Me.cmbBirim)
        Me.pnlMiktar.Controls.Add(Me.txtMiktar)
        Me.pnlMiktar.Controls.Add(Me.btnEkle)
        Me.pnlMiktar.Controls.Add(Me.Label10)
        Me.pnlMiktar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMiktar.Enabled = False
        Me.pnlMiktar.Location = New System.Drawing.Point(0, 117)
        Me.pnlMiktar.Name = "pnlMiktar"
        Me.pnlMiktar.Size = New System.Drawing.Size(240, 24)
        '
        'cmbBirim
        '
        Me.cmbBirim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBirim.Location = New System.Drawing.Point(106, 0)
        Me.cmbBirim.Name = "cmbBirim"
        Me.cmbBirim.Size = New System.Drawing.Size(71, 22)
        Me.cmbBirim.TabIndex = 14
        '
        'txtMiktar
        '
        Me.txtMiktar.AcceptsReturn = True
        Me.txtMiktar.Location = New System.Drawing.Point(43, 0)
        Me.txtMiktar.MaxLength = 18
        Me.txtMiktar.Name = "txtMiktar"
        Me.txtMiktar.Size = New System.Drawing.Size(62, 21)
        Me.txtMiktar.TabIndex = 13
        Me.txtMiktar.Text = "1"
        '
        'btnEkle
        '
        Me.btnEkle.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnEkle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnEkle.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnEkle.Location = New System.Drawing.Point(178, 0)
        Me.btnEkle.Name = "btnEkle"
        Me.btnEkle.Size = New System.Drawing.Size(42, 23)
        Me.btnEkle.TabIndex = 15
        Me.btnEkle.TabStop = False
        Me.btnEkle.Text = "Ekle"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 19)
        Me.Label10.Text = "Miktar"
        '
        'pnlNeden
        '
        Me.pnlNeden.BackColor = System.Drawing.Color.White
        Me.pnlNeden.Controls.Add(Me.cmbNeden)
        Me.pnlNeden.Controls.Add(Me.lblNeden)
        Me.pnlNeden.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlNeden.Enabled = False
        Me.pnlNeden.Location = New System.Drawing.Point(0, 93)
        Me.pnlNeden.Name = "pnlNeden"
        Me.pnlNeden.Size = New System.Drawing.Size(240, 24)
        '
        'cmbNeden
        '
        Me.cmbNeden.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNeden.Location = New System.Drawing.Point(43, 0)
        Me.cmbNeden.Name = "cmbNeden"
        Me.cmbNeden.Size = New System.Drawing.Size(160, 22)
        Me.cmbNeden.TabIndex = 12
        '
        'lblNeden
        '
        Me.lblNeden.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblNeden.Location = New System.Drawing.Point(2, 0)
        Me.lblNeden.Name = "lblNeden"
        Me.lblNeden.Size = New System.Drawing.Size(43, 17)
        Me.lblNeden.Text = "Neden"
        '
        'pnlRaf
        '
        Me.pnlRaf.BackColor = System.Drawing.Color.White
        Me.pnlRaf.Controls.Add(Me.btnRaf)
        Me.pnlRaf.Controls.Add(Me.txtRaf)
        Me.pnlRaf.Controls.Add(Me.Label3)
        Me.pnlRaf.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRaf.Location = New System.Drawing.Point(0, 69)
        Me.pnlRaf.Name = "pnlRaf"
        Me.pnlRaf.Size = New System.Drawing.Size(240, 24)
        Me.pnlRaf.Visible = False
        '
        'btnRaf
        '
        Me.btnRaf.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnRaf.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnRaf.Location = New System.Drawing.Point(203, 1)
        Me.btnRaf.Name = "btnRaf"
        Me.btnRaf.Size = New System.Drawing.Size(21, 23)
        Me.btnRaf.TabIndex = 18
        Me.btnRaf.TabStop = False
        Me.btnRaf.Text = "..."
        '
        'txtRaf
        '
        Me.txtRaf.Location = New System.Drawing.Point(43, 0)
        Me.txtRaf.MaxLength = 11
        Me.txtRaf.Name = "txtRaf"
        Me.txtRaf.Size = New System.Drawing.Size(160, 21)
        Me.txtRaf.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 19)
        Me.Label3.Text = "Raf"
        '
        'pnlPartiLot
        '
        Me.pnlPartiLot.BackColor = System.Drawing.Color.White
        Me.pnlPartiLot.Controls.Add(Me.btnParti)
        Me.pnlPartiLot.Controls.Add(Me.txtParti)
        Me.pnlPartiLot.Controls.Add(Me.Label1)
        Me.pnlPartiLot.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPartiLot.Location = New System.Drawing.Point(0, 45)
        Me.pnlPartiLot.Name = "pnlPartiLot"
        Me.pnlPartiLot.Size = New System.Drawing.Size(240, 24)
        '
        'btnParti
        '
        Me.btnParti.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnParti.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnParti.Location = New System.Drawing.Point(203, 0)
        Me.btnParti.Name = "btnParti"
        Me.btnParti.Size = New System.Drawing.Size(21, 23)
        Me.btnParti.TabIndex = 17
        Me.btnParti.TabStop = False
        Me.btnParti.Text = "..."
        '
        'txtParti
        '
        Me.txtParti.Location = New System.Drawing.Point(43, 0)
        Me.txtParti.MaxLength = 25
        Me.txtParti.Name = "txtParti"
        Me.txtParti.Size = New System.Drawing.Size(160, 21)
        Me.txtParti.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 19)
        Me.Label1.Text = "Parti"
        '
        'pnlBarkod
        '
        Me.pnlBarkod.BackColor = System.Drawing.Color.White
        Me.pnlBarkod.Controls.Add(Me.chkMiktar)
        Me.pnlBarkod.Controls.Add(Me.txtBarkod)
        Me.pnlBarkod.Controls.Add(Me.Label15)
        Me.pnlBarkod.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBarkod.Location = New System.Drawing.Point(0, 0)
        Me.pnlBarkod.Name = "pnlBarkod"
        Me.pnlBarkod.Size = New System.Drawing.Size(240, 45)
        '
        'chkMiktar
        '
        Me.chkMiktar.Location = New System.Drawing.Point(43, 3)
        Me.chkMiktar.Name = "chkMiktar"
        Me.chkMiktar.Size = New System.Drawing.Size(175, 17)
        Me.chkMiktar.TabIndex = 12
        Me.chkMiktar.Text = "Miktar otomatik 1 eklensin"
        '
        'txtBarkod
        '
        Me.txtBarkod.AcceptsReturn = True
        Me.txtBarkod.Location = New System.Drawing.Point(43, 22)
        Me.txtBarkod.MaxLength = 39
        Me.txtBarkod.Name = "txtBarkod"
        Me.txtBarkod.Size = New System.Drawing.Size(160, 21)
        Me.txtBarkod.TabIndex = 9
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(2, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(43, 19)
        Me.Label15.Text = "Barkod"
        '
        'frm_DepoSevkPLR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pnlButton)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frm_DepoSevkPLR"
        Me.Tag = "frm_DepoSevk"
        Me.Text = "Stok Nakli"
        Me.TopMost = True
        Me.pnlButton.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tbPgEvrak.ResumeLayout(False)
        Me.pnlEvrak.ResumeLayout(False)
        Me.tbPgListe.ResumeLayout(False)
        Me.pnlListeyeEkle.ResumeLayout(False)
        Me.pnlMiktar.ResumeLayout(False)
        Me.pnlNeden.ResumeLayout(False)
        Me.pnlRaf.ResumeLayout(False)
        Me.pnlPartiLot.ResumeLayout(False)
        Me.pnlBarkod.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents btnYazdir As System.Windows.Forms.Button
    Friend WithEvents btnCikis As System.Windows.Forms.Button
    Friend WithEvents btnYeni As System.Windows.Forms.Button
    Friend WithEvents btnSakla As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tbPgEvrak As System.Windows.Forms.TabPage
    Friend WithEvents pnlEvrak As System.Windows.Forms.Panel
    Friend WithEvents lblEvrakNo As System.Windows.Forms.Label
    Friend WithEvents cmbHedefDepo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbKaynakDepo As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpTarih As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtBelgeNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbPgListe As System.Windows.Forms.TabPage
    Friend WithEvents pnlListeyeEkle As System.Windows.Forms.Panel
    Friend WithEvents grdListe As System.Windows.Forms.DataGrid
    Friend WithEvents pnlMiktar As System.Windows.Forms.Panel
    Friend WithEvents txtMiktar As System.Windows.Forms.TextBox
    Friend WithEvents btnEkle As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtParti As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents pnlBarkod As System.Windows.Forms.Panel
    Friend WithEvents txtBarkod As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Private WithEvents pnlPartiLot As System.Windows.Forms.Panel
    Friend WithEvents inputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnSatirSil As System.Windows.Forms.Button
    Friend WithEvents lblDurum As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbBirim As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtTalepNo As System.Windows.Forms.TextBox
    Friend WithEvents pnlNeden As System.Windows.Forms.Panel
    Friend WithEvents cmbNeden As System.Windows.Forms.ComboBox
    Friend WithEvents lblNeden As System.Windows.Forms.Label
    Friend WithEvents lblTxtEvrakNo As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents pnlRaf As System.Windows.Forms.Panel
    Friend WithEvents txtRaf As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnParti As System.Windows.Forms.Button
    Friend WithEvents chkMiktar As System.Windows.Forms.CheckBox
    Friend WithEvents btnRaf As System.Windows.Forms.Button
    Friend WithEvents grdTableStyle As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents btnTalepNo As System.Windows.Forms.Button
    Friend WithEvents btnEvrakNo As System.Windows.Forms.Button
End Class
