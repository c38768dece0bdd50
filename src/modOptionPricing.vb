Option Strict Off
Option Explicit On
''' <summary>
''' Black-Scholes pricing, Greeks, implied volatility and required-volatility price search. Any
''' failure comes back as 0 or False, never as an exception.
''' </summary>
Module modOptionPricing


    '------------------------------------------------------------------------
    '
    ' Option Pricing
    ' Ce module permet de calculer la premium d'un Put ou d'un Call
    '
    '------------------------------------------------------------------------
    Public Const Mya1 As Double = 0.31938153
    ''' <summary>
    ''' Mya1 to Mya5 and MyR are the polynomial coefficients and the t scale used by MyNORMSDIST;
    ''' changing any of them moves every price.
    ''' </summary>
    Public Const Mya2 As Double = -0.356563782
    Public Const Mya3 As Double = 1.78147793799999
    Public Const Mya4 As Double = -1.82125597800001
    Public Const Mya5 As Double = 1.33027442983335
    Public Const MyR As Double = 0.2316419
    Public Const MyPI As Double = 3.1415926535898
    ''' <summary>
    ''' Number of decimal places for MyRound; theta and vega are rounded to it, so they move in
    ''' steps of 0.0001.
    ''' </summary>
    Public vPrecisionPrice As Double = 4

    ' *********************
    ' *********************
    ' Common Functions 
    ' *********************
    ' *********************
    Function MyNORMSDIST(ByVal x As Double) As Double
        ' This function is the Standard Normal Cumulative Distribution Function
        ' It is also known as the Gauss distribution, and has 1 parameter
        '
        ' Fastest way I can calculate this 
        'Note: CND functions are commonly found in stat packages as well as models in business programming
        Dim CND As Double
        Dim hasSign As Boolean = False

        ' The approximation holds for x >= 0, so negative x is mirrored and reflected at the end
        ' as N(-x) = 1 - N(x).
        If x < 0.0# Then
            hasSign = True
            x = (-x)
        End If

        Dim z As Double = (Math.Exp(-x ^ 2 / 2)) / Math.Sqrt(2 * MyPI)
        Dim t As Double = 1 / (1 + MyR * x)

        ' Check value: at x = 0, t = 1 and the coefficients sum to about 1.2533, so 1 - 0.39894 *
        ' 1.2533 is about 0.5.
        CND = 1 - z * (Mya1 * t + Mya2 * t ^ 2 + Mya3 * t ^ 3 + Mya4 * t ^ 4 + Mya5 * t ^ 5)
        If hasSign = True Then
            CND = 1 - CND
        End If
        MyNORMSDIST = CND
    End Function

    ''' <summary>
    ''' Ties return x; MyMin below does the same.
    ''' </summary>
    Public Function MyMax(ByVal x As Double, ByVal y As Double) As Double
        If x >= y Then MyMax = x Else MyMax = y
    End Function
    Public Function MyMin(ByVal x As Double, ByVal y As Double) As Double
        If x <= y Then MyMin = x Else MyMin = y
    End Function

    ''' <summary>
    ''' Standard normal density; fi below computes the same value.
    ''' </summary>
    Function phi(ByVal x As Double) As Double
        phi = (1 / Math.Sqrt(2 * MyPI)) * Math.Exp(-x ^ 2 / 2)
    End Function
    Function fi(ByVal x As Double) As Double
        fi = (1 / Math.Sqrt(2 * MyPI)) * Math.Exp(-x ^ 2 / 2)
    End Function

    Public Function Gauss(ByVal x As Double) As Double
        Gauss = MyNORMSDIST(x)
    End Function

    ''' <summary>
    ''' Fills price, delta, theta, gamma, vega and rho through the ByRef arguments and returns True
    ''' only when a known option type was priced. varDays is in years and the rates and volatility
    ''' are fractions, because callers pass days / 365 and percent / 100.
    ''' </summary>
    Public Function ALL_Greeks(ByVal Model As String, ByVal Put_Call As String, ByVal varMarket As Double, ByVal varStrike As Double, ByVal varDays As Double, ByVal varIntRate As Double, ByVal varDividend As Double, ByVal varIV As Double, ByRef optP As Double, ByRef optD As Double, ByRef optT As Double, ByRef optG As Double, ByRef optV As Double, ByRef optR As Double, Optional ByVal PerUnit As Double = 1, Optional ByVal AllowBelowIntrinsic As Boolean = False) As Boolean
        On Error GoTo errHandler
        ' Only the first three letters count, case-insensitive, so "Black" and "BASIC" both select
        ' the closed form.
        Dim BSMod = UCase(Microsoft.VisualBasic.Left(Model, 3))
        Select Case BSMod
            Case "BAS"
                ' Black Scholes Option Pricer
                ' varMarket = market price, varStrike = strike
                ' varDays = Days
                ' varIntRate = interest rate, varDividend = dividend
                ' varIV = implied volatility
                Dim d1 As Double
                Dim d2 As Double
                ' This local hides the module function fi, so inside this method fi is a plain
                ' number.
                Dim fi As Double

                'Black-Scholes put and call option pricing function
                If varMarket * varIV * varDays > 0 Then
                    Select Case UCase(Microsoft.VisualBasic.Left(Put_Call, 1))
                        Case "C"
                            'given that varMarket and varIV and varDays are all greater than zero
                            d1 = (Math.Log(varMarket / varStrike) + (varIntRate - varDividend + varIV ^ 2 / 2) * varDays) / (varIV * Math.Sqrt(varDays))
                            d2 = (Math.Log(varMarket / varStrike) + (varIntRate - varDividend - varIV ^ 2 / 2) * varDays) / (varIV * Math.Sqrt(varDays))
                            optP = varMarket * Math.Exp(-1 * varDividend * varDays) * MyNORMSDIST(d1) - varStrike * Math.Exp(-1 * varIntRate * varDays) * MyNORMSDIST(d2)

                            '' American options enforce constraints of present value being worth more than intrinsic value
                            '' and European options allow for options priced below intrinsic value to persist in the market for up to
                            '' one day.

                            If AllowBelowIntrinsic = False Then optP = MyMax(varMarket - varStrike, optP)

                            optD = Math.Exp(-1 * varDividend * varDays) * MyNORMSDIST(d1)

                            ' One day or less to expiry: theta is whatever is left above intrinsic
                            ' value, lost by expiry.
                            If varDays * 365 <= 1 Then 'expiring in less than 1 day
                                optT = MyRound(MyMax(varMarket - varStrike, 0) - optP, vPrecisionPrice)

                            Else
                                ' Theta is the price one calendar day later minus today's price,
                                ' both rounded to vPrecisionPrice places, so decay shows as a
                                ' negative number.
                                optT = -1 * (MyRound(optP, vPrecisionPrice) - MyRound(ALL_GreeksPrice(Model, Put_Call, varMarket, varStrike, (varDays * 365 - 1) / 365, varIntRate, varDividend, varIV, AllowBelowIntrinsic), vPrecisionPrice))
                            End If

                            ' Gamma is the change in delta for a PerUnit rise in spot, in delta
                            ' points times 100 with each delta rounded to 4 places, e.g. 0.5000 to
                            ' 0.5150 gives 1.5.
                            optG = (Math.Round(ALL_GreeksDelta(Model, Put_Call, varMarket + PerUnit, varStrike, varDays, varIntRate, varDividend, varIV) * 100, 4) - Math.Round(optD * 100, 4))

                            ' Vega reprices with volatility one percentage point higher, e.g. 0.25
                            ' becomes 0.26, and returns the rounded price difference.
                            optV = MyRound(MyRound(ALL_GreeksPrice(Model, Put_Call, varMarket, varStrike, varDays, varIntRate, varDividend, (varIV * 100 + 1) / 100, AllowBelowIntrinsic), vPrecisionPrice) - MyRound(optP, vPrecisionPrice), vPrecisionPrice)

                            ' Rho is scaled by 1/100, so it is per one percentage point of
                            ' interest rate.
                            optR = varStrike * varDays * Math.Exp(-1 * varIntRate * varDays) * MyNORMSDIST(d2) * Math.Exp(-1 * varDividend * varDays) / 100

                            Return True
                        Case "P"
                            'given that varMarket and varIV and varDays are all greater than zero
                            d1 = (Math.Log(varMarket / varStrike) + (varIntRate - varDividend + varIV ^ 2 / 2) * varDays) / (varIV * Math.Sqrt(varDays))
                            d2 = (Math.Log(varMarket / varStrike) + (varIntRate - varDividend - varIV ^ 2 / 2) * varDays) / (varIV * Math.Sqrt(varDays))
                            optP = varStrike * Math.Exp(-1 * varIntRate * varDays) * MyNORMSDIST(-1 * d2) - varMarket * Math.Exp(-1 * varDividend * varDays) * MyNORMSDIST(-1 * d1)

                            If AllowBelowIntrinsic = False Then optP = MyMax(-(varMarket - varStrike), optP)

                            ' Put delta is the call delta minus the dividend discount factor, so
                            ' it lies between -1 and 0.
                            optD = Math.Exp(-1 * varDividend * varDays) * (MyNORMSDIST(d1) - 1)
                            fi = MyNORMSDIST(-1 * d1) * Math.Exp(-1 * varDays * varDividend)
                            If varDays * 365 <= 1 Then 'expiring in less than 1 day
                                optT = MyRound(MyMax(-(varMarket - varStrike), 0) - optP, vPrecisionPrice)

                            Else
                                optT = -1 * (MyRound(optP, vPrecisionPrice) - MyRound(ALL_GreeksPrice(Model, Put_Call, varMarket, varStrike, (varDays * 365 - 1) / 365, varIntRate, varDividend, varIV, AllowBelowIntrinsic), vPrecisionPrice))

                            End If
                            optG = (Math.Round(ALL_GreeksDelta(Model, Put_Call, varMarket + PerUnit, varStrike, varDays, varIntRate, varDividend, varIV) * 100, 4) - Math.Round(optD * 100, 4))

                            optV = MyRound(MyRound(ALL_GreeksPrice(Model, Put_Call, varMarket, varStrike, varDays, varIntRate, varDividend, (varIV * 100 + 1) / 100, AllowBelowIntrinsic), vPrecisionPrice) - MyRound(optP, vPrecisionPrice), vPrecisionPrice)

                            optR = (-1 * varStrike * (varDays) * Math.Exp(-1 * varIntRate * varDays) * MyNORMSDIST(-1 * d2)) * Math.Exp(-1 * varDividend * varDays) / 100

                            Return True
                        Case Else
                            MsgBox("Not valid.", , ) 'not valid
                            Return False
                    End Select
                Else 'zero case for one of the variables
                    '' As time approaches expiry, vega and gamma of ATM options blow up to infinity (or minus infinity).
                    '' At expiry and for some small time before expiry, the deltas, gammas and vegas are not defined and are usually set to zero.
                    varDays = MyMax(0, Math.Round(varDays, 3))
                    ' At or past expiry time and rate are rounded to 3 places and clamped at zero,
                    ' and dividends are ignored.
                    varIntRate = MyMax(0, Math.Round(varIntRate, 3))
                    varDividend = 0
                    Dim o As Double
                    Dim varPhi As Double
                    Select Case UCase(Microsoft.VisualBasic.Left(Put_Call, 1))
                        Case "C"
                            varPhi = 1
                        Case "P"
                            varPhi = -1
                        Case Else
                            MsgBox("Not valid.", , )
                            Return False
                    End Select

                    ' fi is a step: a call gets 1 in the money and 0 out, a put gets 1 when spot
                    ' is below strike, and at-the-money both get 0.5.
                    If varMarket < varStrike Then
                        fi = 0.5 * (1 - varPhi)
                    ElseIf varMarket > varStrike Then
                        fi = 0.5 * (1 + varPhi)
                    ElseIf varMarket = varStrike Then
                        fi = 0.5
                    End If

                    o = fi

                    optP = varPhi * (varMarket * Math.Exp(-varDividend * varDays) * fi - varStrike * Math.Exp(-varIntRate * varDays) * o)
                    ' The value just computed is replaced by plain intrinsic value, e.g. a put
                    ' with strike 100 and spot 90 gives 10.
                    optP = MyMax(varPhi * (varMarket - varStrike), 0)
                    optD = varPhi * Math.Exp(-varDividend * varDays) * fi
                    ' Gamma and theta are set to zero at expiry.
                    optG = 0
                    optT = 0
                    optV = (0.01) * (Math.Exp(-varDividend * varDays) * phi(d1) * varMarket * Math.Sqrt(varDays))
                    optR = ((0.01) * varPhi * varStrike * varDays * Math.Exp(-varIntRate * varDays) * (o)) * Math.Exp(-varDividend * varDays)
                    Return True
                End If
            Case "CRR" ' Coxe Ross Rubenstein
            Case Else
                MsgBox("Not valid.", , ) 'not valid
                Return False
        End Select
' Any runtime error jumps here and returns False, with the ByRef outputs left as they were when
' the error hit.
errHandler:
    End Function
    ''' <summary>
    ''' Price only, same closed form as ALL_Greeks. ALL_Greeks reprices through this for theta and
    ''' vega, so the two formulas must stay identical.
    ''' </summary>
    Public Function ALL_GreeksPrice(ByVal Model As String, ByVal Put_Call As String, ByVal varMarket As Double, ByVal varStrike As Double, ByVal varDays As Double, ByVal varIntRate As Double, ByVal varDividend As Double, ByVal varIV As Double, Optional ByVal AllowBelowIntrinsic As Boolean = False) As Double
        On Error GoTo errHandler
        Dim costOptP As Double
        Dim BSMod = UCase(Microsoft.VisualBasic.Left(Model, 3))
        Select Case BSMod
            Case "BAS"
                ' Black Scholes Option Pricer
                ' varMarket = market price, varStrike = strike
                ' varDays = Days
                ' varIntRate = interest rate, varDividend = dividend
                ' varIV = implied volatility
                ' Returns option price
                Dim d1 As Double
                Dim d2 As Double

                'Black-Scholes put and call option pricing function
                If varMarket * varIV * varDays > 0 Then
                    Select Case UCase(Microsoft.VisualBasic.Left(Put_Call, 1))
                        Case "C"
                            'given that varMarket and varIV and varDays are all greater than zero
                            d1 = (Math.Log(varMarket / varStrike) + (varIntRate - varDividend + varIV ^ 2 / 2) * varDays) / (varIV * Math.Sqrt(varDays))
                            d2 = (Math.Log(varMarket / varStrike) + (varIntRate - varDividend - varIV ^ 2 / 2) * varDays) / (varIV * Math.Sqrt(varDays))
                            costOptP = varMarket * Math.Exp(-1 * varDividend * varDays) * MyNORMSDIST(d1) - varStrike * Math.Exp(-1 * varIntRate * varDays) * MyNORMSDIST(d2)

                            If AllowBelowIntrinsic = False Then
                                costOptP = MyMax(varMarket - varStrike, costOptP)
                            End If

                            ALL_GreeksPrice = costOptP
                        Case "P"
                            'given that varMarket and varIV and varDays are all greater than zero
                            d1 = (Math.Log(varMarket / varStrike) + (varIntRate - varDividend + varIV ^ 2 / 2) * varDays) / (varIV * Math.Sqrt(varDays))
                            d2 = (Math.Log(varMarket / varStrike) + (varIntRate - varDividend - varIV ^ 2 / 2) * varDays) / (varIV * Math.Sqrt(varDays))
                            costOptP = varStrike * Math.Exp(-1 * varIntRate * varDays) * MyNORMSDIST(-1 * d2) - varMarket * Math.Exp(-1 * varDividend * varDays) * MyNORMSDIST(-1 * d1)

                            If AllowBelowIntrinsic = False Then
                                costOptP = MyMax(-(varMarket - varStrike), costOptP)
                            End If

                            ALL_GreeksPrice = costOptP
                        Case Else
                            MsgBox("Not valid.", , ) 'not valid
                            Return costOptP
                    End Select
                Else 'zero case for one of the variables
                    ' Same clamping as the expiry branch of ALL_Greeks.
                    varDays = MyMax(0, Math.Round(varDays, 3))
                    varIntRate = MyMax(0, Math.Round(varIntRate, 3))
                    varDividend = 0
                    Dim fi As Double
                    Dim o As Double
                    Dim varPhi As Double
                    Select Case UCase(Microsoft.VisualBasic.Left(Put_Call, 1))
                        Case "C"
                            varPhi = 1
                        Case "P"
                            varPhi = -1
                        Case Else
                            MsgBox("Not valid.", , )
                            Return costOptP
                    End Select

                    If varMarket < varStrike Then
                        fi = 0.5 * (1 - varPhi)
                    ElseIf varMarket > varStrike Then
                        fi = 0.5 * (1 + varPhi)
                    ElseIf varMarket = varStrike Then
                        fi = 0.5
                    End If

                    o = fi

                    ' With zero time this is fi * (spot - strike): call at spot 110, strike 100
                    ' gives 10, at spot = strike gives 0. Unlike ALL_Greeks, it is not replaced by
                    ' intrinsic value.
                    costOptP = varPhi * (varMarket * Math.Exp(-varDividend * varDays) * fi - varStrike * Math.Exp(-varIntRate * varDays) * o)
                    Return costOptP
                End If

            Case "CRR" ' Coxe Ross Rubenstein
            Case Else
                MsgBox("Not valid.", , ) 'not valid
                Return (costOptP) 'not valid
        End Select
errHandler:
    End Function

    ''' <summary>
    ''' Delta alone; used by ALL_Greeks to get gamma by repricing at a shifted spot.
    ''' </summary>
    Public Function ALL_GreeksDelta(ByVal Model As String, ByVal Put_Call As String, ByVal varMarket As Double, ByVal varStrike As Double, ByVal varDays As Double, ByVal varIntRate As Double, ByVal varDividend As Double, ByVal varIV As Double) As Double
        On Error GoTo errHandler
        Dim d1, d2, optDelta As Double
        Dim BSMod = UCase(Microsoft.VisualBasic.Left(Model, 3))
        Select Case BSMod
            Case "BAS"

                'Black-Scholes put and call option pricing function
                Select Case UCase(Microsoft.VisualBasic.Left(Put_Call, 1))
                    Case "C"
                        'given that varMarket and varIV and varDays are all greater than zero
                        If varMarket * varIV * varDays > 0 Then

                            ' Call delta is only computed with positive spot, volatility and time;
                            ' otherwise a message is shown and 0 is returned.
                            d1 = (Math.Log(varMarket / varStrike) + (varIntRate - varDividend + varIV ^ 2 / 2) * varDays) / (varIV * Math.Sqrt(varDays))
                            d2 = (Math.Log(varMarket / varStrike) + (varIntRate - varDividend - varIV ^ 2 / 2) * varDays) / (varIV * Math.Sqrt(varDays))
                            optDelta = Math.Exp(-1 * varDividend * varDays) * MyNORMSDIST(d1) 'delta (for change in security)
                            Return optDelta
                        Else
                            MsgBox("Not valid.", , )
                            Return 0 'not valid
                        End If
                    Case "P"
                        d1 = (Math.Log(varMarket / varStrike) + (varIntRate - varDividend + varIV ^ 2 / 2) * varDays) / (varIV * Math.Sqrt(varDays))
                        d2 = (Math.Log(varMarket / varStrike) + (varIntRate - varDividend - varIV ^ 2 / 2) * varDays) / (varIV * Math.Sqrt(varDays))
                        optDelta = Math.Exp(-1 * varDividend * varDays) * (MyNORMSDIST(d1) - 1) 'delta
                        Return optDelta
                    Case Else
                        MsgBox("Not valid.", , )
                        Return 0 'not valid
                End Select

            Case "CRR" ' Coxe Ross Rubenstein
            Case Else
                MsgBox("Not valid.", , )
                Return d2 'not valid
        End Select
