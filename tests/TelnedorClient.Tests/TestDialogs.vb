''' <summary>Drives the program's dialogs in tests.</summary>
Public Class TestDialogs

    ''' <summary>Answers each dialog that opens over the test, in turn, while the test waits on it.</summary>
    Public Class DialogAnswers
        Private ReadOnly _answers As New List(Of KeyValuePair(Of String, Action(Of Form)))
        Private ReadOnly _seen As New List(Of Form)
        Public ReadOnly Titles As New List(Of String)

        Public Sub New(ByVal ParamArray forms() As Form)
            _seen.AddRange(forms)
            Dim watcher As New Threading.Thread(AddressOf Watch)
            watcher.IsBackground = True
            watcher.Start()
        End Sub

        Public Sub Add(ByVal answer As Action(Of Form))
            Add(Nothing, answer)
        End Sub

        ''' <summary>An answer for the next dialog with this title only (Nothing: with any title).</summary>
        Public Sub Add(ByVal title As String, ByVal answer As Action(Of Form))
            SyncLock _answers
                _answers.Add(New KeyValuePair(Of String, Action(Of Form))(title, answer))
            End SyncLock
        End Sub

        Private Sub Watch()
            Dim deadline As Date = Now.AddSeconds(60)
            While Now < deadline
                Threading.Thread.Sleep(100)
                Try
                    Answer()
                Catch ex As InvalidOperationException
                    ' The open forms changed while they were read, or a dialog shown has no window yet; read them again.
                End Try
            End While
        End Sub

        ''' <summary>Answers the newest modal dialog first (a box that opens over another must close before it); other windows are left alone.</summary>
        Private Sub Answer()
            For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToArray()
                SyncLock _answers
                    Dim i As Integer = _answers.FindIndex(Function(a) a.Key Is Nothing OrElse a.Key = f.Text)
                    If Not _seen.Contains(f) AndAlso f.Visible AndAlso f.Modal AndAlso i >= 0 Then
                        ' A form is visible before its window is made; until then BeginInvoke throws and the dialog waits for the next pass.
                        Dim answer As KeyValuePair(Of String, Action(Of Form)) = _answers(i)
                        f.BeginInvoke(New MethodInvoker(Sub() Give(f, answer)))
                        _seen.Add(f)
                        _answers.RemoveAt(i)
                        Return
                    End If
                End SyncLock
            Next
        End Sub

        ''' <summary>A box that opened over this one before the answer came leaves it disabled, and a disabled form ignores a close; it is answered once it is on top again.</summary>
        Private Sub Give(ByVal f As Form, ByVal answer As KeyValuePair(Of String, Action(Of Form)))
            If f.Enabled Then
                Titles.Add(f.Text)
                answer.Value.Invoke(f)
            Else
                SyncLock _answers
                    _seen.Remove(f)
                    _answers.Insert(0, answer)
                End SyncLock
            End If
        End Sub
    End Class

    Public Shared Function Find(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

End Class
