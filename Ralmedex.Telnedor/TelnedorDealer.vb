''' <summary>
''' Describes a dealer with credentials, names, connection and session state, an optional parent
''' dealer, and a list of DealerUsers. Unlike Dealer, it sorts by FullName, its IsComplete check
''' leaves out the password, and it adds IsNew and a password expiry stored as a tick count. Because
''' the class is serializable, serializing it also carries its parent chain and its user list.
''' </summary>
<Serializable()> Public Class TelnedorDealer
    Implements IComparable

    Private _UserName, _Password, _FirstName, _LastName As String
    Private _ParentDealer As TelnedorDealer
#Region "Properties"

    Public ReadOnly Property FullName() As String
        Get
            ' The & operator turns a Nothing name into an empty string, so a dealer with only a
            ' first name yields that name followed by a space.
            Return _FirstName & " " & _LastName
        End Get

    End Property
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

    Public Property ParentDealer() As TelnedorDealer
        Get
            Return _ParentDealer
        End Get
        Set(ByVal Value As TelnedorDealer)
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

    Private _IsLoggedOn As Boolean
    Public Property IsLoggedOn() As Boolean
        Get
            Return _IsLoggedOn
        End Get
        Set(ByVal Value As Boolean)
            _IsLoggedOn = Value
        End Set
    End Property


    Private _IsNew As Boolean
    Public Property IsNew() As Boolean
        Get
            Return _IsNew
        End Get
        Set(ByVal Value As Boolean)
            _IsNew = Value
        End Set
    End Property


    ''' <summary>
    ''' Created with the instance, so DealerUsers is not Nothing unless a caller assigns Nothing.
    ''' </summary>
    Private _DealerUsers As DealerUsers = New DealerUsers
    Public Property DealerUsers() As DealerUsers
        Get
            Return _DealerUsers
        End Get
        Set(ByVal Value As DealerUsers)
            _DealerUsers = Value
        End Set
    End Property

#End Region

#Region "Method Overrides"
    ''' <summary>
    ''' Orders dealers by "first last" text, so two dealers with the same names compare equal even
    ''' when their user names differ. FullName is never Nothing, but an argument that is not a
    ''' TelnedorDealer throws InvalidCastException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim d1, d2 As TelnedorDealer
        d1 = CType(obj, TelnedorDealer)
        d2 = Me
        Return d2.FullName.CompareTo(d1.FullName)
    End Function

#End Region

#Region "Functions"
    Public ReadOnly Property IsComplete() As String
        Get
            ' Only the first failure is returned, so fixing one field can reveal the next message.
            If mOM.IsStringEmpty(_UserName) Then Return "User Name can not be empty!"
            If mOM.IsStringEmpty(_FirstName) Then Return "First Name can not be empty!"
            If mOM.IsStringEmpty(_LastName) Then Return "Last Name can not be empty!"
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Holds Date.Ticks. A value that was never set is 0 ticks, which the getter turns into
    ''' midnight of 1/1/0001.
    ''' </summary>
    Private _PasswordExpiryDate As Long
    Public Property PasswordExpiryDate() As Date
        Get
            Dim tDate As Date
            ' New Date(ticks) gives an Unspecified DateTimeKind, so any UTC or local kind on the
            ' value passed to the setter is lost.
            tDate = New Date(_PasswordExpiryDate)
            Return tDate
        End Get
        Set(ByVal Value As Date)
            _PasswordExpiryDate = Value.Ticks
        End Set
    End Property

#End Region

End Class
