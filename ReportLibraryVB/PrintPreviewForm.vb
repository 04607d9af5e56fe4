Public Class PrintPreviewForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public WriteOnly Property Document() As System.Drawing.Printing.PrintDocument
        Set(ByVal Value As System.Drawing.Printing.PrintDocument)
            Try
                PrintPreviewControl1.Document = Value
            Catch ex As Exception
                ' Assignment errors are shown to the user, not thrown to the caller.
                MessageBox.Show(ex.ToString)
            End Try
        End Set
    End Property

End Class
