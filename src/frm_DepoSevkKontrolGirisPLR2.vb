''' <summary>
''' Entry screen of "Bitmiş Ürün Kabul Kontrol": its twin frm_DepoSevkKontrolGirisPLR, listing the
''' finished-goods drafts bound for warehouse 07 and opening the check screen in that mode.
''' </summary>
Public Class frm_DepoSevkKontrolGirisPLR2
    Inherits frm_DepoSevkKontrolGirisPLR

    Public Sub New()
        MyBase.New()
        mstrEvrakTur = "Stok Nakli Taslak 2"
        mblnBitmisUrunMu = True
        Me.Text = "Bitmiş Ürün Kabul Kontrol"
    End Sub
End Class
