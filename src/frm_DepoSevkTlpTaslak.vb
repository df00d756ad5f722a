Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe
Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_DepoSevkTlpTaslak
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when no designer component needed a container, so this check
        ' avoids a null reference. Managed components are released only when disposing is True,
        ' not on the finalizer path.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs whether or not disposing is True, so the base Form always releases its own
        ' resources after the components.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnEvrakNo As System.Windows.Forms.Button

    ''' <summary>
    ''' Each DataSet field here holds its own tables. Anything bound to them, such as grdListe
    ''' through dsListe, shows stale rows until that DataSet is refilled.
    ''' </summary>
    Dim dsDepoOnay As DataSet

End Class
