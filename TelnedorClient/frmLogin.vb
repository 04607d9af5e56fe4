''' <summary>
''' Asks for the user name and password; they are read after OK.
''' </summary>
Public Class frmLogin

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Public Property UserName() As String
        Get
            Return tbUserName.Text
        End Get
        Set(ByVal Value As String)
            tbUserName.Text = Value
            If Value <> "" Then ActiveControl = tbPassword
        End Set
    End Property

    Public ReadOnly Property Password() As String
        Get
            Return tbPassword.Text
        End Get
    End Property

End Class
