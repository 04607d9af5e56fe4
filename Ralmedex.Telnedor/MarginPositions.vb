' Models open margin positions and keeps a list of them keyed by contract plus opening price.
' MarginPosition holds the member, principle, opening and closing quantities, amounts bought and
' sold, open and current prices, profit or loss, costs and a new-position flag alongside the
' inherited contract details. It sorts by contract alone. MarginPositions adds lookup, replacement
' and removal on the pair (Contract, OpenPrice), so one contract can appear several times, once
' per distinct opening price.
Imports Bamboo.Prevalence.Collections

<Serializable()> Public Class MarginPosition : Inherits ContractBase : Implements IComparable

    Private _Member As String
    Private _Principle As String
    Private _OpenPos As Integer
    Private _Bought As Integer
    Private _Sold As Integer
    Private _ClosePos As Integer
    Private _OpenPrice As Double
    Private _CurrentPrice As Double
    Private _ProfitLoss As Double
    Private _Costs As Double
    Private _IsNewPosition As Boolean

    Public Property IsNewPosition() As Boolean
        Get
            Return _IsNewPosition
        End Get
        Set(ByVal value As Boolean)
            _IsNewPosition = value
        End Set
    End Property

    Public Property Member() As String
        Get
            Return _Member
        End Get
        Set(ByVal Value As String)
            _Member = Value
        End Set
    End Property

    Public Property Principle() As String
        Get
            Return _Principle
        End Get
        Set(ByVal Value As String)
            _Principle = Value
        End Set
    End Property

    Public Property OpenPos() As Integer
        Get
            Return _OpenPos
        End Get
        Set(ByVal Value As Integer)
            _OpenPos = Value
        End Set
    End Property

    Public Property Bought() As Integer
        Get
            Return _Bought
        End Get
        Set(ByVal Value As Integer)
            _Bought = Value
        End Set
    End Property

    Public Property Sold() As Integer
        Get
            Return _Sold
        End Get
        Set(ByVal Value As Integer)
            _Sold = Value
        End Set
    End Property

    Public Property ClosePos() As Integer
        Get
            Return _ClosePos
        End Get
        Set(ByVal Value As Integer)
            _ClosePos = Value
        End Set
    End Property

    Public Property OpenPrice() As Double
        Get
            Return _OpenPrice
        End Get
        Set(ByVal Value As Double)
            _OpenPrice = Value
        End Set
    End Property

    Public Property Costs() As Double
        Get
            Return _Costs
        End Get
        Set(ByVal Value As Double)
            _Costs = Value
        End Set
    End Property

    Public Property CurrentPrice() As Double
        Get
            Return _CurrentPrice
        End Get
        Set(ByVal Value As Double)
            _CurrentPrice = Value
        End Set
    End Property

    Public Property ProfitLoss() As Double
        Get
            Return _ProfitLoss
        End Get
        Set(ByVal Value As Double)
            _ProfitLoss = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares contracts only, so two positions on the same contract with different opening prices
    ''' sort as equal. A non-MarginPosition obj throws InvalidCastException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim pos As MarginPosition

        pos = CType(obj, MarginPosition)
        Return Me.Contract.CompareTo(pos.Contract)
    End Function

    ''' <summary>
    ''' Always True: no field is checked, unlike the string-returning IsComplete on the order types.
    ''' </summary>
    Public ReadOnly Property IsComplete() As Boolean
        Get
            Return True
        End Get
    End Property
End Class

<Serializable()> Public Class MarginPositions : Inherits ReaderWriterList

    Public Function Add(ByVal value As MarginPosition) As MarginPosition
        MyBase.Add(value)
        Return value
    End Function

    ''' <summary>
    ''' OpenPrice is matched with exact Double equality, so a position opened at 101.5 is found by
    ''' 101.5 but not by a computed 101.49999999. And does not short-circuit, so both comparisons
    ''' run for every entry.
    ''' </summary>
    Public Function Contains(ByVal Contract As String, ByVal OpenPrice As Double) As Boolean
        Dim i As Integer
        Dim Pos As MarginPosition

        For i = 0 To Count - 1
            Pos = CType(MyBase.Item(i), MarginPosition)
            If Pos.OpenPrice = OpenPrice And Pos.Contract = Contract Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Get yields Nothing if no entry has this contract and opening price. Set overwrites the first
    ''' match in place and does nothing when none matches, so it never grows the list.
    ''' </summary>
    Public Default Property Item(ByVal Contract As String, ByVal OpenPrice As Double) As MarginPosition
        Get
            Dim i As Integer
            Dim Pos As MarginPosition
            For i = 0 To Count - 1
                Pos = CType(MyBase.Item(i), MarginPosition)
                If Pos.OpenPrice = OpenPrice And Pos.Contract = Contract Then Return Pos
            Next
            Return Nothing
        End Get
        Set(ByVal Value As MarginPosition)
            Dim i As Integer
            Dim Pos As MarginPosition
            For i = 0 To Count - 1
                Pos = CType(MyBase.Item(i), MarginPosition)
                If Pos.OpenPrice = OpenPrice And Pos.Contract = Contract Then
                    MyBase.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Overloads keeps the base Remove(object) available alongside this key-based one. Only the
    ''' first match is removed. Exit For ends the scan at once, which matters because removing
    ''' shrinks the list while the loop bound stays at the old Count.
    ''' </summary>
    Public Overloads Sub Remove(ByVal Contract As String, ByVal OpenPrice As Double)
        Dim i As Integer
        Dim Pos As MarginPosition

        For i = 0 To Count - 1
            Pos = CType(MyBase.Item(i), MarginPosition)
            If Pos.OpenPrice = OpenPrice And Pos.Contract = Contract Then
                MyBase.Remove(Pos)
                Exit For
            End If
        Next
    End Sub
End Class
