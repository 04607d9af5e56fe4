''' <summary>
''' Describes one dealer login with its credentials, names, connection and session state, and the
''' accounts it may use. Dealers can form a chain through ParentDealer. Because the class is
''' serializable, serializing a dealer also carries its parent chain and its DealerAccounts list.
''' CompareTo orders dealers by UserName, and IsComplete reports the first missing required field as
''' a message, or returns an empty string.
''' </summary>
<Serializable()> Public Class Dealer
    Implements IComparable

    Private _UserName, _Password, _FirstName, _LastName As String
    Private _ParentDealer As Dealer
#Region "Properties"
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            _UserName = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal Value As String)
            _Password = Value
        End Set
    End Property

    Private _ConnectionID As Integer
    Public Property ConnectionID() As Integer
        Get
            Return _ConnectionID
        End Get
        Set(ByVal Value As Integer)
            _ConnectionID = Value
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return _FirstName
        End Get
        Set(ByVal Value As String)
            _FirstName = Value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return _LastName
        End Get
        Set(ByVal value As String)
            _LastName = value
        End Set
    End Property

    Public Property ParentDealer() As Dealer
        Get
            Return _ParentDealer
        End Get
        Set(ByVal Value As Dealer)
            _ParentDealer = Value
        End Set
    End Property

    Private _SoftwareVersion As String
    Public Property SoftwareVersion() As String
        Get
            Return _SoftwareVersion
        End Get
        Set(ByVal Value As String)
            _SoftwareVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' A new instance starts with IsLoggedOn False and ConnectionID 0 until a caller sets them.
    ''' </summary>
    Private _IsLoggedOn As Boolean
    Public Property IsLoggedOn() As Boolean
        Get
            Return _IsLoggedOn
        End Get
        Set(ByVal Value As Boolean)
            _IsLoggedOn = Value
        End Set
    End Property

    ''' <summary>
    ''' Created with the instance, so DealerAccounts is never Nothing unless a caller assigns
    ''' Nothing.
    ''' </summary>
    Private _DealerAccounts As DealerAccounts = New DealerAccounts
    Public Property DealerAccounts() As DealerAccounts
        Get
            Return _DealerAccounts
        End Get
        Set(ByVal Value As DealerAccounts)
            _DealerAccounts = Value
        End Set
    End Property

#End Region

#Region "Method Overrides"
    ''' <summary>
    ''' Sorts ascending by UserName with the culture-sensitive String.CompareTo. An argument that is
    ''' not a Dealer throws InvalidCastException, and a Nothing UserName on either side throws
    ''' NullReferenceException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim d1, d2 As Dealer
        d1 = CType(obj, Dealer)
        d2 = Me
        Return d2.UserName.CompareTo(d1.UserName)
    End Function

#End Region

#Region "Functions"
    Public ReadOnly Property IsComplete() As String
        Get
            ' The checks run in this order and stop at the first failure, so a dealer with every
            ' field empty is told only about the user name.
            If mOM.IsStringEmpty(_UserName) Then Return "User Name can not be empty!"
            If mOM.IsStringEmpty(_FirstName) Then Return "First Name can not be empty!"
            If mOM.IsStringEmpty(_LastName) Then Return "Last Name can not be empty!"
            If mOM.IsStringEmpty(_Password) Then Return "Password can not be empty!"
            Return ""
        End Get
    End Property


#End Region

End Class
