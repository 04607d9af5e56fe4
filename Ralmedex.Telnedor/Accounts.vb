' Keeps Account objects in a ReaderWriterList and adds lookup, removal and replacement keyed by
' SAFEXCode. Each keyed member scans the list from index 0 and acts on the first match, so with
' duplicate codes the later entries can't be reached by key.
Imports Bamboo.Prevalence.Collections

<Serializable()> Public Class Accounts
    Inherits ReaderWriterList

    ''' <summary>
    ''' Returns the same instance it stored, so a caller can add an account and keep using it in one
    ''' expression.
    ''' </summary>
    Public Overloads Function Add(ByVal value As Account) As Account
        MyBase.Add(value)
        Return value
    End Function

    Public Function Contains(ByVal key As String) As Boolean
        Dim i As Integer
        Dim tObj As Account
        For i = 0 To Me.Count - 1
            tObj = CType(Me.Item(i), Account)
            If tObj.SAFEXCode = key Then Return True
        Next
        Return False
    End Function

    Public Overloads Sub Remove(ByVal key As String)
        Dim i As Integer
        Dim tObj As Account
        For i = 0 To Me.Count - 1
            tObj = CType(Me.Item(i), Account)
            ' Matching here ignores case, unlike Contains and Item, so "abc" removes an account
            ' stored as "ABC". A Nothing key or code throws on ToUpper.
            If tObj.SAFEXCode.ToUpper = key.ToUpper Then
                MyBase.Remove(tObj)
                Exit Sub
            End If
        Next
    End Sub

    Default Public Overloads Property Item(ByVal key As String) As Account
        Get
            Dim i As Integer
            Dim tObj As Account
            For i = 0 To Me.Count - 1
                tObj = CType(Me.Item(i), Account)
                If tObj.SAFEXCode = key Then Return tObj
            Next
            Return Nothing
        End Get
        Set(ByVal Value As Account)
            Dim i As Integer
            Dim tObj As Account
            For i = 0 To Me.Count - 1
                tObj = CType(Me.Item(i), Account)
                If tObj.SAFEXCode = key Then
                    Me.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property


End Class
