Imports System

Imports Bamboo.Prevalence.Collections
''' <summary>
''' One password entry without a date; Passwords keeps every added entry, with no cap per user.
''' </summary>
<Serializable()> _
Public Class Password
    Public UserName As String
    Public Password As String
    Public PasswordID As Integer
    Public PasswordError As String
End Class

<Serializable()> _
Public Class Passwords
    Inherits ReaderWriterList
    Public Function Add(ByVal value As Password) As Password
        MyBase.Add(value)
        Return value
    End Function

    ''' <summary>
    ''' Matches on both UserName and Password of pass; a Nothing pass throws NullReferenceException
    ''' at the field access.
    ''' </summary>
    Public Function Contains(ByVal pass As Password) As Boolean

        Dim i As Integer
        Dim pwd As Password
        For i = 0 To Me.Count - 1
            pwd = CType(Me.Item(i), Password)
            If pwd.UserName = pass.UserName And pwd.Password = pass.Password Then Return True
        Next
        Return False

    End Function

    Public Sub Remove(ByVal UserName As String)

        Dim i As Integer
        Dim pwd As Password
        ' Removes only the first entry for UserName; Exit For right after the removal keeps the
        ' forward loop from reading shifted indices.
        For i = 0 To Me.Count - 1
            pwd = CType(Me.Item(i), Password)
            If pwd.UserName = UserName Then
                MyBase.Remove(pwd)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the Password with the highest PasswordID above 0, or an empty string; on equal IDs
    ''' the earliest entry in the list wins.
    ''' </summary>
    Public Overloads ReadOnly Property GetLastPassword(ByVal username As String) As String
        Get

            Dim i As Integer
            Dim temp As Integer
            Dim lastPassword As String
            Dim pass As Password
            temp = 0
            lastPassword = ""
            For i = 0 To Me.Count - 1
                pass = CType(Me.Item(i), Password)
                If pass.UserName = username Then
                    If pass.PasswordID > temp Then
                        lastPassword = pass.Password
                        temp = pass.PasswordID
                    End If
                End If
            Next
            Return lastPassword

        End Get
    End Property

End Class
