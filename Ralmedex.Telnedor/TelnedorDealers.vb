' Keeps TelnedorDealer entries in a ReaderWriterList keyed by UserName. Contains and the keyed
' Item scan from index 0 and stop at the first match. Removal is left to the base list.
Imports Bamboo.Prevalence.Collections

<Serializable()> Public Class TelnedorDealers
    Inherits ReaderWriterList

    Public Overloads Function Add(ByVal value As TelnedorDealer) As TelnedorDealer
        MyBase.Add(value)
        Return value
    End Function

    Public Function Contains(ByVal key As String) As Boolean
        Dim i As Integer
        Dim tObj As TelnedorDealer
        For i = 0 To Me.Count - 1
            tObj = CType(Me.Item(i), TelnedorDealer)
            ' This test ignores case while Item does not, so Contains("abc") can be True for a
            ' dealer named "ABC" while Item("abc") returns Nothing. A Nothing key or user name
            ' throws here.
            If tObj.UserName.ToUpper = key.ToUpper Then Return True
        Next
        Return False
    End Function

    Default Public Overloads Property Item(ByVal key As String) As TelnedorDealer
        Get
            Dim i As Integer
            Dim tObj As TelnedorDealer
            For i = 0 To Me.Count - 1
                tObj = CType(Me.Item(i), TelnedorDealer)
                If tObj.UserName = key Then Return tObj
            Next
            Return Nothing
        End Get
        Set(ByVal Value As TelnedorDealer)
            Dim i As Integer
            Dim tObj As TelnedorDealer
            For i = 0 To Me.Count - 1
                tObj = CType(Me.Item(i), TelnedorDealer)
                If tObj.UserName = key Then
                    Me.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property
End Class
