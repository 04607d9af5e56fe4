''' <summary>
''' Keeps a settings object for this control and uses it to store and restore the control's position
''' and size. The object is created on demand, named from the control's Text plus " Style.dro"
''' unless a file name is given. ClearSettings and SaveLayoutAndSettings create it when it is
''' missing, and LoadLayoutAndSettings always replaces it. Until one of these has run or Settings
''' has been assigned, SaveSetting and RemoveSetting do nothing and GetSetting returns Nothing.
''' </summary>
Public Class BaseControl

    Private _Settings As IsolatedSettings
    Public Sub ClearSettings()
        If _Settings Is Nothing Then LoadSettings()
        _Settings.ClearSettings()
    End Sub

    Public Sub SaveLayoutAndSettings()
        Try
            If _Settings Is Nothing Then LoadSettings()
            ' These four keys are the ones LoadLayoutAndSettings reads back. Save is called only
            ' after all four have been stored.
            _Settings.SaveSetting("Left", Left)
            _Settings.SaveSetting("Top", Top)
            _Settings.SaveSetting("Height", Height)
            _Settings.SaveSetting("Width", Width)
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
                ' Only "Left" is tested. If a later key is missing or will not convert, the
                ' handler stops the restore, and Left and Top may already have been applied.
                If Not _Settings.GetSetting("Left") Is Nothing Then
                    Left = _Settings.GetSetting("Left")
                    Top = _Settings.GetSetting("Top")
                    Width = _Settings.GetSetting("Width")
                    Height = _Settings.GetSetting("Height")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LoadSettings(Optional ByVal filename As String = "")
        ' With no file name, a control whose Text is "Orders" uses "Orders Style.dro".
        If filename <> "" Then
            _Settings = New IsolatedSettings(filename)
        Else
            _Settings = New IsolatedSettings(Me.Text + " Style.dro")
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

End Class
