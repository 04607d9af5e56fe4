''' <summary>Drives the program's dialogs in tests.</summary>
Public Class TestDialogs

    ''' <summary>Answers each dialog that opens over the test, in turn, while the test waits on it.</summary>
    Public Class DialogAnswers
        Private ReadOnly _answers As New Queue(Of Action(Of Form))
        Private ReadOnly _seen As New List(Of Form)
        Public ReadOnly Titles As New List(Of String)

        Public Sub New(ByVal ParamArray forms() As Form)
            _seen.AddRange(forms)
            Dim watcher As New Threading.Thread(AddressOf Watch)
            watcher.IsBackground = True
            watcher.Start()
        End Sub

        Public Sub Add(ByVal answer As Action(Of Form))
            SyncLock _answers
                _answers.Enqueue(answer)
            End SyncLock
        End Sub

        Private Sub Watch()
            Dim deadline As Date = Now.AddSeconds(60)
            While Now < deadline
                Threading.Thread.Sleep(100)
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    SyncLock _answers
                        If Not _seen.Contains(f) AndAlso f.Visible AndAlso _answers.Count > 0 Then
                            _seen.Add(f)
                            Titles.Add(f.Text)
                            Dim answer As Action(Of Form) = _answers.Dequeue()
                            f.BeginInvoke(New MethodInvoker(Sub() answer(f)))
                        End If
                    End SyncLock
                Next
            End While
        End Sub
    End Class

    Public Shared Function Find(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

End Class
