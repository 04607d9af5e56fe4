''' <summary>
''' Keeps a settings object for this form and uses it to store and restore the form's bounds and
''' window state. It follows the same on-demand rule as BaseControl. The object is named from Text
''' plus " Style.dro" unless a file name is given, and the Save, Remove and Get calls for single
''' keys do nothing until it exists. When saving a minimized form, the form's normal-state bounds
''' are stored and the window state is recorded as Normal. On load the window state is applied
''' first, and the stored bounds are used only when that state is not Maximized.
''' </summary>
Public Class BaseForm

    Private _Settings As IsolatedSettings
    Public Sub ClearSettings()
        If _Settings Is Nothing Then LoadSettings()
        _Settings.ClearSettings()
    End Sub

    ''' <summary>
    ''' Like ClearSettings, this creates the settings object first when none exists, so it never
    ''' runs against Nothing.
    ''' </summary>
    Public Sub DeleteAllSettings()
        If _Settings Is Nothing Then LoadSettings()
        _Settings.DeleteAllSettings()
    End Sub

    Public Sub SaveLayoutAndSettings()
        Try

            If _Settings Is Nothing Then LoadSettings()

            ' A minimized form's Bounds do not describe its usable placement. RestoreBounds gives
            ' the location and size it returns to, so reopening puts it back where it was shown.
            Dim b As System.Drawing.Rectangle = If(WindowState = FormWindowState.Minimized, RestoreBounds, Bounds)
            _Settings.SaveSetting("Left", b.Left)
            _Settings.SaveSetting("Top", b.Top)

            _Settings.SaveSetting("Height", b.Height)
            _Settings.SaveSetting("Width", b.Width)

            ' Minimized is stored as Normal, so a form never reopens minimized, while Maximized is
            ' kept as it is.
            _Settings.SaveSetting("WindowState", If(WindowState = FormWindowState.Minimized, FormWindowState.Normal, WindowState))
            _Settings.Save()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SaveSetting(ByVal key As String, ByVal value As Object)
        If _Settings IsNot Nothing Then
            _Settings.SaveSetting(key, value)
        End If
    End Sub

    Public Sub RemoveSetting(ByVal key As String)
        If _Settings IsNot Nothing Then
            _Settings.RemoveSetting(key)
        End If
    End Sub

    Public Function GetSetting(ByVal key As String) As Object
        If _Settings IsNot Nothing Then
            Return _Settings.GetSetting(key)
        Else
            Return Nothing
        End If
    End Function

    Public Sub LoadLayoutAndSettings(Optional ByVal filename As String = "")
        Try
            LoadSettings(filename)
            If _Settings IsNot Nothing Then
                If Not _Settings.GetSetting("Left") Is Nothing Then
                    ' The state is set before the bounds. For a maximized form the stored Left,
                    ' Top, Height and Width are skipped, so it keeps its maximized placement.
                    WindowState = _Settings.GetSetting("WindowState")
                    If WindowState <> FormWindowState.Maximized Then
                        Left = _Settings.GetSetting("Left")
                        Top = _Settings.GetSetting("Top")

                        Height = _Settings.GetSetting("Height")
                        Width = _Settings.GetSetting("Width")
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LoadSettings(Optional ByVal filename As String = "")
        If filename <> "" Then
            _Settings = New IsolatedSettings(filename)
        Else
            _Settings = New IsolatedSettings(Text + " Style.dro")
        End If
    End Sub

    Public Property Settings() As IsolatedSettings
        Get
            Return _Settings
        End Get
        Set(ByVal Value As IsolatedSettings)
            _Settings = Value
        End Set
    End Property

    Private Sub BaseForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub
End Class
