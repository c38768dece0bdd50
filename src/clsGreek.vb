' Computes an option's theoretical price and greeks from its own price and its underlying's, using
' the last-traded or close price chosen at construction. The constructor fixes the years to
' expiry. SetUnderlying subscribes to the underlying's price event and runs Calculate, and the
' Mode and TheoVol setters also run it. Calculate either prices with the given theoretical vol or
' first solves implied vol from the option's market price. It then writes the results into the
' fields read by the properties and notifies Change handlers synchronously through OnGreeksChange.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Holds one security's theoretical price and sensitivities against its underlying. It recalculates
''' when the underlying, Mode or TheoVol is set, and raises Change after each calculation.
''' </summary>
Public Class clsGreek
    Inherits System.ComponentModel.Component
    Public Custom Event Change As System.EventHandler
        AddHandler(ByVal value As System.EventHandler)
            ' Handlers are kept in the component's Events list under the key ChangeEvent, the same
            ' key OnGreeksChange looks up; the RaiseEvent block fires them asynchronously with
            ' BeginInvoke instead.
            Events.AddHandler("ChangeEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As System.EventHandler)
            Events.RemoveHandler("ChangeEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            CType(Events("ChangeEvent"), System.EventHandler).BeginInvoke(sender, e, Nothing, Nothing)
        End RaiseEvent
    End Event
    Private dTheoPrice As Double
    Private dDelta As Double
    Private dGamma As Double
    Private dTheta As Double
    Private dVega As Double
    Private dRho As Double
    Private dImpVol As Double
    Private dUnderly As Double
    Private dTheoVol As Double
    Private iMode As eGreekNum
    Private sec As security
    Private secUnd As security
    Private yearsToExpiry As Double
    Private lastCalcUndPrice As Long
    Private lastCalcTime As Date
    Private lastUndChangeCount As Integer
    Private refPrice As ePrice
    Public Sub New(ByVal ep As ePrice, ByRef s As security)
        MyBase.New()
        Me.sec = s
        Me.yearsToExpiry = 0

        Me.refPrice = ep

        'default gk mode
        Me.iMode = eGreekNum.eLive
        Me.lastCalcUndPrice = 0
        Me.lastUndChangeCount = 0
        Me.dTheoPrice = 0
        ' Delta starts at 1 and the other greeks at 0; for a non-option these values are never
        ' overwritten, because Calculate needs an underlying.
        Me.dDelta = 1
        Me.dGamma = 0
        Me.dTheta = 0
        Me.dVega = 0
        Me.dRho = 0
        Me.dImpVol = 0
        Me.secUnd = Nothing
        ' Only a positive strike gets a time to expiry and an underlying; otherwise yearsToExpiry
        ' stays 0.
        If Me.sec.Strike > 0 Then
            Dim expdate As Date
            ' Expiry is taken as seconds after EPOCH_DATE; the fraction counts whole calendar days
            ' from today over 365, so an expiry 73 days away gives 0.2 and a past expiry gives a
            ' negative value.
            expdate = VB.DateAdd("s", Me.sec.Expiry, EPOCH_DATE)
            Me.yearsToExpiry = VB.DateDiff("d", VB.Today, expdate)
            Me.yearsToExpiry = Me.yearsToExpiry / 365
        End If
    End Sub
    Public Sub SetUnderlying(ByRef su As security)
        If Me.sec.Strike > 0 Then
            ' The old handler is removed from the same event it was added to, chosen by refPrice,
            ' so a repeated call leaves only one subscription.
            If Not Me.secUnd Is Nothing Then
                If Me.refPrice = ePrice.eLTP Then
                    RemoveHandler Me.secUnd.Change, AddressOf Me.UndPriceChange
                Else
                    RemoveHandler Me.secUnd.CloseChange, AddressOf Me.UndPriceChange
                End If
                Me.secUnd = Nothing
            End If
            Me.secUnd = su
            If Not Me.secUnd Is Nothing Then
                If Me.refPrice = ePrice.eLTP Then
                    AddHandler Me.secUnd.Change, AddressOf Me.UndPriceChange
                Else
                    AddHandler Me.secUnd.CloseChange, AddressOf Me.UndPriceChange
                End If
                Me.Calculate()
            End If
        Else
            ' Without a positive strike no underlying is kept, so Calculate returns at once.
            Me.secUnd = Nothing
        End If
    End Sub
    Private Sub UndPriceChange(ByVal thing As Object, ByVal e As System.EventArgs)
    End Sub
    Public Property Mode() As eGreekNum
        Get
            Mode = iMode
        End Get
        Set(ByVal Value As eGreekNum)
            iMode = Value
            ' In eTheo mode dImpVol is left untouched, so ImpVol and LiveVol keep the last live
            ' result.
            Me.Calculate()
        End Set
    End Property
    Public WriteOnly Property TheoVol() As Double
        Set(ByVal Value As Double)
            dTheoVol = Value
            Me.Calculate()
        End Set
    End Property
    Protected Sub OnGreeksChange(ByVal e As EventArgs)
        Dim handler As System.EventHandler = CType(Events("ChangeEvent"), System.EventHandler)
        If handler IsNot Nothing Then
            For Each target As [Delegate] In handler.GetInvocationList()
                ' Each handler runs synchronously on the calculating thread in subscription order;
                ' an exception from one stops the handlers after it.
                target.DynamicInvoke(New Object() {Me, e})
            Next
        End If
    End Sub
    ''' <summary>
    ''' Does nothing until the security is subscribed and has an underlying.
    ''' </summary>
    Public Sub Calculate()
        Dim e As System.EventArgs
        If Not sec.isSubscribed Or secUnd Is Nothing Then Exit Sub
        Dim secUndPrice As Double = Me.secUnd.Price
        Dim secPrice As Double = Me.sec.Price
        Dim secStrike As Double = Me.sec.Strike
        If refPrice = ePrice.eClose Then
            secUndPrice = Me.secUnd.Close
            secPrice = Me.sec.Close
        End If
        ' Prices are brought to quoted scale first: a broadcast price of 10050 with multiplier 100
        ' becomes 100.5; the strike uses the contract multiplier instead.
        secUndPrice = secUndPrice / secUnd.PriceMultiplierBcast
        secPrice = secPrice / sec.PriceMultiplierBcast
        secStrike = secStrike / sec.PriceMultiplierContract

        ' TheoVol is held in percent and divided by 100, so 25 is passed as 0.25.
        If Me.Mode = eGreekNum.eTheo Then
            'calc with theo vol
            modOptionPricing.ALL_Greeks("BAS", Me.sec.OptType, secUndPrice, secStrike, Me.yearsToExpiry, 0, 0, Me.dTheoVol / 100, Me.dTheoPrice, Me.dDelta, Me.dTheta, Me.dGamma, Me.dVega, Me.dRho, sec.PerUnitMarket, False)
        Else 'eGreekNum.eLive
            'need to calc imp vol to calc greeks
            Me.dImpVol = modOptionPricing.IVol(Me.sec.OptType, secUndPrice, secStrike, 0, Me.yearsToExpiry * 365, secPrice, 0, 0, (Me.dImpVol <> 0), 0.0005, False, 0.5)
            modOptionPricing.ALL_Greeks("BAS", Me.sec.OptType, secUndPrice, secStrike, Me.yearsToExpiry, 0, 0, Me.dImpVol / 100, Me.dTheoPrice, Me.dDelta, Me.dTheta, Me.dGamma, Me.dVega, Me.dRho, sec.PerUnitMarket, False)
        End If
        ' Gamma matched from cme, vega was identical, other's weren't checked
        If sec.PerUnitMarket = 0.01 Then dGamma *= 100
        ' Multiplying back restores the broadcast scale; the field is a Long, so the stored price
        ' is rounded to a whole number.
        lastCalcUndPrice = secUndPrice * secUnd.PriceMultiplierBcast
        lastCalcTime = Now
        lastUndChangeCount = 0
        Me.OnGreeksChange(e) 'raise an event with our brand new stuff..
    End Sub
    Public ReadOnly Property Underlying() As security
        Get
            Return Me.secUnd
        End Get
    End Property
    Public ReadOnly Property ImpVol() As Double
        Get
            Return Me.dImpVol
        End Get
    End Property
    Public ReadOnly Property LiveVol() As Double
        Get

            Return Me.dImpVol
        End Get
    End Property
    Public ReadOnly Property TheoPrice() As Double
        Get
            Return Me.dTheoPrice
        End Get
    End Property
    Public ReadOnly Property Delta() As Double
        Get
            Return Me.dDelta
        End Get
    End Property
    'per 1% move in underlying
    Public ReadOnly Property Gamma() As Double
        Get

            Return Me.dGamma / 100
        End Get
    End Property
    Public ReadOnly Property Theta() As Double
        Get

            Return Me.dTheta
        End Get
    End Property
    Public ReadOnly Property Vega() As Double
        Get
            Return Me.dVega
        End Get
    End Property
    'is per 1% change in rates
    Public ReadOnly Property Rho() As Double
        Get
            ' A raw rho of 5 reads as 0.05.
            Return Me.dRho / 100
        End Get
    End Property

End Class
