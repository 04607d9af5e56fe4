''' <summary>
''' Shows the page whose address comes from the CurrenciesPage setting in WebBrowser1 on load, and
''' reports any failure to set the address in a message box.
''' </summary>
Public Class frmWeb

    Private Sub frmWeb_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim l_uri As New System.Uri(My.MySettings.Default.CurrenciesPage)
        Try
            WebBrowser1.Url = l_uri
        Catch ex As Exception
            MessageBox.Show("Error " & ex.ToString)
        End Try

    End Sub

    Private Sub frmWeb_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub
End Class
