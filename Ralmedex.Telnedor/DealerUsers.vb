''' <summary>
''' Extends ArrayList with case-sensitive access to DealerUser entries by UserName. Contains, Remove
''' and the keyed Item all work on the first entry whose name matches, and Remove reuses the keyed
''' getter to find that entry.
''' </summary>
<Serializable()> Public Class DealerUsers
    Inherits ArrayList

    Public Overloads Function Add(ByVal value As DealerUser) As DealerUser
        MyBase.Add(value)
        Return value
    End Function

    ''' <summary>
    ''' A String argument picks this overload. Any other argument goes to ArrayList.Contains, which
    ''' compares whole items.
    ''' </summary>
    Public Overloads Function Contains(ByVal key As String) As Boolean
        Dim i As Integer
        Dim tObj As DealerUser
        For i = 0 To Me.Count - 1
            tObj = CType(Me.Item(i), DealerUser)
            If tObj.UserName = key Then Return True
        Next
        Return False
    End Function

    Public Overloads Sub Remove(ByVal key As String)
        Dim obj As DealerUser = Me.Item(key)
        ' A name that is not in the list leaves the list unchanged instead of throwing.
        If Not obj Is Nothing Then
            MyBase.Remove(obj)
        End If
    End Sub

    Default Public Overloads Property Item(ByVal key As String) As DealerUser
        Get
            Dim i As Integer
            Dim tObj As DealerUser
            For i = 0 To Me.Count - 1
                tObj = CType(Me.Item(i), DealerUser)
                If tObj.UserName = key Then Return tObj
            Next
            Return Nothing
        End Get
        Set(ByVal Value As DealerUser)
            Dim i As Integer
            Dim tObj As DealerUser
            For i = 0 To Me.Count - 1
                tObj = CType(Me.Item(i), DealerUser)
                If tObj.UserName = key Then
                    Me.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property


End Class
