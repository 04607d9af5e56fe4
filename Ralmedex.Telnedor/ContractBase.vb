''' <summary>
''' Holds one exchange contract (future, option, delta option, spread or split) and converts between
''' two text forms of its name: a readable contract name such as "OCT08 WMAZ 2700 C" and a compact
''' coded SAFEX name. Setting either Contract or SAFEXName derives the other when it is empty.
''' Converting a coded name also infers ContractType from the name's shape and fills strike,
''' put/call, group and underlying names as side effects, so ContractType and Underlying should be
''' set before the names. Tick increment and decimals come from the linked Underlying contract's
''' Depth, and the settlement date comes from the underlying name plus the expiry day from
''' TradingDay. Option prices use a closed form for options on futures (BLK) with a polynomial
''' normal approximation (N), and implied volatility inverts it by a bracketing search (BLKV) that
''' falls back to a secant search (BLKVNR).
''' </summary>
<Serializable()> _
Public Class ContractBase

    ''' <summary>
    ''' Instrument group such as WMAZ; besides the setter it is filled as a side effect whenever a
    ''' name is parsed, taken from the group word of that name.
    ''' </summary>
    Private _Group As String
    ''' <summary>
    ''' Settlement date kept as DateTime ticks; the SettlementDate property converts both ways, and
    ''' a value never set reads back as DateTime.MinValue.
    ''' </summary>
    Private _SettlementDate As Long
    Private _Strike As Double
    Private _PutCall As String
    Private _ContractType As ContractTypes
    ''' <summary>
    ''' Coded name and readable name; each property derives the missing one from the other on first
    ''' need, but the derivation branches on _ContractType as it stands at that moment.
    ''' </summary>
    Private _SAFEXName As String
    Private _Contract As String
    Private _UnderlyingName As String
    Private _SecondUnderlyingName As String
    ''' <summary>
    ''' Linked future contracts; setting either one also copies its ContractName into the matching
    ''' name field, and the second is the other leg named by spreads and splits.
    ''' </summary>
    Private _Underlying As Contract
    Private _SecondUnderlying As Contract
    Private _ContractResidualExposures() As Double


    ''' <summary>
    ''' Price step for the contract, worked out from the underlying's StrikeInterval and its
    ''' Depth.DecimalPlaces; without an underlying the step is 1.
    ''' </summary>
    Public ReadOnly Property Increment() As Single

        Get

            If _Underlying Is Nothing Then
                Return 1
            End If

            If _Underlying.Depth Is Nothing Then
                ' StrikeInterval is read in hundredths and rounded to two decimals through a
                ' string, so 50 gives 0.5.
                Return CSng((_Underlying.StrikeInterval / 100).ToString("0.##"))
            End If


            If IsOption Then
                Return 1 'options do not have strike intervals in daytradaer so set incremnet to 1
            End If

            If _Underlying.Depth.DecimalPlaces = 0 Then
                Return 1
            End If

            ' Only 1, 2 and 4 decimal places are handled below; any other count falls out of the
            ' Select and the property returns 0, the default Single.
            Select Case _Underlying.Depth.DecimalPlaces
                Case 1
                    If _Underlying.StrikeInterval = 0 Then
                        Return 0.01
                    ElseIf _Underlying.StrikeInterval = 0.1 Then
                        Return 0.1
                    Else

                        ' E.g. StrikeInterval 10 gives 0.1, formatted as ".1" and parsed back to
                        ' 0.1; the "#.##" format drops the leading zero and rounds to two
                        ' decimals.
                        Return CSng((_Underlying.StrikeInterval / 100).ToString("#.##"))

                    End If


                Case 2

                    If _Underlying.StrikeInterval = 0 Then
                        Return 0.01
                    ElseIf _Underlying.StrikeInterval = 0.01 Then
                        Return 0.01
                    Else


                        Return CSng((_Underlying.StrikeInterval / 100).ToString("#.##"))

                    End If

                Case 4

                    ' Four decimal places give a fixed step of 0.0001 whatever StrikeInterval is.
                    Return 0.0001

            End Select
        End Get
    End Property

    Public ReadOnly Property DecPlaces() As Int16
        Get
            If _Underlying Is Nothing Then Return 0
            If _Underlying.Depth Is Nothing Then Return 0

            Return _Underlying.Depth.DecimalPlaces
        End Get
    End Property

    ''' <summary>
    ''' Keeps the caller's array itself, not a copy, so later changes the caller makes to it show
    ''' through here.
    ''' </summary>
    Public Sub SetContractResidualExposures(ByVal CRE() As Double)
        _ContractResidualExposures = CRE
    End Sub

    Public Property Underlying() As Contract
        Get
            Return _Underlying
        End Get
        Set(ByVal Value As Contract)
            _Underlying = Value
            ' Clearing the underlying leaves the name fields as they were. With an underlying, its
            ' name replaces _UnderlyingName, and a still-missing readable name is derived now,
            ' because GetContractNameFromSAFEXName picks the equity variant of the type from
            ' Underlying.FutureType.
            If _Underlying Is Nothing = False Then
                _UnderlyingName = _Underlying.ContractName

                If _Contract = "" And _SAFEXName <> "" Then _Contract = GetContractNameFromSAFEXName(_SAFEXName)
            End If
        End Set
    End Property

    Public Property SecondUnderlying() As Contract
        Get
            Return _SecondUnderlying
        End Get
        Set(ByVal Value As Contract)
            _SecondUnderlying = Value
            ' As with Underlying, assigning Nothing leaves the stored second name unchanged.
            If _SecondUnderlying Is Nothing = False Then
                _SecondUnderlyingName = _SecondUnderlying.ContractName
            End If
        End Set
    End Property

    Public ReadOnly Property IsFuture() As Boolean
        Get
            ' Decided from the stored type alone; the names are not looked at.
            If _ContractType = ContractTypes.EquityFuture Or _ContractType = ContractTypes.Future Then
                Return True
            Else
                Return False
            End If
            
        End Get
    End Property

    Public ReadOnly Property IsOption() As Boolean
        Get
            ' Judged from the readable name, not ContractType: longer than 10 characters and
            ' ending in P or C, e.g. "OCT08 WMAZ 2700 C". A Nothing name counts as an option while
            ' an empty string does not; the field is read directly, so no name derivation happens
            ' here.
            If _Contract Is Nothing Then
                Return True

            Else
                If _Contract.Length > 10 Then
                    If _Contract.Substring(_Contract.Length - 1, 1) = "P" Or _Contract.Substring(_Contract.Length - 1, 1) = "C" Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If


            End If
        End Get
    End Property

    Public ReadOnly Property IsEquityFuture() As Boolean
        Get
            ' Checks the tenth character of a 10-character coded name for Q, V or N; any other
            ' length falls out of the If and the property returns False. Reading SAFEXName may
            ' derive and store it from the readable name.
            If SAFEXName.Length = 10 Then
                If SAFEXName.Substring(9, 1) = "Q" Or SAFEXName.Substring(9, 1) = "V" Or SAFEXName.Substring(9, 1) = "N" Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property IsSpread() As Boolean
        Get
            ' True when the coded name starts with Z, the prefix GetSpreadSafexName writes; names
            ' of one character or less give False.
            If SAFEXName.Length > 1 Then
                If SAFEXName.Substring(0, 1) = "Z" Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property IsSplit() As Boolean
        Get
            ' Same test with the X prefix that GetSplitSafexName writes.
            If SAFEXName.Length > 1 Then
                If SAFEXName.Substring(0, 1) = "X" Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property


    Public ReadOnly Property IsDelta() As Boolean
        Get
            With SAFEXName
                ' Matches the 19-character layout from GetDeltaSafexName: a 5-character prefix, D
                ' at index 5, padding to 18 and a final P or C. E.g. "YU821DWMAZ 2700" padded to
                ' 18 plus "C" is 19 long with D at index 5; the option form has a space there
                ' instead.
                If .Length = 19 Then
                    If .Substring(.Length - 1, 1) = "P" Or .Substring(.Length - 1, 1) = "C" Then
                        If .Substring(5, 1) = "D" Then
                            Return True
                        End If
                    End If
                End If


                Return False
            End With
        End Get
    End Property

    Public ReadOnly Property IsPut() As Boolean
        Get
            With SAFEXName
                ' True for any 19-character coded name ending in P, option or delta alike.
                If .Length = 19 Then
                    If .Substring(.Length - 1, 1) = "P" Then
                        Return True
                    End If
                End If
            End With
            Return False
        End Get
    End Property


    Public Property UnderlyingName() As String
        Get
            ' Derived lazily from the readable name through GetUnderlyingName and cached; with no
            ' readable name it stays empty. Comparing a string to Nothing with = is also true for
            ' an empty string.
            If _UnderlyingName = Nothing Or _UnderlyingName = "" Then
                If _Contract <> "" Then
                    _UnderlyingName = GetUnderlyingName(_Contract)
                End If
            End If
            Return _UnderlyingName
        End Get
        Set(ByVal Value As String)
            _UnderlyingName = Value
        End Set
    End Property

    Public Property SecondUnderlyingName() As String
        Get
            ' Cached the same way, but for types other than spread and split the derivation yields
            ' an empty string, so it is derived again on every read.
            If _SecondUnderlyingName = Nothing Or _SecondUnderlyingName = "" Then
                If _Contract <> "" Then
                    _SecondUnderlyingName = GetSecondUnderlyingName(_Contract)
                End If
            End If

            Return _SecondUnderlyingName
        End Get
        Set(ByVal Value As String)
            _SecondUnderlyingName = Value
        End Set
    End Property

    Public Property Group() As String
        Get
            Return _Group
        End Get
        Set(ByVal Value As String)
            _Group = Value
        End Set
    End Property

    Public Property SettlementDate() As Date
        Get
            ' Recomputed from UnderlyingName on every read and stored, so a value assigned through
            ' the setter is kept only while the underlying name is empty.
            Try
                Dim aSettleDate As Date
                If UnderlyingName <> "" Then
                    Dim sChar() As Char = {CChar(" ")}
                    Dim td As New TradingDay
                    ' The day of the month comes from TradingDay for this underlying; the month
                    ' and year come from the name.
                    Dim ed As Int32 = td.GetOptionExpiryDay(UnderlyingName)

                    Dim s() As String = UnderlyingName.Split(sChar)
                    ' The name is MMMYY, a space, then the group, so "OCT08 WMAZ" gives OCT and
                    ' the year 2008, read as a year in the 2000s.
                    Dim sMonth As String = s(0).Substring(0, 3)
                    Dim sYear As String = s(0).Substring(3, 2)
                    aSettleDate = New Date(CInt("20" & sYear), GetMonthNumber(sMonth), 1)
                    Select Case s(1)
                        ' For these groups the date steps back one day from the first of the month
                        ' into the previous month, so "OCT08 WMAZ" settles in September 2008 on
                        ' the expiry day from TradingDay.
                        Case "WMAZ", "YMAZ", "SUNS", "WEAT", "SOYA", "YMS", "WMS", "CORN"
                            aSettleDate = aSettleDate.AddDays(-1)
                    End Select

                    ' Building the date throws if the expiry day does not exist in that month.
                    _SettlementDate = New Date(aSettleDate.Year, aSettleDate.Month, ed).Ticks
                End If
                Return New Date(_SettlementDate)
            Catch ex As Exception
                ' Any failure in parsing or building the date yields today's date instead of an
                ' exception.
                Return Date.Today
            End Try
        End Get
        Set(ByVal Value As Date)
            _SettlementDate = Value.Ticks
        End Set
    End Property


    Public Property Strike() As Double
        Get
            Return _Strike
        End Get
        Set(ByVal Value As Double)
            _Strike = Value
        End Set
    End Property

    Public Property PutCall() As String
        Get
            Return _PutCall
        End Get
        Set(ByVal Value As String)
            _PutCall = Value
        End Set
    End Property

    Public Property ContractType() As ContractTypes
        Get
            Return _ContractType
        End Get
        Set(ByVal Value As ContractTypes)
            _ContractType = Value
        End Set
    End Property

    Public Property SAFEXName() As String 'pseudo safex name
        Get
            ' Derived from the readable name on first read when unset and then cached; with
            ' neither name set the result is an empty string.
            If _SAFEXName <> "" Then Return _SAFEXName
            If _Contract <> "" Then
                _SAFEXName = GetSAFEXNameFromContractName(_Contract)
                Return _SAFEXName
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            _SAFEXName = value
            ' The readable name is filled only while it is still empty, so replacing the coded
            ' name later does not update it.
            If _Contract = "" Then
                If _SAFEXName <> "" Then
                    _Contract = GetContractNameFromSAFEXName(_SAFEXName)
                End If
            End If
        End Set
    End Property

    Public Property Contract() As String
        Get
            ' Nothing and empty are handled alike: the name is derived from the coded name when
            ' one exists and cached, otherwise an empty string is returned.
            If _Contract Is Nothing Then
                If _SAFEXName <> "" Then

                    _Contract = GetContractNameFromSAFEXName(_SAFEXName)
                    Return _Contract

                Else
                    Return ""
                End If
            Else
                If _Contract <> "" Then

                    Return _Contract

                Else

                    If _SAFEXName <> "" Then
                        _Contract = GetContractNameFromSAFEXName(_SAFEXName)
                        Return _Contract
                    Else
                        Return ""
                    End If

                End If

            End If

        End Get
        Set(ByVal Value As String)
            _Contract = Value
            ' Deriving the coded name here runs GetSAFEXNameFromContractName, which for options
            ' and deltas may also overwrite strike, put/call, group and underlying name.
            If _SAFEXName = "" Then
                If _Contract <> "" Then
                    _SAFEXName = GetSAFEXNameFromContractName(_Contract)
                End If
            End If
        End Set
    End Property


    'Private Methods
    Private Function GetUnderlyingName(ByVal pContract As String) As String

        ' Takes the first leg from the readable name in _Contract, by type: "AUG08-OCT08 WMAZ"
        ' gives "AUG08 WMAZ", "OCT08 WMAZ-YMAZ" gives "OCT08 WMAZ", the delta form "OCT08 D WMAZ
        ' 2700 C" skips the D word to give "OCT08 WMAZ", and other names keep their first two
        ' words.
        If _ContractType = ContractTypes.EquitySpread Or _ContractType = ContractTypes.Spread Then
            'get the underlying
            Dim sChar(0) As Char
            sChar(0) = " "

            Dim s() As String = _Contract.Split(sChar)
            Dim t() As String = s(0).Split("-")
            Dim u As String = t(0) & " " & s(1)
            Return u
        ElseIf _ContractType = ContractTypes.Split Then

            Dim sChar(0) As Char
            sChar(0) = " "

            Dim s() As String = _Contract.Split(sChar)
            Dim t() As String = s(1).Split("-")
            Dim u As String = s(0) & " " & t(0)
            Return u
        ElseIf _ContractType = ContractTypes.EquityDelta Or _ContractType = ContractTypes.Delta Then
            Dim sChar(0) As Char
            sChar(0) = " "

            Dim s() As String = _Contract.Split(sChar)
            Dim u As String = s(0) & " " & s(2)
            Return u
        Else

            Dim sChar(0) As Char
            sChar(0) = " "

            Dim s() As String = _Contract.Split(sChar)
            Dim u As String = s(0) & " " & s(1)
            Return u

        End If

    End Function

    ''' <summary>
    ''' Second leg: "AUG08-OCT08 WMAZ" gives "OCT08 WMAZ" and "OCT08 WMAZ-YMAZ" gives "OCT08 YMAZ";
    ''' other types have no second leg and get an empty string.
    ''' </summary>
    Private Function GetSecondUnderlyingName(ByVal pContract As String) As String

        If _ContractType = ContractTypes.EquitySpread Or _ContractType = ContractTypes.Spread Then

            Dim sChar(0) As Char
            sChar(0) = " "

            Dim s() As String = _Contract.Split(sChar)
            Dim t() As String = s(0).Split("-")
            Dim u As String = t(1) & " " & s(1)
            Return u
        ElseIf _ContractType = ContractTypes.Split Then

            Dim sChar(0) As Char
            sChar(0) = " "

            Dim s() As String = _Contract.Split(sChar)
            Dim t() As String = s(1).Split("-")
            Dim u As String = s(0) & " " & t(1)
            Return u


        Else
            Return ""

        End If


    End Function

    ''' <summary>
    ''' Rebuilds the coded name from strike, put/call and underlying name, replacing any coded name
    ''' already held; it assigns through the SAFEXName property so the readable name is derived too
    ''' if still empty. Futures, spreads and splits use the underlying name as it stands.
    ''' </summary>
    Public Sub GetSAFEXNameFromProperties()
        Select Case _ContractType
            Case ContractTypes.Delta, ContractTypes.EquityDelta
                SAFEXName = GetDeltaSafexName(_UnderlyingName, _Strike, _PutCall)
            Case ContractTypes.Option, ContractTypes.EquityOption
                SAFEXName = GetOptionSafexName(_UnderlyingName, _Strike, _PutCall)

            Case Else
                SAFEXName = _UnderlyingName
        End Select


    End Sub
    ''' <summary>
    ''' Chooses the coded form by the type already set. Options and deltas prefer the stored strike,
    ''' put/call and underlying name when all are set, otherwise they parse pName; if neither branch
    ''' applies, the Select falls through and Nothing is returned.
    ''' </summary>
    Private Function GetSAFEXNameFromContractName(ByVal pName As String) As String

        'e.g. Y O6 OCT08 P SEP08C2700
        Select Case _ContractType
            Case ContractTypes.Delta, ContractTypes.EquityDelta
                ' A string compared to Nothing with = is also true when empty, so an empty
                ' put/call or underlying name counts as unset.
                If _Strike = 0 = False And _PutCall = Nothing = False And _UnderlyingName = Nothing = False Then
                    Return GetDeltaSafexName(_UnderlyingName, _Strike, _PutCall)
                ElseIf SettlementDate <> Nothing = True Then
                    Return GetDeltaSafexName(pName)
                End If
            Case ContractTypes.Option, ContractTypes.EquityOption
                If _Strike = 0 = False And _PutCall = Nothing = False And _UnderlyingName = Nothing = False Then
                    Return GetOptionSafexName(_UnderlyingName, _Strike, _PutCall)
                ElseIf SettlementDate <> Nothing = True Then
                    Return GetOptionSafexName(pName)
                End If

            Case ContractTypes.Future, ContractTypes.EquityFuture
                Return pName
            Case ContractTypes.Spread, ContractTypes.EquitySpread
                Return GetSpreadSafexName(pName)
            Case ContractTypes.Split
                Return GetSplitSafexName(pName)
            Case Else
                Return ""
        End Select


    End Function

    ''' <summary>
    ''' Maps a two-digit year to one character at position year − 7 in the table, so 7 gives "7", 8
    ''' gives "8" and 10 gives "A". Years outside 7 to 35 raise inside the Try and give an empty
    ''' string.
    ''' </summary>
    Private Function GetYearCharacter(ByVal year As Integer) As String
        Try

            Dim rChar As String = "789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            Dim lYear As Integer = year - 7
            Return rChar.Substring(lYear, 1)


        Catch ex As Exception

        End Try
        Return ""
    End Function

    ''' <summary>
    ''' E.g. "AUG08-OCT08 WMAZ": the legs give month codes O and V from SpreadShortCodeFromMonth and
    ''' year character 8, so the result is "ZO8V8 WMAZ", which GetSpreadFriendlyName turns back.
    ''' Each leg must be MMMYY, and the group must follow one space.
    ''' </summary>
    Public Function GetSpreadSafexName(ByVal pName As String) As String

       

        Dim sChar(0) As Char
        sChar(0) = " "
        'get the spread part of the name - e.g. GetSpreadSafexName("AUG08-OCT08") = "Z NOVU"

        Dim s() As String = pName.Split(sChar)
        Dim t() As String = s(0).Split("-")
        Dim l1 As String = t(0).Substring(3, 2)
        Dim l2 As String = t(1).Substring(3, 2)

        Dim m1 As String = SpreadShortCodeFromMonth(t(0).Substring(0, 3))
        Dim m2 As String = SpreadShortCodeFromMonth(t(1).Substring(0, 3))

        Return "Z" & m1 & GetYearCharacter(CInt(l1)) & m2 & GetYearCharacter(CInt(l2)) & " " & s(1)


    End Function

    ''' <summary>
    ''' Both legs share one month, written twice: "OCT08 WMAZ-YMAZ" gives "XV8V8 WZYZ". Groups
    ''' without a short code are cut to their first two characters, which GetSplitFriendlyName
    ''' cannot restore.
    ''' </summary>
    Public Function GetSplitSafexName(ByVal pName As String) As String

        Dim sChar(0) As Char
        sChar(0) = " "

        Dim s() As String = pName.Split(sChar)
        Dim t() As String = s(1).Split("-")
        Dim l1 As String = s(0).Substring(3, 2)
        l1 = GetYearCharacter(CInt(l1))
        Dim m1 As String = SpreadShortCodeFromMonth(s(0).Substring(0, 3))
        Dim n1 As String = ""
        Dim n2 As String = ""

        n1 = GetSplitInstrumentShortCode(t(0))
        n2 = GetSplitInstrumentShortCode(t(1))


        Return "X" & m1 & l1 & m1 & l1 & " " & n1 & n2


    End Function

    ''' <summary>
    ''' Parses "OCT08 WMAZ 2700 C" into month, year, group, strike and put/call, stores them in the
    ''' fields and builds the coded name. Its month table is one month off the spread table: OCT
    ''' becomes U here but V in spreads. An unknown month leaves sMthCode unset, which concatenates
    ''' as an empty string.
    ''' </summary>
    Private Function GetOptionSafexName(ByVal pName As String) As String


        Dim sChar(0) As Char
        sChar(0) = " "

        Dim s() As String = pName.Split(sChar)
        Dim sMonth As String = s(0).Substring(0, 3)
        ' The round trip through an integer drops the leading zero, so "08" becomes "8" for
        ' GetYearChar.
        Dim sYear As String = CStr(CInt(s(0).Substring(3, 2)))
        Dim sGroup As String = s(1)
        Dim sStrike As String = s(2)
        Dim sPutCall As String = s(3)
        Dim sMthCode As String
        Select Case sMonth
            Case "FEB"
                sMthCode = "F"
            Case "MAR"
                sMthCode = "G"
            Case "APR"
                sMthCode = "H"
            Case "MAY"
                sMthCode = "J"
            Case "JUN"
                sMthCode = "K"
            Case "JUL"
                sMthCode = "M"
            Case "AUG"
                sMthCode = "N"
            Case "SEP"
                sMthCode = "O"
            Case "OCT"
                sMthCode = "U"
            Case "NOV"
                sMthCode = "V"
            Case "DEC"
                sMthCode = "X"
            Case "JAN"
                sMthCode = "Z"

        End Select

        ' CSng rounds the strike to single precision before it is stored as a Double.
        _Strike = CSng(sStrike)
        _PutCall = sPutCall
        _Group = sGroup
        _UnderlyingName = s(0) & " " & sGroup

        Dim td As New TradingDay
        Dim Expiry As Int32 = td.GetOptionExpiryDay(_UnderlyingName)

        ' With an expiry day of 21 this is "YU821 WMAZ 2700", padded to 18 with C appended, 19
        ' characters in all. The fixed positions that GetOptionDeltaFriendlyName and IsDelta read
        ' depend on a two-digit expiry day and a four-letter group.
        Dim sText As String = "Y" & sMthCode & GetYearChar(sYear) & Expiry.ToString & " " & sGroup & " " & sStrike
        Do While sText.Length < 18
            sText &= " "
        Loop
        sText &= sPutCall


        Return sText


    End Function
    ''' <summary>
    ''' Same mapping as GetYearCharacter over a longer table, but with no Try: a year below 7 or
    ''' past the table raises ArgumentOutOfRangeException to the caller.
    ''' </summary>
    Private Function GetYearChar(ByVal sYear As String) As String
        '789ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]^_?abcdefghijklmnopqrstuvwxyz
        Dim pYear As Integer = CInt(sYear)
        Dim sText As String = "789ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]^_?abcdefghijklmnopqrstuvwxyz"
        Dim pSubYear As Integer = pYear - 7
        Return sText.Substring(pSubYear, 1)
    End Function

    ''' <summary>
    ''' Delta form of the parser above: the readable name has D as its second word, "OCT08 D WMAZ
    ''' 2700 C", so group, strike and put/call sit one word later, and the coded name carries D in
    ''' place of the space after the expiry day.
    ''' </summary>
    Private Function GetDeltaSafexName(ByVal pName As String) As String


        Dim sChar(0) As Char
        sChar(0) = " "

        Dim s() As String = pName.Split(sChar)
        Dim sMonthCode As String = ""
        Dim sMonth As String = s(0).Substring(0, 3)
        Dim sYear As String = CStr(CInt(s(0).Substring(3, 2)))
        Dim sGroup As String = s(2)
        Dim sStrike As String = s(3)
        Dim sPutCall As String = s(4)

        Select Case sMonth
            Case "FEB"
                sMonthCode = "F"
            Case "MAR"
                sMonthCode = "G"
            Case "APR"
                sMonthCode = "H"
            Case "MAY"
                sMonthCode = "J"
            Case "JUN"
                sMonthCode = "K"
            Case "JUL"
                sMonthCode = "M"
            Case "AUG"
                sMonthCode = "N"
            Case "SEP"
                sMonthCode = "O"
            Case "OCT"
                sMonthCode = "U"
            Case "NOV"
                sMonthCode = "V"
            Case "DEC"
                sMonthCode = "X"
            Case "JAN"
                sMonthCode = "Z"

        End Select

        _Strike = CSng(sStrike)
        _PutCall = sPutCall
        _Group = sGroup
        ' The underlying name skips the D word, matching what GetUnderlyingName gives for deltas.
        _UnderlyingName = s(0) & " " & s(2)
        Dim td As New TradingDay
        Dim Expiry As Int32 = td.GetOptionExpiryDay(_UnderlyingName)

        Dim sText As String = "Y" & sMonthCode & GetYearChar(sYear) & Expiry.ToString & "D" & sGroup & " " & sStrike
        Do While sText.Length < 18
            sText &= " "
        Loop
        sText &= sPutCall

        Return sText

    End Function

    ''' <summary>function used to from names from the JSE contract base table that do not include and underlying name
    '''   e.g. MAY09P2700
    ''' </summary>
    Public Function GetOptionSafexName(ByVal pFutureName As String, ByVal pStrike As Double, ByVal pPutCall As String) As String


        ' pFutureName is an underlying name such as "OCT08 WMAZ"; everything from index 6 is the
        ' group, so month and year must take exactly five characters followed by one separator.
        ' Unlike the parsing overload, this one does not write the strike, put/call or group
        ' fields.
        Dim sMonth As String = pFutureName.Substring(0, 3)
        Dim sMthCode As String
        Dim sYear As String = CStr(CInt(pFutureName.Substring(3, 2)))
        Dim sGroup As String = pFutureName.Substring(6, pFutureName.Length - 6)

        Select Case sMonth
            Case "FEB"
                sMthCode = "F"
            Case "MAR"
                sMthCode = "G"
            Case "APR"
                sMthCode = "H"
            Case "MAY"
                sMthCode = "J"
            Case "JUN"
                sMthCode = "K"
            Case "JUL"
                sMthCode = "M"
            Case "AUG"
                sMthCode = "N"
            Case "SEP"
                sMthCode = "O"
            Case "OCT"
                sMthCode = "U"
            Case "NOV"
                sMthCode = "V"
            Case "DEC"
                sMthCode = "X"
            Case "JAN"
                sMthCode = "Z"

        End Select
        ''This has changed' JCSC WILL show the expiry year as expiry year(instead of following year)
        'Changed
        Dim td As New TradingDay
        Dim ExpiryDay As Int32 = td.GetOptionExpiryDay(pFutureName)
        ' pStrike.ToString gives "2700" for 2700 and "2700.5" for 2700.5; the padding to 18
        ' absorbs the varying width.
        Dim sText As String = "Y" & sMthCode & GetYearChar(sYear) & ExpiryDay.ToString & " " & sGroup & " " & pStrike.ToString
        Do While sText.Length < 18
            sText &= " "
        Loop
        sText &= pPutCall
        Return sText

    End Function

    ''' <summary>
    ''' Delta counterpart of the overload above, with D between the expiry day and the group.
    ''' </summary>
    Public Function GetDeltaSafexName(ByVal pFutureName As String, ByVal pStrike As Double, ByVal pPutCall As String) As String
        Dim sMonthCode As String = ""

        Dim sMonth As String = pFutureName.Substring(0, 3)
        Dim sYear As String = CStr(CInt(pFutureName.Substring(3, 2)))
        Dim sGroup As String = pFutureName.Substring(6, pFutureName.Length - 6)


        Select Case sMonth
            Case "FEB"
                sMonthCode = "F"
            Case "MAR"
                sMonthCode = "G"
            Case "APR"
                sMonthCode = "H"
            Case "MAY"
                sMonthCode = "J"
            Case "JUN"
                sMonthCode = "K"
            Case "JUL"
                sMonthCode = "M"
            Case "AUG"
                sMonthCode = "N"
            Case "SEP"
                sMonthCode = "O"
            Case "OCT"
                sMonthCode = "U"
            Case "NOV"
                sMonthCode = "V"
            Case "DEC"
                sMonthCode = "X"
            Case "JAN"
                sMonthCode = "Z"

        End Select

        ''This has changed' JCSC WILL show the expiry year as expiry year(instead of following year)
        'Changed
        Dim td As New TradingDay
        Dim ExpiryDay As Int32 = td.GetOptionExpiryDay(pFutureName)

        Dim sText As String = "Y" & sMonthCode & GetYearChar(sYear) & ExpiryDay.ToString & "D" & sGroup & " " & pStrike.ToString
        Do While sText.Length < 18
            sText &= " "
        Loop
        sText &= pPutCall

        Return sText
    End Function

    'PRIVATE METHODS

    Private Function GetContractNameFromSAFEXName(ByVal pName As String) As String
        ' Turns a coded name back into a readable one and along the way settles ContractType from
        ' the name's shape when it is unset or a future type: a P or C ending makes an option or
        ' delta, a Z prefix a spread, an X prefix a split, and anything else a plain future. Any
        ' exception returns pName unchanged.
        Try
            ' An unset type, the enum's zero value, is treated as Future, so the name alone
            ' decides the type.
            If _ContractType = Nothing Then _ContractType = ContractTypes.Future

            If pName.Length > 10 Then
                If pName.Substring(pName.Length - 1, 1) = "P" Or pName.Substring(pName.Length - 1, 1) = "C" Then
                    ' D at index 5 marks the delta layout.
                    If pName.Substring(5, 1) = "D" Then
                        If _ContractType = ContractTypes.Future Then
                            _ContractType = ContractTypes.Delta
                            If Not _Underlying Is Nothing Then
                                ' When the type started as Future, the underlying's FutureType
                                ' chooses between the plain and equity variants; a type already
                                ' EquityFuture goes straight to the equity variant.
                                If _Underlying.FutureType = ContractTypes.EquityFuture Then
                                    _ContractType = ContractTypes.EquityDelta
                                End If
                            End If
                        ElseIf _ContractType = ContractTypes.EquityFuture Then
                            _ContractType = ContractTypes.EquityDelta
                        End If
                        Return GetOptionDeltaFriendlyName(pName)
                    Else
                        If _ContractType = ContractTypes.Future Then
                            _ContractType = ContractTypes.Option
                            If Not _Underlying Is Nothing Then
                                If _Underlying.FutureType = ContractTypes.EquityFuture Then
                                    _ContractType = ContractTypes.EquityOption
                                End If
                            End If
                        ElseIf _ContractType = ContractTypes.EquityFuture Then
                            _ContractType = ContractTypes.EquityOption
                        End If
                        Return GetOptionDeltaFriendlyName(pName)
                    End If
                Else
                    ' Longer than 10 characters without a P or C ending: no readable name is
                    ' produced.
                    Return ""
                End If
            ElseIf pName.Substring(0, 1) = "Z" Then
                If _ContractType = ContractTypes.Future Then
                    _ContractType = ContractTypes.Spread
                    If Not _Underlying Is Nothing Then
                        If _Underlying.FutureType = ContractTypes.EquityFuture Then
                            _ContractType = ContractTypes.EquitySpread
                        End If
                    End If
                ElseIf _ContractType = ContractTypes.EquityFuture Then
                    _ContractType = ContractTypes.EquitySpread
                End If
                ' GetSpreadFriendlyName also fills both underlying names and the group.
                Return GetSpreadFriendlyName(pName)

            ElseIf pName.Substring(0, 1) = "X" Then
                If _ContractType = ContractTypes.Future Then
                    _ContractType = ContractTypes.Split
                    If Not _Underlying Is Nothing Then
                        If _Underlying.FutureType = ContractTypes.EquityFuture Then
                            _ContractType = ContractTypes.EquityFuture
                        End If
                    End If
                ElseIf _ContractType = ContractTypes.EquityFuture Then
                    _ContractType = ContractTypes.EquityFuture
                End If


                Return GetSplitFriendlyName(pName)

            Else
                Dim sChar(0) As Char
                sChar(0) = " "

                Dim s() As String = pName.Split(sChar)
                ' The group is the second word, so "OCT08 WMAZ" gives WMAZ; a name without a space
                ' throws here and the Catch returns it unchanged.
                _Group = s(1)
                If _ContractType = ContractTypes.Future Then
                    _ContractType = ContractTypes.Future
                    If Not _Underlying Is Nothing Then
                        If _Underlying.FutureType = ContractTypes.EquityFuture Then
                            _ContractType = ContractTypes.EquityFuture
                        End If
                    End If
                End If
                ' Futures keep their coded name as the readable name.
                Return pName
            End If

        Catch ex As Exception
            Return pName
        End Try
    End Function

    ''' <summary>
    ''' Reads the coded name by fixed positions: a 5-character prefix, the delta flag at index 5, a
    ''' 4-character group at 6 and the strike in the 7 characters from index 10. E.g. "YU821 WMAZ
    ''' 2700   C" returns "OCT08 WMAZ 2700 C", and "YU821DWMAZ 2700   C" returns "OCT08 D WMAZ 2700
    ''' C".
    ''' </summary>
    Private Function GetOptionDeltaFriendlyName(ByVal pName As String) As String
        Dim sChar(0) As Char
        sChar(0) = " "

        Dim s() As String = pName.Split(sChar)

        Dim sYear As String
        Dim sShort As String = pName.Substring(0, 5).Trim

        Dim sDelta As String = pName.Substring(5, 1).Trim
        Dim sGroup As String = pName.Substring(6, 4).Trim
        Dim lMonth As String
        Dim lXMonth As String
        Dim lYear As String
        Dim sStrike As String = pName.Substring(10, 7).Trim
        Dim sPutCall As String = pName.Substring(pName.Length - 1, 1).Trim
        ' A prefix not starting with Y is taken as a readable month and year and is returned
        ' without translation.
        If sShort.Substring(0, 1) = "Y" Then
            lXMonth = sShort.Substring(1, 1)
            lYear = sShort.Substring(2, 1)
            sYear = sShort.Substring(3, 2)


            ' Option letter table, shifted one month from SpreadMonthFromShortCode: U means OCT
            ' here but SEP for spreads.
            Select Case lXMonth
                Case "F"
                    lMonth = "FEB"
                    lXMonth = "JAN"
                Case "G"
                    lMonth = "MAR"
                    lXMonth = "FEB"
                Case "H"
                    lMonth = "APR"
                    lXMonth = "MAR"
                Case "J"
                    lMonth = "MAY"
                    lXMonth = "APR"
                Case "K"
                    lMonth = "JUN"
                    lXMonth = "MAY"
                Case "M"
                    lMonth = "JUL"
                    lXMonth = "JUN"
                Case "N"
                    lMonth = "AUG"
                    lXMonth = "JUL"
                Case "O"
                    lMonth = "SEP"
                    lXMonth = "AUG"
                Case "U"
                    lMonth = "OCT"
                    lXMonth = "SEP"
                Case "V"
                    lMonth = "NOV"
                    lXMonth = "OCT"
                Case "X"
                    lMonth = "DEC"
                    lXMonth = "NOV"
                Case "Z"
                    lMonth = "JAN"
                    lXMonth = "DEC"
            End Select
        Else
            _Strike = CDbl(sStrike)
            _PutCall = sPutCall
            _UnderlyingName = sShort & " " & sGroup
            _Group = sGroup
            If sDelta = "" Then
                Return sShort & " " & sGroup & " " & sStrike & " " & sPutCall
            ElseIf sDelta = "D" Then
                Return sShort & " " & sDelta & " " & sGroup & " " & sStrike & " " & sPutCall
            End If

        End If
        ' The year comes from the single character at index 2; the two characters after it are the
        ' expiry day and do not appear in the result.
        sYear = GetYearString(lYear)

        Select Case sPutCall
            Case "P", "C"
                _Strike = CDbl(sStrike)
                _PutCall = sPutCall
            Case Else
                _Strike = CDbl(sStrike)
                _PutCall = sPutCall

        End Select
        _UnderlyingName = lMonth & sYear & " " & sGroup
        _Group = sGroup
        If sDelta = "" Then
            Return lMonth & sYear & " " & sGroup & " " & sStrike & " " & sPutCall
        ElseIf sDelta = "D" Then

            Return lMonth & sYear & " " & sDelta & " " & sGroup & " " & sStrike & " " & sPutCall

        End If

        Return Nothing

    End Function
    ''' <summary>
    ''' Inverse of GetYearCharacter, zero-padded to two digits: "8" gives "08" and "A" gives "10". A
    ''' character not in the table gives IndexOf −1 and so "06".
    ''' </summary>
    Private Function GetYearString(ByVal year As String) As String
        Dim sYear As String = "789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim sNumber As String = (sYear.IndexOf(year) + 7).ToString
        Dim sFullYear As String = CInt(sNumber).ToString("00")
        Return sFullYear
    End Function

    Private Function GetMonthNumber(ByVal Month As String) As Integer
        ' Unknown text falls through and returns 0, which makes the New Date call in
        ' SettlementDate throw and so yields today's date there.
        Select Case Month
            Case "JAN"
                Return 1
            Case "FEB"
                Return 2
            Case "MAR"
                Return 3
            Case "APR"
                Return 4
            Case "MAY"
                Return 5
            Case "JUN"
                Return 6
            Case "JUL"
                Return 7
            Case "AUG"
                Return 8
            Case "SEP"
                Return 9
            Case "OCT"
                Return 10
            Case "NOV"
                Return 11
            Case "DEC"
                Return 12
        End Select
    End Function

    ''' <summary>
    ''' Reverse of GetSpreadSafexName: "ZO8V8 WMAZ" gives "AUG08-OCT08 WMAZ", and both leg names and
    ''' the group are stored in the fields as a side effect.
    ''' </summary>
    Public Function GetSpreadFriendlyName(ByVal pName As String) As String

        Dim sChar(0) As Char
        sChar(0) = " "

        Dim s() As String = pName.Split(sChar)

        Dim sSpreadMonth As String = SpreadMonthFromShortCode(s(0).Substring(1, 1))
        Dim sYear1 As String = s(0).Substring(2, 1)
        Dim sSpreadMonth2 As String = SpreadMonthFromShortCode(s(0).Substring(3, 1))
        Dim sYear2 As String = s(0).Substring(4, 1)

        sYear1 = GetYearString(sYear1)
        sYear2 = GetYearString(sYear2)


        Dim sGroup As String = s(1)
        _UnderlyingName = sSpreadMonth & sYear1 & " " & sGroup
        _SecondUnderlyingName = sSpreadMonth2 & sYear2 & " " & sGroup
        _Group = sGroup
        Return sSpreadMonth & sYear1 & "-" & sSpreadMonth2 & sYear2 & " " & s(1)

    End Function

    Private Function SpreadMonthFromShortCode(ByVal pShort As String) As String
        ' Spread letters run from F for JAN to Z for DEC; any other letter falls through and
        ' returns Nothing.
        Select Case pShort
            Case "F"
                Return "JAN"
            Case "G"
                Return "FEB"
            Case "H"
                Return "MAR"
            Case "J"
                Return "APR"
            Case "K"
                Return "MAY"
            Case "M"
                Return "JUN"
            Case "N"
                Return "JUL"
            Case "O"
                Return "AUG"
            Case "U"
                Return "SEP"
            Case "V"
                Return "OCT"
            Case "X"
                Return "NOV"
            Case "Z"
                Return "DEC"
        End Select


    End Function

    ''' <summary>
    ''' Reverse of GetSplitSafexName: "XV8V8 WZYZ" gives "OCT08 WMAZ-YMAZ". Only the first month and
    ''' year are read, and the second word must hold two 2-character codes.
    ''' </summary>
    Public Function GetSplitFriendlyName(ByVal pName As String) As String

        Dim sChar(0) As Char
        sChar(0) = " "

        Dim s() As String = pName.Split(sChar)

        Dim sMonth As String = SpreadMonthFromShortCode(s(0).Substring(1, 1))
        Dim sYear As String = s(0).Substring(2, 1)
        sYear = GetYearString(sYear)


        Dim sCode As String = s(1).Substring(0, 2)
        Dim sCode2 As String = s(1).Substring(2, 2)
        sCode = GetSplitInstrumentCode(sCode)
        sCode2 = GetSplitInstrumentCode(sCode2)

        _UnderlyingName = sMonth & sYear & " " & sCode
        _SecondUnderlyingName = sMonth & sYear & " " & sCode2
        _Group = sCode
        Return sMonth & sYear & " " & sCode & "-" & sCode2

    End Function

    Private Function GetSplitInstrumentCode(ByVal code As String) As String
        ' Unknown two-letter codes pass through unchanged.
        Select Case code
            Case "WZ"
                Return "WMAZ"
            Case "YZ"
                Return "YMAZ"
            Case "AL"
                Return "ALSI"
            Case "FI"
                Return "FINI"
            Case "IN"
                Return "INDI"
            Case "DT"
                Return "DTOP"
            Case "CT"
                Return "CTOP"
            Case "RE"
                Return "RESI"
            Case "FN"
                Return "FNDI"
            Case "WE"
                Return "WEAT"
            Case "SO"
                Return "SOYA"
            Case "SU"
                Return "SUNS"
            Case "CR"
                Return "CORN"
            Case Else
                Return code
        End Select

    End Function

    Private Function GetSplitInstrumentShortCode(ByVal code As String) As String
        ' Must stay the exact inverse of GetSplitInstrumentCode for split names to round-trip;
        ' other names are cut to two characters, which throws for a name shorter than two.
        Select Case code
            Case "WMAZ"
                Return "WZ"
            Case "YMAZ"
                Return "YZ"
            Case "ALSI"
                Return "AL"
            Case "FINI"
                Return "FI"
            Case "INDI"
                Return "IN"
            Case "DTOP"
                Return "DT"
            Case "CTOP"
                Return "CT"
            Case "RESI"
                Return "RE"
            Case "FNDI"
                Return "FN"
            Case "WEAT"
                Return "WE"
            Case "SOYA"
                Return "SO"
            Case "SUNS"
                Return "SU"
            Case "CORN"
                Return "CR"
            Case Else
                Return code.Substring(0, 2)
        End Select

    End Function


    Private Function SpreadShortCodeFromMonth(ByVal pShort As String) As String
        ' Inverse of SpreadMonthFromShortCode; an unknown month returns Nothing, which
        ' concatenates as an empty string.
        Select Case pShort
            Case "JAN"
                Return "F"
            Case "FEB"
                Return "G"
            Case "MAR"
                Return "H"
            Case "APR"
                Return "J"
            Case "MAY"
                Return "K"
            Case "JUN"
                Return "M"
            Case "JUL"
                Return "N"
            Case "AUG"
                Return "O"
            Case "SEP"
                Return "U"
            Case "OCT"
                Return "V"
            Case "NOV"
                Return "X"
            Case "DEC"
                Return "Z"
        End Select
    End Function

    Public Function CalcOptionPrice(ByVal pOptionVolatility As Double) As Double
        ' Prices from the underlying's last traded price, the stored strike and put/call, and the
        ' settlement date, with volatility in percent (20 means 20%); the per-unit price is scaled
        ' by the underlying's Nominal. Non-options, a missing underlying or depth, or a last price
        ' of 0 give 0.
        If IsOption = False Then Return 0
        If Underlying Is Nothing Then Return 0
        If Underlying.Depth Is Nothing Then Return 0
        If Underlying.Depth.Last = 0 Then Return 0

        'This method assumes that the LastTradedPrice of the underlying future is
        'the actual future in TELNEDOR... 
        Dim pFuturesPrice As Double = Underlying.Depth.Last
  
        Dim pOptionPrice As Double
        Dim pCalcDate As Date = Date.Today

        ' Time to expiry counts whole days from today to SettlementDate, and reading
        ' SettlementDate here can recompute it from the underlying name.
        pOptionPrice = BLK(PutCall, pFuturesPrice, Strike, pOptionVolatility, SettlementDate, pCalcDate)

        Return pOptionPrice * _Underlying.Nominal


    End Function
    Public Function CalcOptionPrice(ByVal pOptionVolatility As Double, ByVal pFuturesPrice As Double) As Double
        ' Same pricing with a supplied futures price; the underlying must still have a nonzero
        ' last price, or the result is 0.
        If IsOption = False Then Return 0
        If Underlying Is Nothing Then Return 0
        If Underlying.Depth Is Nothing Then Return 0
        If Underlying.Depth.Last = 0 Then Return 0


        'This method assumes that the LastTradedPrice of the underlying future is
        'the actual future in TELNEDOR...  but pFutures can pass in any value'
  
        Dim pOptionPrice As Double
        Dim pCalcDate As Date = Date.Today

        pOptionPrice = BLK(PutCall, pFuturesPrice, Strike, pOptionVolatility, SettlementDate, pCalcDate)

        Return pOptionPrice * _Underlying.Nominal


    End Function

    Public Function CalcOptionVolatility(ByVal pOptionPrice As Double) As Double

        ' Inverse of CalcOptionPrice: the price is divided by Nominal back to per-unit terms
        ' before the search, and the result is a volatility in percent, or 0 when a guard fails or
        ' the search gives up.
        If IsOption = False Then Return 0
        If Underlying Is Nothing Then Return 0
        If Underlying.Depth Is Nothing Then Return 0
        If Underlying.Depth.Last = 0 Then Return 0


        'This method assumes that the LastTradedPrice of the underlying future is
        'the actual future in TELNEDOR... 
        Dim pCalcDate As Date = Date.Today

        Dim pOptionVolatility As Double = BLKV(PutCall, _
                                               Underlying.Depth.Last, _
                                               Strike, pOptionPrice / Underlying.Nominal, _
                                               SettlementDate, _
                                               pCalcDate, _
                                               Underlying.Depth.Volatility)


        Return pOptionVolatility


    End Function


    ''' <summary>
    ''' Closed form for an option on a future, without discounting: call value F·N(d1) − K·N(d2),
    ''' with d1 = (ln(F/K) + σ²T/2)/(σ√T), d2 = d1 − σ√T, T in years of 365 days and σ from a
    ''' percent input. E.g. F = K = 100, 20% and 365 days give d1 = 0.1, d2 = −0.1 and about 7.97.
    ''' </summary>
    Private Function BLK(ByVal pPutCall As String, _
                         ByVal pFuturesPrice As Double, _
                         ByVal pExercisePrice As Double, _
                         ByVal pVol As Double, _
                         ByVal pMaturityDate As Date, _
                         ByVal pCalcDate As Date) As Double


        'Precondition : pOptionPosition <> 0
        '               pFuturesPosition <> 0
        '               pPutCall = "P" or "C"
        '               pVol <> 0

        Dim Days As TimeSpan = pMaturityDate.Subtract(pCalcDate)
        Dim DeltaT As Double
        Dim ExercisePrice As Double
        Dim FuturePrice As Double

        Dim BS As Double
        Dim d1, d2 As Double
        Dim Vol As Double
        Dim OptionPrice As Double

        FuturePrice = pFuturesPrice
        ExercisePrice = pExercisePrice
        ' Days.Days counts whole days only, so part of a day is dropped.
        DeltaT = Days.Days / 365

        Vol = pVol / 100

        ' At or past settlement, or with zero volatility, the call value is its intrinsic value.
        If DeltaT <= 0 Or Vol = 0 Then
            BS = System.Math.Max(FuturePrice - ExercisePrice, 0)
        Else
            Dim LogFutureExercise, VolSq, Betta, Demi As Double


            LogFutureExercise = System.Math.Log(FuturePrice / ExercisePrice)
            VolSq = System.Math.Pow(Vol, 2)
            Betta = 0.5 * VolSq * DeltaT
            Demi = Vol * System.Math.Sqrt(DeltaT)

            Dim ClassNum As Double = (LogFutureExercise + Betta) / Demi


            d1 = (System.Math.Log(FuturePrice / ExercisePrice) + VolSq * DeltaT / 2) / (Vol * System.Math.Sqrt(DeltaT))
            d2 = d1 - Vol * System.Math.Sqrt(DeltaT)
            BS = (FuturePrice * N(d1)) - (ExercisePrice * N(d2))
        End If

        ' Calls are floored at F − K; puts take BS − F + K by parity, floored at K − F, so the
        ' example above gives 7.97 for the put too. A code other than C or P leaves the price at
        ' 0.
        If pPutCall = "C" Then
            OptionPrice = System.Math.Max(BS, FuturePrice - ExercisePrice)
        ElseIf pPutCall = "P" Then
            OptionPrice = System.Math.Max(BS - FuturePrice + ExercisePrice, ExercisePrice - FuturePrice)
        End If


        Return OptionPrice

    End Function

    ''' <summary>
    ''' Standard normal cumulative probability by a fifth-order polynomial in X = 1/(1 +
    ''' 0.2316419·|z|), worked for |z| and mirrored by the sign Y. At z = 0 the coefficients A2 to
    ''' A6 sum to 1.253314, half of A1, so N(0) = 0.5.
    ''' </summary>
    Private Function N(ByVal z As Double) As Double
        Dim A1 As Double = 2.506628
        Dim A2 As Double = 0.319382
        Dim A3 As Double = -0.356564
        Dim A4 As Double = 1.781478
        Dim A5 As Double = -1.821256
        Dim A6 As Double = 1.330274

        Dim Y As Integer
        Dim X As Double

        If (z > 0 Or z = 0) Then
            Y = 1
        Else
            Y = -1
        End If

        X = 1 / (1 + 0.2316419 * Y * z)
        ' Assigning to the function name sets its return value.
        N = 0.5 + Y * (0.5 - System.Math.Exp(-z * z / 2) / A1 * (X * (A2 + X * (A3 + X * (A4 + X * (A5 + X * A6))))))

    End Function

    ''' <summary>
    ''' Implied volatility in percent by false position between 0% and 100%: each pass evaluates the
    ''' price error at both ends, takes the root of the straight line through them, and moves
    ''' whichever end shares the sign of the error there. It returns once that end moves by at most
    ''' 0.0001 relative; after 20 passes the last guess seeds BLKVNR.
    ''' </summary>
    Private Function BLKV(ByVal pPutCall As String, _
                          ByVal pCurrentPrice As Double, _
                          ByVal pExercisePrice As Double, _
                          ByVal pOptionPrice As Double, _
                          ByVal pMaturityDate As Date, _
                          ByVal pCalcDate As Date, _
                          ByVal pGuess As Double) As Double


        Dim F0, FGuess, FU As Double
        Dim Imvol, MinVol, PerCent, SigmaGuess, MaxVol As Double
        Dim Ipi, Imax As Integer

        Imax = 20
        PerCent = 0.0001
        MinVol = 0
        MaxVol = 100


        For Ipi = 1 To Imax

            F0 = BLK(pPutCall, pCurrentPrice, pExercisePrice, MinVol, pMaturityDate, pCalcDate) _
                - pOptionPrice
            FU = BLK(pPutCall, pCurrentPrice, pExercisePrice, MaxVol, pMaturityDate, pCalcDate) _
                - pOptionPrice
            Dim sMaxVol As Double = MaxVol
            ' E.g. errors of −5 at 0% and 30 at 100% give 100 − 30·(0 − 100)/(−5 − 30), about
            ' 14.29%.
            SigmaGuess = MaxVol - (FU * (MinVol - MaxVol) / (F0 - FU))
            FGuess = BLK(pPutCall, pCurrentPrice, pExercisePrice, SigmaGuess, pMaturityDate, pCalcDate) _
                - pOptionPrice
            If FGuess < 0 And F0 < 0 Then
                ' While MinVol is still 0, this Double division yields Infinity or NaN rather than
                ' an exception, so the test cannot pass until MinVol has moved.
                Imvol = System.Math.Abs((MinVol - SigmaGuess) / MinVol)
                If Imvol <= PerCent Then
                    Return SigmaGuess
                Else
                    MinVol = SigmaGuess
                End If
            End If
            If FGuess < 0 And FU < 0 Then

                Imvol = System.Math.Abs((MaxVol - SigmaGuess) / MaxVol)

                If Imvol <= PerCent Then
                    Return SigmaGuess
                Else
                    MaxVol = SigmaGuess
                End If
            End If
            If FGuess > 0 And F0 > 0 Then

                Imvol = System.Math.Abs((MinVol - SigmaGuess) / MinVol)
                If Imvol <= PerCent Then
                    Return SigmaGuess
                Else
                    MinVol = SigmaGuess
                End If
            End If
            If FGuess > 0 And FU > 0 Then
                Imvol = System.Math.Abs((MaxVol - SigmaGuess) / MaxVol)
                If Imvol <= PerCent Then
                    Return SigmaGuess
                Else
                    MaxVol = SigmaGuess
                End If
            End If
        Next


        Return BLKVNR(pPutCall, pCurrentPrice, pExercisePrice, pOptionPrice, pMaturityDate, pCalcDate, SigmaGuess)

    End Function

    ''' <summary>
    ''' Secant search from the given guess and a second point at 10%: each step draws the line
    ''' through the last two points and jumps to its root. It returns the point before the step once
    ''' the step is at most 0.0001 of the new value, and 0 after 20 steps without that.
    ''' </summary>
    Private Function BLKVNR(ByVal pPutCall As String, _
                            ByVal pCurrentPrice As Double, _
                            ByVal pExercisePrice As Double, _
                            ByVal pOptionPrice As Double, _
                           ByVal pMaturityDate As Date, _
                           ByVal pCalcDate As Date, _
                          ByVal pGuess As Double) As Double

        Dim I, Imax As Integer
        Dim PerCent As Double
        Dim FGuess, FNew, SigmaGuess, SigmaNew, SigmaU, Imvol As Double

        Imax = 20
        PerCent = 0.0001


        SigmaGuess = pGuess

        FNew = BLK(pPutCall, pCurrentPrice, pExercisePrice, 10, pMaturityDate, pCalcDate) - pOptionPrice
        SigmaU = 10

        For I = 1 To Imax


            FGuess = BLK(pPutCall, pCurrentPrice, pExercisePrice, SigmaGuess, pMaturityDate, pCalcDate) - pOptionPrice

            SigmaNew = SigmaGuess - (FGuess * (SigmaU - SigmaGuess) / (FNew - FGuess))

            Imvol = System.Math.Abs((SigmaNew - SigmaGuess) / SigmaNew)

            If Imvol <= PerCent Then
                Return SigmaGuess
            Else
                ' Shift the pair: the current guess becomes the old point and the new root becomes
                ' the next guess.
                FNew = FGuess
                SigmaU = SigmaGuess
                SigmaGuess = SigmaNew
            End If

        Next I


        Return 0
    End Function

End Class
