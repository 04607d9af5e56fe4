' Report item that draws one horizontal line at the current y and reports a configurable height as
' its vertical advance.
Imports System.Drawing
Imports System.Drawing.Printing

Public Class ReportHorizontalLine
    Implements IReportItem

    ''' <summary>
    ''' Public field that callers may replace; it is disposed with the item.
    ''' </summary>
    Public Pen As New Pen(Brushes.Black, 1)

    Public Sub New(ByVal left As Single, ByVal width As Single)
        ' The default height of 1 places the next item just below the line.
        Me.New(left, width, 1)
    End Sub
    Public Sub New(ByVal left As Single, ByVal width As Single, ByVal height As Single)
        Me.Left = left
        Me.Width = width
        Me.Heigth = height
    End Sub
    Public Sub Dispose() Implements IReportItem.Dispose
        Pen.Dispose()
    End Sub
    Private mLeft As Single
    Public Property Left() As Single
        Get
            Return mLeft
        End Get
        Set(ByVal Value As Single)
            mLeft = Value
        End Set
    End Property

    Private mWidth As Single
    Public Property Width() As Single
        Get
            Return mWidth
        End Get
        Set(ByVal Value As Single)
            mWidth = Value
        End Set
    End Property

    Private mHeigth As Single
    Public Property Heigth() As Single
        Get
            Return mHeigth
        End Get
        Set(ByVal Value As Single)
            mHeigth = Value
        End Set
    End Property

    Public Function Print(ByVal ev As PrintPageEventArgs, ByVal x As Single, ByVal y As Single, ByVal font As Font) As Single Implements IReportItem.Print
        Dim x1 As Single = Left + x
        Dim x2 As Single = x1 + Width
        ' The line runs from Left+x to Left+x+Width at the given y; Heigth changes only the
        ' spacing that follows.
        ev.Graphics.DrawLine(Pen, x1, y, x2, y)
        Return Heigth
    End Function
End Class
