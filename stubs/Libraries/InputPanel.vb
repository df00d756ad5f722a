' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the handheld's on-screen keyboard, which
' exists only on Windows CE. The forms create it and switch it on and off; here it only keeps
' that state.
Namespace Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Public Property Enabled As Boolean
    End Class
End Namespace
