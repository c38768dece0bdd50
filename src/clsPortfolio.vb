' Tracks one dealer's positions in one symbol and rolls them up into margin figures, exposure, net
' quantities by instrument kind, option greeks and marked-to-market. Positions are added into a
' hashtable; each addition or position change runs calculatespan, which rebuilds the SPAN
' aggregate and exposure from scratch, then checks the risk rules and raises Change. The risk rule
' is looked up from rmsHash, first for this dealer and then for "(ALL)", and its own Change event
' re-runs the risk check. The shared CalcScenario works from the net position table rather than
' from the hashtable, and prices each configured percentage move in the underlying.
Imports System.ComponentModel
Public Class clsPortfolio
    Inherits System.ComponentModel.Component
    'position id (dealer)
    Dim dealer As String
    'segment
    Dim seg As eSegment
    'symbol 
    Dim sSymbol As String

    'total buy quantity
    Dim lBuyQty As Long
    'value at which the long portfolio is purchased
    Dim dBuyValue As Double

    'total short quantity
    Dim lSellQty As Long
    'value at which the short portfolio is sold
    Dim dSellValue As Double

    'net quantity (total quantity - units sold short)
    Dim lNetQty As Long
    'the net value of the portfolio  = dBuyValue - dSellValue
    Dim dNetValue As Double
    'marked-to-market for the portfolio = Last Traded Price (current price) - net value of the portfolio
    Dim dMTM As Double

    'exposure margin
    Dim dExposureMargin As Double
    'total exposure
    Dim dExposure As Double

    ''' <summary>
    ''' Stock, Future and Strike hold summed net quantities of cash, futures and option positions,
    ''' not prices; calculatespan fills them together with the greeks below.
    ''' </summary>
    Dim dStock As Double
    Dim dFuture As Double
    Dim dStrike As Double
    Dim dDelta As Double    'delta of the options
    Dim dGamma As Double
    Dim dTheta As Double
    Dim dVega As Double
    Dim dRho As Double

    'type (position/prev position)
    Dim iType As ePosTable = ePosTable.ePrev
    ''' <summary>
    ''' SPAN aggregate for the whole portfolio, rebuilt from each position's own span data in
    ''' calculatespan when blnLiveMargin is set.
    ''' </summary>
    Dim spandata As New clsSpanArray

    ''' <summary>
    ''' Keyed by "segment,token" of the position's security, so each contract appears once per
    ''' portfolio.
    ''' </summary>
    Private hpos As New Hashtable 'securities traded
    Private cRms As clsRMSSettings 'stores risk related settings - collateral, margin threshold, limits etc.. against a dealer


    'positions of a dealer for a given symbol
    Sub New(ByVal d As String, ByVal type As ePosTable, ByVal s As eSegment, ByVal sym As String)
        dealer = d
        lBuyQty = 0
        lSellQty = 0
        dBuyValue = 0.0
        dSellValue = 0.0
        lNetQty = 0
        dNetValue = 0.0
        dMTM = 0.0

        dExposure = 0.0
        dExposureMargin = 0

        seg = s
        sSymbol = sym
        iType = type

        ' dealer and sSymbol are assigned above because id and Symbol read them to build the key;
        ' a dealer-specific rule wins, and the "(ALL)" rule is used only when none exists.
        Me.RMS = rmsHash(id & "," & Symbol)
        If cRms Is Nothing Then Me.RMS = rmsHash("(ALL)," & Symbol)
    End Sub
    Public Property RMS() As clsRMSSettings
        Get
            Return cRms
        End Get
        Set(ByVal value As clsRMSSettings)
            If Not Me.RMS Is Nothing Then
                ' Assigning a rule with the same id and symbol returns at once, so the handler is
                ' not attached twice and no extra risk check runs.
                If Not value Is Nothing AndAlso (Me.RMS.id = value.id And Me.RMS.symbol = value.symbol) Then Exit Property
                ' The old rule's handler is detached first so changes to a replaced rule no longer
                ' trigger checks here.
                RemoveHandler Me.RMS.Change, AddressOf portrmschange
            End If
            cRms = value
            If Not cRms Is Nothing Then
                AddHandler Me.RMS.Change, AddressOf portrmschange
                ' The new rule is applied straight away, not only on its next change.
                checkRMS()
            End If
        End Set
    End Property
    Private Sub portrmschange(ByVal thing As Object, ByVal e As System.EventArgs)
        Call checkRMS()
    End Sub
    Public ReadOnly Property positionsHash() As Hashtable
        Get
            Return hpos
        End Get
    End Property

    'dealer
    Public ReadOnly Property id() As String
        Get
            Return dealer
        End Get
    End Property

    'position table type (net,buy, sell, trade, prevnet, prevbuy, prevsell, prevtrade)
    Public ReadOnly Property TableType() As ePosTable
        Get
            Return iType
        End Get
    End Property

    'segment
    Public ReadOnly Property Segment() As String
        Get
            ' The enum is converted to its numeric text, which the shared CalcScenario turns back
            ' into a segment with Val.
            Return seg
        End Get
    End Property

    'symbol
    Public ReadOnly Property Symbol() As String
        Get
            Return sSymbol
        End Get
    End Property

    Public ReadOnly Property BuyValue() As Double
        Get
            Return dBuyValue
        End Get
    End Property

    Public ReadOnly Property SellValue() As Double
        Get
            Return dSellValue
        End Get
    End Property

    Public ReadOnly Property NetValue() As Double
        Get
            Return dNetValue
        End Get
    End Property

    Public ReadOnly Property span() As clsSpanArray
        Get
            Return spandata
        End Get
    End Property
    'delta of the portfolio
    Public ReadOnly Property Delta() As Double
        Get
            Return dDelta
        End Get
    End Property
    ''' <summary>
    ''' Slots 1 to 4 receive one simulated result per scenario; CalcScenario never writes slot 0 or
    ''' 5.
    ''' </summary>
    Public dSimScene(5) As Double
    Dim bTriggered(20) As Boolean
    Dim dUsed(20) As Double
    ''' <summary>
    ''' The array itself is returned, so a caller writing into it changes this portfolio's flags.
    ''' </summary>
    Public ReadOnly Property Triggered() As Boolean()
        Get
            Return bTriggered
        End Get
    End Property
    Public ReadOnly Property MTM() As Double
        Get
            Return dMTM
        End Get
    End Property
    Public Property Exposure() As Double
        Get
            Return dExposure
        End Get
        Set(ByVal value As Double)
            dExposure = value

            Dim drr() As DataRow
            Dim e As String = "NSE"
            ' NSE segments and any segment not listed map to "NSE"; only the three BSE segments
            ' map to "BSE".
            Select Case Me.seg
                Case eSegment.eNCM, eSegment.eNFO, eSegment.eNCD
                    e = "NSE"
                Case eSegment.eBCM, eSegment.eBFO, eSegment.eBCD
                    e = "BSE"
            End Select
            Dim per As Double = 0.0
            ' The exposure margin rate comes from the first row matching exchange and symbol; with
            ' no row the rate stays 0 and so does the margin.
            drr = tableExposureMargin.Select("Exchange = '" & e & "' AND Symbol = '" & Symbol & "'")
            If drr.Count > 0 Then
                per = drr(0)("Rate")
            End If
            ' Rate is a percentage, e.g. exposure 200000 at rate 5 gives 200000 * 5 / 100 = 10000.
            dExposureMargin = dExposure * per / 100
        End Set
    End Property
    Public ReadOnly Property ExposureMargin() As Double
        Get
            Return dExposureMargin
        End Get
    End Property
    Public ReadOnly Property Margin() As Double
        Get
            ' Total margin is the SPAN requirement plus the exposure margin worked out by the
            ' Exposure setter.
            Margin = span.TotReq + ExposureMargin
        End Get
    End Property
    Public ReadOnly Property Stock() As Double
        Get
            Return dStock
        End Get
    End Property

    Public ReadOnly Property Future() As Double
        Get
            Return dFuture
        End Get
    End Property

    Public ReadOnly Property Strike() As Double
        Get
            Return dStrike
        End Get
    End Property
    Public ReadOnly Property DN() As Double
        Get
            Return -1 * dDelta
        End Get
    End Property
    'gamma of the options
    Public ReadOnly Property Gamma() As Double
        Get
            Return dGamma
        End Get
    End Property

    'add position to a given dealer
    Public Sub AddPosition(ByRef pos As position)
        If pos.Security.Symbol = Symbol Then
            ' A key that is already present keeps its existing position, but the portfolio is
            ' still recalculated; positions for another symbol are ignored and trigger nothing.
            If hpos.Item(pos.Security.Segment & "," & pos.Security.Token) Is Nothing Then hpos.Add(pos.Security.Segment & "," & pos.Security.Token, pos)
            Call positionChange()
        End If
    End Sub

    'calculate the new span and exposure and associated greeks related to the portfolio
    Public Sub positionChange(Optional ByVal revent As Boolean = True)
        ' revent False recomputes without raising Change, for callers that batch several updates.
        Call calculatespan(revent)
    End Sub

    'calculates the span and the exposure margin and also associated greeks related to the portfolio
    Private Sub calculatespan(ByVal revent As Boolean)
        ' When blnSkipNumericDealers is set, dealer ids that are all digits and longer than 10
        ' characters are never calculated, and every figure keeps its last value.
        If blnSkipNumericDealers AndAlso (IsNumeric(id) And id.Length > 10) Then Exit Sub
        Dim cd As Object = dealerHash(id)
        ' A dealer listed as disabled is skipped entirely, including the risk check and the Change
        ' event.
        If Not cd Is Nothing Then If Not CType(cd, clsDealer).Enable Then Exit Sub
        dMTM = 0
        ' Without blnLiveMargin the SPAN figures and exposure are not reset or rebuilt, so they
        ' keep whatever they last held, while MTM, quantities and greeks are still recalculated
        ' below.
        If blnLiveMargin Then
            'sets all the risk array to 0
            spandata.RiskArrayReset()
            spandata.SOM = 0
            spandata.delta = 0
            spandata.compdelta = 0
            spandata.SpreadCharge = 0
            spandata.netOpt = 0
            'exposure margin to 0
            dExposureMargin = 0.0
            dExposure = 0.0
        End If
        'set all greeks to 0
        dStock = 0.0
        dFuture = 0.0
        dStrike = 0.0
        dDelta = 0.0
        dGamma = 0.0
        dTheta = 0.0
        dVega = 0.0
        dRho = 0.0

        Dim deltaByExpiry As New Hashtable

        'for all securities in the hastable
        Dim lpos As position
        For Each de As Object In hpos
            lpos = de.value

            If blnLiveMargin Then
                'add the span requirement and the risk array and the exposure
                For j As Integer = 0 To spandata.RiskArray.Length - 1
                    spandata.RiskArray(j) += lpos.span.RiskArray(j)
                Next
                spandata.netOpt += lpos.span.netOpt
                spandata.SOM += lpos.span.SOM
                ' The spread charge rate is the largest rate among the securities held; it becomes
                ' an amount only after the composite delta is known.
                spandata.SpreadCharge = Math.Max(spandata.SpreadCharge, lpos.Security.spandata.SpreadCharge)
                ' deltaByExpiry sums composite delta per expiry. The entry is replaced because a
                ' Hashtable value cannot be added in place.
                If deltaByExpiry.ContainsKey(lpos.Security.Expiry) Then
                    Dim a As Double = deltaByExpiry(lpos.Security.Expiry)
                    a += lpos.span.compdelta
                    deltaByExpiry.Remove(lpos.Security.Expiry)
                    deltaByExpiry.Add(lpos.Security.Expiry, a)
                Else
                    deltaByExpiry.Add(lpos.Security.Expiry, lpos.span.compdelta)
                End If
            End If
            dMTM += lpos.MTMGain
            ' Expiry 0 marks cash stock; with an expiry, a positive strike marks an option and
            ' otherwise a future.
            If lpos.Security.Expiry > 0 Then
                If lpos.Security.Strike > 0 Then
                    'for sell position
                    If lpos.NetQty < 0 And blnLiveMargin Then
                        ' Options add exposure only for short net quantity, valued at the
                        ' underlying's price; futures add exposure for long and short alike at
                        ' their own price.
                        dExposure += lpos.Security.greeks.Underlying.Price * Math.Abs(lpos.NetQty)
                    End If
                    dStrike += lpos.NetQty
                Else
                    If blnLiveMargin Then
                        dExposure += lpos.Security.Price * Math.Abs(lpos.NetQty)
                    End If
                    dFuture += lpos.NetQty
                End If
            Else
                dStock += lpos.NetQty
            End If
            dDelta += lpos.Delta
            dGamma += lpos.Gamma
            dTheta += lpos.Theta
            dVega += lpos.Vega
            dRho += lpos.Rho
        Next
        If blnLiveMargin Then
            ' Offsetting across expiries is taken only when two or more expiries exist; with one
            ' expiry compdelta stays at the 0 set above, so the spread charge below becomes 0.
            If deltaByExpiry.Count > 1 Then
                Dim longDelta As Double = 0.0
                Dim shortDelta As Double = 0.0
                For Each de As Object In deltaByExpiry
                    If de.value > 0 Then
                        longDelta += de.value
                    ElseIf de.value < 0 Then
                        shortDelta += de.value
                    End If
                Next
                ' Long and short totals offset each other, e.g. expiries at +30, -20 and -15 give
                ' long 30 and short -35, so compdelta is min(30, 35) = 30.
                spandata.compdelta = Math.Min(longDelta, -1 * shortDelta)
            End If
            ' The rate found in the loop is scaled by the offset delta, e.g. 30 * 250 = 7500.
            spandata.SpreadCharge = spandata.compdelta * spandata.SpreadCharge
            ' The setter works out the exposure margin from the new exposure.
            Exposure = dExposure
        End If

        If 0 And TableType = ePosTable.eNet Then
            'set net values from margincalc table entries

            Dim s As eSegment
            spandata.RiskArrayReset()
            spandata.netOpt = 0
            spandata.SOM = 0
            spandata.SpreadCharge = 0
            dExposure = 0
            s = Segment
            If s = eSegment.eNCM Then s = eSegment.eNFO Else If s = eSegment.eBCM Then s = eSegment.eBFO
            If tableMarginReport.Select("Dealer = '" & id & "' AND Symbol = '" & Symbol & "' AND Segment = " & s, "").Count > 0 Then
                Dim dr = tableMarginReport
                Dim cc = From row In dr Where (row.Field(Of String)("Dealer") = id And row.Field(Of String)("Symbol") = Symbol _
                                               And row.Field(Of Int64)("Segment") = s) _
                        Group By dataGroup = New With {Key .dealer = row.Field(Of String)("Dealer"), Key .symbol = row.Field(Of String)("Symbol"), Key .seg = row.Field(Of Int64)("Segment")} _
                        Into Group _
                        Select grpby = dataGroup, SumMargin = Group.Sum(Function(x) x.Field(Of Double)("TotalMargin")), SumExposure = Group.Sum(Function(x) x.Field(Of Double)("Exposure"))
                Dim count As Int64 = 0
                For Each c In cc
                    count += 1
                    Me.span.SOM = c.SumMargin
                    dExposure = c.SumExposure
                Next
            End If
        End If
        ' Risk limits are checked against the freshly computed figures before listeners are told
        ' of the change.
        checkRMS()
        If revent Then OnPortfolioChange(Nothing)
    End Sub

    Private Sub checkRMS()
        ' Only net portfolios are checked against risk rules; the other position tables are never
        ' checked.
        If TableType <> ePosTable.eNet Then Exit Sub
        Dim cd As Object = dealerHash(id)
        If Not cd Is Nothing Then If Not CType(cd, clsDealer).Enable Then Exit Sub
        If RMS Is Nothing Then
            Dim rule As Object = rmsHash(id & "," & Symbol)
            If rule Is Nothing Then
                rule = rmsHash("(ALL)," & Symbol)
                If rule Is Nothing Then Exit Sub
            End If
            ' Assigning through RMS runs the setter, which attaches the Change handler and itself
            ' calls checkRMS with the rule now set.
            RMS = rule
        End If
        If Not RMS Is Nothing Then checkRMSGlobal(Me)
    End Sub

    Public Custom Event Change As EventHandler
        AddHandler(ByVal value As EventHandler)
            ' Handlers are kept in the component's Events list under the key "Change", which
            ' OnPortfolioChange reads back.
            Events.AddHandler("Change", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Events.RemoveHandler("Change", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            CType(Events("Change"), EventHandler).BeginInvoke(sender, e, Nothing, Nothing)
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Handlers run one by one on the calling thread through DynamicInvoke, so an exception in one,
    ''' wrapped as TargetInvocationException, stops the later ones.
    ''' </summary>
    Protected Sub OnPortfolioChange(ByVal e As EventArgs)
        Dim ChangeEventDelegate As EventHandler = CType(Events("Change"), EventHandler)
        If ChangeEventDelegate IsNot Nothing Then
            For Each d As [Delegate] In ChangeEventDelegate.GetInvocationList()
                d.DynamicInvoke(New Object() {Me, e})
            Next
        End If
    End Sub
    'simulate undPrice/down movement in price upto x% and calculates the mtm value of positions
    Sub CalcScenario()
        ' Fills this portfolio's own dSimScene, passing the segment as the numeric text from the
        ' Segment property.
        CalcScenario(dealer, Symbol, Segment, dSimScene)
    End Sub
    ''' <summary>
    ''' Fills dSimScene from the dealer's net positions, for one symbol and segment or, with "" or
    ''' "(ALL)", for all; clsDealer.CalcScenerio calls it for the whole dealer.
    ''' </summary>
    Shared Sub CalcScenario(ByVal dealer As String, ByVal Symbol As String, ByVal Segment As String, ByVal dSimScene() As Double)
        ' Val turns the numeric text back into the segment; "" and "(ALL)" give 0 and are not used
        ' as filters below.
        Dim seg As eSegment = Val(Segment)
        dSimScene(1) = 0
        dSimScene(2) = 0
        dSimScene(3) = 0
        dSimScene(4) = 0
        Dim dr() As DataRow
        Dim s As ePosTable = ePosTable.eNet
        Dim str As String = ""
        If str <> "" Then str &= " AND "
        ' Only rows with open quantity or some MTM are read, so rows with neither do not affect
        ' any scenario.
        str &= "(NetQty <> 0 or MTM <> 0)"
        If str <> "" Then str &= " AND "
        str &= "Dealer = '" & dealer & "'"

        If Not Symbol = "" And Not Symbol = "(ALL)" Then
            If str <> "" Then str &= " AND "
            str &= "Symbol = '" & Symbol & "'"
        End If
        If Not Segment = "" And Not Segment = "(ALL)" Then
            If str <> "" Then str &= " AND "
            ' A segment filter widens to the whole exchange: any NSE segment selects all three NSE
            ' segments, and anything else selects the three BSE segments.
            If seg = eSegment.eNCM Or seg = eSegment.eNFO Or seg = eSegment.eNCD Then
                str &= "(Segment in (" & eSegment.eNCM & "," & eSegment.eNFO & "," & eSegment.eNCD & "))"
            Else
                str &= "(Segment in (" & eSegment.eBCM & "," & eSegment.eBFO & "," & eSegment.eBCD & "))"
            End If
        End If
        dr = tableNetPos(s).Select(str, "Dealer,Symbol,Expiry,Strike,Opt")
        If dr.Count > 0 Then
            Dim before, after As Double
            before = 0.0
            after = 0.0
            Dim dt As DataTable
            dt = dr.CopyToDataTable
            ' Non-option rows are grouped by symbol alone, so a symbol's cash and futures rows are
            ' netted into one quantity and value.
            Dim c = From row In dt Where Not row.Field(Of Double)("Strike") > 0 _
                    Group By dataGroup = New With {Key .symbol = row.Field(Of String)("Symbol")} _
                    Into Group _
                    Select grpby = dataGroup, SumNetQty = Group.Sum(Function(x) x.Field(Of Int64)("NetQty")), SumNetValue = Group.Sum(Function(x) x.Field(Of Double)("NetVal")), SumMtmValue = Group.Sum(Function(x) x.Field(Of Double)("MTMVal")), SumMtm = Group.Sum(Function(x) x.Field(Of Double)("MTM")), SumToday = Group.Sum(Function(x) x.Field(Of Double)("TodayMTM"))
            ' Options stay separate per contract, grouped by segment, token, expiry, strike and
            ' type, so each can be repriced on its own.
            Dim c1 = From row In dt Where row.Field(Of Double)("Strike") > 0 _
                    Group By dataGroup = New With {Key .segment = row.Field(Of Int64)("Segment"), Key .token = row.Field(Of Int64)("Token"), Key .symbol = row.Field(Of String)("Symbol"), Key .expiry = row.Field(Of Int64)("Expiry"), Key .strike = row.Field(Of Double)("Strike"), Key .opt = row.Field(Of String)("Opt")} _
                    Into Group _
                    Select grpby = dataGroup, SumNetQty = Group.Sum(Function(x) x.Field(Of Int64)("NetQty")), SumNetValue = Group.Sum(Function(x) x.Field(Of Double)("NetVal")), SumMtmValue = Group.Sum(Function(x) x.Field(Of Double)("MTMVal")), SumMtm = Group.Sum(Function(x) x.Field(Of Double)("MTM")), SumToday = Group.Sum(Function(x) x.Field(Of Double)("TodayMTM"))
            ' Groups whose net quantity is 0 have no price risk, so their realised MTM is added
            ' unchanged to every scenario.
            For Each i In c
                If i.SumNetQty = 0 Then
                    before += i.SumMtm
                End If
            Next
            For Each i In c1
                If i.SumNetQty = 0 Then
                    before += i.SumMtm
                End If
            Next

            For i As Integer = 1 To 4
                ' A scenario set to 0 percent is skipped, leaving its slot at the 0 written above.
                If senerio(i) = 0 Then
                    Continue For
                End If
                Dim u, v As Double
                u = 0
                v = 0
                If c.Count > 0 Then
                    For Each j In c
                        If Not j.SumNetQty = 0 Then
                            If senerio(i) = 0 Then
                                u += j.SumMtm
                            Else
                                Dim newprice As Double
                                ' The current price is taken as MTM value per unit, e.g. 50000 /
                                ' 100 = 500; a -5 scenario gives 475, and 475 * 100 plus a NetVal
                                ' of -48000 adds -500.
                                newprice = (j.SumMtmValue / j.SumNetQty)
                                newprice = newprice + (newprice * senerio(i) / 100)
                                u += (newprice * j.SumNetQty) + j.SumNetValue
                            End If
                        End If
                    Next
                End If
                v = 0
                If c1.Count > 0 Then
                    Dim a As security
                    For Each j In c1
                        If Not j.SumNetQty = 0 Then
                            If senerio(i) = 0 Then
                                v += j.SumMtm
                            Else
                                ' Option rows are looked undPrice in secHash with the same
                                ' "segment,token" key the positions use.
                                a = secHash.Item(j.grpby.segment & "," & j.grpby.token)
                                Dim iv As Double = a.greeks.LiveVol
                                ' The underlying's price is divided by its broadcast multiplier to
                                ' bring it to the scale the pricing call uses, then shifted by the
                                ' scenario percentage.
                                Dim undPrice As Double = a.greeks.Underlying.Price / a.greeks.Underlying.PriceMultiplierBcast
                                undPrice = undPrice + (undPrice * senerio(i) / 100)
                                ' Expiry is held as seconds after EPOCH_DATE; formatting to a day
                                ' drops the time of day, so ttm counts whole calendar days from
                                ' today.
                                Dim expiryDate As Date = Format(DateAdd("s", j.grpby.expiry, EPOCH_DATE), "ddMMMyyyy")
                                Dim ttm As Double = DateDiff("d", Format(Today, "ddMMMyyyy"), expiryDate)
                                If undPrice <= 0 Then
                                    ' A non-positive underlying price is only logged, and the
                                    ' option is still priced with it.
                                    Console.WriteLine("underlying price zero " & a.greeks.Underlying.Symbol & "," & DateAdd("s", a.greeks.Underlying.Expiry, EPOCH_DATE))
                                End If
                                ' Reprices the option with interest and dividend set to 0, time in
                                ' years as days / 365, and volatility changed from a percentage to
                                ' a fraction.
                                Dim optionValue As Double = ALL_GreeksPrice("BAS", j.grpby.opt, undPrice, j.grpby.strike, ttm / 365, 0.0#, 0.0#, iv / 100, False)
                                v += (j.SumNetValue + (j.SumNetQty * optionValue))
                            End If
                        End If
                    Next
                End If
                ' Each slot holds realised MTM of closed groups plus the revalued open cash,
                ' futures and option groups, rounded to a whole amount.
                dSimScene(i) = Math.Round(before + u + v, 0)
            Next
        End If

    End Sub

End Class
