Partial Class BaseForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            SaveLayoutAndSettings()
            _Settings = Nothing
            MyBase.Dispose(disposing)
        Catch ex As Exception
        End Try
    End Sub

#Region " Windows Form Designer generated code "

    Private Sub InitializeComponent()
        '
        'BaseForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(656, 357)
        Me.Name = "BaseForm"

    End Sub

#End Region

End Class
