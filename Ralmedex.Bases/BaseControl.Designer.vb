Partial Class BaseControl
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            SaveLayoutAndSettings()
            _Settings = Nothing
            MyBase.Dispose(disposing)
        Catch ex As Exception
            Return
        End Try
    End Sub

#Region " Windows Form Designer generated code "

    Private Sub InitializeComponent()
        '
        'BaseControl
        '
        Me.ClientSize = New System.Drawing.Size(656, 357)
        Me.Name = "BaseControl"

    End Sub

#End Region

End Class
