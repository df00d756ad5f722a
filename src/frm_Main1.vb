' Main menu form for a terminal client. On load it may first offer the updater download, then asks
' for a login through frm_Giris. After a successful login, MenuListe fetches the user's menu rows
' from a web service and builds collapsible groups with RootEkle and ChildEkle. Child buttons
' route through ButtonClicked, which picks a form by the button's Name. The plus/minus buttons
' route through PlusMinusClicked, which relies on the control order that RootEkle creates. F3 or
' the exit button logs the user out and shows the login again.
Imports System.IO
Imports System.Data.SqlServerCe

Public Class frm_Main1
    ''' <summary>
    ''' Shared expand/collapse images. PlusMinusClicked tells the state apart by reference equality
    ''' with imgMinus, so group icons must be set to these exact instances.
    ''' </summary>
    Dim imgMinus, imgPlus As Bitmap

    Private Sub frm_Main1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F3 does the same as the exit button.
        If (e.KeyCode = Keys.F3) Then
            Button_Cikis()
        End If
    End Sub

    Private Sub frm_Main1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
    End Sub

    ''' <summary>
    ''' Runs once at startup: title and icon, then the icon images, then the updater check, then the
    ''' login. The menu is built only if the login dialog returns OK.
    ''' </summary>
    Private Sub frm_Main1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AssemblyOku()
        Me.Text = pstrIniFirma
        Me.Icon = My.Resources.Minerex

        Try
            ' Indexes 2 and 3 of imageList2 are copied into separate bitmaps. Any failure is
            ' swallowed, so the form still opens.
            imgMinus = New Bitmap(Me.imageList2.Images(2))
            imgPlus = New Bitmap(Me.imageList2.Images(3))
        Catch ex As Exception
        End Try

        ' The update dialog is shown only when the updater executable is missing from the current
        ' directory.
        If Not File.Exists(GetCurrentDirectory() & "\SAP_B1_UPDATE.exe") Then
            Dim objFrm As New frm_Update()
            objFrm.DownloadDir = GetCurrentDirectory()
            objFrm.UpdateFile = "SAP_B1_UPDATE.exe"
            objFrm.ShowDialog()
        End If

        'Sayfa ilk açıldığında Kullanıcı girişi istiyoruz..
        Using objFrmGirisMain As New frm_Giris()
            objFrmGirisMain.Owner = Me
            ' The menu is built only after a successful login.
            If objFrmGirisMain.ShowDialog() = DialogResult.OK Then
                lblKullanici.Text = String.Format("Kullanıcı : {0}", pstrUserLongName)
                MenuListe()
            End If
        End Using
        ' This label is set whether or not the login succeeded.
        lblFirma.Text = String.Format("Zimmet : {0}", pstrZimmet)

    End Sub

    ''' <summary>
    ''' Shared click handler for every child button made by ChildEkle. The button Name holds the
    ''' menu row's Name value, so each Case string must match the names the web service returns
    ''' exactly. An unmatched name does nothing.
    ''' </summary>
    Private Sub ButtonClicked(ByVal sender As Object, ByVal e As EventArgs)
        'Menü tıklandığında..
        Dim bttn As Button = CType(sender, Button)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Select Case bttn.Name
            Case "Stok Nakli Talep Karşılama"
                Dim objFrm As New frm_DepoSevkTlp
                objFrm.pstrEvrakNo = ""
                objFrm.Show()
            Case "Stok Nakli Toplu Talep Karşılama"
                Dim objFrm As New frm_DepoSevkTlpTaslak
                objFrm.pstrEvrakNo = ""
                objFrm.Show()
            Case "Stok Nakli Kabul Kontrol"
                Dim objFrm As New frm_DepoSevkKontrolGirisPLR
                objFrm.Show()
            Case "Bitmiş Ürün Kabul Kontrol"
                Dim objFrm As New frm_DepoSevkKontrolGirisPLR2
                objFrm.Show()
            Case "Sayım"
                ' Counting sets up a local SQL CE connection and creates the mobile database file
                ' first if it is absent.
                ssceconn = New SqlCeConnection(mstrConnString)
                If Not File.Exists(mstrSayimFile) Then
                    Cmd_MobilVeritabaniOlustur()
                End If
                ' If either the stock table or the lot table is empty, the download/update form
                ' opens instead of the counting form.
                pblnStokIndir = (Not StokTablosuDolu())
                pblnLotIndir = (Not LotTablosuDolu())

                If pblnStokIndir Or pblnLotIndir Then
                    Dim objfrm As New frm_DepoSayimPLRUpdate
                    objfrm.Show()
                Else
                    Dim objFrm As New frm_DepoSayimPLR
                    objFrm.Show()
                End If

            Case "Stok Nakli"
                Dim objFrm As New frm_DepoSevkPLR
                ' The same form serves both transfer menus; pbytTip 0 is the plain transfer and 1
                ' is the sample variant.
                objFrm.pbytTip = 0
                objFrm.Show()
            Case "Stok Nakli Numune"
                Dim objFrm As New frm_DepoSevkPLR
                objFrm.pbytTip = 1
                objFrm.Show()
            Case "Stok Nakli Talebi"
                'Stok nakli Talebi
                Dim objFrm As New frm_TalepFisiGiris
                objFrm.Show()
            Case "Barkod Kontrol"
                Dim objFrm As New frm_BarkodKontrol
                objFrm.Show()
            Case "Miktar Kontrol"
                Dim objFrm As New frm_MiktarKontrol
                objFrm.Show()
            Case "Teslimat"
                Dim objFrm As New frm_SiparisIrsaliyeHazirlaPL
                objFrm.Show()
        End Select
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Handles clicks on both the icon and the header button of a group. Their parent is the header
    ''' panel, and the header panel's parent is the group panel. Index 0 of the header is the
    ''' PictureBox and index 1 of the group is the child panel, matching the add order in RootEkle.
    ''' </summary>
    Private Sub PlusMinusClicked(ByVal sender As Object, ByVal e As EventArgs)
        'Menü tıklandığında..
        Dim lnk As Control = CType(sender, Control)
        'Hangi + işareti tıklandı ise ; onu bulmak için lnk'in parent'ı olan paneldeki Picturebox'ı yakalıyoruz..
        Dim pic As PictureBox = CType(lnk.Parent.Controls(0), PictureBox)
        If pic.Image Is imgMinus Then
            'Tıklanan - işareti olduğu için + yapıyoruz..
            lnk.Parent.Parent.Controls(1).Visible = False
            ' Collapsing shrinks the group to one row height, leaving only the header visible.
            lnk.Parent.Parent.Height = btnCikis.Height
            pic.Image = imgPlus
        Else
            'Tıklanan + işareti olduğu için - yapıyoruz..
            lnk.Parent.Parent.Controls(1).Visible = True
            ' Expanding gives one row per child plus the header. For example, a row height of 30
            ' with 3 children gives 30*3+30 = 120.
            lnk.Parent.Parent.Height = btnCikis.Height * lnk.Parent.Parent.Controls(1).Controls.Count + btnCikis.Height
            pic.Image = imgMinus
        End If
    End Sub

    Private Sub btnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCikis.Click
        Button_Cikis()
    End Sub

    ''' <summary>
    ''' Logout and re-login: records the action via KullaniciHareketGuncelle(1), then shows the
    ''' login again. On OK the menu is rebuilt for the new user; on cancel the menu is emptied.
    ''' </summary>
    Private Sub Button_Cikis()
        'Kullanıcı uygulamadan çıktığında bunu bir kereye mahsus aksiyonu olduğu için 1 kez yapıyoruz..
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        KullaniciHareketGuncelle(1)

        Using objFrmGirisMain As New frm_Giris()
            'Sayfa ilk açıldığında Kullanıcı girişi istiyoruz..
            objFrmGirisMain.Owner = Me
            If objFrmGirisMain.ShowDialog() = DialogResult.OK Then
                lblKullanici.Text = String.Format("Kullanıcı : {0}", pstrUserLongName)
                MenuListe()
            Else
                pnlMenu.Controls.Clear()
            End If
        End Using

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds a group header inside pnlParent: an icon square at the left and a header button
    ''' filling the remaining width, both wired to PlusMinusClicked. It returns the fill panel that
    ''' ChildEkle populates. New groups start expanded, showing the minus image.
    ''' </summary>
    Private Function RootEkle(ByVal pnlParent As Panel, ByVal strlnkName As String, ByVal strlnkText As String) As Panel
        'Varsa kök menüler ve bunların üzerine tıklandığında aşağı doğru bir panelde alt menüleri çıkarılacak..

        Dim pnlRootTop As New Panel
        With pnlRootTop
            .Dock = DockStyle.Top
            .BackColor = System.Drawing.Color.White
            .Size = New Size(pnlParent.Width, btnCikis.Height)
        End With

        Dim pic As New PictureBox
        With pic
            .Name = "pic" & strlnkName
            .Image = imgMinus
            .Location = New Point(0, 0)
            .Size = New Size(btnCikis.Height, btnCikis.Height)
            .SizeMode = PictureBoxSizeMode.StretchImage
            .BackColor = System.Drawing.Color.White
            AddHandler .Click, AddressOf PlusMinusClicked
        End With
        ' The icon must be added first so it is Controls(0) of the header, as PlusMinusClicked
        ' expects.
        pnlRootTop.Controls.Add(pic)

        Dim lnk As New Button
        With lnk
            .Dock = DockStyle.Right
            .Width = pnlParent.Width - btnCikis.Height
            .Font = New Font("Tahoma", 9, FontStyle.Bold)
            .Name = "lnk" & strlnkName
            .Text = strlnkText
            .BackColor = System.Drawing.SystemColors.Control
            .ForeColor = System.Drawing.SystemColors.ControlText
            .SendToBack()
            AddHandler .Click, AddressOf PlusMinusClicked
        End With
        pnlRootTop.Controls.Add(lnk)
        ' The header is added before the body so the body is Controls(1) of the group panel.
        pnlParent.Controls.Add(pnlRootTop)

        Dim pnlRootBottom As New Panel
        With pnlRootBottom
            .Dock = DockStyle.Fill
            .BackColor = System.Drawing.Color.White
        End With
        pnlParent.Controls.Add(pnlRootBottom)

        Return pnlRootBottom

    End Function

    ''' <summary>
    ''' Adds one row-height child row docked to the bottom of pnlParent. Its button is wired to
    ''' ButtonClicked, which dispatches on strlnkName.
    ''' </summary>
    Private Sub ChildEkle(ByVal pnlParent As Panel, ByVal strlnkName As String, ByVal strLnkText As String)
        'Varsa alt menüler ve bunların üzerine tıklandığında Form Load edilecek..

        Dim pnlChild As New Panel
        With pnlChild
            .Dock = DockStyle.Bottom
            .BackColor = System.Drawing.Color.White
            .Size = New Size(pnlParent.Width, btnCikis.Height)
        End With
        Dim lnk As New Button
        With lnk
            .Dock = DockStyle.Right
            .Width = pnlParent.Width - btnCikis.Height
            .BackColor = System.Drawing.SystemColors.Window
            .ForeColor = System.Drawing.SystemColors.ActiveCaption
            .Font = New Font("Tahoma", 9, FontStyle.Bold)
            .Text = strLnkText
            .Name = strlnkName
            AddHandler .Click, AddressOf ButtonClicked
        End With
        pnlChild.Controls.Add(lnk)
        pnlParent.Controls.Add(pnlChild)

    End Sub

    ''' <summary>
    ''' Builds the menu from rows where RowNumber 0 starts a group and any other value adds a child
    ''' to the current group. The web service is called once; the While loop always ends after one
    ''' pass.
    ''' </summary>
    Private Sub MenuListe()
        'Menüleri hazırlıyoruz..
        frmStatusMessage.Show("Menüler oluşturuluyor...")
        pnlMenu.Controls.Clear()

        Dim loop1 As Boolean = True
        While loop1
            Dim returnvalue As DataSet
            Dim intSatir, intYukseklik As Integer
            Dim objParam(2) As Object
            Dim paramName As String
            paramName = "@UName|@Company|@Module"
            objParam(0) = pstrUserName
            objParam(1) = pstrIniFirma
            objParam(2) = "Terminal"
            intSatir = 0
            returnvalue = WebServisIslem(0, "sp_EB_Users_MenuSelect", paramName, objParam)

            If returnvalue IsNot Nothing Then
                intYukseklik = 0
                ' Both start as detached placeholders, so the first Remove call is harmless and
                ' children that arrive before any root row are attached to nothing visible.
                Dim pnlAltMenu, lnkRoot As New Panel
                Dim mnuName, mnuText As String
                For intSatir = 0 To returnvalue.Tables(0).Rows.Count - 1
                    mnuName = returnvalue.Tables(0).Rows(intSatir).Item("Name")
                    ' Text also comes from Name, so the caption shown is the same string
                    ' ButtonClicked matches on.
                    mnuText = returnvalue.Tables(0).Rows(intSatir).Item("Name")
                    If returnvalue.Tables(0).Rows(intSatir).Item("RowNumber") = 0 Then
                        'Kök Menü
                        If pnlAltMenu.Controls.Count = 0 Then
                            pnlMenu.Controls.Remove(lnkRoot)
                        End If

                        lnkRoot = New Panel
                        With lnkRoot
                            .Dock = DockStyle.Top
                            .BackColor = System.Drawing.Color.White
                            .Height = btnCikis.Height
                        End With
                        pnlMenu.Controls.Add(lnkRoot)

                        pnlAltMenu = RootEkle(lnkRoot, mnuName, mnuText)
                        intYukseklik = 0
                    Else
                        'Alt Menü
                        intYukseklik += btnCikis.Height
                        ChildEkle(pnlAltMenu, mnuName, mnuText)
                    End If

                    ' Group height tracks the rows seen so far. A root followed by two children
                    ' with a 30 pixel row gives 30, then 60, then 90.
                    lnkRoot.Height = intYukseklik + btnCikis.Height
                Next
                ' Applies the same empty-group removal to the last group, which no later root row
                ' closes.
                If pnlAltMenu.Controls.Count = 0 Then
                    pnlMenu.Controls.Remove(lnkRoot)
                End If

                loop1 = False
            Else
                ' A Nothing result sends the user back to login; on OK the menu is rebuilt
                ' recursively. The status message is hidden here because Exit Sub skips the final
                ' Hide.
                loop1 = False
                Using objGrsFrm As New frm_Giris()
                    objGrsFrm.Owner = Me
                    If objGrsFrm.ShowDialog() = DialogResult.OK Then
                        MenuListe()
                        lblKullanici.Text = String.Format("Kullanıcı : {0}", pstrUserLongName)
                    End If
                End Using
                frmStatusMessage.Hide()
                Exit Sub
            End If
        End While
        frmStatusMessage.Hide()
    End Sub

    ''' <summary>
    ''' The window state is applied right after designer initialization, before the form is shown.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.WindowState = intWindowsState
    End Sub

End Class
