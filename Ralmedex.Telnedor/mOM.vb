' IsStringEmpty is the shared empty-text test used by User.IsComplete. DealChange is a
' serializable record of a change type, deal sequence number and target user name.
Imports System.Reflection

#Region " Module "

Module mOM

    Public Function IsStringEmpty(ByVal Value As String) As Boolean
        ' VB string comparison treats Nothing as equal to "", so both return True here;
        ' whitespace-only text returns False.
        If Value = Nothing Then Return True
        If Value = "" Then Return True
        Return False
    End Function

End Module

#End Region

#Region "Classes"

<Serializable()> _
Public Class DealChange
    Public Type As DealChangeType
    Public DealSeq As Long
    Public SendToUser As String

    Public Sub New(ByVal type As DealChangeType, ByVal seq As Long, ByVal sendto As String)
        Me.Type = type
        Me.DealSeq = seq
        Me.SendToUser = sendto
    End Sub
End Class

#End Region
