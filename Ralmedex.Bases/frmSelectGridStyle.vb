Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' Class to select the format of the grid for the user
''' </summary>
Public Class frmSelectGridStyle
	Inherits Form

#Region " Constructor "

	Public Sub New(ByVal styles() As String)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		If Not styles Is Nothing Then
			lbFormats.Items.AddRange(styles)
			If styles.Length > 0 Then lbFormats.SelectedIndex = 0
		End If
		'Add any initialization after the InitializeComponent() call

	End Sub

#End Region

#Region " Private Variables "
	Private _style As String
#End Region

#Region " Form Events "

	Private Sub lbFormats_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbFormats.SelectedIndexChanged
		_style = lbFormats.Text
		RaiseEvent StyleSelected(_style)
	End Sub

	Private Sub frmSelectGridStyle_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		RaiseEvent CloseForm()
	End Sub

#End Region

#Region " Form Event Declarations "

	Public Event CloseForm()
	Public Event StyleSelected(ByVal style As String)

#End Region

End Class
