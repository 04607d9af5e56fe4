Imports Bamboo.Prevalence.Collections

''' <summary>
''' Contracts keyed by ContractName. The setter only replaces an existing entry and never adds one.
''' </summary>
<Serializable()> Public Class Contracts
    Inherits ReaderWriterList

    Public Overloads Function Add(ByVal value As Contract) As Contract
        MyBase.Add(value)
        Return value
    End Function

    Public Overloads Function Contains(ByVal name As String) As Boolean
        Return Not Me.Item(name) Is Nothing
    End Function

    Default Public Overloads Property Item(ByVal name As String) As Contract
        Get
            For i As Integer = 0 To Me.Count - 1
                If CType(MyBase.Item(i), Contract).ContractName = name Then Return CType(MyBase.Item(i), Contract)
            Next
            Return Nothing
        End Get
        Set(ByVal Value As Contract)
            For i As Integer = 0 To Me.Count - 1
                If CType(MyBase.Item(i), Contract).ContractName = name Then
                    MyBase.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property

End Class
