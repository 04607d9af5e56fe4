''' <summary>
''' Holds one account's cash and margin balances for a single date, keyed by SAFEXCode. CompareTo
''' orders balances by SAFEXCode alone, so balances of one code on different dates compare equal.
''' IsComplete returns the first validation message, or an empty string when the record passes every
''' check.
''' </summary>
<Serializable()> Public Class Balance
    Implements IComparable

    Private _SAFEXCode As String
    Private _BalanceDate As Date
    Private _CashBalance As Single
    Private _MarginBalance As Single

#Region "Properties"
    Public Property SAFEXCode() As String
        Get
            Return _SAFEXCode
        End Get
        Set(ByVal Value As String)
            _SAFEXCode = Value
        End Set
    End Property

    Public Property BalanceDate() As Date
        Get
            Return _BalanceDate
        End Get
        Set(ByVal Value As Date)
            _BalanceDate = Value
        End Set
    End Property

    Public Property CashBalance() As Single
        Get
            Return _CashBalance
        End Get
        Set(ByVal Value As Single)
            _CashBalance = Value
        End Set
    End Property
    Public Property MarginBalance() As Single
        Get
            Return _MarginBalance
        End Get
        Set(ByVal Value As Single)
            _MarginBalance = Value
        End Set
    End Property

#End Region

#Region "Method Overrides"
    ''' <summary>
    ''' An argument that is not a Balance fails the cast with InvalidCastException, and a Nothing
    ''' code on either side throws NullReferenceException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim o1, o2 As Balance
        o1 = CType(obj, Balance)
        o2 = Me
        Return o2.SAFEXCode.CompareTo(o1.SAFEXCode)
    End Function

#End Region

#Region "Functions"
    Public ReadOnly Property IsComplete() As String
        Get
            ' CDate(Nothing) is the default Date, midnight of 1/1/0001, so a BalanceDate that was
            ' never set fails this check.
            If _BalanceDate = CDate(Nothing) Then Return "Balance date can not be empty!"
            If mOM.IsStringEmpty(_SAFEXCode) Then Return "Safex Code can not be empty!"
            Return ""
        End Get
    End Property

#End Region

End Class
