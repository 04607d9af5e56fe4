' Shared base for box-shaped items. It holds position, size, margins, background, border and an
' optional font, and its protected Print fills and outlines the item's rectangle. Subclasses call
' that Print first and then draw their content inside the box.
Imports System.Drawing
Imports System.Drawing.Printing


Public MustInherit Class ReportItemBase

    ''' <summary>
    ''' Inner padding that subclasses apply when placing content; the base Print ignores it.
    ''' </summary>
    Public Margin As New System.Drawing.Printing.Margins(0, 0, 0, 0)
    Private mBorderPen As Pen = Nothing
    Private mFont As Font = Nothing

    Public Sub New(ByVal left As Single, ByVal width As Single, ByVal height As Single)
        Me.Left = left
        Me.Width = width
        Me.Heigth = height
    End Sub
    ''' <summary>
    ''' The item owns its border pen and font: a pen or font shared between items is disposed along
    ''' with the first item that is disposed.
    ''' </summary>
    Public Sub Dispose()
        If Me.BorderPen IsNot Nothing Then
            Me.BorderPen.Dispose()
        End If
        If Me.Font IsNot Nothing Then
            Me.Font.Dispose()
        End If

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

    Private mBackColor As Brush = Brushes.Transparent
    Public Property BackColor() As Brush
        Get
            Return mBackColor
        End Get
        Set(ByVal Value As Brush)
            mBackColor = Value
        End Set
    End Property
    Public Property BorderPen() As Pen
        Get
            Return mBorderPen
        End Get
        Set(ByVal Value As Pen)
            mBorderPen = Value
        End Set
    End Property
    Public Property Font() As Font
        Get
            Return mFont
        End Get
        Set(ByVal Value As Font)
            mFont = Value
        End Set
    End Property
    ' Doit être surchargée :
    Protected Function Print(ByVal ev As PrintPageEventArgs, ByVal x As Single, ByVal y As Single, ByVal font As Font) As Single
        ' x becomes the absolute left: the caller's position plus this item's Left.
        x = Left + x
        ' Reference comparison with the shared transparent brush, so only a different brush object
        ' triggers the fill.
        If Me.BackColor IsNot Brushes.Transparent Then
            ev.Graphics.FillRectangle(Me.BackColor, x, y, Me.Width, Me.Heigth)
        End If
        If Me.BorderPen IsNot Nothing Then
            ev.Graphics.DrawRectangle(Me.BorderPen, x, y, Me.Width, Me.Heigth)
        End If
        ' Returns the stored height, which subclasses that auto-size set before calling this
        ' method.
        Return Heigth
    End Function
End Class
