Imports System
''' <summary>
''' Trades compare by TradeDateTime only, so sorting an array or ArrayList of them puts them in time
''' order; equal times compare as 0, and Sort does not keep their original order.
''' </summary>
<Serializable()> Public Class Trade : Implements IComparable

    Private _Contract As String
    Private _TradeDateTime As Date
    Private _Price As Single
    Private _Volume As Integer

    Public Property Contract() As String
        Get
            Return _Contract
        End Get
        Set(ByVal Value As String)
            _Contract = Value
        End Set
    End Property

    Public Property TradeDateTime() As Date
        Get
            Return _TradeDateTime
        End Get
        Set(ByVal Value As Date)
            _TradeDateTime = Value
        End Set
    End Property

    Public Property Price() As Single
        Get
            Return _Price
        End Get
        Set(ByVal Value As Single)
            _Price = Value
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

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' A non-Trade argument throws InvalidCastException, and Nothing gives a
        ' NullReferenceException on the property access.
        Dim castObj As Trade = CType(obj, Trade)
        Return Me.TradeDateTime.CompareTo(castObj.TradeDateTime)
    End Function

End Class

<Serializable()> Public Class Trades
    Inherits Bamboo.Prevalence.Collections.ReaderWriterList

    ''' <summary>
    ''' Returns its argument so a caller can add and keep the reference in one expression; no
    ''' duplicate check is made.
    ''' </summary>
    Public Function Add(ByVal value As Trade) As Trade
        MyBase.Add(value)
        Return value
    End Function

End Class
