' Keeps DealerAccount entries in a ReaderWriterList with case-sensitive lookup and replacement by
' SAFEXCode. Every keyed member scans from index 0 and uses the first match. Removal goes through
' the base list, because no keyed Remove is defined here.
Imports Bamboo.Prevalence.Collections

<Serializable()> Public Class DealerAccounts
    Inherits ReaderWriterList

    Public Overloads Function Add(ByVal value As DealerAccount) As DealerAccount
        MyBase.Add(value)
        Return value
    End Function

    Public Function Contains(ByVal key As String) As Boolean
        Dim i As Integer
        Dim tObj As DealerAccount
        For i = 0 To Me.Count - 1
            tObj = CType(Me.Item(i), DealerAccount)
            ' VB string equality treats Nothing and an empty string as equal, so a Nothing key
            ' matches an entry whose code is empty.
            If tObj.SAFEXCode = key Then Return True
        Next
        Return False
    End Function

    Default Public Overloads Property Item(ByVal key As String) As DealerAccount
        Get
            Dim i As Integer
            Dim tObj As DealerAccount
            For i = 0 To Me.Count - 1
                tObj = CType(Me.Item(i), DealerAccount)
                If tObj.SAFEXCode = key Then Return tObj
            Next
            Return Nothing
        End Get
        Set(ByVal Value As DealerAccount)
            ' The setter only replaces an existing match; an unknown code adds nothing.
            Dim i As Integer
            Dim tObj As DealerAccount
            For i = 0 To Me.Count - 1
                tObj = CType(Me.Item(i), DealerAccount)
                If tObj.SAFEXCode = key Then
                    Me.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property


End Class
