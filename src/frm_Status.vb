Public Class frm_Status

    ''' <summary>
    ''' Shadows hides the base Show overloads, so callers must pass a message. The label is set
    ''' before showing so the first paint already has it.
    ''' </summary>
    Public Shadows Sub Show(ByVal Message As String)
        lblStatus.Text = Message
        MyBase.Show() ' Bu satır şu an public Sub Show() ile çağırılıyor (frm_Status.Show). Bu yüzden MyBase kullanmadığımızda stack overflow alırız.
        ' Lets the form paint while the caller keeps the UI thread busy. Without it the screen
        ' stays blank until the work ends.
        System.Windows.Forms.Application.DoEvents()
    End Sub


    Private Sub frm_Status_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

    End Sub

    Private Sub frm_Status_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

    End Sub

    Private Sub frm_Status_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Erte
    End Sub
End Class
