Imports System
Public Class GridInfo
    Public Filter As String
    Public FilterColumn As String
    Public SortColumn As String
    Public SortOrder As Integer 'System.Windows.Forms.SortOrder
    Public InstrType As ContractTypes 'Ralmedex.Telnedor.Objects.ContractTypes
    ''' <summary>
    ''' Created with each instance, so SortList is never Nothing unless a caller replaces it.
    ''' </summary>
    Public SortList As New Hashtable
End Class
