'Cancels an order
<Serializable()> Public Class CancelOrder
    ''' <summary>
    ''' Integer is Int32, which gives the same layout as SuspendOrder.
    ''' </summary>
    Public Seq As Integer
    Public NewSeq As Integer
End Class
