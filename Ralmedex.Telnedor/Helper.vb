Imports System.IO

''' <summary>
''' Reads the exchange's record fields with the encodings of Alvero.Safex.API.Helper.
''' </summary>
Public Module Helper

    ''' <summary>
    ''' A fixed-width field: a count byte, then the characters, padded to the full width.
    ''' </summary>
    Public Function ReadSafexString(ByVal br As BinaryReader, ByVal length As Integer) As String
        Return Alvero.Safex.API.Helper.ReadString(br, length)
    End Function

    ''' <summary>
    ''' Four bytes, hours, minutes, seconds and milliseconds, on pDate. Every caller passes False
    ''' for the flag, which changes nothing.
    ''' </summary>
    Public Function CalcTime(ByVal pDate As Date, ByVal pTime() As Byte, ByVal pFlag As Boolean) As Date
        Return Alvero.Safex.API.Helper.ReadTime(New BinaryReader(New MemoryStream(pTime)), pDate)
    End Function

    ''' <summary>
    ''' A 16-bit DOS date: day in bits 0..4, month in bits 5..8, years since 1980 above.
    ''' </summary>
    Public Function CalcDate(ByVal pDosDate As Integer) As Date
        Return Alvero.Safex.API.Helper.GetDate(CShort(pDosDate))
    End Function

End Module
