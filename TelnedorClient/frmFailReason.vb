Partial Public Class frmFailReason

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Members"

    Event Done(ByVal pReason As String)

#End Region

    '///////////////////////////////////////////////////////////////////////////////////////
    '///////////////////////////////////////////////////////////////////////////////////////

#Region "Private Functions"
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Done is raised only from OK or Enter, and closing the window another way raises nothing.
        ' The preset reason is sent if it is not edited.
        RaiseEvent Done(Me.tbFailReason.Text)
        Me.Close()

    End Sub
#End Region

End Class
