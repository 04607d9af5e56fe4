''' <summary>
''' Lets the user pick a grid style from a list, raising StyleSelected with the selected text on
''' every selection change and CloseForm when the form closes, so the owner can apply styles live
''' and react to dismissal.
''' </summary>
Public Class frmSelectGridStyle

    Public Sub New(ByVal styles() As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        If Not styles Is Nothing Then
            lbFormats.Items.AddRange(styles)
            ' Preselects the second style, which needs at least two entries; this fires
            ' SelectedIndexChanged before any caller has subscribed.
            lbFormats.SelectedIndex = 1
        End If

    End Sub

#Region " Fields "

    Public Event StyleSelected(ByVal style As String)
    Public Event CloseForm()

    Private _style As String

#End Region

#Region " Properties "

    Private Sub lbFormats_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbFormats.SelectedIndexChanged

        _style = lbFormats.Text
        RaiseEvent StyleSelected(_style)

    End Sub

#End Region

#Region " Methods "

    Private Sub frmSelectGridStyle_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        RaiseEvent CloseForm()

    End Sub

#End Region

End Class
