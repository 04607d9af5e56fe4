Imports System
Imports System.Collections

Public Class RequestFiles
    Public Type As RequestFileType
    Public All As Boolean
    Public NoOfAccounts As Short
    ''' <summary>
    ''' Not initialised here, so Accounts is Nothing until a caller assigns a list.
    ''' </summary>
    Public Accounts As ArrayList
End Class
