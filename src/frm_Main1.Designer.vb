<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Main1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Main1))
        Me.pnlButton = New System.Windows.Forms.Panel
        Me.lblKullanici = New System.Windows.Forms.Label
        Me.lblFirma = New System.Windows.Forms.Label
        Me.btnCikis = New System.Windows.Forms.Button
        Me.pnlCizgi = New System.Windows.Forms.Panel
        Me.pnlMenu = New System.Windows.Forms.Panel
        Me.imageList2 = New System.Windows.Forms.ImageList
        Me.pnlButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButton
        '
        Me.pnlButton.BackColor = System.Drawing.Color.White
        Me.pnlButton.Controls.Add(Me.lblKullanici)
        Me.pnlButton.Controls.Add(Me.lblFirma)
        Me.pnlButton.Controls.Add(Me.btnCikis)
        Me.pnlButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButton.Location = New System.Drawing.Point(0, 254)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(240, 40)
        '
        'lblKullanici
        '
        Me.lblKullanici.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKullanici.BackColor = System.Drawing.Color.White
        Me.lblKullanici.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblKullanici.Location = New System.Drawing.Point(3, 1)
        Me.lblKullanici.Name = "lblKullanici"
        Me.lblKullanici.Size = New System.Drawing.Size(236, 16)
        '
        'lblFirma
        '
        Me.lblFirma.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFirma.BackColor = System.Drawing.Color.White
        Me.lblFirma.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblFirma.Location = New System.Drawing.Point(3, 20)
        Me.lblFirma.Name = "lblFirma"
        Me.lblFirma.Size = New System.Drawing.Size(189, 16)
        '
        'btnCikis
        '
        Me.btnCikis.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCikis.BackColor = System.Drawing.SystemColors.Control
        Me.btnCikis.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnCikis.Location = New System.Drawing.Point(196, 17)
        Me.btnCikis.Name = "btnCikis"
        Me.btnCikis.Size = New System.Drawing.Size(41, 23)
        Me.btnCikis.TabIndex = 3
        Me.btnCikis.TabStop = False
        Me.btnCikis.Text = "Çıkış"
        '
        'pnlCizgi
        '
        Me.pnlCizgi.BackColor = System.Drawing.SystemColors.WindowText
        Me.pnlCizgi.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCizgi.Location = New System.Drawing.Point(0, 253)
        Me.pnlCizgi.Name = "pnlCizgi"
        Me.pnlCizgi.Size = New System.Drawing.Size(240, 1)
        '
        'pnlMenu
        '
        Me.pnlMenu.AutoScroll = True
        Me.pnlMenu.BackColor = System.Drawing.Color.White
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenu.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(240, 253)
        '
        'imageList2
        '
        Me.imageList2.ImageSize = New System.Drawing.Size(19, 21)
        Me.imageList2.Images.Clear()
        Me.imageList2.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.imageList2.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.imageList2.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.imageList2.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        '
        'frm_Main1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMenu)
        Me.Controls.Add(Me.pnlCizgi)
        Me.Controls.Add(Me.pnlButton)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frm_Main1"
        Me.Text = "DEMO FİRMA"
        Me.TopMost = True
        Me.pnlButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Protected Friend WithEvents lblFirma As System.Windows.Forms.Label
    Friend WithEvents btnCikis As System.Windows.Forms.Button
    Protected Friend WithEvents lblKullanici As System.Windows.Forms.Label
    Friend WithEvents pnlCizgi As System.Windows.Forms.Panel
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents imageList2 As System.Windows.Forms.ImageList

End Class
