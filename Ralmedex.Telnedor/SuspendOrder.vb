'Request  (Client -> Server)
'	Seq INT3 Sequence No.
'	NewSeq INT3 New Sequence No.

'Response (Server -> Client)
'	Seq INT3 The original suspended order sequence
'	NewSeq INT3 New sequence number (sequence number of the reinstated order)(0 on error)

<Serializable()> Public Class SuspendOrder
	''' <summary>
	''' Int32 is wider than the INT3 wire field, so values must fit in three bytes.
	''' </summary>
	Public Seq As Int32
	Public NewSeq As Int32
End Class
