''' <summary>
''' Plain data classes describing a nested document: a Teslimat holds an entry key and its
''' DocumentLine list, each line holds a line number, an item code and its BatchNumber list, and
''' each batch holds an identifier, a quantity and a base line number. None of them contain logic or
''' validation, so callers build and check the whole tree themselves.
''' </summary>
Public Class Teslimat
    Private _DocEntry As String
    Property DocEntry() As String
        Get
            Return _DocEntry
        End Get
        Set(ByVal value As String)
            _DocEntry = value
        End Set
    End Property
    ''' <summary>
    ''' No list is created here, so DocumentLines stays Nothing until a caller assigns one.
    ''' </summary>
    Private _DocumentLines As List(Of DocumentLine)
    Public Property DocumentLines() As List(Of DocumentLine)
        Get
            Return _DocumentLines
        End Get
        Set(ByVal value As List(Of DocumentLine))
            _DocumentLines = value
        End Set
    End Property


End Class
Public Class DocumentLine
    Private _LineNum As Integer
    Public Property LineNum() As Integer
        Get
            Return _LineNum
        End Get
        Set(ByVal value As Integer)
            _LineNum = value
        End Set
    End Property
    Private _ItemCode As String
    Public Property ItemCode() As String
        Get
            Return _ItemCode
        End Get
        Set(ByVal value As String)
            _ItemCode = value
        End Set
    End Property
    ''' <summary>
    ''' Like DocumentLines, this list starts as Nothing and must be assigned before any batches are
    ''' added.
    ''' </summary>
    Private _BatchNumbers As List(Of BatchNumber)
    Public Property BatchNumbers() As List(Of BatchNumber)
        Get
            Return _BatchNumbers
        End Get
        Set(ByVal value As List(Of BatchNumber))
            _BatchNumbers = value
        End Set
    End Property
End Class
Public Class BatchNumber
    Private _BatchNumber As String
    Public Property BatchNumber() As String
        Get
            Return _BatchNumber
        End Get
        Set(ByVal value As String)
            _BatchNumber = value
        End Set
    End Property
    Private _Quantity As Double
    Public Property Quantity() As Double
        Get
            Return _Quantity
        End Get
        Set(ByVal value As Double)
            _Quantity = value
        End Set
    End Property
    ''' <summary>
    ''' Nothing here ties this value to a DocumentLine's LineNum, so keeping the two matched is up
    ''' to the caller.
    ''' </summary>
    Private _BaseLineNumber As Integer
    Public Property BaseLineNumber() As Integer
        Get
            Return _BaseLineNumber
        End Get
        Set(ByVal value As Integer)
            _BaseLineNumber = value
        End Set
    End Property
End Class
