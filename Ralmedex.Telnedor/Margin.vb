''' <summary>
''' Prices options on futures with a Black-style model and also solves the reverse problem: finding
''' the volatility that reproduces a given option price. BLKM builds the model value from the NM
''' normal approximation and floors it at intrinsic value. BLKVM calls BLKM repeatedly inside a
''' secant search. Volatility is given in percent in both, so 20 means 0.2.
''' </summary>
Public Class Margin
#Region "Events"
    Public Event MarginError(ByVal pError As String)
#End Region

#Region "Methods"
    ''' <summary>
    ''' Time to maturity is whole days over 365, with no discounting. Both prices must be positive
    ''' for the logarithm to be finite. Trace: futures 100, strike 100, volatility 20 and 365 days
    ''' give NM1 0.1, NM2 -0.1, and a value of about 7.96 for both the call and the put.
    ''' </summary>
    Public Function BLKM(ByVal pPutCall As String, ByVal pFuturesPrice As Double, ByVal pExercisePrice As Double, ByVal pVol As Double, ByVal pMaturityDate As Date, ByVal pCalcDate As Date) As Double
        Dim diff As TimeSpan = pMaturityDate.Subtract(pCalcDate)
        Dim BLM, BLPutCall, currentPrice, exercisePrice, TTM As Double
        Dim logCPrice, NM1, NM2 As Double
        currentPrice = pFuturesPrice
        exercisePrice = pExercisePrice
        TTM = diff.Days / 365
        Dim volatility As Double
        volatility = pVol / 100
        ' At or past maturity, or with no volatility, only intrinsic value is used. This also
        ' avoids dividing by zero below.
        If TTM <= 0 Or volatility = 0 Then
            BLM = Math.Max(currentPrice - exercisePrice, 0)
        Else
            logCPrice = ((Math.Log(currentPrice / exercisePrice)) + (0.5) * (Math.Pow(volatility, 2)) * (TTM)) / (volatility * Math.Sqrt(TTM))
            NM1 = (Math.Log(currentPrice / exercisePrice) + (Math.Pow(volatility, 2) * TTM) / 2) / (volatility * Math.Sqrt(TTM))
            NM2 = NM1 - volatility * Math.Sqrt(TTM)
            BLM = currentPrice * NM(NM1) - _
              exercisePrice * NM(NM2)
        End If

        ' A put/call code other than exactly "C" or "P" leaves the result at 0.
        If pPutCall = "C" Then
            BLPutCall = Math.Max(BLM, currentPrice - exercisePrice)
        ElseIf pPutCall = "P" Then
            ' The put value comes from put-call parity on the undiscounted call value, floored at
            ' the put's intrinsic value.
            BLPutCall = Math.Max(BLM - currentPrice + exercisePrice, exercisePrice - currentPrice)
        End If

        If BLPutCall < 0 Then
            BLPutCall = -BLPutCall
        End If
        Return BLPutCall
    End Function

    ''' <summary>
    ''' Evaluates the tail for the absolute value of z and mirrors it with z_sign, so NM(-z) equals
    ''' 1 - NM(z). At z 0 the polynomial terms cancel to give about 0.5.
    ''' </summary>
    Private Function NM(ByVal z As Double) As Double
        Dim m_two_pi_sqr As Double = 2.506628
        Dim m_b1 As Double = 0.31938153
        Dim m_b2 As Double = -0.356563782
        Dim m_b3 As Double = 1.781477937
        Dim m_b4 As Double = -1.821255978
        Dim m_b5 As Double = 1.330274429
        Dim z_abs As Double
        Dim z_sign As Integer
        Dim y As Double

        If z > 0 Or z = 0 Then
            z_sign = 1 ' 1 for positive z
        Else
            z_sign = -1 ' -1 for negative z
        End If
        z_abs = z_sign * z
        y = 1 / (1 + 0.2316419 * z_abs)
        NM = 0.5 + z_sign * (0.5 - (Math.Exp(-z * z / 2) / m_two_pi_sqr) * _
          (y * (m_b1 + y * (m_b2 + y * (m_b3 + y * (m_b4 + y * m_b5))))))

    End Function

    ''' <summary>
    ''' Runs up to 20 secant steps from the starting guesses 10 and 80. It returns the last guess
    ''' once the relative change is 0.00001 or less, or 0 if that never happens. The result is in
    ''' BLKM's percent units.
    ''' </summary>
    Public Function BLKVM(ByVal pPutCall As String, ByVal pCurrentPrice As Double, ByVal pExercisePrice As Double, ByVal pOptionPrice As Double, ByVal pMaturityDate As Date, ByVal pCalcDate As Date) As Double
        Const CMAX_ITERATIONS As Integer = 20
        Const CACCURACY As Double = 0.00001
        Dim loopCounter As Integer
        Dim change, estimate, lastGuess, temp, nextGuess As Double
        Dim valueOfOption As Double

        lastGuess = 80

        valueOfOption = BLKM(pPutCall, pCurrentPrice, pExercisePrice, 10, pMaturityDate, pCalcDate) - _
          pOptionPrice
        temp = 10

        For loopCounter = 1 To CMAX_ITERATIONS
            estimate = BLKM(pPutCall, pCurrentPrice, pExercisePrice, lastGuess, pMaturityDate, pCalcDate) _
              - pOptionPrice
            ' This is a secant step between the last two guesses. temp holds the older guess and
            ' is 10 on the first pass.
            nextGuess = lastGuess - estimate * (temp - lastGuess) / (valueOfOption - estimate)
            change = (Math.Abs((nextGuess - lastGuess) / nextGuess))
            If change <= CACCURACY Then
                Return lastGuess
            End If

            valueOfOption = estimate
            temp = lastGuess
            lastGuess = nextGuess
        Next
        Return 0
    End Function

#End Region

End Class
