' Shows recent ticker lines as a column of coloured labels fed from an XQueue created with 12.
' AddElement pushes a line, adds labels until there are as many as the queue's Count, then
' rewrites every label from EnumQueue, pairing array position y with the label whose Tag is y.
Option Strict Off
Public Class frmTicker

    Private _Capacity As Integer
    Private _Ticker As XQueue

    Public Sub New(ByVal arr As String(), ByVal text As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Text = text & " Ticker"

        ' The window title becomes "Market Ticker" for "Market", and AddElement checks for exactly
        ' that title to choose Deal/Bid/Ask colouring.
        If text = "Market" Then
            Me.ClientSize = New System.Drawing.Size(226, 178)
        Else
            Me.ClientSize = New System.Drawing.Size(260, 178)
        End If

        _Ticker = New XQueue(12)
        _Capacity = _Ticker.Capacity
        Dim i As Integer
        ' Feeds the array from its last element to its first; for {"a","b","c"} the order of calls
        ' is c, b, a.
        For i = arr.Length - 1 To 0 Step -1
            AddElement(arr(i))
        Next

    End Sub

    Public Sub AddElement(ByVal value As String)
        Try
            _Ticker.AddElementToStack(value)
            Dim icm As Integer
            ' Counts the labels already on the form, so only the missing ones are created. Labels
            ' are never removed.
            For Each lblx As Windows.Forms.Label In Me.Controls
                icm += 1
            Next

            Dim i As Integer = icm
            While icm < _Ticker.Count

                Dim lbl As New Windows.Forms.Label
                lbl.Dock = DockStyle.Top
                lbl.Name = "Label" & i.ToString
                lbl.Size = New Drawing.Size(Me.Width, 15)
                ' The Tag is the index that later pairs this label with position y of EnumQueue.
                lbl.Tag = i
                i = i + 1
                icm = icm + 1
                Me.Controls.Add(lbl)

            End While

            Dim str() As String = _Ticker.EnumQueue
            Dim y As Integer

            For y = 0 To str.Length - 1

                Dim lblx As Windows.Forms.Label
                For Each lblx In Me.Controls

                    If lblx.Tag = y Then
                        ' Deal is tested before Bid, and Bid before Ask, so a line holding both
                        ' "Deal" and "Bid" turns black. A line matching none keeps the label's
                        ' previous colour.
                        If Me.Text = "Market Ticker" Then
                            If str(y).IndexOf("Deal") >= 0 Then
                                lblx.ForeColor = Drawing.Color.Black
                            Else
                                If str(y).IndexOf("Bid") >= 0 Then
                                    lblx.ForeColor = Drawing.Color.Blue
                                Else
                                    If str(y).IndexOf("Ask") >= 0 Then
                                        lblx.ForeColor = Drawing.Color.Red
                                    End If
                                End If
                            End If
                        Else
                            ' The spaces around S and B keep letters inside words from matching.
                            If str(y).IndexOf(" S ") >= 0 Then
                                lblx.ForeColor = Drawing.Color.Red
                            Else
                                If str(y).IndexOf(" B ") >= 0 Then
                                    lblx.ForeColor = Drawing.Color.Blue
                                End If
                            End If
                        End If
                        lblx.Text = str(y)
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Event CloseForm()

    Private Sub frmTicker_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent CloseForm()
    End Sub
End Class
