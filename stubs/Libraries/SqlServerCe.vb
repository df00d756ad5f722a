' Stand-in for System.Data.SqlServerCe (SQL Server Compact, the handheld's local database): the
' members the count screens call, handed on to SQLite through Mono.Data.Sqlite. The file named by
' "Data Source" keeps its device path; backslashes become the platform's separator, as MONO_IOMAP
' does for System.IO. Two things of SQL Compact's dialect are translated: an IDENTITY key numbers
' itself, and datetime columns keep the text they are given.
Imports System.Data
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe
    Public Class SqlCeException
        Inherits Exception

        Public Sub New(ByVal ex As Exception)
            MyBase.New(ex.Message, ex)
        End Sub
    End Class

    Public Class SqlCeEngine
        Private ReadOnly mstrFile As String

        Public Sub New(ByVal connectionString As String)
            mstrFile = SqlCeConnection.DosyaAdi(connectionString)
        End Sub

        Public Sub CreateDatabase()
            If IO.File.Exists(mstrFile) Then Throw New SqlCeException(New IO.IOException("The database file already exists: " & mstrFile))
            SqliteConnection.CreateFile(mstrFile)
        End Sub
    End Class

    Public Class SqlCeConnection
        Implements IDisposable

        Friend ReadOnly Baglanti As SqliteConnection
        Private ReadOnly mstrFile As String

        Public Sub New(ByVal connectionString As String)
            mstrFile = DosyaAdi(connectionString)
            Baglanti = New SqliteConnection("Data Source=" & mstrFile & ";Version=3")
        End Sub

        Friend Shared Function DosyaAdi(ByVal connectionString As String) As String
            Dim m As Match = Regex.Match(connectionString, "Data Source\s*=\s*([^;]+)", RegexOptions.IgnoreCase)
            Return m.Groups(1).Value.Trim().Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

        Public ReadOnly Property State As ConnectionState
            Get
                Return Baglanti.State
            End Get
        End Property

        ''' <summary>Like SQL Compact, refuses a file that does not exist instead of creating it.</summary>
        Public Sub Open()
            If Not IO.File.Exists(mstrFile) Then Throw New SqlCeException(New IO.FileNotFoundException("The database file cannot be found: " & mstrFile))
            Try
                Baglanti.Open()
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Sub

        Public Sub Close()
            Baglanti.Close()
        End Sub

        Public Function CreateCommand() As SqlCeCommand
            Return New SqlCeCommand("", Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Baglanti.Dispose()
        End Sub
    End Class

    Public Class SqlCeParameter
        ''' <summary>
        ''' Both fields are fixed when the parameter is built, whereas SQL Server Compact's
        ''' SqlCeParameter lets ParameterName and Value be set afterwards.
        ''' </summary>
        Public ReadOnly ParameterName As String
        Public ReadOnly Value As Object

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Me.ParameterName = parameterName
            Me.Value = value
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Private ReadOnly mcmd As SqliteCommand

        Friend Sub New(ByVal cmd As SqliteCommand)
            mcmd = cmd
        End Sub

        ''' <summary>
        ''' Returns nothing in this stub, while SQL Server Compact's Add(SqlCeParameter) returns the
        ''' parameter it added.
        ''' </summary>
        Public Sub Add(ByVal parameter As SqlCeParameter)
            mcmd.Parameters.Add(New SqliteParameter(parameter.ParameterName, parameter.Value))
        End Sub
    End Class

    Public Class SqlCeCommand
        Implements IDisposable

        Friend ReadOnly Komut As SqliteCommand
        Public ReadOnly Parameters As SqlCeParameterCollection

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Komut = New SqliteCommand(commandText, connection.Baglanti)
            Parameters = New SqlCeParameterCollection(Komut)
        End Sub

        Public Property CommandText As String
            Get
                Return Komut.CommandText
            End Get
            Set(ByVal value As String)
                Komut.CommandText = value
            End Set
        End Property

        ''' <summary>
        ''' The translated text is stored back into CommandText, so once a command has run, the
        ''' property reads the SQLite text; SQL Server Compact's CommandText keeps the text as it
        ''' was set.
        ''' </summary>
        Friend Sub Cevir()
            Dim strSql As String = Regex.Replace(Komut.CommandText, "\bint\s+IDENTITY\s*\(\s*1\s*,\s*1\s*\)\s+NOT NULL\s+PRIMARY KEY", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
            Komut.CommandText = Regex.Replace(strSql, "\bdatetime\b", "text", RegexOptions.IgnoreCase)
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Try
                Cevir()
                Return Komut.ExecuteNonQuery()
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Komut.Dispose()
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Implements IDisposable

        Private ReadOnly mcmd As SqlCeCommand

        Public Sub New(ByVal selectCommand As SqlCeCommand)
            mcmd = selectCommand
        End Sub

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Try
                mcmd.Cevir()
                Using da As New SqliteDataAdapter(mcmd.Komut)
                    Return da.Fill(dataSet)
                End Using
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
