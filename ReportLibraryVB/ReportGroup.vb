' Container item that draws its own background and border, then prints its children. With FixedTop
' True, the children share one top and are placed by their Left values; otherwise they are stacked
' downwards. It returns the tallest of its own height and its children's heights.
Imports System.Drawing
Imports System.Drawing.Printing

Public Class ReportGroup
    Inherits ReportItemBase
    Implements IReportItem

    Protected mItems As New ReportItemCollection
    Private mFixedTop As Boolean = True

    Public Sub New()
        MyBase.New(0, 0, 0)
    End Sub

    Public Sub New(ByVal heigth As Single)
        MyBase.New(0, 0, heigth)
    End Sub
    Public Sub New(ByVal left As Single, ByVal width As Single, ByVal height As Single)
        MyBase.New(left, width, height)
    End Sub

    Public Overloads Sub Dispose() Implements IReportItem.Dispose
        Items.Dispose()
        MyBase.Dispose()

    End Sub

    Public Property FixedTop() As Boolean
        Get
            Return mFixedTop
        End Get
        Set(ByVal Value As Boolean)
            mFixedTop = Value
        End Set
    End Property

    Public ReadOnly Property Items() As ReportItemCollection
        Get
            Return mItems
        End Get
    End Property

    Public Overloads Function Print(ByVal ev As PrintPageEventArgs, ByVal x As Single, ByVal y As Single, ByVal font As Font) As Single Implements IReportItem.Print
        ' A font set on the group overrides the caller's and is passed to every child.
        If Me.Font IsNot Nothing Then
            font = Me.Font
        End If
        MyBase.Print(ev, x, y, font)
        Dim ri As IReportItem
        Dim height As Single = 0
        ' Starting from the group's own height means an empty group still reserves space; for
        ' example, New ReportGroup(10) returns 10.
        Dim totalHeight As Single = MyBase.Heigth

        y += MyBase.Margin.Top
        x += MyBase.Margin.Left
        For Each ri In Items
            ' Children are offset by the group's Left and margin, and each child adds its own Left
            ' when it prints.
            height = ri.Print(ev, x + Me.Left, y, font)
            If mFixedTop = False Then
                y += height
            End If
            ' Even when stacking, the result is the tallest single height; for example, rows of
            ' 16, 16 and 4 in a group of 40 return 40.
            If height > totalHeight Then totalHeight = height
        Next
        Return totalHeight
    End Function

End Class
