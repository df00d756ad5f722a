' Stand-in for the handheld's DataGridCustomColumns library: grid columns built on Windows Forms'
' DataGridTextBoxColumn and DataGridBoolColumn that paint every other row in AlternatingBackColor.
Imports System.Drawing
Imports System.Windows.Forms

Namespace DataGridCustomColumns
    Public Class DataGridCustomTextBoxColumn
        Inherits DataGridTextBoxColumn

        Public Property Owner As DataGrid
        Public Property AlternatingBackColor As Color = SystemColors.Window

        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
            If rowNum Mod 2 = 1 Then
                Using objBrush As New SolidBrush(AlternatingBackColor)
                    MyBase.Paint(g, bounds, source, rowNum, objBrush, foreBrush, alignToRight)
                End Using
            Else
                MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
            End If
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
            If rowNum Mod 2 = 1 Then
                Using objBrush As New SolidBrush(AlternatingBackColor)
                    MyBase.Paint(g, bounds, source, rowNum, objBrush, foreBrush, alignToRight)
                End Using
            Else
                MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
            End If
        End Sub
    End Class
End Namespace
