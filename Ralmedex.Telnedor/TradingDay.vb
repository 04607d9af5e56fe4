Imports System
''' <summary>
''' A day counts as a trading day when it is Monday to Friday and IsPublicHoliday is false. Every
''' holiday is recomputed from the date's own year on each check, so no state is kept between calls.
''' </summary>
Public Class TradingDay

    ''' <summary>
    ''' Starts from the day before CalcDate, so CalcDate itself is never returned. For example,
    ''' Tuesday 18 April 2006 skips Monday 17 (FamilyDay), the weekend and Friday 14 (GoodFriday),
    ''' and returns Thursday 13 April.
    ''' </summary>
    Public Function GetLastTradingDay(ByVal CalcDate As Date) As Date

        Dim dt As Date

        dt = CalcDate

        Do
            dt = dt.AddDays(-1)
            If (dt.DayOfWeek <> DayOfWeek.Sunday) And (dt.DayOfWeek <> DayOfWeek.Saturday) Then
                If Not IsPublicHoliday(dt) Then
                    Return dt
                End If
            End If
        Loop


    End Function

    ''' <summary>
    ''' Counts trading days backwards, excluding CalcDate, and returns the NumberOfDays-th one, so 1
    ''' gives the same result as GetLastTradingDay. i begins at 0, so a value of zero or less never
    ''' matches and the loop runs until AddDays passes Date.MinValue and throws.
    ''' </summary>
    Public Function GetGraphDayStartup(ByVal CalcDate As Date, ByVal NumberOfDays As Integer) As Date

        Dim dt As Date
        Dim i As Integer

        dt = CalcDate


        Do
            dt = dt.AddDays(-1)

            If (dt.DayOfWeek <> DayOfWeek.Sunday) And (dt.DayOfWeek <> DayOfWeek.Saturday) Then
                If Not IsPublicHoliday(dt) Then
                    i += 1
                    If i = NumberOfDays Then
                        Return dt
                    End If

                End If
            End If
        Loop


    End Function

    Public Function GetOptionExpiryDay(ByVal pFuture As String) As Integer

        'Get expiry date of Option after contract name

        Dim DaysCount As Integer

        ' Needs at least two space-separated tokens, and a first token of five or more characters,
        ' or the indexing and Substring calls throw. For example, "MAR06 X" takes the
        ' third-Thursday branch and returns 16, since 1 March 2006 is a Wednesday and its
        ' Thursdays are the 2nd, 9th and 16th.
        Dim FutureArr() As String = pFuture.Split(" "c)
        Dim month As String
        Dim year As String
        Dim MonthNumber As Integer
        Dim YearNumber As Integer
        Dim ResultDate As Date

        Dim counter As Integer


        DaysCount = 0

        month = FutureArr(0).Substring(0, 3)
        year = FutureArr(0).Substring(3, 2)

        ' Relies on implicit String-to-Integer conversion: "20" & "06" gives "2006", stored as
        ' 2006, while non-digit year characters throw InvalidCastException.
        YearNumber = "20" & year
        MonthNumber = GetMonthNumber(month)

        ' An unknown month makes GetMonthNumber return 0, and this constructor then throws
        ' ArgumentOutOfRangeException.
        ResultDate = New Date(YearNumber, MonthNumber, 1)

        Select Case FutureArr(1)
            Case "WMAZ", "YMAZ", "SUNS", "WEAT", "SOYA", "YMS", "WMS"
                ' Walks back from the first of the contract month and stops on the fifth trading
                ' day before it, which lies in the previous month; only the day number is
                ' returned, so that month is lost. For MAR06 it counts 28, 27, 24, 23 and 22
                ' February 2006 and returns 22.
                Do While (DaysCount < 5)
                    ResultDate = ResultDate.AddDays(-1)

                    If (ResultDate.DayOfWeek <> DayOfWeek.Sunday) And (ResultDate.DayOfWeek <> DayOfWeek.Saturday) Then

                        If Not IsPublicHoliday(ResultDate) Then
                            DaysCount = DaysCount + 1
                        End If

                    End If
                Loop
                Return ResultDate.Day
            Case Else
                ' Work out the third Thursday of every month.
                counter = 0
                ' Scans forward from the 1st counting Thursdays; the third one always falls
                ' between the 15th and the 21st, so the loop ends inside the month.
                While (True)
                    If ResultDate.DayOfWeek() = System.DayOfWeek.Thursday Then
                        counter = counter + 1
                        If counter = 3 Then
                            Return ResultDate.Day
                        End If
                    End If
                    ResultDate = ResultDate.AddDays(1)
                End While
        End Select

    End Function

    ''' <summary>
    ''' Its code list must match GetOptionExpiryDay's. For those codes only the year and month of
    ''' pSettlementDate are used, and the full date of the fifth trading day before that month's
    ''' first is returned; any other code returns pSettlementDate unchanged.
    ''' </summary>
    Public Function GetOptionExpiryDate(ByVal pSettlementDate As Date, ByVal pFutureName As String) As Date

        Dim FutureArr() As String = pFutureName.Split(" "c)
        Dim DaysCount As Integer
        Dim ResultDate As Date

        Select Case FutureArr(1)
            Case "WMAZ", "YMAZ", "SUNS", "WEAT", "SOYA", "YMS", "WMS"
                ResultDate = New Date(pSettlementDate.Year, pSettlementDate.Month, 1)
                DaysCount = 0

                Do While (DaysCount < 5)
                    ResultDate = ResultDate.AddDays(-1)

                    If (ResultDate.DayOfWeek <> DayOfWeek.Sunday) And (ResultDate.DayOfWeek <> DayOfWeek.Saturday) Then

                        If Not IsPublicHoliday(ResultDate) Then
                            DaysCount = DaysCount + 1
                        End If

                    End If
                Loop
                Return ResultDate
            Case Else
                Return pSettlementDate
        End Select

    End Function

    ''' <summary>
    ''' Matches exact upper-case abbreviations only; anything else falls through to the Integer
    ''' default of 0.
    ''' </summary>
    Private Function GetMonthNumber(ByVal Month As String) As Integer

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
    ''' Mirror of GetLastTradingDay that moves forward and excludes CalcDate; for example, Thursday
    ''' 13 April 2006 returns Tuesday 18 April 2006.
    ''' </summary>
    Public Function GetNextTradingDay(ByVal CalcDate As Date) As Date

        Dim dt As Date

        dt = CalcDate

        Do
            dt = dt.AddDays(1)
            If (dt.DayOfWeek <> DayOfWeek.Sunday) And (dt.DayOfWeek <> DayOfWeek.Saturday) Then
                If Not IsPublicHoliday(dt) Then
                    Return dt
                End If
            End If
        Loop

    End Function


    ''' <summary>
    ''' Uses exact Date equality, so dt must carry no time of day. Every holiday here is built at
    ''' midnight, and because AddDays keeps the time, a CalcDate with a time part never matches a
    ''' holiday.
    ''' </summary>
    Private Function IsPublicHoliday(ByVal dt As Date) As Boolean

        If dt = NewYearsDay(dt.Year) Then Return True
        If dt = HumanRightsDay(dt.Year) Then Return True
        If dt = GoodFriday(dt.Year) Then Return True
        If dt = FamilyDay(dt.Year) Then Return True
        If dt = FreedomDay(dt.Year) Then Return True
        If dt = WorkersDay(dt.Year) Then Return True
        If dt = YouthDay(dt.Year) Then Return True
        If dt = NationalWomensDay(dt.Year) Then Return True
        If dt = HeritageDay(dt.Year) Then Return True
        If dt = DayOfReconciliation(dt.Year) Then Return True
        If dt = ChristmasDay(dt.Year) Then Return True
        If dt = DayOfGoodwill(dt.Year) Then Return True
        If dt = OtherHolidays(dt.Year) Then Return True

        Return False

    End Function

    ''' <summary>
    ''' A holiday on a Sunday moves to the Monday, here and in the functions below that use the same
    ''' test; a Saturday holiday is not moved.
    ''' </summary>
    Private Function NewYearsDay(ByVal year As Integer) As Date

        Dim dt As Date

        dt = New Date(year, 1, 1)
        If dt.DayOfWeek = DayOfWeek.Sunday Then
            dt = dt.AddDays(1)
        End If

        Return dt

    End Function

    Private Function HumanRightsDay(ByVal year As Integer) As Date

        Dim dt As Date

        dt = New Date(year, 3, 21)
        If dt.DayOfWeek = DayOfWeek.Sunday Then
            dt = dt.AddDays(1)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Not moved when it falls on a Sunday; in that case 26 December is already a Monday and is
    ''' returned by DayOfGoodwill.
    ''' </summary>
    Private Function ChristmasDay(ByVal year As Integer) As Date

        Dim dt As Date

        dt = New Date(year, 12, 25)

        Return dt

    End Function
    'FamilyDay
    Private Function FamilyDay(ByVal year As Integer) As Date

        Dim dt As Date

        ' Good Friday plus three days is the Monday after Easter Sunday.
        dt = GoodFriday(year).AddDays(3)
        Return dt

    End Function
    'FreedomDay
    Private Function FreedomDay(ByVal year As Integer) As Date

        Dim dt As Date

        dt = New Date(year, 4, 27)
        If dt.DayOfWeek = DayOfWeek.Sunday Then
            dt = dt.AddDays(1)
        End If

        Return dt

    End Function

    Private Function WorkersDay(ByVal year As Integer) As Date

        Dim dt As Date

        dt = New Date(year, 5, 1)
        If dt.DayOfWeek = DayOfWeek.Sunday Then
            dt = dt.AddDays(1)
        End If

        Return dt

    End Function

    Private Function YouthDay(ByVal year As Integer) As Date

        Dim dt As Date

        dt = New Date(year, 6, 16)
        If dt.DayOfWeek = DayOfWeek.Sunday Then
            dt = dt.AddDays(1)
        End If

        Return dt

    End Function

    Private Function NationalWomensDay(ByVal year As Integer) As Date

        Dim dt As Date

        dt = New Date(year, 8, 9)
        If dt.DayOfWeek = DayOfWeek.Sunday Then
            dt = dt.AddDays(1)
        End If

        Return dt

    End Function

    Private Function HeritageDay(ByVal year As Integer) As Date

        Dim dt As Date

        dt = New Date(year, 9, 24)
        If dt.DayOfWeek = DayOfWeek.Sunday Then
            dt = dt.AddDays(1)
        End If

        Return dt

    End Function

    Private Function DayOfReconciliation(ByVal year As Integer) As Date

        Dim dt As Date

        dt = New Date(year, 12, 16)
        If dt.DayOfWeek = DayOfWeek.Sunday Then
            dt = dt.AddDays(1)
        End If

        Return dt

    End Function

    Private Function DayOfGoodwill(ByVal year As Integer) As Date

        Dim dt As Date

        dt = New Date(year, 12, 26)
        If dt.DayOfWeek = DayOfWeek.Sunday Then
            dt = dt.AddDays(1)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Returns a fixed extra holiday only for 2006. Every other year gets the default Date, 1
    ''' January 0001 at midnight, which IsPublicHoliday can match only on that day.
    ''' </summary>
    Private Function OtherHolidays(ByVal year As Integer) As Date

        Select Case year

            Case 2006

                Dim dt As Date = New Date(2006, 3, 1)
                Return dt

        End Select

    End Function


    ''' <summary>
    ''' Uses fixed dates for 2003 to 2010 and the computus for any other year.
    ''' </summary>
    Private Function GoodFriday(ByVal year As Integer) As Date

        Select Case year
            Case 2003
                Return New Date(2003, 4, 18)
            Case 2004
                Return New Date(2004, 4, 9)
            Case 2005
                Return New Date(2005, 3, 25)
            Case 2006
                Return New Date(2006, 4, 14)
            Case 2007
                Return New Date(2007, 4, 6)
            Case 2008
                Return New Date(2008, 3, 21)
            Case 2009
                Return New Date(2009, 4, 10)
            Case 2010
                Return New Date(2010, 4, 2)
            Case Else
                ' Easter Sunday by the Gregorian computus; Good Friday is two days before.
                Dim a As Integer = year Mod 19
                Dim b As Integer = year \ 100
                Dim c As Integer = year Mod 100
                Dim h As Integer = (19 * a + b - (b \ 4) - ((b - ((b + 8) \ 25) + 1) \ 3) + 15) Mod 30
                Dim l As Integer = (32 + 2 * (b Mod 4) + 2 * (c \ 4) - h - (c Mod 4)) Mod 7
                Dim n As Integer = h + l - 7 * ((a + 11 * h + 22 * l) \ 451) + 114
                ' n encodes the month and day. For 2011, a = 16, b = 20, c = 11, h = 28, l = 5 and
                ' n = 147, so the month is 147 \ 31 = 4, the day is 147 Mod 31 + 1 = 24, and Good
                ' Friday is 22 April 2011.
                Return New Date(year, n \ 31, (n Mod 31) + 1).AddDays(-2)
        End Select

    End Function

End Class
