' Draws a scrolling strip of bars showing whether each value passed to Add rose, fell or stayed
' level. Add compares the value with the previous one to get a two-letter code, appends it to a
' queue trimmed to the number of 10-pixel slots that fit the width, and invalidates. OnPaint then
' draws the codes oldest first, with the newest ending at the right edge. Both methods lock the
' queue's SyncRoot, so enqueueing and trimming never overlap the enumeration done while painting.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing

Public Class Trend
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Slot count, set only by Trend_Resize; Add trims the queue down to it.
    ''' </summary>
    Private _NumberOfRectangles As Integer
    Private _Queue As Queue
    Private _LastValue As Double
    Private _LastChange As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _Queue = Queue.Synchronized(New Queue)

        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        'Add any initialization after the InitializeComponent() call
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics
        Dim myBrush As SolidBrush
        Dim myPen As Pen
        Dim counter As Integer
        Dim enm As IEnumerator
        SyncLock _Queue.SyncRoot
            If _Queue.Count > 0 Then
                g = e.Graphics
                enm = _Queue.GetEnumerator
                counter = _Queue.Count
                Dim value As String
                While enm.MoveNext
                    value = CType(enm.Current, String)
                    Select Case value
                        Case "UP"
                            myPen = New Pen(Color.Lime, 1)
                            myBrush = New SolidBrush(Color.Lime)
                        Case "UN"
                            myPen = New Pen(Color.Lime, 1)
                        Case "DW"
                            myPen = New Pen(Color.Red, 1)
                            myBrush = New SolidBrush(Color.Red)
                        Case "DN"
                            myPen = New Pen(Color.Red, 1)
                    End Select

                    If Not myPen Is Nothing Then
                        ' Slot positions count back from the right edge: with width 100 and three
                        ' codes, bars start at x 70, 80 and 90, each 8 wide with a 2-pixel gap. UP
                        ' and DW are filled, UN and DN are outlined only.
                        g.DrawRectangle(myPen, DisplayRectangle.Width - counter * 10, 1, 8, DisplayRectangle.Height - 3)
                        If Not myBrush Is Nothing Then
                            g.FillRectangle(myBrush, DisplayRectangle.Width - counter * 10, 1, 8, DisplayRectangle.Height - 3)
                            myBrush.Dispose()
                        End If
                        ' Cleared on each pass so an outline-only code never picks up the brush
                        ' from the previous bar.
                        myBrush = Nothing
                        myPen.Dispose()
                        myPen = Nothing
                    End If

                    counter = counter - 1
                End While
            End If

        End SyncLock
        MyBase.OnPaint(e)
    End Sub

    Public Sub Add(ByVal value As Double)

        Dim t As String
        If value > _LastValue Then
            t = "UP"
        End If
        If value < _LastValue Then
            t = "DW"
        End If
        ' An equal value repeats the last direction in its outline form. Before any change has
        ' happened t stays Nothing, which OnPaint skips while the bar still takes up a slot.
        If value = _LastValue Then
            If _LastChange <> "" Then
                If _LastChange = "UP" Then
                    t = "UN"
                ElseIf _LastChange = "DW" Then
                    t = "DN"
                End If
            End If
        End If

        SyncLock _Queue.SyncRoot
            _Queue.Enqueue(t)
            While _Queue.Count > _NumberOfRectangles
                _Queue.Dequeue()
            End While
        End SyncLock
        ' Only real changes update _LastChange, so a run of equal values keeps its first
        ' direction.
        If value <> _LastValue Then
            _LastChange = t
        End If
        _LastValue = value
        Invalidate()
    End Sub

    Private Sub Trend_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Width divided by 10 is rounded to Integer: width 200 gives 20 slots.
        _NumberOfRectangles = DisplayRectangle.Width / 10
    End Sub

End Class
