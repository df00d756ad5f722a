Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's own code on a UI thread and plays the test's steps on a timer while its
''' forms are open. Every message box that opens is recorded in Mesajlar and closed.
''' </summary>
Public Module Ekran
    Public Mesajlar As New List(Of String)
    Private mobjHata As Exception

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

    ''' <summary>
    ''' Does what a user does on a control, such as picking an entry or a tab. Mono drops what a
    ''' posted action throws, where the program would end, so it is kept to fail the test.
    ''' </summary>
    Public Sub Yap(ByVal ctl As Control, ByVal islem As MethodInvoker)
        ctl.BeginInvoke(New MethodInvoker(Sub()
                                              Try
                                                  islem()
                                              Catch ex As Exception
                                                  mobjHata = ex
                                              End Try
                                          End Sub))
    End Sub

    ''' <summary>Types text into a box and presses a key on it, as the scanner does.</summary>
    Public Sub Yaz(ByVal frm As Object, ByVal strKutu As String, ByVal strMetin As String, Optional ByVal tusKodu As Keys = Keys.Enter)
        Dim txt As Control = Alan(frm, strKutu)
        Yap(txt, Sub()
                     txt.Focus()
                     txt.Text = strMetin
                     TusaBas(txt, tusKodu)
                 End Sub)
    End Sub

    Public Sub Tus(ByVal ctl As Control, ByVal tus As Keys)
        Yap(ctl, Sub() TusaBas(ctl, tus))
    End Sub

    Private Sub TusaBas(ByVal ctl As Control, ByVal tus As Keys)
        Dim m = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        m.Invoke(ctl, New Object() {New KeyEventArgs(tus)})
    End Sub

    ''' <summary>Clicks the button once it is enabled and shown; False while it is not.</summary>
    Public Function Tikla(ByVal frm As Object, ByVal strDugme As String) As Boolean
        If frm Is Nothing Then Return False
        Dim btn As Button = Alan(frm, strDugme)
        If Not btn.Enabled OrElse Not btn.Visible Then Return False
        Yap(btn, AddressOf btn.PerformClick)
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

    ''' <summary>Posts WM_QUIT to this thread's message loop through a window of its own.</summary>
    Private Sub DonguyuBitir()
        Dim ctl As New Control
        Dim tMsg As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Msg")
        GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic, Nothing, {GetType(IntPtr), tMsg, GetType(IntPtr), GetType(IntPtr)}, Nothing).
            Invoke(Nothing, New Object() {ctl.Handle, [Enum].ToObject(tMsg, &H12), IntPtr.Zero, IntPtr.Zero})
    End Sub

    ''' <summary>
    ''' Starts the program's code with baslat on a new UI thread, then runs each step on a timer
    ''' until it returns True; when all are done, or after the time limit, the program is ended.
    ''' </summary>
    Public Sub Calistir(ByVal baslat As Action, ByVal ParamArray adimlar() As Func(Of Boolean))
        Mesajlar.Clear()
        mobjHata = Nothing
        Dim hata As Exception = Nothing
        Dim intAdim As Integer = 0
        Dim objBitti As New ManualResetEvent(False)
        Dim th As New Thread(
            Sub()
                Dim tmr As New Windows.Forms.Timer With {.Interval = 150}
                Dim dBitis As Date = Now.AddSeconds(90)
                AddHandler tmr.Tick,
                    Sub()
                        If mobjHata IsNot Nothing AndAlso hata Is Nothing Then
                            hata = mobjHata
                            intAdim = adimlar.Length
                        End If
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
                        ' program's own Application.Exit came from a dialog, Mono's quit message
                        ' went to the disposed main window, so the loop is ended by hand.
                        If intAdim >= adimlar.Length OrElse Now > dBitis Then
                            Dim frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault()
                            If frm Is Nothing Then
                                tmr.Stop()
                                Application.Exit()
                                DonguyuBitir()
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

    ' Steps on the open form of type T, for the screens that share these controls.

    ''' <summary>Picks an entry of a combo box, such as a warehouse.</summary>
    Public Function Sec(Of T As Form)(ByVal strKutu As String, ByVal objDeger As Object) As Func(Of Boolean)
        Return Function()
                   Dim frm = Form(Of T)()
                   If frm Is Nothing OrElse Not frm.Visible Then Return False
                   Dim cmb As ComboBox = Alan(frm, strKutu)
                   Yap(cmb, Sub() cmb.SelectedValue = objDeger)
                   Return True
               End Function
    End Function

    Public Function Sekme(Of T As Form)(ByVal intSekme As Integer) As Func(Of Boolean)
        Return Function()
                   Dim tab As TabControl = Alan(Form(Of T)(), "TabControl1")
                   Yap(tab, Sub() tab.SelectedIndex = intSekme)
                   Return True
               End Function
    End Function

    ''' <summary>Types into a box of the form of type T once that form is open and shown.</summary>
    Public Function Yazilir(Of T As Form)(ByVal strKutu As String, ByVal strMetin As String, Optional ByVal tus As Keys = Keys.Enter) As Func(Of Boolean)
        Return Function()
                   Dim frm = Form(Of T)()
                   If frm Is Nothing OrElse Not frm.Visible Then Return False
                   Yaz(frm, strKutu, strMetin, tus)
                   Return True
               End Function
    End Function

    Public Function Tiklanir(Of T As Form)(ByVal strDugme As String) As Func(Of Boolean)
        Return Function() Tikla(Form(Of T)(), strDugme)
    End Function

    ''' <summary>Picks the first document of the list (frm_EvrakListe) that is open.</summary>
    Public Function Listeden() As Func(Of Boolean)
        Return Function()
                   Dim frm = Form(Of TELVATRA.frm_EvrakListe)()
                   If frm Is Nothing OrElse CType(Alan(frm, "grdListe"), DataGrid).CurrentRowIndex < 0 Then Return False
                   Return Tikla(frm, "btnSec")
               End Function
    End Function

    Public Function Stok(ByVal strDepo As String, ByVal strKod As String, ByVal strParti As String) As Double
        Return Ortam.Tablo("Stock").Select(String.Format("WarehouseCode = '{0}' AND ItemCode = '{1}' AND BatchNumber = '{2}'", strDepo, strKod, strParti)).Sum(Function(dr) CDbl(dr("Quantity")))
    End Function

    ''' <summary>The lines of a document of the stand-in as "item from>to quantity batch:quantity".</summary>
    Public Function Satirlar(ByVal intBelge As Integer) As String()
        Dim lst As New List(Of String)
        For Each dr As DataRow In Ortam.Tablo("Lines").Select("DocEntry = " & intBelge, "LineNum")
            Dim strPartiler = Ortam.Tablo("LineBatches").Select("DocEntry = " & intBelge & " AND LineNum = " & dr("LineNum")).Select(Function(p) p("BatchNumber") & ":" & p("Quantity"))
            lst.Add(String.Format("{0} {1}>{2} {3} {4}", dr("ItemCode"), dr("FromWarehouseCode"), dr("WarehouseCode"), dr("Quantity"), String.Join(",", strPartiler)).Trim())
        Next
        Return lst.ToArray()
    End Function

    Public Function SonBelge(ByVal strTur As String) As DataRow
        Return Ortam.Tablo("Documents").Select("ObjType = '" & strTur & "'", "DocEntry DESC")(0)
    End Function

    Public Function YaziciKaydi() As String
        Return IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(Ortam.VeriDosyasi), "print.log"))
    End Function
End Module
