''' <summary>
''' Holds one user name for a dealer's user list. CompareTo orders entries by UserName ascending and
''' throws if the argument is not a DealerUser or either name is Nothing.
''' </summary>
<Serializable()> Public Class DealerUser
    Implements IComparable

    Private _UserName As String

#Region "Properties"
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            _UserName = Value
        End Set
    End Property

#End Region

#Region "Method Overrides"
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim d1, d2 As DealerUser
        d1 = CType(obj, DealerUser)
        d2 = Me
        Return d2.UserName.CompareTo(d1.UserName)
    End Function

#End Region

End Class
