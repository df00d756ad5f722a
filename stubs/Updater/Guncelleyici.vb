' Stand-in for SAP_B1_UPDATE.exe, the updater that the program downloads (frm_Update) and starts
' when a newer version is out (mod_Genel.Update). It updates nothing: it only records that it was
' started, one line with the time appended to SAP_B1_UPDATE.log in the folder it was downloaded to.
Public Module Guncelleyici
    ' The program's folder (GetCurrentDirectory); MONO_IOMAP maps it as it does for the program.
    Private Const Klasor As String = "\BACKUP\SAP_B1"

    Public Sub Main()
        IO.File.AppendAllText(Klasor & "\SAP_B1_UPDATE.log", Now.ToString("yyyy-MM-dd HH:mm:ss") & " SAP_B1_UPDATE started" & Environment.NewLine)
    End Sub
End Module
