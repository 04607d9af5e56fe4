''' <summary>
''' Computes a margin payment for a portfolio of futures and options. AddItem parses each contract
''' name into a MarginPortfolioItem and merges repeated names into a sorted portfolio. Calculate
''' turns every item into 18 scenario exposures scaled by position: nine price steps twice, and for
''' options the two halves use a raised and a lowered volatility. It then sums exposures per
''' underlying and per group, charging spreads from scenario slopes and capped offset ratios, and
''' combines the offset groups into one worst-scenario loss plus the full losses of the groups
''' without SSMR. BLK and N price options, BLKV and BLKVNR solve for volatility, and every scenario
''' array is indexed 0 to 17 as two nine-step halves.
''' </summary>
Public Class MarginCalculator

    'this sub will accept a list of MarginPortfolioItems and calculate the margin
    'requirement based on the submitted portfolio of derivatives
    Public Portfolio As MarginPortfolio

    Public Sub New()
        Me.Portfolio = New MarginPortfolio
    End Sub

    ''' <summary>
    ''' One contract line. AddItem fills its inputs. Calculate later writes Premium and
    ''' ContractResidualExposures, and when option expiry is requested it also overwrites
    ''' SettlementDate and NE.
    ''' </summary>
    Public Class MarginPortfolioItem
        Public IMR As Double
        Public CSMR As Double
        Public SSMR As Double
        ''' <summary>
        ''' Calculate stores here the 18 exposures already multiplied by ClosePos. For the first
        ''' item of an underlying, this same array also becomes that underlying's running sum.
        ''' </summary>
        Public ContractResidualExposures() As Double
        Public IsOption As Boolean
        Private _ContractName As String
        Public UnderlyingName As String
        Public ClosePos As Integer
        Public FuturesPrice As Double
        Public PutCall As String
        Public Volatility As Double
        Public SettlementDate As Date
        Public Nominal As Integer
        ''' <summary>
        ''' Enters CalcVolatilityScenarios through (NE - 1) / NE and NE + 1, so it must be nonzero;
        ''' CalcNE yields values of the form 90 * k + 45.
        ''' </summary>
        Public NE As Integer
        Public VSR As Double
        Public Strike As Double
        Public Group As String
        Public Premium As Double
        Public Client As String

        Public Property ContractName() As String
            Get
                Return _ContractName
            End Get
            Set(ByVal Value As String)
                _ContractName = Value
                ' Needs at least two space-separated words or tmp(1) throws. For example "XYZ JUN
                ' 150 C" gives UnderlyingName "XYZ JUN", Group "JUN", PutCall "C" and Strike 150.
                Dim tmp() As String = _ContractName.Split(" ")
                Me.UnderlyingName = tmp(0) & " " & tmp(1)
                Me.Group = tmp(1)
                ' An option is recognised by a length over 10 and a last word of P or C. The
                ' setter never sets IsOption back to False.
                If _ContractName.Length > 10 AndAlso (_ContractName.EndsWith(" P") Or _ContractName.EndsWith(" C")) Then
                    Me.IsOption = True
                    Me.PutCall = tmp(tmp.Length - 1)
                    Me.Strike = CDbl(tmp(tmp.Length - 2))
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Keyed by the full contract name, so Calculate visits items in sorted key order and each name
    ''' appears once.
    ''' </summary>
    Public Class MarginPortfolio
        Inherits SortedList
    End Class

    Public Sub AddItem(ByVal Contract As String, ByVal Volatility As Double, ByVal VSR As Double, ByVal Nominal As Integer, ByVal Position As Integer, _
    ByVal FuturesPrice As Double, ByVal IMR As Double, ByVal SettlementDate As Date, ByVal NE As Integer, ByVal CSMR As Double, ByVal SSMR As Double)
        Dim MPI As New MarginPortfolioItem
        With MPI
            ' Its setter derives UnderlyingName, Group, IsOption, PutCall and Strike from the
            ' name.
            .ContractName = Contract
            .Volatility = Volatility
            .VSR = VSR
            .Nominal = Nominal
            .ClosePos = Position
            .FuturesPrice = FuturesPrice
            .IMR = IMR
            .SettlementDate = SettlementDate
            .NE = NE
            .CSMR = CSMR
            .SSMR = SSMR
        End With
        ' A repeated name only adds its position to the stored item, and the new call's prices,
        ' margins and dates are dropped. For example +5 then -2 on one name leaves ClosePos 3.
        If Me.Portfolio.ContainsKey(MPI.ContractName) = False Then
            Me.Portfolio.Add(MPI.ContractName, MPI)
        Else
            Dim mpi2 As MarginPortfolioItem = CType(Me.Portfolio.Item(MPI.ContractName), MarginPortfolioItem)
            mpi2.ClosePos = MPI.ClosePos + mpi2.ClosePos
        End If
    End Sub

    ''' <summary>
    ''' Returns the payment in whole units, or 0 if any step throws. Items keep the Premium, Group
    ''' and exposure arrays written here.
    ''' </summary>
    Public Function Calculate(ByVal CalcDate As Date, ByVal CalcOptionExpiry As Boolean) As Integer
        Try
            Dim MarginPayment As Integer = 0
            Dim CalcGroups As Hashtable
            Dim CalcResults As Hashtable
            Dim objGroup As ContractGroup
            Dim td As New TradingDay
            Dim NextTradingDay As Date

            ' This date, not CalcDate, is the margin date for every scenario and premium below.
            NextTradingDay = td.GetNextTradingDay(CalcDate)

            For Each mpi As MarginPortfolioItem In Me.Portfolio.Values

                Dim Premium As Double = 0
                If CalcOptionExpiry = True Then
                    ' SettlementDate is overwritten, so calling again with CalcOptionExpiry True
                    ' passes the already converted date back into GetOptionExpiryDate.
                    mpi.SettlementDate = td.GetOptionExpiryDate(mpi.SettlementDate, mpi.UnderlyingName)
                    mpi.NE = CalcNE(CalcDate, mpi.SettlementDate)
                End If

                ' Exposures come back for one unit, with IMR rounded to an Integer, and are scaled
                ' by ClosePos below. For example an exposure of -40 with ClosePos -3 becomes 120.
                Dim strNRE() As Double = Me.CalculateResidualExposures(mpi.IsOption, NextTradingDay, _
                mpi.FuturesPrice, mpi.Nominal, CInt(mpi.IMR), mpi.PutCall, mpi.SettlementDate, mpi.NE, mpi.VSR, mpi.Strike, mpi.Volatility, _
                Premium)
                mpi.Premium = Premium
                For I As Integer = 0 To 17
                    strNRE(I) = strNRE(I) * mpi.ClosePos
                Next
                mpi.ContractResidualExposures = strNRE
            Next

            CalcGroups = New Hashtable
            '1a) Sum up ResidualExposures for each contract
            Dim Contracts As New Hashtable
            Dim ctm As ContractClass
            For Each mpi As MarginPortfolioItem In Me.Portfolio.Values
                If Contracts.ContainsKey(mpi.UnderlyingName) = False Then
                    ctm = New ContractClass
                    ctm.Name = mpi.UnderlyingName
                    ctm.NRE = New Double(17) {}
                    ' The item's own array is assigned, not a copy, so the additions in the Else
                    ' branch also change this first item's ContractResidualExposures.
                    ctm.NRE = mpi.ContractResidualExposures
                    ' IMR, CSMR and SSMR come from the first item of each underlying in key order;
                    ' later items only add exposures.
                    ctm.IMR = mpi.IMR
                    ctm.CSMR = mpi.CSMR
                    ctm.SSMR = mpi.SSMR
                    If mpi.Group = "" Then
                        Dim tmp() As String = mpi.UnderlyingName.Split(" ")
                        mpi.Group = tmp(1)
                    End If
                    ctm.ContractGroup = mpi.Group
                    Contracts.Add(ctm.Name, ctm)
                Else
                    ctm = CType(Contracts(mpi.UnderlyingName), ContractClass)
                    For I As Integer = 0 To 17
                        ctm.NRE(I) = ctm.NRE(I) + mpi.ContractResidualExposures(I)
                    Next
                End If
            Next

            For Each ctm In Contracts.Values
                '1b) Calculate deltas for each NRE
                Dim Deltas() As Double = Me.CalcDeltas(ctm.NRE, ctm.IMR)
                ' After the negation CDM holds the worst scenario loss as a positive number: a
                ' lowest NRE of -750 gives 750, provided CDM starts at or above that minimum.
                For I As Integer = 0 To ctm.NRE.Length - 1
                    If ctm.NRE(I) < ctm.CDM Then ctm.CDM = ctm.NRE(I)
                Next
                ctm.CDM = (ctm.CDM * -1)
                For I As Integer = 0 To Deltas.Length - 1
                    If Deltas(I) > ctm.Delta Then ctm.Delta = Deltas(I)
                Next
                '1c) Aggregate ResidualExposure into at group level with PRE
                If CalcGroups.ContainsKey(ctm.ContractGroup) = False Then
                    Dim objGroup2 As New ContractGroup
                    objGroup2.GroupName = ctm.ContractGroup
                    objGroup2.PRE = New Double(17) {}
                    objGroup2.MinPRE = 0
                    ' MinPRE is rescanned from 0 over the running sums, so after a group's last
                    ' contract MinPREPosition marks its worst scenario. It is left unchanged when
                    ' no sum is negative.
                    For I As Integer = 0 To 17
                        objGroup2.PRE(I) = objGroup2.PRE(I) + ctm.NRE(I)
                        If objGroup2.PRE(I) < objGroup2.MinPRE Then
                            objGroup2.MinPRE = objGroup2.PRE(I)
                            objGroup2.MinPREPosition = I
                        End If
                    Next
                    If ctm.IMR < objGroup2.MinIMR Then objGroup2.MinIMR = ctm.IMR
                    ' Falls back to this contract's IMR while MinIMR is still zero; each later
                    ' contract of the group lowers it to its own IMR when that is less.
                    If objGroup2.MinIMR = 0 Then objGroup2.MinIMR = ctm.IMR
                    objGroup2.CDM = ctm.CDM
                    objGroup2.SSMR = ctm.SSMR
                    CalcGroups.Add(objGroup2.GroupName, objGroup2)
                Else
                    objGroup = CType(CalcGroups(ctm.ContractGroup), ContractGroup)
                    objGroup.MinPRE = 0
                    For I As Integer = 0 To 17
                        objGroup.PRE(I) = objGroup.PRE(I) + ctm.NRE(I)
                        If objGroup.PRE(I) < objGroup.MinPRE Then
                            objGroup.MinPRE = objGroup.PRE(I)
                            objGroup.MinPREPosition = I
                        End If
                    Next
                    objGroup.CDM = objGroup.CDM + ctm.CDM
                    If ctm.IMR < objGroup.MinIMR Then objGroup.MinIMR = ctm.IMR
                End If
            Next

            ' Runs only after every group is complete. After is the contract's loss in its group's
            ' worst scenario, and Benefit = CDM - After. For example CDM 500 with NRE -200 there
            ' gives After 200 and Benefit 300.
            For Each ctm In Contracts.Values
                objGroup = CType(CalcGroups(ctm.ContractGroup), ContractGroup)
                Dim Pos As Integer = objGroup.MinPREPosition
                ctm.After = (ctm.NRE(Pos) * -1)
                ctm.Benefit = ctm.CDM - ctm.After
                If ctm.Benefit = 0 Then
                    ' Benefit is 0 here, so Slack is After floored at 0. Such a contract's own
                    ' worst scenario coincides with the group's.
                    ctm.Slack = Math.Max(ctm.Benefit, ctm.After)
                    objGroup.Slack = objGroup.Slack + ctm.Slack
                Else
                    objGroup.Benefit = objGroup.Benefit + ctm.Benefit
                    ctm.Slack = 0
                End If
            Next

            'determination of premium benefit
            'determination of CSM
            For Each ctm In Contracts.Values
                objGroup = CType(CalcGroups(ctm.ContractGroup), ContractGroup)
                ' Slack contracts take the group's Benefit over Slack, capped at 1. For example
                ' Benefit 300 over Slack 400 gives 0.75. Slack is never negative, so one branch
                ' always applies.
                If ctm.Slack > 0 Then
                    ctm.OffsetPremium = objGroup.Benefit / objGroup.Slack
                    If ctm.OffsetPremium > 1 Then ctm.OffsetPremium = 1
                ElseIf ctm.Slack = 0 Then
                    ctm.OffsetPremium = 1
                End If

                ' CInt rounds half to even. Delta 2.5, CSMR 100 and OffsetPremium 0.75 give 187.5,
                ' which becomes 188.
                ctm.CSM = CInt(ctm.Delta * ctm.CSMR * ctm.OffsetPremium)

                objGroup.CSM = objGroup.CSM + ctm.CSM
                ' Rebuilt for every contract from the running group CSM, so only the pass over a
                ' group's last contract leaves PRE minus the group's full CSM.
                objGroup.UnadjustedNRE = New Double(17) {}

                For I As Integer = 0 To 17
                    objGroup.UnadjustedNRE(I) = objGroup.PRE(I) - objGroup.CSM
                Next

                CalcGroups.Item(ctm.ContractGroup) = objGroup
            Next

            CalcResults = New Hashtable
            Dim FinalMargin As New FinalMargin
            FinalMargin.PRE = New Double(17) {}
            FinalMargin.UnadjustedNRE = New Double(17) {}
            FinalMargin.AdjustedNRE = New Double(17) {}
            For Each objGroup In CalcGroups.Values
                ' Only groups with a positive SSMR join the offset. Each scenario is floored at
                ' -CDM, so a group loses no more than its contracts' summed worst losses, and SDM
                ' follows the lowest floored value.
                If objGroup.SSMR > 0 Then
                    'determination of margin before spread offset benefit
                    'determination of SDM
                    objGroup.AdjustedNRE = New Double(17) {}

                    For I As Integer = 0 To 17
                        objGroup.AdjustedNRE(I) = Math.Max(-objGroup.CDM, objGroup.UnadjustedNRE(I))

                        If objGroup.AdjustedNRE(I) < objGroup.SDM Then
                            objGroup.SDM = objGroup.AdjustedNRE(I)
                        End If

                        ' Sums the floored exposures of all offset groups scenario by scenario.
                        FinalMargin.PRE(I) = FinalMargin.PRE(I) + objGroup.AdjustedNRE(I)
                    Next
                    objGroup.SDM = (objGroup.SDM * -1)
                End If
            Next

            'determination of final margin before spread offset benefit
            FinalMargin.MarginNREPosition = 0
            Dim Margin As Double = 0

            'INFO: FinalMargin.PRE must be populated with objGroup.AdjustedNRE here
            For I As Integer = 0 To 17
                ' MarginNREPosition becomes the scenario with the lowest combined exposure and
                ' stays 0 when none is negative.
                If FinalMargin.PRE(I) < Margin Then
                    Margin = FinalMargin.PRE(I)
                    FinalMargin.MarginNREPosition = I
                End If
            Next

            For Each objGroup In CalcGroups.Values
                If objGroup.SSMR > 0 Then
                    'calculation of inter series delta
                    objGroup.Delta = 0
                    objGroup.DeltaPos = 0
                    ' CalcGroupDeltas only raises MaxDelta and MaxDeltaPos, so both are reset
                    ' first. It uses the group's smallest IMR, and its ByRef maximum becomes the
                    ' group Delta used for SSM.
                    Dim sde() As Double = CalcGroupDeltas(objGroup.AdjustedNRE, objGroup.MinIMR, objGroup.Delta, objGroup.DeltaPos)

                    'determination of margin after spread offset benefit
                    'determination of SSM
                    objGroup.After = objGroup.AdjustedNRE(FinalMargin.MarginNREPosition) * -1
                    ' The same Benefit and Slack split as for contracts, one level up. After is
                    ' the group's loss in the portfolio's worst scenario, and Benefit = SDM -
                    ' After.
                    objGroup.Benefit = objGroup.SDM - objGroup.After
                    If objGroup.Benefit = 0 Then
                        objGroup.Slack = Math.Max(objGroup.Benefit, objGroup.After)
                        FinalMargin.Slack = FinalMargin.Slack + objGroup.Slack
                    Else
                        FinalMargin.Benefit = FinalMargin.Benefit + objGroup.Benefit
                        objGroup.Slack = 0
                    End If

                    'determination of final margin before spread offset benefit
                    FinalMargin.MarginBeforeOffset = FinalMargin.MarginBeforeOffset + objGroup.SDM

                Else
                    objGroup.Slack = 0
                    ' Groups without SSMR stay outside the offset, and their CDM is added in full
                    ' to the payment.
                    FinalMargin.NoOffsetMargins = FinalMargin.NoOffsetMargins + Math.Abs(objGroup.CDM)
                End If

            Next

            For Each objGroup In CalcGroups.Values
                ' The same capped ratio as for contracts, from portfolio totals. Benefit 600 over
                ' Slack 1000 gives 0.6, and with SSMR 200 and Delta 1.25 SSM becomes 150.
                If objGroup.Slack > 0 Then
                    objGroup.OffsetPremium = (FinalMargin.Benefit / FinalMargin.Slack)
                    If objGroup.OffsetPremium > 1 Then objGroup.OffsetPremium = 1
                ElseIf objGroup.Slack = 0 Then
                    objGroup.OffsetPremium = 1
                End If

                ' A group with SSMR 0 had its Slack set to 0, so its OffsetPremium is 1 and its
                ' zero SSMR makes this product 0.
                objGroup.SSM = CInt(objGroup.SSMR * objGroup.OffsetPremium * objGroup.Delta)
                FinalMargin.TotalSSM = FinalMargin.TotalSSM + objGroup.SSM
            Next

            ' Subtracts total SSM from every combined scenario, floors each at
            ' -MarginBeforeOffset, and keeps the lowest as Margin, compared against its starting
            ' value.
            For I As Integer = 0 To 17
                FinalMargin.UnadjustedNRE(I) = FinalMargin.PRE(I) - FinalMargin.TotalSSM
                FinalMargin.AdjustedNRE(I) = Math.Max(FinalMargin.UnadjustedNRE(I), -FinalMargin.MarginBeforeOffset)
                If FinalMargin.AdjustedNRE(I) < FinalMargin.Margin Then FinalMargin.Margin = FinalMargin.AdjustedNRE(I)
            Next

            Dim dblMarginPayment As Double
            ' For example a lowest adjusted exposure of -1200 and NoOffsetMargins 300 give a
            ' payment of 1500.
            dblMarginPayment = (-FinalMargin.Margin) + FinalMargin.NoOffsetMargins

            Return CInt(dblMarginPayment)
        Catch ex As Exception
            ' An exception anywhere above ends the calculation with 0.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Fills entries 0-7 from neighbours in the first half and 9-16 in the second. The extra x
    ''' increment keeps slopes from crossing halves, leaving entries 8 and 17 at 0. Each step spans
    ''' a quarter of IMR (z + 0.25 - z is 0.25), so NRE 100 and 150 with IMR 80 give |50 / 20| =
    ''' 2.5.
    ''' </summary>
    Private Function CalcDeltas(ByVal pNRE() As Double, ByVal pIMR As Double) As Double()
        Dim arrDeltas(17) As Double
        Dim z As Single
        Dim x As Integer
        x = 0
        For z = -1 To 0.75 Step 0.25
            arrDeltas(x) = Math.Abs((pNRE(x + 1) - pNRE(x)) / ((z + 0.25 - z) * pIMR))
            arrDeltas(x) = Math.Round(arrDeltas(x), 2)
            x = x + 1
        Next
        x = x + 1
        For z = -1 To 0.75 Step 0.25
            arrDeltas(x) = Math.Abs((pNRE(x + 1) - pNRE(x)) / ((z + 0.25 - z) * pIMR))
            arrDeltas(x) = Math.Round(arrDeltas(x), 2)
            x = x + 1
        Next
        Return arrDeltas
    End Function

    ''' <summary>
    ''' Same slopes as CalcDeltas, but also reports the steepest through ByRef arguments, with
    ''' MaxDeltaPos as the lower index of that pair. A slope only replaces MaxDelta when it exceeds
    ''' the incoming value, so callers reset both arguments first.
    ''' </summary>
    Private Function CalcGroupDeltas(ByVal pNRE() As Double, ByVal pIMR As Double, ByRef MaxDelta As Double, ByRef MaxDeltaPos As Integer) As Double()
        Dim arrDeltas(17) As Double
        Dim z As Single
        Dim x As Integer
        x = 0
        For z = -1 To 0.75 Step 0.25
            arrDeltas(x) = Math.Abs((pNRE(x + 1) - pNRE(x)) / ((z + 0.25 - z) * pIMR))
            arrDeltas(x) = Math.Round(arrDeltas(x), 2)
            If arrDeltas(x) > MaxDelta Then
                MaxDelta = arrDeltas(x)
                MaxDeltaPos = x
            End If
            x = x + 1
        Next
        x = x + 1
        For z = -1 To 0.75 Step 0.25
            arrDeltas(x) = Math.Abs((pNRE(x + 1) - pNRE(x)) / ((z + 0.25 - z) * pIMR))
            arrDeltas(x) = Math.Round(arrDeltas(x), 2)
            If arrDeltas(x) > MaxDelta Then
                MaxDelta = arrDeltas(x)
                MaxDeltaPos = x
            End If
            x = x + 1
        Next
        Return arrDeltas
    End Function

    ''' <summary>
    ''' Computes exactly what CalcGroupDeltas computes, including the ByRef maximum.
    ''' </summary>
    Private Function CalcSeriesDeltas(ByVal pNRE() As Double, ByVal pIMR As Double, ByRef MaxDelta As Double, ByRef MaxDeltaPos As Integer) As Double()
        Dim arrDeltas(17) As Double
        Dim z As Single
        Dim x As Integer
        x = 0
        For z = -1 To 0.75 Step 0.25
            arrDeltas(x) = Math.Abs((pNRE(x + 1) - pNRE(x)) / ((z + 0.25 - z) * pIMR))
            arrDeltas(x) = Math.Round(arrDeltas(x), 2)
            If arrDeltas(x) > MaxDelta Then
                MaxDelta = arrDeltas(x)
                MaxDeltaPos = x
            End If
            x = x + 1
        Next
        x = x + 1
        For z = -1 To 0.75 Step 0.25
            arrDeltas(x) = Math.Abs((pNRE(x + 1) - pNRE(x)) / ((z + 0.25 - z) * pIMR))
            arrDeltas(x) = Math.Round(arrDeltas(x), 2)
            If arrDeltas(x) > MaxDelta Then
                MaxDelta = arrDeltas(x)
                MaxDeltaPos = x
            End If
            x = x + 1
        Next
        Return arrDeltas
    End Function

    Public Function CalcOptionPrice(ByVal pCalcDate As Date, ByVal pOptionVolatility As Double, ByVal pPutCall As String, ByVal pFuturesPrice As Double, ByVal pStrike As Double, ByVal pSettlementDate As Date, ByVal pNominal As Integer) As Double
        Dim dblOptionPricePerShare As Double = BLK(pPutCall, pFuturesPrice, pStrike, pOptionVolatility, pSettlementDate, pCalcDate)
        ' Prices one unit with BLK and scales by nominal. Math.Round to 0 places rounds half to
        ' even.
        Dim dblOptionPrice As Double = Math.Round(dblOptionPricePerShare * pNominal, 0)
        Return dblOptionPrice
    End Function

    Private Function CalcOptionVolatility(ByVal pCalcDate As Date, ByVal pGuess As Double, ByVal pOptionPrice As Double, ByVal pPutCall As String, ByVal pFuturesPrice As Double, ByVal pStrike As Double, ByVal pSettlementDate As Date, ByVal pNominal As Integer) As Double
        ' Divides by nominal so BLKV solves on the same per-unit scale that CalcOptionPrice prices
        ' on.
        Dim dblVolatility As Double = BLKV(pPutCall, pFuturesPrice, pStrike, pOptionPrice / pNominal, pSettlementDate, pCalcDate, pGuess)
        Return dblVolatility
    End Function

    ''' <summary>
    ''' Values an option on a future with no discounting. pVol is a percentage, and time is whole
    ''' days over 365.
    ''' </summary>
    Public Function BLK(ByVal pPutCall As String, ByVal pFuturesPrice As Double, ByVal pExercisePrice As Double, ByVal pVol As Double, ByVal pMaturityDate As Date, ByVal pCalcDate As Date) As Double
        'Calculate time till expiry (MaturityDate-CalcDate)
        Dim ts As TimeSpan = pMaturityDate.Subtract(pCalcDate)
        Dim blkIndex As Double
        Dim blkd1 As Double
        Dim blkd2 As Double
        Dim blkFU As Double
        Dim blkEX As Double
        Dim blkT As Double
        Dim blkPrice As Double

        'This is what we will work with.
        blkFU = pFuturesPrice
        blkEX = pExercisePrice
        ' ts.Days drops partial days; 182 days gives about 0.4986.
        blkT = CDbl(ts.Days / 365)

        'pVol is a percentage. Make it per unit.
        Dim blkStdDev As Double = pVol / 100

        ' At or after maturity, or with no volatility, only intrinsic value is left, e.g. F 105 and K 100 give 5.
        If blkT <= 0 Or blkStdDev = 0 Then
            blkPrice = Math.Max(blkFU - blkEX, 0)
        Else
            'Calculate d1 and d2
            Dim ln As Double = Math.Log(blkFU / blkEX)
            Dim variance As Double = 0.5 * (blkStdDev ^ 2) * blkT
            Dim sd As Double = blkStdDev * Math.Sqrt(blkT)
            blkd1 = (ln + variance) / sd

            ' blkd2 repeats d1, and blkIndex is d1 less the standard deviation over the period.
            blkd2 = (Math.Log(blkFU / blkEX) + (Math.Pow(blkStdDev, 2) * blkT / 2)) / (blkStdDev * Math.Sqrt(blkT))
            blkIndex = blkd2 - blkStdDev * Math.Sqrt(blkT)

            ' Computes F·N(d1) - K·N(d2), a call value. F 100, K 100, vol 20 and one year give d
            ' values 0.1 and -0.1 and a price of about 7.97.
            blkPrice = (blkFU * N(blkd2)) - (blkEX * N(blkIndex))

        End If
        'Check if Call or Put
        If pPutCall = "C" Then
            BLK = Math.Max(blkPrice, blkFU - blkEX)
        ElseIf pPutCall = "P" Then
            BLK = Math.Max(blkPrice - blkFU + blkEX, blkEX - blkFU)
        End If

    End Function

    ''' <summary>
    ''' Approximates the standard normal distribution function. It evaluates the tail for |z| and
    ''' reflects it by the sign Y. At z = 0 the coefficients a2 to a6 sum to 1.253314, half of a1,
    ''' so the result is exactly 0.5.
    ''' </summary>
    Private Function N(ByVal z As Double) As Double

        Const a1 As Double = 2.506628 'square root of 2xPi
        Const a2 As Double = 0.319382
        Const a3 As Double = -0.356564
        Const a4 As Double = 1.781478
        Const a5 As Double = -1.821256
        Const a6 As Double = 1.330274

        Dim Y As Integer
        Dim V As Double

        If (z > 0 Or z = 0) = True Then Y = 1 Else Y = -1

        '*** k = 1 / (1 + 0.2316419 * z) ***
        V = 1 / (1 + (0.2316419 * Y * z))

        N = 0.5 + Y * (0.5 - System.Math.Exp((z * -z) / 2) / a1 * (V * (a2 + V * (a3 + V * (a4 + V * (a5 + V * a6))))))

    End Function

    ''' <summary>
    ''' Solves for the percent volatility that reproduces pOptionPrice, by false position between 0
    ''' and 100. Each round interpolates a probe from the errors at both ends, then moves any end
    ''' whose error shares the probe's sign. It returns the probe once the move is within 0.01%
    ''' relative. After 20 rounds it hands the last probe to BLKVNR.
    ''' </summary>
    Public Function BLKV(ByVal pPutCall As String, ByVal pCurrentPrice As Double, ByVal pExercisePrice As Double, ByVal pOptionPrice As Double, ByVal pMaturityDate As Date, ByVal pCalcDate As Date, ByVal pGuess As Double) As Double
        Dim IV_D As Double
        Dim IV_ProbeValue As Double
        Dim IV_ProbeDiff As Double
        Dim IV_ProbeOlsVol As Double
        Dim IV_Maximum_Iterations As Integer = 20
        Dim IV_Allowed_Error As Double = 0.0001
        Dim IV_VolA As Double = 0
        Dim IV_VolD As Double = 100
        Dim IV_Vol As Double
        Dim IV_Diff As Double
        Dim IV_Iteration As Integer

        'We keep repeating in the loop below while
        'the number of Iterations is smaller than
        'specified
        For IV_Iteration = 1 To IV_Maximum_Iterations
            IV_Diff = BLK(pPutCall, pCurrentPrice, pExercisePrice, IV_VolA, pMaturityDate, pCalcDate) - pOptionPrice
            IV_Vol = BLK(pPutCall, pCurrentPrice, pExercisePrice, IV_VolD, pMaturityDate, pCalcDate) - pOptionPrice
            IV_ProbeOlsVol = IV_VolD
            IV_ProbeValue = IV_VolD - ((IV_Vol * (IV_VolA - IV_VolD)) / (IV_Diff - IV_Vol))
            IV_ProbeDiff = BLK(pPutCall, pCurrentPrice, pExercisePrice, IV_ProbeValue, pMaturityDate, pCalcDate) - pOptionPrice
            If ((IV_ProbeDiff < 0) And (IV_Diff < 0)) Then
                ' While IV_VolA is still 0 this ratio divides by zero and gives Infinity or NaN,
                ' which never passes the test, so the end is moved instead.
                IV_D = Math.Abs((IV_VolA - IV_ProbeValue) / IV_VolA)
                If (IV_D <= IV_Allowed_Error) Then
                    BLKV = IV_ProbeValue
                    Exit Function
                Else
                    IV_VolA = IV_ProbeValue
                End If
            End If
            If ((IV_ProbeDiff < 0) And (IV_Vol < 0)) Then
                IV_D = Math.Abs((IV_ProbeOlsVol - IV_ProbeValue) / IV_ProbeOlsVol)
                If (IV_D <= IV_Allowed_Error) Then
                    BLKV = IV_ProbeValue
                    Exit Function
                Else
                    IV_VolD = IV_ProbeValue
                End If
            End If
            If ((IV_ProbeDiff > 0) And (IV_Diff > 0)) Then
                IV_D = Math.Abs((IV_VolA - IV_ProbeValue) / IV_VolA)
                If (IV_D <= IV_Allowed_Error) Then
                    BLKV = IV_ProbeValue
                    Exit Function
                Else
                    IV_VolA = IV_ProbeValue
                End If
            End If
            If ((IV_ProbeDiff > 0) And (IV_Vol > 0)) Then
                IV_D = Math.Abs((IV_ProbeOlsVol - IV_ProbeValue) / IV_ProbeOlsVol)
                If (IV_D <= IV_Allowed_Error) Then
                    BLKV = IV_ProbeValue
                    Exit Function
                Else
                    IV_VolD = IV_ProbeValue
                End If
            End If
        Next
        'Next implied vol calc if not works
        BLKV = BLKVNR(pPutCall, pCurrentPrice, pExercisePrice, pOptionPrice, pMaturityDate, pCalcDate, IV_ProbeValue)
    End Function

    ''' <summary>
    ''' Runs secant steps from the points 10 and pGuess. Once the next step would change the point
    ''' by at most 0.01% relative, it returns the current point, not the new one. It returns 0 if 20
    ''' steps do not get there.
    ''' </summary>
    Private Function BLKVNR(ByVal pPutCall As String, ByVal pCurrentPrice As Double, ByVal pExercisePrice As Double, ByVal pOptionPrice As Double, ByVal pMaturityDate As Date, ByVal pCalcDate As Date, ByVal pGuess As Double) As Double
        Dim IV_ProbeValue As Double
        Dim IV_ProbeOlsVol As Double
        Dim IV_Maximum_Iterations As Integer = 20
        Dim IV_Allowed_Error As Double = 0.0001
        Dim IV_D As Double
        Dim IV_Diff As Double
        Dim IV_Iteration As Integer
        Dim IV_PrevVol As Double = 10
        Dim IV_Vol As Double = pGuess
        IV_ProbeOlsVol = BLK(pPutCall, pCurrentPrice, pExercisePrice, 10, pMaturityDate, pCalcDate) - pOptionPrice
        For IV_Iteration = 1 To IV_Maximum_Iterations
            IV_Diff = BLK(pPutCall, pCurrentPrice, pExercisePrice, IV_Vol, pMaturityDate, pCalcDate) - pOptionPrice
            IV_ProbeValue = IV_Vol - ((IV_Diff * (IV_PrevVol - IV_Vol)) / (IV_ProbeOlsVol - IV_Diff))
            IV_D = Math.Abs((IV_ProbeValue - IV_Vol) / IV_ProbeValue)
            If (IV_D <= IV_Allowed_Error) Then
                BLKVNR = IV_Vol
                Exit Function
            End If
            IV_ProbeOlsVol = IV_Diff
            IV_PrevVol = IV_Vol
            IV_Vol = IV_ProbeValue
        Next
        BLKVNR = 0
    End Function

    Private Function CalcNE(ByVal pMarginDate As Date, ByVal pSettlementDate As Date) As Integer
        Dim tMonthNumSD As Integer
        Dim tMonthNumMD As Integer
        Dim tDayDiff As Integer
        Dim tBlockPeriod As Integer
        Dim tNE As Integer
        tMonthNumSD = pSettlementDate.Year * 12 + pSettlementDate.Month
        tMonthNumMD = pMarginDate.Year * 12 + pMarginDate.Month
        tDayDiff = pSettlementDate.Day - pMarginDate.Day
        ' Counts calendar months and subtracts one when the settlement day is not after the margin
        ' day, then takes whole quarters. For example 10 Jan to 20 Jun gives 5 months, 1 block and
        ' NE 135. 10 Jan to 5 Mar gives 1 month, 0 blocks and NE 45. A past date can give -45.
        tBlockPeriod = tMonthNumSD - tMonthNumMD
        If tDayDiff <= 0 Then
            tBlockPeriod = tBlockPeriod - 1
        End If
        Dim tBlocks As Integer = CInt(Math.Floor(tBlockPeriod / 3))
        tNE = 90 * tBlocks + 45
        Return tNE
    End Function

    ''' <summary>
    ''' Returns 18 exposures for one position of pNominal units. For options, prem receives the
    ''' current premium; for futures it is left as passed.
    ''' </summary>
    Public Function CalculateResidualExposures(ByVal pIsOption As Boolean, ByVal pMarginDate As Date, ByVal pLastPrice As Double, ByVal pNominal As Integer, ByVal pIMR As Integer, ByVal pPutCall As String, ByVal pSettlementDate As Date, ByVal pNE As Integer, ByVal pVSR As Double, ByVal pStrike As Double, ByVal pVolatility As Double, ByRef prem As Double) As Double()
        Dim td As New TradingDay
        ' The premium below is priced at this date, while the option scenarios use pMarginDate.
        Dim NextMTMDate As Date = td.GetLastTradingDay(pMarginDate)
        Dim PS() As Integer = CalcFutureScenarios(pLastPrice, pNominal, pIMR)
        Dim SE() As Integer
        If pIsOption = True Then
            Dim VS() As Double = CalcVolatilityScenarios(pVolatility, pVSR, pNE)
            Dim SV() As Integer = CalcOptionScenarios(VS, PS, pStrike, pNominal, pSettlementDate, pMarginDate, pPutCall)
            Dim dblOptionPricePerShare As Double = BLK(pPutCall, pLastPrice, pStrike, pVolatility, pSettlementDate, NextMTMDate)
            Dim OP As Double = Math.Round(dblOptionPricePerShare * pNominal, 0)
            SE = CalcScenarioExposures(SV, OP)
            prem = OP
        Else
            ' For futures, each exposure is scenario value minus price times nominal, so the
            ' centre scenarios 4 and 13 are 0 apart from rounding.
            SE = CalcScenarioExposures(PS, pLastPrice * pNominal)
        End If
        Dim strNRE(17) As Double
        For I As Integer = 0 To 17
            strNRE(I) = SE(I)
        Next
        CalculateResidualExposures = strNRE
    End Function

    Public Function CalcOptionScenarios(ByVal pVS() As Double, ByVal pPS() As Integer, ByVal pStrike As Double, ByVal pPos As Integer, ByVal pExpiryDate As Date, ByVal pNextMTMDate As Date, ByVal pPutCall As String) As Integer()
        Dim SV(17) As Integer
        Dim R As Integer = 0
        Dim P As Integer = 0
        For I As Single = 0 To pVS.Length - 1
            SV(R) = CInt(BLK(pPutCall, pPS(P), pStrike * pPos, pVS(CInt(I)), pExpiryDate, pNextMTMDate))
            R = R + 1
            P = P + 1
            If P = 9 Then P = 0
        Next
        Return SV
    End Function

    ''' <summary>
    ''' Subtracts the current value from each scenario value with CInt rounding; pSV may hold at
    ''' most 18 entries.
    ''' </summary>
    Public Function CalcScenarioExposures(ByVal pSV() As Integer, ByVal pMTM As Double) As Integer()
        Dim SE(17) As Integer
        For I As Single = 0 To pSV.Length - 1
            SE(CInt(I)) = CInt(pSV(CInt(I)) - pMTM)
        Next
        Return SE
    End Function

    Public Function CalcVolatilityScenarios(ByVal pVols As Double, ByVal pVSR As Double, ByVal pNE As Integer) As Double()
        Dim VS(17) As Double
        Dim R As Integer = 0
        For I As Single = -1 To 1 Step 0.25
            VS(R) = pVols * Math.Sqrt(Math.Pow(3.5 * I, 2) / (pNE + 1) + (pNE - 1) / pNE) + pVSR
            VS(R + 9) = pVols * Math.Sqrt(Math.Pow(3.5 * I, 2) / (pNE + 1) + (pNE - 1) / pNE) - pVSR
            R = R + 1
        Next
        Return VS
    End Function

    ''' <summary>
    ''' Builds nine values from price times position, moved in quarter-IMR steps, then copies them
    ''' into 9-17. Price 100, position 10 and IMR 80 give 920, 940 ... 1080.
    ''' </summary>
    Public Function CalcFutureScenarios(ByVal pMTM As Double, ByVal pPos As Integer, ByVal pIMR As Integer) As Integer()
        Dim FS(17) As Integer
        Dim r As Integer = 0
        For S As Single = -1 To 1 Step 0.25
            FS(r) = CInt(pMTM * pPos + S * pIMR)
            r = r + 1
        Next
        For I As Single = 0 To 8 Step 1
            FS(CInt(I + 9)) = FS(CInt(I))
        Next
        Return FS
    End Function

End Class
