Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's own code on a UI thread and plays the test's steps on a timer while its
''' forms are open. Every message box that opens is recorded in Mesajlar and closed.
''' </summary>
Public Module Ekran
    Public Mesajlar As New List(Of String)

    ''' <summary>The open form of type T, or Nothing.</summary>
    Public Function Form(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    Public Function Alan(ByVal frm As Object, ByVal strAd As String) As Object
        Dim t As Type = frm.GetType()
        Do
            Dim f = t.GetField(strAd, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
            If f IsNot Nothing Then Return f.GetValue(frm)
            Dim p = t.GetProperty(strAd, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
            If p IsNot Nothing Then Return p.GetValue(frm, Nothing)
            t = t.BaseType
        Loop While t IsNot Nothing
        Throw New MissingMemberException(frm.GetType().Name, strAd)
    End Function

    ''' <summary>Types text into a box and presses a key on it, as the scanner does.</summary>
    Public Sub Yaz(ByVal frm As Object, ByVal strKutu As String, ByVal strMetin As String, Optional ByVal tusKodu As Keys = Keys.Enter)
        Dim txt As Control = Alan(frm, strKutu)
        txt.Focus()
        txt.Text = strMetin
        Tus(txt, tusKodu)
    End Sub

    Public Sub Tus(ByVal ctl As Control, ByVal tus As Keys)
        Dim m = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        m.Invoke(ctl, New Object() {New KeyEventArgs(tus)})
    End Sub

    Public Sub Tikla(ByVal frm As Object, ByVal strDugme As String)
        CType(Alan(frm, strDugme), Button).PerformClick()
    End Sub

    Private Function MesajKutusu() As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
    End Function

    Private Sub MesajlariKapat()
        Dim frm As Form = MesajKutusu()
        While frm IsNot Nothing
            Mesajlar.Add(CStr(Alan(frm, "msgbox_text")))
            frm.DialogResult = DialogResult.Yes
            frm.Close()
            frm = Nothing
        End While
    End Sub

    ''' <summary>
    ''' Starts the program's code with baslat on a new UI thread, then runs each step on a timer
    ''' until it returns True; when all are done, or after the time limit, the program is ended.
    ''' </summary>
    Public Sub Calistir(ByVal baslat As Action, ByVal ParamArray adimlar() As Func(Of Boolean))
        Mesajlar.Clear()
        Dim hata As Exception = Nothing
        Dim intAdim As Integer = 0
        Dim th As New Thread(
            Sub()
                Dim tmr As New Windows.Forms.Timer With {.Interval = 150}
                Dim dBitis As Date = Now.AddSeconds(90)
                AddHandler tmr.Tick,
                    Sub()
                        Try
                            MesajlariKapat()
                            If intAdim < adimlar.Length AndAlso MesajKutusu() Is Nothing AndAlso adimlar(intAdim)() Then intAdim += 1
                        Catch ex As Exception
                            hata = ex
                            intAdim = adimlar.Length
                        End Try
                        If intAdim >= adimlar.Length OrElse Now > dBitis Then
                            tmr.Stop()
                            Application.Exit()
                        End If
                    End Sub
                tmr.Start()
                Try
                    baslat()
                    If tmr.Enabled Then Application.Run()
                Catch ex As Exception
                    hata = ex
                End Try
            End Sub)
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        th.Join()
        If hata IsNot Nothing Then Throw New Exception("The program failed at step " & intAdim, hata)
        Assert.True(intAdim >= adimlar.Length, "Step " & intAdim & " did not finish; messages: " & String.Join(" | ", Mesajlar))
    End Sub
End Module
