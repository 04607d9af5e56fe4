Imports System
<Serializable()> _
Public Class GlobalIntegerID
    ''' <summary>
    ''' Starts at 0 until ResetID sets it to 1; AddID returns the new total, so after ResetID,
    ''' AddID(1) returns 2.
    ''' </summary>
    Private _ID As Integer
    Private _Name As String
    Public Function AddID(ByVal NumberToAdd As Integer) As Integer
        _ID += NumberToAdd
        Return _ID
    End Function
    Public Sub ResetID()
        _ID = 1
    End Sub
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
End Class
