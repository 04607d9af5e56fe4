' Item that draws nothing and reports the full page height, so the printing loop ends the current
' page.
Imports System.Drawing
Imports System.Drawing.Printing

Public Class ReportPageBreak
    Implements IReportItem

    Public Sub New()

    End Sub

    Public Sub Dispose() Implements IReportItem.Dispose

    End Sub

    Public Function Print(ByVal ev As PrintPageEventArgs, ByVal x As Single, ByVal y As Single, ByVal font As Font) As Single Implements IReportItem.Print
        Return ev.PageBounds.Height
    End Function
End Class