' Errors end here and return 0.
errHandler:
    End Function

    '-------------------------
    ' Implied Volatility
    '-------------------------
    Public Function IVol(ByVal CALLorPUT As String, ByVal UnadjustedPrice As Double, ByVal StrikePrice As Double, ByVal StartDate As Double, ByVal EndDate As Double, ByVal OptionPremium As Double, ByVal RiskFreeRate As Double, Optional ByVal DividendYield As Double = 0, Optional ByVal WeekDaysOnlyMode As Boolean = False, Optional ByVal Precision As Double = 0.0005, Optional ByVal AllowBelowIntrinsic As Boolean = False, Optional ByVal Guess As Double = 0.5) As Double

        ' Guess, the bounds and the result are in volatility percent (0.5 means 0.5%). They are
        ' divided by 100 before pricing, while RiskFreeRate and DividendYield reach the pricer as
        ' given.
        Dim varTestPrice As Object

        Dim intII As Double

        '-------------------------------------------------------------------------------------
        '-------------------------------------------------------------------------------------
        ' Parameter Checks

        '-------------------------------------------------------------------------------------
        ' Check that the precision is valid.
        If Precision = 0 Then
            ' Precision is the stopping width of the bisection; zero would never stop it.
            IVol = 0
            GoTo errHandler
        End If

        '-------------------------------------------------------------------------------------
        ' These checks are about checking that we have possible inputs.
        ' If we know that the inputs can never be valid, then why let them carry on?

        '-------------------------------------------------------------------------------------
        ' Check that the inputs are numeric
        If Not IsNumeric(UnadjustedPrice) Then
            IVol = 0
            GoTo errHandler
        End If
        If Not IsNumeric(StrikePrice) Then
            IVol = 0
            GoTo errHandler
        End If
        If Not IsNumeric(EndDate) Then
            If IsDate(EndDate) Then
                ' May or may not be numeric, but we'll test it as a number later
            Else
                IVol = 0
                GoTo errHandler
            End If
        End If
        If Not IsNumeric(StartDate) Then
            If IsDate(StartDate) Then
                ' May or may not be numeric, but we'll test it as a number later
            Else
                IVol = 0
                GoTo errHandler
            End If
        End If
        If Not IsNumeric(OptionPremium) Then
            IVol = 0
            GoTo errHandler
        End If
        If Not IsNumeric(RiskFreeRate) Then
            IVol = 0
            GoTo errHandler
        End If
        If Not IsNumeric(DividendYield) Then
            IVol = 0
            GoTo errHandler
        End If
        If Not IsNumeric(Precision) Then
            IVol = 0
            GoTo errHandler
        End If

        '-------------------------------------------------------------------------------------
        ' Check that the inputs are not silly
        ' Some of these silly inputs may even generate errors, so should not be tested
        ' For example, StartDate can be > EndDate
        If UnadjustedPrice <= 0 Then
            ' Spot, strike and premium must be positive and the rates non-negative; otherwise 0 is
            ' returned.
            IVol = 0
            GoTo errHandler
        End If
        If StrikePrice <= 0 Then
            IVol = 0
            GoTo errHandler
        End If
        If OptionPremium <= 0 Then
            IVol = 0
            GoTo errHandler
        End If
        If RiskFreeRate < 0 Then
            IVol = 0
            GoTo errHandler
        End If
        If DividendYield < 0 Then
            IVol = 0
            GoTo errHandler
        End If
        ' This is an arbitrage test
        ' Calls must be worth less than the stock (at least for non-dividend paying stock)
        ' This check included as no implied vol exists if these are violated.
        If OptionPremium > UnadjustedPrice Then
            ' A premium above the stock price cannot be matched at any volatility, so the search
            ' below would not find a bracket.
            IVol = 0
            GoTo errHandler
        End If

        '-------------------------------------------------------------------------------------
        '-------------------------------------------------------------------------------------
        ' Guard against imminent Divide by Zero
        If EndDate = 0 Then
            ' Note: It is debatable as to what to return in this case.  Zero may not be the best.
            IVol = 0
            GoTo errHandler
        End If

        '-------------------------------------------------------------------------------------
        '-------------------------------------------------------------------------------------
        ' Call or Put
        Dim lngCallPut As Long

        ' Accepts "0", "c", "call" or anything starting with c for a call, and "1", "p", "put" or
        ' anything starting with p for a put; anything else returns 0.
        ' Each is rewritten to "C" or "P" so the pricer's first-letter test and the arbitrage
        ' check below see an uppercase letter.
        If CALLorPUT = "0" Then
            lngCallPut = 0 : CALLorPUT = "C"
        ElseIf LCase(CALLorPUT) = "c" Then
            lngCallPut = 0 : CALLorPUT = "C"
        ElseIf LCase(CALLorPUT) = "call" Then
            lngCallPut = 0 : CALLorPUT = "C"
        ElseIf LCase(CALLorPUT) Like "c*" Then
            lngCallPut = 0 : CALLorPUT = "C"
        ElseIf CALLorPUT = "1" Then
            lngCallPut = 1 : CALLorPUT = "P"
        ElseIf LCase(CALLorPUT) = "p" Then
            lngCallPut = 1 : CALLorPUT = "P"
        ElseIf LCase(CALLorPUT) = "put" Then
            lngCallPut = 1 : CALLorPUT = "P"
        ElseIf LCase(CALLorPUT) Like "p*" Then
            lngCallPut = 1 : CALLorPUT = "P"
        Else
            IVol = 0
            GoTo errHandler
        End If

        '-------------------------------------------------------------------------------------
        '-------------------------------------------------------------------------------------
        ' Arbitrage Checks

        Dim No_Arbitrage_Value As Double

        If CALLorPUT Like "C*" Then ' Is it a call or put?
            No_Arbitrage_Value = UnadjustedPrice - StrikePrice
            ' With the default floor the pricer never goes below intrinsic value, so a premium at
            ' or under it has no single volatility. Example: spot 110, strike 100, premium 9
            ' returns 0.
            If OptionPremium <= No_Arbitrage_Value And No_Arbitrage_Value > 0 Then
                ' Can't buy cheap and sell dear.
                IVol = 0
                GoTo errHandler
            End If
        ElseIf CALLorPUT Like "P*" Then 'Put
            ' Note: different no arbitrage value from a call!
            No_Arbitrage_Value = StrikePrice - UnadjustedPrice
            If OptionPremium <= No_Arbitrage_Value And No_Arbitrage_Value > 0 Then
                ' Can't buy cheap and sell dear.
                IVol = 0
                GoTo errHandler
            End If
        End If

        '-------------------------------------------------------------------------------------
        '-------------------------------------------------------------------------------------
        ' Lower and Upper Bounds

        ' Check to see that the dates are numeric.
        If IsNumeric(EndDate) Then
            ' Is the expiry date too close to zero?
            If EndDate <= 0 Then
                IVol = 0
                GoTo errHandler
            End If
        End If

        ' Lower Bound of IV
        intII = 0
        ' Upper Bound of IV
        Dim upperBoundGuess As Double = 0
        ' Doubles Guess until the price reaches the premium, e.g. 0.5, 1, 2, 4. The last guess
        ' that was too cheap becomes the lower bound.
        Do Until upperBoundGuess > 0
            varTestPrice = ALL_GreeksPrice("BAS", CALLorPUT, UnadjustedPrice, StrikePrice, EndDate / 365, RiskFreeRate, DividendYield, Guess / 100, AllowBelowIntrinsic)
            If varTestPrice < OptionPremium Then ' The guess is too small
                intII = Guess
                Guess = Guess * 2
            Else
                ' The guess is too big
                upperBoundGuess = Guess
                ' Once bracketed, the next guess is the midpoint of the lower and upper bounds.
                Guess = intII + (upperBoundGuess - intII) * 0.5
            End If
        Loop

        ' Main Loop
        Do Until upperBoundGuess - intII <= Precision
            ' Bisection: each pass halves the bracket, so a width of 64 needs about 17 passes to
            ' get under 0.0005.
            varTestPrice = ALL_GreeksPrice("BAS", CALLorPUT, UnadjustedPrice, StrikePrice, EndDate / 365, RiskFreeRate, DividendYield, Guess / 100, AllowBelowIntrinsic)
            If varTestPrice < OptionPremium Then ' The guess is too small
                intII = Guess
                ' The price rises with volatility, so a price below the premium moves the lower
                ' bound up.
                Guess = intII + 0.5 * (upperBoundGuess - intII)
            Else
                ' The guess is too big
                upperBoundGuess = Guess
                Guess = upperBoundGuess - 0.5 * (upperBoundGuess - intII)
            End If
        Loop

        ' Return the result !
        IVol = Guess

