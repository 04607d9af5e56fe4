Imports System

Imports Bamboo.Prevalence.Collections
''' <summary>
''' One saved password for a user; PasswordID ranks a user's entries, and every lookup in
''' PasswordHistories treats a higher ID as later.
''' </summary>
<Serializable()> _
Public Class PasswordHistory
    Public UserName As String
    Public Password As String
    Public PasswordID As Integer
    Public PasswordError As String
    Public PasswordDate As Date
End Class
<Serializable()> _
Public Class PasswordHistories
    Inherits ReaderWriterList
    ''' <summary>
    ''' Appends value, then, when size &gt; 0, trims that user's entries to the size entries with
    ''' the highest PasswordIDs; size of 0 or less keeps everything. For example, with size 3 and
    ''' IDs 1, 2 and 3 stored, adding ID 4 removes ID 1, and the added entry itself is dropped if
    ''' its ID is the lowest.
    ''' </summary>
    Public Function Add(ByVal value As PasswordHistory, ByVal size As Integer) As PasswordHistory
        MyBase.Add(value)
        If size > 0 Then SizeList(size, value.UserName)
        Return value
    End Function

    ''' <summary>
    ''' Linear scan that needs both UserName and Password to equal the arguments, comparing the
    ''' stored Password text directly.
    ''' </summary>
    Public Function Contains(ByVal UserName As String, ByVal Password As String) As Boolean

        Dim i As Integer
        Dim pwh As PasswordHistory
        For i = 0 To Me.Count - 1
            pwh = CType(Me.Item(i), PasswordHistory)
            If pwh.UserName = UserName And pwh.Password = Password Then Return True
        Next
        Return False

    End Function

    Public Sub Remove(ByVal UserName As String)

        Dim i As Integer
        Dim pwh As PasswordHistory
        ' Walks backwards so that removing an entry does not shift the indices still to be
        ' visited; every entry for UserName is removed.
        For i = Me.Count - 1 To 0 Step -1
            pwh = CType(Me.Item(i), PasswordHistory)
            If pwh.UserName = UserName Then
                MyBase.Remove(pwh)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the entry with the highest PasswordID above 0, or Nothing when the user has none; on
    ''' equal IDs the first one in list order wins.
    ''' </summary>
    Public ReadOnly Property GetLastPasswordHistory(ByVal username As String) As PasswordHistory
        Get

            Dim i As Integer
            Dim temp As Integer
            Dim pwh As PasswordHistory
            Dim pwhtemp As PasswordHistory
            temp = 0
            pwh = Nothing
            For i = 0 To Me.Count - 1
                pwhtemp = CType(Me.Item(i), PasswordHistory)
                If pwhtemp.UserName = username Then
                    If pwhtemp.PasswordID > temp Then pwh = pwhtemp : temp = pwhtemp.PasswordID
                End If
            Next
            Return pwh

        End Get
    End Property

    ''' <summary>
    ''' Same search as GetLastPasswordHistory but returns only the Password text, or an empty string
    ''' when no entry has an ID above 0.
    ''' </summary>
    Public Overloads ReadOnly Property GetLastPassword(ByVal username As String) As String
        Get

            Dim i As Integer
            Dim temp As Integer
            Dim lastPassword As String
            Dim pass As PasswordHistory
            temp = 0
            lastPassword = ""
            For i = 0 To Me.Count - 1
                pass = CType(Me.Item(i), PasswordHistory)
                If pass.UserName = username Then
                    If pass.PasswordID > temp Then lastPassword = pass.Password : temp = pass.PasswordID
                End If
            Next
            Return lastPassword

        End Get
    End Property

    Public Sub SizeList(ByVal pSize As Integer, ByVal pUserName As String)

        ' Keyed by PasswordID ascending, so index 0 is always the user's lowest ID and is removed
        ' first until at most pSize remain; two entries of one user with the same ID make
        ' SortedList.Add throw ArgumentException.
        Dim SList As New SortedList
        Dim i As Integer
        Dim PassWordHist As PasswordHistory
        Dim DeletePassHist As PasswordHistory
        For i = 0 To Count - 1
            PassWordHist = CType(Item(i), PasswordHistory)
            If PassWordHist.UserName = pUserName Then SList.Add(PassWordHist.PasswordID, PassWordHist)
        Next

        Do While SList.Count > pSize
            DeletePassHist = CType(SList.GetByIndex(0), PasswordHistory)
            MyBase.Remove(DeletePassHist)
            SList.Remove(DeletePassHist.PasswordID)
        Loop

    End Sub

    ''' <summary>
    ''' Returns the latest PasswordDate for the user, or 1 January 1980 when there is none, so dates
    ''' on or before that are treated as absent.
    ''' </summary>
    Public Function GetLastPasswordDate(ByVal pUserName As String) As Date

        Dim i As Integer
        Dim PasswordDate As Date = New Date(1980, 1, 1)
        Dim PassWordHist As PasswordHistory

        For i = 0 To Count - 1
            PassWordHist = CType(Item(i), PasswordHistory)
            If PassWordHist.UserName = pUserName Then
                If PassWordHist.PasswordDate > PasswordDate Then
                    PasswordDate = PassWordHist.PasswordDate
                End If
            End If
        Next

        Return PasswordDate

    End Function

End Class
