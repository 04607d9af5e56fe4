''' <summary>
''' Fixed-size string queue. AddElementToStack drops the oldest entry once the count reaches the
''' constructor's capacity, and EnumQueue copies the contents, oldest first, into a string array.
''' </summary>
Public Class XQueue

    Inherits System.Collections.Queue

    Private _Capacity As Integer

   
    Public Sub AddElementToStack(ByVal value As String)
        If Me.Count = _Capacity Then
            Me.Dequeue()
        End If
        Me.Enqueue(value)
    End Sub

    Public ReadOnly Property Capacity() As Integer
        Get
            Return _Capacity
        End Get
    End Property

    Public Sub New(ByVal Capacity As Integer)

        _Capacity = Capacity

    End Sub

    Public Function EnumQueue() As String()
        Dim Itemcounter As Integer = 0
        ' With an empty queue the upper bound is -1, giving a zero-length array.
        Dim arrString(Me.Count - 1) As String

        For Each internal_item As Object In Me
            arrString(Itemcounter) = CStr(internal_item)
            Itemcounter = Itemcounter + 1
        Next
        Return arrString
    End Function

End Class
