Public Class frm_Status2

    Public Shadows Sub Show(ByVal Message As String, ByVal Value As Integer, ByVal Max As Integer)
        Me.Icon = My.Resources.Erte
        lblStatus.Text = Message
        lblSayi.Text = String.Format("{0}/{1}", Value, Max)
        ' Maximum is set before Value because a Value outside Minimum..Maximum throws, so Value
        ' must be 0..Max. For example, Show(msg, 3, 10) shows "3/10".
        prgBar.Maximum = Max
        prgBar.Minimum = 0
        prgBar.Value = Value
        MyBase.Show()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
