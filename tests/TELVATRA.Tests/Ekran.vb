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
        Return Application.OpenForms.OfType(Of T)().LastOrDefault(Function(f) Not f.IsDisposed)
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

    ' The actions below are posted to the control's message queue, so that a message box or a
    ' dialog that they open runs its own loop while the test's timer goes on.

    ''' <summary>Types text into a box and presses a key on it, as the scanner does.</summary>
    Public Sub Yaz(ByVal frm As Object, ByVal strKutu As String, ByVal strMetin As String, Optional ByVal tusKodu As Keys = Keys.Enter)
        Dim txt As Control = Alan(frm, strKutu)
        txt.BeginInvoke(New MethodInvoker(Sub()
                                              txt.Focus()
                                              txt.Text = strMetin
                                              TusaBas(txt, tusKodu)
                                          End Sub))
    End Sub

    ''' <summary>Does what a user does on a control, such as picking an entry or a tab.</summary>
    Public Sub Yap(ByVal ctl As Control, ByVal islem As MethodInvoker)
        ctl.BeginInvoke(islem)
    End Sub

    Public Sub Tus(ByVal ctl As Control, ByVal tus As Keys)
        ctl.BeginInvoke(New MethodInvoker(Sub() TusaBas(ctl, tus)))
    End Sub

    Private Sub TusaBas(ByVal ctl As Control, ByVal tus As Keys)
        Dim m = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        m.Invoke(ctl, New Object() {New KeyEventArgs(tus)})
    End Sub

    ''' <summary>Clicks the button once it is enabled; False while it is not.</summary>
    Public Function Tikla(ByVal frm As Object, ByVal strDugme As String) As Boolean
        Dim btn As Button = Alan(frm, strDugme)
        If Not btn.Enabled Then Return False
        btn.BeginInvoke(New MethodInvoker(AddressOf btn.PerformClick))
        Return True
    End Function

    ''' <summary>True once the program has closed all its windows (Application.Exit).</summary>
    Public Function PencereKalmadi() As Boolean
        Return Application.OpenForms.Cast(Of Form).All(Function(f) Not f.Visible)
    End Function

    Private Function MesajKutusu() As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
    End Function

    ''' <summary>Records and closes the open message box; False when there was none.</summary>
    Private Function MesajlariKapat() As Boolean
        Dim frm As Form = MesajKutusu()
        If frm Is Nothing Then Return False
        Mesajlar.Add(CStr(Alan(frm, "msgbox_text")))
        frm.DialogResult = DialogResult.Yes
        frm.Close()
        Return True
    End Function

    ''' <summary>
    ''' Starts the program's code with baslat on a new UI thread, then runs each step on a timer
    ''' until it returns True; when all are done, or after the time limit, the program is ended.
    ''' </summary>
    Public Sub Calistir(ByVal baslat As Action, ByVal ParamArray adimlar() As Func(Of Boolean))
        Mesajlar.Clear()
        Dim hata As Exception = Nothing
        Dim intAdim As Integer = 0
        Dim objBitti As New ManualResetEvent(False)
        Dim th As New Thread(
            Sub()
                Dim tmr As New Windows.Forms.Timer With {.Interval = 150}
                Dim dBitis As Date = Now.AddSeconds(90)
                AddHandler tmr.Tick,
                    Sub()
                        ' A step runs only on a tick that found no message box open.
                        If intAdim < adimlar.Length AndAlso MesajlariKapat() Then Return
                        Try
                            If intAdim < adimlar.Length AndAlso adimlar(intAdim)() Then intAdim += 1
                        Catch ex As Exception
                            hata = ex
                            intAdim = adimlar.Length
                        End Try
                        ' At the end the forms are closed one a tick, the last opened first, since
                        ' Application.Exit does not end the modal loops of dialogs here. Where the
                        ' program's own Application.Exit came from a dialog, the loop of its main
                        ' window never ends under Mono: the test stops waiting for it then.
                        If intAdim >= adimlar.Length OrElse Now > dBitis Then
                            Dim frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault()
                            If frm Is Nothing Then
                                tmr.Stop()
                                Application.Exit()
                                objBitti.Set()
                            ElseIf frm.Visible Then
                                frm.Close()
                            Else
                                frm.Dispose()
                            End If
                        End If
                    End Sub
                tmr.Start()
                ' Each test runs on a thread of its own, as the program on its own process: the
                ' module's busy screens are made anew on it.
                TELVATRA.mod_Genel.frmStatusMessage = New TELVATRA.frm_Status
                TELVATRA.mod_Genel.frmStatusMessage2 = New TELVATRA.frm_Status2
                Try
                    baslat()
                    If intAdim < adimlar.Length Then Application.Run()
                Catch ex As Exception
                    hata = ex
                End Try
                objBitti.Set()
            End Sub) With {.IsBackground = True}
        th.SetApartmentState(ApartmentState.STA)
        ' The test runner's synchronization context must not reach the program's thread, where it
        ' would hold up the web service calls.
        Using ExecutionContext.SuppressFlow()
            th.Start()
        End Using
        objBitti.WaitOne()
        If hata IsNot Nothing Then Throw New Exception("The program failed at step " & intAdim & "; messages: " & String.Join(" | ", Mesajlar), hata)
        Assert.True(intAdim >= adimlar.Length, "Step " & intAdim & " did not finish; messages: " & String.Join(" | ", Mesajlar))
    End Sub
End Module