' The value returned is the last midpoint, within Precision of the bracket ends.
errHandler:
    End Function

    ''' <summary>
    ''' A whole-number dblRound from 0 to 8 means decimal places; any other value is used as the
    ''' step itself. Examples: MyRound(1.23456, 4) = 1.2346 and MyRound(7.3, 0.5) = 7.5.
    ''' </summary>
    Public Function MyRound(ByVal dblValue As Double, ByVal dblRound As Double) As Double
        Dim dblT As Double
        dblT = dblRound
        If Math.Round(dblRound) = dblRound Then
            Select Case dblRound
                Case 0
                    dblT = 1
                Case 1
                    dblT = 1 / 10
                Case 2
                    dblT = 1 / 100
                Case 3
                    dblT = 1 / 1000
                Case 4
                    dblT = 1 / 10000
                Case 5
                    dblT = 1 / 100000
                Case 6
                    dblT = 1 / 1000000
                Case 7
                    dblT = 1 / 10000000
                Case 8
                    dblT = 1 / 100000000
            End Select
        End If
        ' Math.Round rounds halves to even, so MyRound(2.5, 0) = 2 and MyRound(3.5, 0) = 4.
        MyRound = (Math.Round(dblValue / dblT)) * dblT
    End Function
    ''for testing and development 
    Public Function IMktDirect(ByVal CALLorPUT As String, ByVal UnadjustedPrice As Double, ByVal StrikePrice As Double, ByVal StartDate As Double, ByVal EndDate As Double, ByVal OptionPremium As Double, ByVal ReqdIV As Double, ByVal RiskFreeRate As Double, Optional ByVal DividendYield As Double = 0, Optional ByVal WeekDaysOnlyMode As Boolean = False, Optional ByVal Precision As Double = 0.0005, Optional ByVal AllowBelowIntrinsic As Boolean = False) As Double
        ' One-step estimate of the spot that would give ReqdIV, using vega and delta at the
        ' current implied volatility. Returns 0 when ALL_Greeks fails.
        Dim ImpVol As Double = IVol(CALLorPUT, UnadjustedPrice, StrikePrice, StartDate, EndDate, OptionPremium, RiskFreeRate / 100, DividendYield / 100, WeekDaysOnlyMode, Precision, AllowBelowIntrinsic)
        Dim optP, optT, optG, optR, optF, m_CallDelta As Double
        ' Rates and volatility are given in percent here, so they are divided by 100 for
        ' IVol and ALL_Greeks.
        If ALL_Greeks("BAS", CALLorPUT, UnadjustedPrice, StrikePrice, EndDate / 365, RiskFreeRate / 100, DividendYield / 100, (ImpVol) / 100, optP, m_CallDelta, optT, optG, optF, optR) Then

            Dim IVDIFF2 As Double

            Dim mktInv As Double
            IVDIFF2 = ReqdIV - ImpVol
            ' Example: delta 0.5, vega 0.2, ReqdIV 5 points above: 1 / (0.5 - 0.025) = 2.105, so
            ' spot moves down by 0.2 * 2.105 * 5 = 2.105.
            mktInv = 1 / (m_CallDelta - m_CallDelta * IVDIFF2 / 100)
            Dim mktInvDiff As Double
            mktInvDiff = (optF * mktInv) * IVDIFF2

            If CALLorPUT Like "C*" Then ' Is it a call or put?
                IMktDirect = (UnadjustedPrice - mktInvDiff)
            Else ' Put
                IMktDirect = (UnadjustedPrice - mktInvDiff)
            End If
        End If
    End Function

    ''' <summary>
    ''' Finds the spot at which the premium implies ReqdIV: coarse steps of one vega, then fine
    ''' steps of Precision. Each step reruns the full IVol search.
    ''' </summary>
    Public Function IMkt(ByVal CALLorPUT As String, ByVal UnadjustedPrice As Double, ByVal StrikePrice As Double, ByVal StartDate As Double, ByVal EndDate As Double, ByVal OptionPremium As Double, ByVal ReqdIV As Double, ByVal RiskFreeRate As Double, Optional ByVal DividendYield As Double = 0, Optional ByVal WeekDaysOnlyMode As Boolean = False, Optional ByVal Precision As Double = 0.0005, Optional ByVal AllowBelowIntrinsic As Boolean = False) As Double
        Dim optP, optT, optG, optV, optR, m_CallDelta As Double

        '-------------------------------------------------------------------------------------
        ' Parameter Checks
        If Precision = 0 Then
            IMkt = 0
            GoTo errHandler
        End If

        If Not IsNumeric(UnadjustedPrice) Then
            ' A non-positive spot is replaced by the strike, and the remaining sign checks are
            ' skipped.
            UnadjustedPrice = StrikePrice
        Else
            If Not IsNumeric(StrikePrice) Then
                IMkt = 0
                GoTo errHandler
            End If
            If Not IsNumeric(EndDate) Then
                If IsDate(EndDate) Then
                    ' May or may not be numeric, but we'll test it as a number later
                Else
                    IMkt = 0
                    GoTo errHandler
                End If
            End If
            If Not IsNumeric(StartDate) Then
                If IsDate(StartDate) Then
                    ' May or may not be numeric, but we'll test it as a number later
                Else
                    IMkt = 0
                    GoTo errHandler
                End If
            End If
            If Not IsNumeric(OptionPremium) Then
                IMkt = 0
                GoTo errHandler
            End If
            If Not IsNumeric(RiskFreeRate) Then
                IMkt = 0
                GoTo errHandler
            End If
            If Not IsNumeric(DividendYield) Then
                IMkt = 0
                GoTo errHandler
            End If
            If Not IsNumeric(Precision) Then
                IMkt = 0
                GoTo errHandler
            End If

            If UnadjustedPrice <= 0 Then
                UnadjustedPrice = StrikePrice
            Else
                If StrikePrice <= 0 Then
                    IMkt = 0
                    GoTo errHandler
                End If
                If OptionPremium <= 0 Then
                    IMkt = 0
                    GoTo errHandler
                End If
                If RiskFreeRate < 0 Then
                    IMkt = 0
                    GoTo errHandler
                End If
                If DividendYield < 0 Then
                    IMkt = 0
                    GoTo errHandler
                End If
                If OptionPremium > UnadjustedPrice Then
                    IMkt = 0
                    GoTo errHandler
                End If
            End If
        End If

        '-------------------------------------------------------------------------------------
        ' Call or Put
        Dim ImpVol As Double
        Dim lngCallPut As Long

        ' Only the exact words and digits are accepted here; other spellings return 0.
        If CALLorPUT = "0" Then
            lngCallPut = 0
        ElseIf LCase(CALLorPUT) = "c" Then
            lngCallPut = 0
        ElseIf LCase(CALLorPUT) = "call" Then
            lngCallPut = 0
        ElseIf CALLorPUT = "1" Then
            lngCallPut = 1
        ElseIf LCase(CALLorPUT) = "p" Then
            lngCallPut = 1
        ElseIf LCase(CALLorPUT) = "put" Then
            lngCallPut = 1
        Else
            IMkt = 0
            GoTo errHandler
        End If

        ImpVol = IVol(CALLorPUT, UnadjustedPrice, StrikePrice, StartDate, EndDate, OptionPremium, RiskFreeRate / 100, DividendYield / 100, WeekDaysOnlyMode, Precision, AllowBelowIntrinsic)
        If ALL_Greeks("BAS", CALLorPUT, UnadjustedPrice, StrikePrice, EndDate / 365, RiskFreeRate / 100, DividendYield / 100, ImpVol / 100, optP, m_CallDelta, optT, optG, optV, optR) Then
            ' +1 for a call and -1 for a put, so the steps move spot in the direction that lowers
            ' implied volatility for the call.
            Dim dblDirection As Double = CDbl(IIf(m_CallDelta > 0, 1, -1))
            If ReqdIV > ImpVol Then
                ' Steps of one vega until ImpVol reaches ReqdIV. The step stays at the starting
                ' vega; the loop also stops on a negative spot or a vega of zero or less. A 0 from
                ' a failed IVol counts as a volatility in these tests.
                Do Until ReqdIV <= ImpVol Or UnadjustedPrice < 0 Or optV <= 0
                    UnadjustedPrice -= dblDirection * optV
                    ImpVol = IVol(CALLorPUT, UnadjustedPrice, StrikePrice, StartDate, EndDate, OptionPremium, RiskFreeRate / 100, DividendYield / 100, WeekDaysOnlyMode, Precision, AllowBelowIntrinsic)
                Loop
                ' Steps back by Precision until ImpVol is at least Precision below ReqdIV, or spot
                ' turns negative.
                Do Until ReqdIV - ImpVol >= Precision Or UnadjustedPrice < 0
                    UnadjustedPrice += dblDirection * Precision
                    ImpVol = IVol(CALLorPUT, UnadjustedPrice, StrikePrice, StartDate, EndDate, OptionPremium, RiskFreeRate / 100, DividendYield / 100, WeekDaysOnlyMode, Precision, AllowBelowIntrinsic)
                Loop
            Else
                ' The mirror case: coarse steps the other way until ImpVol falls to ReqdIV or
                ' below.
                Do Until ReqdIV >= ImpVol Or UnadjustedPrice < 0 Or optV <= 0
                    UnadjustedPrice += dblDirection * optV
                    ImpVol = IVol(CALLorPUT, UnadjustedPrice, StrikePrice, StartDate, EndDate, OptionPremium, RiskFreeRate / 100, DividendYield / 100, WeekDaysOnlyMode, Precision, AllowBelowIntrinsic)
                Loop
                ' Fine steps until ImpVol is no more than Precision below ReqdIV.
                Do Until ReqdIV - ImpVol <= Precision Or UnadjustedPrice < 0
                    UnadjustedPrice -= dblDirection * Precision
                    ImpVol = IVol(CALLorPUT, UnadjustedPrice, StrikePrice, StartDate, EndDate, OptionPremium, RiskFreeRate / 100, DividendYield / 100, WeekDaysOnlyMode, Precision, AllowBelowIntrinsic)
                Loop
            End If
            ' The spot is returned even if a loop stopped on a negative spot; 0 is returned when
            ' ALL_Greeks fails.
            IMkt = UnadjustedPrice
        End If
errHandler:
    End Function
End Module
