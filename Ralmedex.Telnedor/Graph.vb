''' <summary>
''' Represents one price bar of a contract at a given interval and time, with open, high, low, close
''' and volume. CompareTo orders bars by GraphDate only. SortString and SortContractIntervalString
''' build the text keys that the comparers in GraphComparers use to order bars by contract and
''' interval.
''' </summary>
<Serializable()> Public Class Graph
    Implements IComparable

    Private _Contract As String
    Private _Interval As Short
    Private _GraphDate As Date
    Private _Open As Single
    Private _High As Single
    Private _Low As Single
    Private _Close As Single
    Private _Volume As Integer

#Region "Properties"
    Public Property Contract() As String
        Get
            Return _Contract
        End Get
        Set(ByVal Value As String)
            _Contract = Value
        End Set
    End Property

    Public Property Interval() As Short
        Get
            Return _Interval
        End Get
        Set(ByVal Value As Short)
            _Interval = Value
        End Set
    End Property

    Public Property GraphDate() As Date
        Get
            Return _GraphDate
        End Get
        Set(ByVal Value As Date)
            _GraphDate = Value
        End Set
    End Property

    Public Property Open() As Single
        Get
            Return _Open
        End Get
        Set(ByVal Value As Single)
            _Open = Value
        End Set
    End Property

    Public Property High() As Single
        Get
            Return _High
        End Get
        Set(ByVal Value As Single)
            _High = Value
        End Set
    End Property

    Public Property Low() As Single
        Get
            Return _Low
        End Get
        Set(ByVal Value As Single)
            _Low = Value
        End Set
    End Property

    Public Property Close() As Single
        Get
            Return _Close
        End Get
        Set(ByVal Value As Single)
            _Close = Value
        End Set
    End Property

    Public Property Volume() As Integer
        Get
            Return _Volume
        End Get
        Set(ByVal Value As Integer)
            _Volume = Value
        End Set
    End Property

    ''' <summary>
    ''' Always True, so this check never rejects a bar.
    ''' </summary>
    Public ReadOnly Property IsComplete() As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

#Region "Method Overrides"
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' The exact-type test rejects subclasses of Graph. A Nothing argument throws
        ' NullReferenceException before it can reach the ArgumentException branch.
        If obj.GetType Is GetType(Graph) Then
            Dim o1, o2 As Graph
            o1 = CType(obj, Graph)
            o2 = Me
            Return o2.GraphDate.CompareTo(o1.GraphDate)
        Else
            Throw New ArgumentException("Object is not a Graph")
        End If

    End Function


#End Region

    Public ReadOnly Property SortString() As String
        Get
            ' The parts are joined as text with no separator, so the order is by string, not by
            ' number or time. For example, interval 15 sorts before interval 5, and the date and
            ' time formats follow the current culture.
            Return Contract & Interval.ToString & GraphDate.ToShortDateString & GraphDate.ToShortTimeString

        End Get
    End Property

    Public ReadOnly Property SortContractIntervalString() As String
        Get
            ' The same text key without the date, so all bars of one contract and interval share
            ' one key.
            Return Contract & Interval.ToString

        End Get
    End Property

End Class
