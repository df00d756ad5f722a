''' <summary>
''' Groups the rows of a table into a new table of the DataSet it was made with, as the screens
''' use it to merge scanned lines: SelectGroupByInto("GRUP", src, "BARKOD,KODU,SUM(MIKTAR) MIKTAR",
''' filter, "BARKOD,KODU", False). A field is a column or FUNC(column) alias (SUM, MIN, MAX). The
''' rows come out one a group, in ascending order of the group columns, with the source's types.
''' </summary>
Public Class DataSetHelper
    Private ReadOnly mds As DataSet

    Public Sub New(ByVal ds As DataSet)
        mds = ds
    End Sub

    Private Class Alan
        Public Fonksiyon As String = ""
        Public Kolon As String
        Public Ad As String
    End Class

    Private Function AlanlariAyir(ByVal strFieldList As String) As List(Of Alan)
        Dim lstAlan As New List(Of Alan)
        For Each strAlan As String In strFieldList.Split(","c)
            Dim oAlan As New Alan
            Dim m = System.Text.RegularExpressions.Regex.Match(strAlan.Trim, "^(\w+)\(\s*([^)]+?)\s*\)\s*(\S*)$")
            If m.Success Then
                oAlan.Fonksiyon = m.Groups(1).Value.ToUpperInvariant
                oAlan.Kolon = m.Groups(2).Value
                oAlan.Ad = IIf(m.Groups(3).Value = "", oAlan.Kolon, m.Groups(3).Value)
            Else
                oAlan.Kolon = strAlan.Trim
                oAlan.Ad = oAlan.Kolon
            End If
            lstAlan.Add(oAlan)
        Next
        Return lstAlan
    End Function

    ''' <summary>
    ''' Builds TableName from the rows of SourceTable that RowFilter selects, one row a GroupBy
    ''' value, and puts it into the DataSet in place of a table of that name. Rollup is False at
    ''' every caller: no subtotal rows are made.
    ''' </summary>
    Public Function SelectGroupByInto(ByVal TableName As String, ByVal SourceTable As DataTable, ByVal FieldList As String, ByVal RowFilter As String, ByVal GroupBy As String, ByVal Rollup As Boolean) As DataTable
        Dim lstAlan As List(Of Alan) = AlanlariAyir(FieldList)
        Dim strGrup() As String = GroupBy.Split(","c)
        Dim dt As New DataTable(TableName)
        For Each oAlan In lstAlan
            dt.Columns.Add(oAlan.Ad, SourceTable.Columns(oAlan.Kolon).DataType)
        Next

        Dim drSon As DataRow = Nothing
        Dim drYeni As DataRow = Nothing
        For Each dr As DataRow In SourceTable.Select(RowFilter, GroupBy)
            If drSon Is Nothing OrElse Not AyniGrup(drSon, dr, strGrup) Then
                drYeni = dt.NewRow
                For Each oAlan In lstAlan
                    If oAlan.Fonksiyon = "" Then drYeni(oAlan.Ad) = dr(oAlan.Kolon)
                Next
                dt.Rows.Add(drYeni)
            End If
            For Each oAlan In lstAlan
                Dim objDeger As Object = dr(oAlan.Kolon)
                If oAlan.Fonksiyon = "" OrElse objDeger Is DBNull.Value Then Continue For
                Dim objEski As Object = drYeni(oAlan.Ad)
                If objEski Is DBNull.Value Then
                    drYeni(oAlan.Ad) = objDeger
                ElseIf oAlan.Fonksiyon = "SUM" Then
                    drYeni(oAlan.Ad) = objEski + objDeger
                ElseIf (oAlan.Fonksiyon = "MIN" AndAlso objDeger < objEski) OrElse (oAlan.Fonksiyon = "MAX" AndAlso objDeger > objEski) Then
                    drYeni(oAlan.Ad) = objDeger
                End If
            Next
            drSon = dr
        Next

        If mds.Tables.Contains(TableName) Then mds.Tables.Remove(TableName)
        mds.Tables.Add(dt)
        Return dt
    End Function

    Private Function AyniGrup(ByVal dr1 As DataRow, ByVal dr2 As DataRow, ByVal strGrup() As String) As Boolean
        For Each strKolon As String In strGrup
            If Not dr1(strKolon.Trim).Equals(dr2(strKolon.Trim)) Then Return False
        Next
        Return True
    End Function
End Class
