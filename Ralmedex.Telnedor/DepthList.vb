''' <summary>
''' Holds an array of DepthNew entries, Nothing until a caller assigns one.
''' </summary>
Public Class DepthList
    Public Depths() As Ralmedex.Telnedor.DepthNew
End Class
