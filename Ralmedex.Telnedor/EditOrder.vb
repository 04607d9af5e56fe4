''' <summary>
''' Holds three values for editing an order: a 32-bit quantity, a Double price and a reference-code
''' string. It has no validation or behaviour of its own, and the Serializable attribute lets the
''' whole object go through the .NET formatters.
''' </summary>
<Serializable()> Public Class EditOrder

    Private _Qty As Int32
    Public Property Qty() As Int32
        Get
            Return _Qty
        End Get
        Set(ByVal value As Int32)
            _Qty = value
        End Set
    End Property

    Private _Price As Double
    Public Property Price() As Double
        Get
            Return _Price
        End Get
        Set(ByVal value As Double)
            _Price = value
        End Set
    End Property

    Private _ReferenceCode As String
    Public Property ReferenceCode() As String
        Get
            Return _ReferenceCode
        End Get
        Set(ByVal value As String)
            _ReferenceCode = value
        End Set
    End Property

End Class
