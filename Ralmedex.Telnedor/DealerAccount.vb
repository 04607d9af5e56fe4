''' <summary>
''' Holds a single SAFEXCode for a dealer's account list. CompareTo sorts entries by that code in
''' ascending culture-aware order and throws when either code is Nothing.
''' </summary>
<Serializable()> Public Class DealerAccount
    Implements IComparable

    Private _SAFEXCode As String
#Region "Properties"
    Public Property SAFEXCode() As String
        Get
            Return _SAFEXCode
        End Get
        Set(ByVal Value As String)
            _SAFEXCode = Value
        End Set
    End Property


#End Region

#Region "Method Overrides"
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim d1, d2 As DealerAccount
        d1 = CType(obj, DealerAccount)
        d2 = Me
        Return d2.SAFEXCode.CompareTo(d1.SAFEXCode)
    End Function

#End Region

End Class
