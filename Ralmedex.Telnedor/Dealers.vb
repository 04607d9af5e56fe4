Imports Bamboo.Prevalence.Collections

''' <summary>
''' Add does not check for duplicates. Lookups scan linearly, match UserName case sensitively, and
''' the first match wins.
''' </summary>
<Serializable()> Public Class Dealers
    Inherits ReaderWriterList

    Public Overloads Function Add(ByVal value As Dealer) As Dealer
        MyBase.Add(value)
        Return value
    End Function

    Public Function Contains(ByVal key As String) As Boolean
        Dim i As Integer
        Dim tObj As Dealer
        For i = 0 To Me.Count - 1
            ' Me.Item(i) with an Integer uses the inherited positional indexer, not the String
            ' overload declared below.
            tObj = CType(Me.Item(i), Dealer)
            If tObj.UserName = key Then Return True
        Next
        Return False
    End Function

    Default Public Overloads Property Item(ByVal key As String) As Dealer
        Get
            Dim i As Integer
            Dim tObj As Dealer
            For i = 0 To Me.Count - 1
                tObj = CType(Me.Item(i), Dealer)
                If tObj.UserName = key Then Return tObj
            Next
            ' An unknown key or an empty list gives Nothing, so callers must check the result
            ' before using it.
            Return Nothing
        End Get
        Set(ByVal Value As Dealer)
            Dim i As Integer
            Dim tObj As Dealer
            For i = 0 To Me.Count - 1
                tObj = CType(Me.Item(i), Dealer)
                ' Only the first matching entry is replaced. If no UserName matches, the setter
                ' does nothing and the value is not added.
                If tObj.UserName = key Then
                    Me.Item(i) = Value
                    ' Exiting here stops later entries with the same UserName from being
                    ' overwritten.
                    Exit Property
                End If
            Next
        End Set
    End Property


End Class
