''' <summary>
''' Holds shared global references to graphs, tick data and the instrument list, and cannot be
''' instantiated.
''' </summary>
Public Class Objects
    Public Shared Graphs As Ralmedex.Telnedor.Graphs
    Public Shared TickData As System.Collections.ArrayList
    Public Shared Instruments As Alvero.Telnedor.Client.[Object].InstrumentList
    Private Sub New()
    End Sub
End Class
