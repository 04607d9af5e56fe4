' Holds one user's login name, password, type, contact details, logon state and account list as a
' serializable object that sorts by full name. The constructor creates an empty Accounts
' collection, which CanTrade counts. IsComplete checks the required names with IsStringEmpty from
' mOM and returns the first problem as a message. EncryptPassword derives a salted key from a
' password with Rfc2898DeriveBytes.
Imports System.Security.Cryptography

#Region "User Class"

<Serializable()> Public Class User
    Implements IComparable

#Region "Member Decleration"

    Private _UserName As String
    ''' <summary>
    ''' Stores exactly what the Password setter receives; the setter does not call EncryptPassword.
    ''' </summary>
    Private _Password As String
    Private _UserType As UserTypes
    Private _CompanyName As String
    Private _FirstName As String 'User's First Name
    Private _LastName As String 'User's Last Name
    Private _PasswordExpiryDate As Date 'Password Expiry Date
    Private _Email As String ' Email address
    Private _Cellphone As String 'Number
    Private _Telephone As String 'Number
    Private _Address As String 'User's Address
    Private _SendEmail As Boolean 'Can we send mail
    Private _SendSMS As Boolean 'Can we send SMS
    Private _LastLogonDateTime As Date 'Last Time the user has logged onto the system
    Private _SoftwareVersion As String 'Software version last used for this user
    Private _IsLoggedOn As Boolean
    Private _ConnectionID As Integer
    Private _Accounts As Accounts
#End Region

    ''' <summary>
    ''' Creating Accounts here lets CanTrade count it on a new user; assigning Nothing through the
    ''' Accounts property would make CanTrade throw.
    ''' </summary>
    Public Sub New()
        _Accounts = New Accounts()
    End Sub

    Public Property UserType() As UserTypes
        Get
            Return _UserType
        End Get
        Set(ByVal Value As UserTypes)
            _UserType = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            _UserName = Value
        End Set
    End Property

    Public Property ConnectionID() As Integer
        Get
            Return _ConnectionID
        End Get
        Set(ByVal Value As Integer)
            _ConnectionID = Value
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
        Set(ByVal Value As String)
            _LastName = Value
        End Set
    End Property

    Public Property PasswordExpiryDate() As Date
        Get
            Return _PasswordExpiryDate
        End Get
        Set(ByVal Value As Date)
            _PasswordExpiryDate = Value
        End Set
    End Property

    Public Property Accounts() As Accounts
        Get
            Return _Accounts
        End Get
        Set(ByVal Value As Accounts)
            _Accounts = Value
        End Set
    End Property

    Public Property Cellphone() As String
        Get
            Return _Cellphone
        End Get
        Set(ByVal Value As String)
            _Cellphone = Value
        End Set
    End Property

    Public Property Telephone() As String
        Get
            Return _Telephone
        End Get
        Set(ByVal Value As String)
            _Telephone = Value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal Value As String)
            _Email = Value
        End Set
    End Property

    Public Property Address() As String
        Get
            Return _Address
        End Get
        Set(ByVal Value As String)
            _Address = Value
        End Set
    End Property

    Public Property SendEmail() As Boolean
        Get
            Return _SendEmail
        End Get
        Set(ByVal Value As Boolean)
            _SendEmail = Value
        End Set
    End Property

    Public Property SendSMS() As Boolean
        Get
            Return _SendSMS
        End Get
        Set(ByVal Value As Boolean)
            _SendSMS = Value
        End Set
    End Property

    Public Property LastLogonDateTime() As Date
        Get
            Return _LastLogonDateTime
        End Get
        Set(ByVal Value As Date)
            _LastLogonDateTime = Value
        End Set
    End Property

    Public Property SoftwareVersion() As String
        Get
            Return _SoftwareVersion
        End Get
        Set(ByVal Value As String)
            _SoftwareVersion = Value
        End Set
    End Property

    Public Property IsLoggedOn() As Boolean
        Get
            Return _IsLoggedOn
        End Get
        Set(ByVal Value As Boolean)
            _IsLoggedOn = Value
        End Set
    End Property

    ''' <summary>
    ''' Joins the names with one space; VB's &amp; treats a Nothing part as empty, so a missing last
    ''' name leaves a trailing space.
    ''' </summary>
    Public ReadOnly Property FullName() As String
        Get
            Return _FirstName & " " & _LastName
        End Get
    End Property

    ''' <summary>
    ''' The argument must be a User, otherwise CType throws. Users are ordered by the
    ''' culture-sensitive string comparison of their full names.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim x As String
        Dim [User] As User

        [User] = CType(obj, User)

        x = Me.FullName

        Return x.CompareTo([User].FullName)

    End Function

    ''' <summary>
    ''' Checks user name, first name, then last name, and returns the message for the first empty
    ''' one; an empty string means all three are present.
    ''' </summary>
    Public ReadOnly Property IsComplete() As String
        Get

            If IsStringEmpty(_UserName) Then
                Return "User Name can not be empty!"
            End If

            If IsStringEmpty(_FirstName) Then
                Return "First Name can not be empty!"
            End If

            If IsStringEmpty(_LastName) Then
                Return "Last Name can not be empty!"
            End If
            Return ""

        End Get
    End Property

    ''' <summary>
    ''' True as soon as at least one account exists.
    ''' </summary>
    Public ReadOnly Property CanTrade() As Boolean
        Get
            If _Accounts.Count > 0 Then
                Return True
            End If
            Return False
        End Get
    End Property

#Region "Methods"

    ''' <summary>
    ''' Returns 48 bytes: a random 16-byte salt from Rfc2898DeriveBytes in bytes 0-15, then 32
    ''' derived bytes after 10000 iterations.
    ''' </summary>
    Private Function EncryptPassword(ByVal Password As String) As Byte()

        Dim objKdf As New Rfc2898DeriveBytes(Password, 16, 10000)
        Dim bytEncrypted(47) As Byte

        ' Checking a password later means re-deriving with this stored salt and the same iteration
        ' count, then comparing bytes 16-47.
        objKdf.Salt.CopyTo(bytEncrypted, 0)
        objKdf.GetBytes(32).CopyTo(bytEncrypted, 16)

        Return bytEncrypted

    End Function

#End Region

End Class

#End Region
