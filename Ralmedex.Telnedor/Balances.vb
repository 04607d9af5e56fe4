' Stores Balance records in a ReaderWriterList keyed by the pair of SAFEXCode and BalanceDate.
' Contains and the keyed Item scan from index 0 and act on the first record that matches both
' parts.
Imports Bamboo.Prevalence.Collections

<Serializable()> Public Class Balances
    Inherits ReaderWriterList

    Public Overloads Function Add(ByVal value As Balance) As Balance
        MyBase.Add(value)
        Return value
    End Function

    Public Function Contains(ByVal SAFEXCode As String, ByVal BalanceDate As Date) As Boolean
        Dim i As Integer
        Dim tObj As Balance
        For i = 0 To Me.Count - 1
            tObj = CType(Me.Item(i), Balance)
            ' Date equality includes the time of day, so a value at midnight does not match the
            ' same day at 09:30. And evaluates both comparisons every time.
            If tObj.SAFEXCode = SAFEXCode And tObj.BalanceDate = BalanceDate Then Return True
        Next
        Return False
    End Function

    Public Overloads Sub Remove(ByVal obj As Balance)
        MyBase.Remove(obj)
    End Sub

    Default Public Overloads Property Item(ByVal SAFEXCode As String, ByVal BalanceDate As Date) As Balance
        Get
            Dim i As Integer
            Dim tObj As Balance
            For i = 0 To Me.Count - 1
                tObj = CType(Me.Item(i), Balance)
                If tObj.SAFEXCode = SAFEXCode And tObj.BalanceDate = BalanceDate Then Return tObj
            Next
            Return Nothing
        End Get
        Set(ByVal Value As Balance)
            Dim i As Integer
            Dim tObj As Balance
            ' The setter replaces only an existing match and silently does nothing when no record
            ' has that code and date.
            For i = 0 To Me.Count - 1
                tObj = CType(Me.Item(i), Balance)
                If tObj.SAFEXCode = SAFEXCode And tObj.BalanceDate = BalanceDate Then
                    Me.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property


End Class
