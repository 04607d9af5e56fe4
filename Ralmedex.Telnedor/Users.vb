''' <summary>
''' Keeps a serializable list of User objects, built on a reader-writer list base class, and adds
''' lookups by user name and by account SAFEX code. Each lookup is a linear scan that stops at the
''' first match. Name checks in Contains and Remove ignore case, while the string indexer compares
''' exactly. The two login reply classes below are plain serializable field holders.
''' </summary>
<Serializable()> _
Public Class Users
    Inherits Bamboo.Prevalence.Collections.ReaderWriterList

    Sub New()
    End Sub

    Overloads Function Add(ByVal value As User) As User
        MyBase.Add(value)
        Return value
    End Function
    ''' <summary>
    ''' Both names are upper-cased before comparing, so "alice" matches a stored "ALICE".
    ''' </summary>
    Function [Contains](ByVal key As String) As Boolean
        Dim i As Integer
        For i = 0 To MyBase.Count - 1
            Dim usr As User = MyBase.Item(i)
            If usr.UserName.ToUpper() = key.ToUpper() Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Only the first user whose name matches (ignoring case) is removed; no match leaves the list
    ''' unchanged.
    ''' </summary>
    Overloads Sub Remove(ByVal key As String)
        Dim i As Integer
        For i = 0 To MyBase.Count - 1
            Dim usr As User = MyBase.Item(i)
            If usr.UserName.ToUpper() = key.ToUpper() Then
                MyBase.Remove(usr)
                Return
            End If
        Next

    End Sub
    ''' <summary>
    ''' Matching here is exact and case-sensitive. Get returns Nothing when no name matches, and Set
    ''' then does nothing rather than adding the user.
    ''' </summary>
    Default Overloads Property Item(ByVal key As String) As User
        Get
            Dim i As Integer
            For i = 0 To MyBase.Count - 1
                Dim usr As User = MyBase.Item(i)
                If usr.UserName = key Then
                    Return usr
                End If
            Next
            Return Nothing
        End Get
        Set(ByVal Value As User)
            Dim i As Integer
            For i = 0 To MyBase.Count - 1
                Dim usr As User = MyBase.Item(i)
                If usr.UserName = key Then
                    MyBase.Item(i) = Value
                    Return
                End If
            Next
        End Set
    End Property
    ''' <summary>
    ''' Scans users in list order, then each user's accounts, and returns the first account with an
    ''' equal SAFEX code, or Nothing.
    ''' </summary>
    Public Function GetAccountForSAFEX(ByVal safexcode As String) As Account
        Dim i As Integer
        Dim j As Integer
        For i = 0 To MyBase.Count - 1
            Dim usr As User = MyBase.Item(i)
            For j = 0 To usr.Accounts.Count - 1
                Dim acc As Account = usr.Accounts.Item(j)
                If acc.SAFEXCode = safexcode Then
                    Return acc
                End If
            Next
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Same nested scan as GetAccountForSAFEX, but returns the user who owns the matching account.
    ''' </summary>
    Public Function GetUserForSAFEX(ByVal safexcode As String) As User
        Dim i As Integer
        Dim j As Integer
        For i = 0 To MyBase.Count - 1
            Dim usr As User = MyBase.Item(i)
            For j = 0 To usr.Accounts.Count - 1
                Dim acc As Account = usr.Accounts.Item(j)
                If acc.SAFEXCode = safexcode Then
                    Return usr
                End If
            Next
        Next
        Return Nothing
    End Function

End Class
<Serializable()> _
Public Class LoginReply
    Public FirstName As String
    Public LastName As String
    Public UserName As String
    Public SystemType As SystemType
    Public IsDealer As Boolean
End Class
''' <summary>
''' Holds the same fields as LoginReply, plus Broker.
''' </summary>
<Serializable()> _
Public Class LoginReplyNew
    Public FirstName As String
    Public LastName As String
    Public UserName As String
    Public SystemType As SystemType
    Public IsDealer As Boolean
    Public Broker As String
End Class
