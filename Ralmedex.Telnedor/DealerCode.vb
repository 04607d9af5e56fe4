' Serializable record of a user name with a field d, plus a list for these records.
Imports System
Imports Bamboo.Prevalence.Collections

<Serializable()> Public Class DealerCode
	Public d As Integer
	Public UserName As String
End Class

<Serializable()> Public Class DealerCodes
    Inherits ReaderWriterList
End Class
