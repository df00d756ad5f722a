' Stand-in for the handheld's DataGridCustomColumns library: grid columns built on Windows Forms'
' DataGridTextBoxColumn and DataGridBoolColumn that paint every other row in AlternatingBackColor.
Imports System.Drawing
Imports System.Windows.Forms

Namespace DataGridCustomColumns
    Friend Module SatirRengi
        ''' <summary>Paints a cell with backBrush, or in the alternating colour on every other row.</summary>
        Friend Sub Boya(ByVal rowNum As Integer, ByVal clrAlternatif As Color, ByVal backBrush As Brush, ByVal boya As Action(Of Brush))
            If rowNum Mod 2 = 1 Then
                Using objBrush As New SolidBrush(clrAlternatif)
                    boya(objBrush)
                End Using
            Else
                boya(backBrush)
            End If
        End Sub
    End Module

    Public Class DataGridCustomTextBoxColumn
        Inherits DataGridTextBoxColumn

        Public Property Owner As DataGrid
        Public Property AlternatingBackColor As Color = SystemColors.Window

        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
            SatirRengi.Boya(rowNum, AlternatingBackColor, backBrush, Sub(objBrush) MyBase.Paint(g, bounds, source, rowNum, objBrush, foreBrush, alignToRight))
        End Sub
    End Class

    ''' <summary>A check box column over a 0/1 number column (SECILI of the count list).</summary>
    Public Class DataGridCustomCheckBoxColumn
        Inherits DataGridBoolColumn

        Public Property Owner As DataGrid
        Public Property AlternatingBackColor As Color = SystemColors.Window

        Public Sub New()
            TrueValue = 1L
            FalseValue = 0L
            AllowNull = False
        End Sub

        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
            SatirRengi.Boya(rowNum, AlternatingBackColor, backBrush, Sub(objBrush) MyBase.Paint(g, bounds, source, rowNum, objBrush, foreBrush, alignToRight))
        End Sub
    End Class
End Namespace
