''' <summary>
''' Tracks one dealer's buy and sell quantities and values in one security for one position table,
''' held in raw units and reported in lots. Each fill goes through AddBuyPosition or AddSellPosition
''' into positionChange. That method recomputes the net figures, scales the security's SPAN data,
''' recomputes mark-to-market and raises Change, then calls UpdateNetPosTable. Depending on table
''' type, the security's Change and CloseChange events re-mark positions that are not flat. The
''' greek properties scale the security's greeks by net lots.
''' </summary>
Public Class position
    Inherits System.ComponentModel.Component
    Private dealerid As String
    Private sec1 As security
    Private lBuyQty, lSellQty, lNetQty As Long
    Private dBuyValue, dSellValue, dNetValue, dMTMValue As Double
    Private MTM As Double
    Private iType As ePosTable
    Public Custom Event Change As System.EventHandler
        AddHandler(ByVal value As System.EventHandler)
            Events.AddHandler("ChangeEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As System.EventHandler)
            Events.RemoveHandler("ChangeEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            CType(Events("ChangeEvent"), System.EventHandler).BeginInvoke(sender, e, Nothing, Nothing)
        End RaiseEvent
    End Event

    Dim spandata As New clsSpanArray

    Public Sub New(ByVal dealer As String, ByVal type As ePosTable, ByRef s As security)
        MyBase.New()
        dealerid = dealer
        lBuyQty = 0
        lSellQty = 0
        dBuyValue = 0
        dSellValue = 0
        lNetQty = 0
        dNetValue = 0
        dMTMValue = 0
        MTM = 0
        sec1 = s
        iType = ePosTable.ePrev
        ' The table type decides which price events are followed: ePrev none, eToday last price
        ' only, eNet both last price and close.
        iType = type
        Select Case TableType
            Case ePosTable.ePrev
            Case ePosTable.eToday
                AddHandler Me.sec1.Change, AddressOf NewPrice
            Case ePosTable.eNet
                AddHandler Me.sec1.CloseChange, AddressOf NewClose
                AddHandler Me.sec1.Change, AddressOf NewPrice
        End Select

    End Sub
    Public ReadOnly Property TableType() As ePosTable
        Get
            TableType = iType
        End Get
    End Property
    Public ReadOnly Property id() As String
        Get
            id = dealerid
        End Get
    End Property
    Public ReadOnly Property Security() As security
        Get
            Security = sec1
        End Get
    End Property
    Public ReadOnly Property BuyValue() As Double
        Get
            BuyValue = dBuyValue
        End Get
    End Property
    Public ReadOnly Property SellValue() As Double
        Get
            SellValue = dSellValue
        End Get
    End Property
    Public ReadOnly Property NetValue() As Double
        Get
            NetValue = dNetValue
        End Get
    End Property
    Private Function Qty(ByVal q As Double) As Double
        ' Raw units become lots: 500 units with a multiplier of 50 give 10.
        Qty = q / sec1.LotMultiplier
    End Function
    Public ReadOnly Property BuyQty() As Double
        Get
            BuyQty = Qty(lBuyQty)
        End Get
    End Property

    Public ReadOnly Property SellQty() As Double
        Get
            SellQty = Qty(lSellQty)
        End Get
    End Property

    Public ReadOnly Property NetQty() As Double
        Get
            NetQty = Qty(lNetQty)
        End Get
    End Property
    Public ReadOnly Property MTMGain() As Double
        Get
            MTMGain = MTM
        End Get
    End Property
    Public ReadOnly Property MTMValue() As Double
        Get
            MTMValue = dMTMValue
        End Get
    End Property
    Public Sub AddPositionByAvgPrice(ByVal qty As Long, ByVal price As Double)
        If qty > 0 Then
            'long position
            Me.AddBuyPosition(qty, qty * price)
        ElseIf qty < 0 Then
            'short position
            qty = -1 * qty
            ' A sell of -100 at 20 is recorded as 100 sold for 2000.
            Me.AddSellPosition(qty, qty * price)
        Else
            ' Zero only shows a message; no totals change and no event is raised.
            MsgBox("Qty can't be zero", , "Position Add Error!!")
        End If
    End Sub
    Private Sub AddPositionByValue(ByVal qty As Long, ByVal value As Double)
        If qty > 0 Then
            'long position
            Me.AddBuyPosition(qty, value)
        Else
            'short position
            qty = -1 * qty
            ' A zero qty also lands here, adding its value to the sell side with no quantity.
            Me.AddSellPosition(qty, value)
        End If
    End Sub
    Private Sub AddBuyPosition(ByVal qty As Long, ByVal value As Double)
        lBuyQty += qty
        dBuyValue += value
        Me.positionChange()
    End Sub
    Private Sub AddSellPosition(ByVal qty As Long, ByVal value As Double)
        lSellQty += qty
        dSellValue += value
        Me.positionChange()
    End Sub
    Private Sub positionChange()
        lNetQty = lBuyQty - lSellQty
        ' Net value is cash flow, sales minus purchases, so it is negative for a net buyer.
        dNetValue = dSellValue - dBuyValue
        ' Span and MTM are both refreshed before UpdateNetPosTable, which is called last and
        ' receives this position.
        Me.calculatespan()
        Me.MTMchange()
        UpdateNetPosTable(Me.TableType, Me.id, Me)
    End Sub
    Private Sub calculatespan()
        ' Unless blnLiveMargin is set, the span figures keep their earlier values.
        If blnLiveMargin Then
            Dim i As Integer
            spandata.SOM = 0
            spandata.compdelta = 0

            For i = 0 To spandata.RiskArray.Length - 1
                ' Scales the security's per-lot scenarios by net lots, writing into the existing
                ' array in place. The security's array must be at least as long, and buyRisk and
                ' sellRisk are not recached.
                spandata.RiskArray(i) = Me.NetQty * sec1.spandata.RiskArray(i)

            Next

            If sec1.Strike > 0 Then
                ' Uses the raw unit quantity, not lots, times the option's span price.
                spandata.netOpt = lNetQty * sec1.spandata.price
                ' Only short options carry SOM: -2 lots with a per-lot SOM of 150 give 300.
                If lNetQty < 0 Then spandata.SOM = System.Math.Abs(Me.NetQty) * sec1.spandata.SOM
            End If
            If sec1.spandata.SpreadCharge > 0 Then spandata.compdelta = Me.NetQty * sec1.spandata.compdelta
        End If
    End Sub
    Private Sub MTMchange()
        Dim secPrice As Double = sec1.Price
        ' The previous-day table is marked at close, the others at last price.
        If Me.TableType = ePosTable.ePrev Then secPrice = sec1.Close
        secPrice = secPrice / sec1.PriceMultiplierBcast
        MTMchangewith(secPrice)
    End Sub
    Private Sub MTMchangeClose()
        Dim secPrice As Double = sec1.Close
        secPrice = secPrice / sec1.PriceMultiplierBcast
        MTMchangewith(secPrice)
    End Sub
    Private Sub MTMchangewith(ByVal secPrice As Double)
        ' Buying 100 at 20 leaves NetValue at -2000; at a price of 22, MTM is 2200 - 2000 = 200
        ' and dMTMValue is 2200.
        MTM = lNetQty * secPrice + Me.NetValue
        dMTMValue = lNetQty * secPrice
        Dim e As System.EventArgs
        Me.OnPositionChange(e)

    End Sub
    Protected Sub OnPositionChange(ByVal e As EventArgs)
        Dim handler As System.EventHandler = CType(Events("ChangeEvent"), System.EventHandler)
        If handler IsNot Nothing Then
            For Each target As [Delegate] In handler.GetInvocationList()
                target.DynamicInvoke(New Object() {Me, e})
            Next
        End If
    End Sub
    Private Sub NewPrice()
        ' Flat positions ignore price ticks and raise no Change.
        If lNetQty <> 0 Then
            Me.MTMchange()
        End If
    End Sub
    Private Sub NewClose()
        If lNetQty <> 0 Then
            Me.MTMchangeClose()
        End If
    End Sub
    Public ReadOnly Property Delta() As Double
        Get
            Return Me.sec1.greeks.Delta * NetQty
        End Get
    End Property
    Public ReadOnly Property Gamma() As Double
        Get
            Return Me.sec1.greeks.Gamma * NetQty
        End Get
    End Property
    Public ReadOnly Property Theta() As Double
        Get
            ' Delta and Gamma use lots, while Theta and Vega multiply back by LotMultiplier to raw
            ' units: 2 lots of 50 with a vega of 0.1 give 10.
            Return Me.sec1.greeks.Theta * NetQty * sec1.LotMultiplier
        End Get
    End Property
    Public ReadOnly Property Vega() As Double
        Get
            'net qty is lots, so vega*netqty is already multiplied once...
            Return Me.sec1.greeks.Vega * NetQty * sec1.LotMultiplier
        End Get
    End Property
    'is per 1% change in rates
    Public ReadOnly Property Rho() As Double
        Get
            Return Me.sec1.greeks.Rho * NetQty
        End Get
    End Property
    Public ReadOnly Property span() As clsSpanArray
        Get
            span = spandata
        End Get
    End Property
End Class
