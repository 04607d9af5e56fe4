' Models open positions per principle and contract and keeps a list of them keyed by that pair.
' Position carries member, principle, opening and closing quantities and amounts bought and sold
' on top of the inherited contract details, and Clone produces a copy of one. PositionNew holds
' the same data as public fields plus a position date. Positions offers lookup, replacement,
' removal and a per-principle filter, and PrincipleComparer lets a list of positions be sorted by
' principle.
Imports Bamboo.Prevalence.Collections

''' <summary>
''' Unlike Position, exposes plain public fields, carries a PositionDate, and has no comparison or
''' completeness members.
''' </summary>
<Serializable()> Public Class PositionNew : Inherits ContractBase

    Public Member As String
    Public Principle As String
    Public OpenPos As Integer
    Public Bought As Integer
    Public Sold As Integer
    Public ClosePos As Integer
    Public PositionDate As Date
End Class

<Serializable()> Public Class Position : Inherits ContractBase : Implements IComparable

    Private _Member As String
    Private _Principle As String
    Private _OpenPos As Integer
    Private _Bought As Integer
    Private _Sold As Integer
    Private _ClosePos As Integer

    ''' <summary>
    ''' Copies inherited values only when they differ from Nothing, so empty strings and default
    ''' values are left at the new Position's own initial values. The six Position fields are always
    ''' copied.
    ''' </summary>
    Public Function Clone() As Position
        Dim oClonedItem As New Position

        With oClonedItem
            If Group <> Nothing Then .Group = Group
            If SettlementDate <> Nothing Then .SettlementDate = SettlementDate
            If Strike <> Nothing Then .Strike = Strike
            If PutCall <> Nothing Then .PutCall = PutCall
            If ContractType <> Nothing Then .ContractType = ContractType
            If SAFEXName <> Nothing Then .SAFEXName = SAFEXName
            If Contract <> Nothing Then .Contract = Contract
            If UnderlyingName <> Nothing Then .UnderlyingName = UnderlyingName
            If SecondUnderlyingName <> Nothing Then .SecondUnderlyingName = SecondUnderlyingName
            If Underlying IsNot Nothing Then .Underlying = Underlying
            If SecondUnderlying IsNot Nothing Then .SecondUnderlying = SecondUnderlying

            .Member = _Member
            .Principle = _Principle
            .OpenPos = _OpenPos
            .Bought = _Bought
            .Sold = _Sold
            .ClosePos = _ClosePos
        End With

        Return oClonedItem
    End Function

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

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

    End Function


    ''' <summary>
    ''' Always True; nothing is validated.
    ''' </summary>
    Public ReadOnly Property IsComplete() As Boolean
        Get
            Return True
        End Get
    End Property
End Class

<Serializable()> Public Class Positions : Inherits ReaderWriterList

    Public Function Add(ByVal value As Position) As Position
        MyBase.Add(value)
        Return value
    End Function

    ''' <summary>
    ''' Matches on both principle and contract. Because Nothing and "" compare equal in VB, an empty
    ''' principle also matches an unset one.
    ''' </summary>
    Public Function Contains(ByVal Principle As String, ByVal Contract As String) As Boolean
        Dim i As Integer
        Dim Pos As Position
        For i = 0 To Count - 1
            Pos = CType(MyBase.Item(i), Position)
            If Pos.Principle = Principle And Pos.Contract = Contract Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns a new ArrayList holding references to the matching positions in list order. When the
    ''' principle has none, the result is an empty list, never Nothing.
    ''' </summary>
    Public Function GetPositions(ByVal principle As String) As ArrayList
        Dim i As Integer
        Dim pos As Position
        Dim list As New ArrayList
        For i = 0 To Count - 1
            pos = CType(MyBase.Item(i), Position)
            If pos.Principle = principle Then list.Add(pos)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Removes only the first position with this principle and contract; Exit Sub ends the scan
    ''' before the shorter list is indexed.
    ''' </summary>
    Public Overloads Sub Remove(ByVal Principle As String, ByVal Contract As String)
        Dim i As Integer
        Dim Pos As Position
        For i = 0 To Count - 1
            Pos = CType(MyBase.Item(i), Position)
            If Pos.Principle = Principle And Pos.Contract = Contract Then
                MyBase.Remove(Pos)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Get returns Nothing for an unknown pair. Set replaces the first match in place and ignores
    ''' an unknown pair.
    ''' </summary>
    Public Default Property Item(ByVal Principle As String, ByVal Contract As String) As Position
        Get
            Dim i As Integer
            Dim Pos As Position
            For i = 0 To Count - 1
                Pos = CType(MyBase.Item(i), Position)
                If Pos.Principle = Principle And Pos.Contract = Contract Then Return Pos
            Next
            Return Nothing
        End Get
        Set(ByVal Value As Position)
            Dim i As Integer
            Dim Pos As Position
            For i = 0 To Count - 1
                Pos = CType(MyBase.Item(i), Position)
                If Pos.Principle = Principle And Pos.Contract = Contract Then
                    MyBase.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property
End Class


Public Class PrincipleComparer : Implements IComparer

    ''' <summary>
    ''' Sorts ascending by Principle using culture-sensitive String.CompareTo, and both arguments
    ''' must be Position. A Nothing Principle on x throws NullReferenceException, while a Nothing
    ''' Principle on y makes y sort first.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        'SortByPrincipleAsc
        Dim pos1 As Position
        Dim pos2 As Position

        pos1 = CType(x, Position)
        pos2 = CType(y, Position)
        Return pos1.Principle.CompareTo(pos2.Principle)

    End Function 'IComparer.Compare

End Class 'PrincipleComparer
