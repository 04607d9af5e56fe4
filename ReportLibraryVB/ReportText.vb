' Text item that prints a string inside its box and measures any missing dimension from the font
' on each call. A width or height of 0 means auto: the value is computed for drawing and reset
' afterwards, so every print measures again. The string is drawn only when its box fits within the
' right margin, while the background and border are drawn regardless.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Public Class ReportText
    Inherits ReportItemBase
    Implements IReportItem

    ''' <summary>
    ''' A width and height of 0 mean both are measured when the item prints.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal left As Single)
        Me.New(text, left, 0, 0)
    End Sub

    Public Sub New(ByVal text As String, ByVal left As Single, ByVal width As Single)
        Me.New(text, left, width, 0)
    End Sub
    Public Sub New(ByVal text As String, ByVal left As Single, ByVal width As Single, ByVal heigth As Single)
        MyBase.New(left, width, heigth)
        Me.Text = text
    End Sub

    Private mText As String
    Public Property Text() As String
        Get
            Return mText
        End Get
        Set(ByVal Value As String)
            mText = Value
        End Set
    End Property

    Private mForeColor As Brush = Brushes.Black
    Public Property ForeColor() As Brush
        Get
            Return mForeColor
        End Get
        Set(ByVal Value As Brush)
            mForeColor = Value
        End Set
    End Property

    Private mAlignment As HorizontalAlignment = HorizontalAlignment.Left
    Public Property Alignment() As HorizontalAlignment
        Get
            Return mAlignment
        End Get
        Set(ByVal Value As HorizontalAlignment)
            mAlignment = Value
        End Set
    End Property
    Public Function Print(ByVal ev As PrintPageEventArgs, ByVal x As Single, ByVal y As Single, ByVal font As Font) As Single Implements IReportItem.Print

        If Me.Font IsNot Nothing Then
            font = Me.Font
        End If
        ' True when the height is auto, so it can be reset to 0 after printing.
        Dim autoHeigth = Heigth = 0
        If Heigth = 0 Then
            ' For example, a font line height of 16 with top and bottom margins of 2 gives 20.
            Me.Heigth = font.GetHeight(ev.Graphics) + Margin.Top + Margin.Bottom
        End If

        Dim rect As RectangleF
        Dim curHeight As Single = Heigth
        ' Holds the width before measuring, so the caller's width can be restored at the end.
        Dim curWidth As Single = Width
        If curWidth = 0 Then
            Me.Width = ev.Graphics.MeasureString(Me.Text, font).Width + Me.Margin.Left + Me.Margin.Right
        End If

        MyBase.Print(ev, x, y, font)

        ' On affiche le texte uniquement si tout est dans la page
        ' permet d'afficher uniquement entiere une cellule d'un tableau.
        rect = New RectangleF(Left + x + Margin.Left, y + Margin.Top, Width - Margin.Right, Heigth - Margin.Bottom)
        ' A box that reaches past the right margin gets no text instead of clipped text.
        If rect.Right <= ev.MarginBounds.Right Then

            Using sf As New StringFormat

            ' Left alignment keeps the StringFormat default of near alignment.
            If Alignment = HorizontalAlignment.Center Then
                sf.Alignment = StringAlignment.Center
            End If
            If Alignment = HorizontalAlignment.Right Then
                sf.Alignment = StringAlignment.Far
            End If

            ev.Graphics.DrawString(Me.Text, font, Me.ForeColor, _
                rect, _
                sf)
            End Using
        End If
        If autoHeigth Then
            Heigth = 0
        End If
        Width = curWidth
        ' Returns the measured height even though Heigth has been reset, for example 20 in the
        ' case above.
        Return curHeight
    End Function

    ''' <summary>
    ''' Releases only this item's own pen and font, through the base class.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IReportItem.Dispose
        MyBase.Dispose()
    End Sub

End Class
