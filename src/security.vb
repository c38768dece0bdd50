' Each security holds one exchange contract and turns raw exchange values into display values in
' its constructor. Subscribe registers the contract with the feeder. For options, it also links
' both greek sets to an underlying contract and subscribes that contract too. The Price and Close
' setters notify listeners only after subscription. Options route through their greeks, whose own
' Change is forwarded as this Change. OnLTPChange is the path the class itself uses for
' notifications, calling each listener synchronously. The key-based RaiseEvent instead starts the
' listeners asynchronously.
Imports RMS.modFeeder
Imports System.Linq.Enumerable
''' <summary>
''' An exchange contract identified by segment and token. Prices are held as scaled Longs. Change
''' is raised for live price, greeks and span changes, and CloseChange for closing price changes.
''' </summary>
Public Class security
    Inherits ComponentModel.Component

    Private ExgSegment As eSegment
    Private ExgToken As Long
    Private ExgSymbol As String
    ''' <summary>
    ''' Expiry is in seconds from EPOCH_DATE, and 0 means the contract has no expiry.
    ''' </summary>
    Private ExgExpiry As Long
    Private ExgStrike As Long
    Private ExgOptType As String
    Private ExgLTP As Long
    Private ExgBhavCopyClose As Long
    Private ExgExpirySort As Long
    Private subscribed As Boolean
    ''' <summary>
    ''' Raw prices and strikes divide by this multiplier to give display values: 100 normally and
    ''' 10000000 for currency segments.
    ''' </summary>
    Private dPriceMultiplier As Double
    Private dperUnitMarket As Double
    Private lLotSize As Long
    Private ospandata As clsSpanArray
    Private ScrExpiry As String = ""
    Private ScrStrike As Double = 0
    Public greeks As clsGreek
    Public greeksClose As clsGreek

    ''' <summary>
    ''' Handlers are kept in the Component's Events list under the key "ChangeEvent", which
    ''' OnLTPChange reads back.
    ''' </summary>
    Public Custom Event Change As EventHandler
        AddHandler(ByVal value As EventHandler)
            Events.AddHandler("ChangeEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Events.RemoveHandler("ChangeEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            ' RaiseEvent Change runs handlers asynchronously through BeginInvoke, while
            ' OnLTPChange calls them synchronously.
            CType(Events("ChangeEvent"), EventHandler).BeginInvoke(sender, e, Nothing, Nothing)
        End RaiseEvent
    End Event
    ''' <summary>
    ''' CloseChange handlers are called synchronously on the caller's thread.
    ''' </summary>
    Public Custom Event CloseChange As EventHandler
        AddHandler(ByVal value As EventHandler)
            Events.AddHandler("CloseChange", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Events.RemoveHandler("CloseChange", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            CType(Events("CloseChange"), EventHandler).Invoke(sender, e)
        End RaiseEvent
    End Event
    Sub New(ByVal seg As eSegment, ByVal Token As Long, ByVal Symbol As String, ByVal Expiry As String, ByVal Strike As Long, ByVal OptType As String, ByVal Lot As Long, ByVal expsort As Long)

        ExgSegment = seg
        ExgToken = Token
        ExgSymbol = Symbol
        ' The expiry arrives as text and must parse as a whole number of seconds.
        ExgExpiry = CLng(Expiry)
        ExgStrike = Strike
        ExgOptType = OptType
        ExgLTP = 0
        ExgBhavCopyClose = 0
        ExgExpirySort = expsort
        subscribed = False
        lLotSize = Lot
        dperUnitMarket = 1
        dPriceMultiplier = 100
        ' Currency contracts use a larger price scale and a per-unit market value of 0.01.
        Select Case ExgSegment
            Case eSegment.eNCD, eSegment.eBCD
                dperUnitMarket = 0.01
                dPriceMultiplier = 10000000
        End Select

        ' ScreenExpiry and ScreenStrike stay "" and 0 when the contract has no expiry or strike. A
        ' strike of 650000 shows as 6500, or 0.065 in a currency segment.
        If ExgExpiry > 0 Then ScrExpiry = DateAdd("s", ExgExpiry, EPOCH_DATE)
        If Strike > 0 Then ScrStrike = ExgStrike / dPriceMultiplier
        ospandata = New clsSpanArray

        ' The daily greeks follow the live price and the close greeks follow the closing price.
        ' Both forward their changes as Change.
        greeks = New clsGreek(ePrice.eDaily, Me)
        greeksClose = New clsGreek(ePrice.eClose, Me)
        AddHandler greeks.Change, AddressOf OnclsGreeksChange
        AddHandler greeksClose.Change, AddressOf OnclsGreeksChange
    End Sub
    ''' <summary>
    ''' Listeners reached through greek changes receive Nothing as their EventArgs.
    ''' </summary>
    Private Sub OnclsGreeksChange(ByVal source As Object, ByVal e As System.EventArgs)
        Dim args As System.EventArgs = Nothing
        OnLTPChange(args)
    End Sub
    ''' <summary>
    ''' Only a first call, or a call with reconnection set, does any work and returns True. A repeat
    ''' call on a subscribed contract returns False.
    ''' </summary>
    Public Function Subscribe(Optional reconnection As Boolean = False) As Boolean
        If reconnection Or Not isSubscribed Then

            feeder.Subscribe(Segment, Token)
            ' Only options without an underlying look one up, so the search runs once per
            ' contract.
            If Strike > 0 And greeks.Underlying Is Nothing Then
                Dim dr() As DataRow
                ' The underlying is the single no-strike contract with the same symbol, segment
                ' and expiry. Zero or several matches fall back to the futures table.
                dr = tableContracts.Select("Symbol = '" & Symbol & "' AND Segment = " & Segment & " AND Expiry = " & Expiry & " AND Strike <= 0", "Segment,Symbol")
                If Count(dr) = 1 Then
                    Dim vSec As Object = secHash(dr(0).Item("Segment") & "," & dr(0).Item("Token"))
                    If vSec IsNot Nothing Then
                        Dim sSec As security = CType(vSec, security)
                        greeks.SetUnderlying(sSec)
                        greeksClose.SetUnderlying(sSec)
                        sSec.Subscribe(reconnection)
                    End If
                Else
                    ' The fallback takes the token in the M1 column of the first futures row for
                    ' the symbol and segment.
                    dr = tableFutures.Select("Symbol = '" & Symbol & "' AND Segment = " & Segment, "Segment,Symbol")
                    If Count(dr) > 0 Then
                        Dim vSec As Object = secHash(dr(0).Item("Segment") & "," & dr(0).Item("M1"))
                        If vSec IsNot Nothing Then
                            Dim sSec As security = CType(vSec, security)
                            greeks.SetUnderlying(sSec)
                            greeksClose.SetUnderlying(sSec)
                            sSec.Subscribe(reconnection)
                        End If
                    Else
                        MsgBox("Future M1 not found for " & Segment & Symbol & Expiry & Strike & OptType)
                    End If
                End If
            End If
            subscribed = True
            ' Reassigning the price runs the setter now that subscribed is True, so greeks or
            ' Change refresh with the current price.
            Price = Price
            Return isSubscribed
        End If
    End Function
    Public ReadOnly Property isSubscribed As Boolean
        Get
            isSubscribed = subscribed
        End Get
    End Property

    Public ReadOnly Property LotSize As Long
        Get
            LotSize = lLotSize
        End Get
    End Property
    Public ReadOnly Property LotMultiplier As Long
        Get
            ' Currency contracts multiply by their lot size, and all others multiply by 1.
            LotMultiplier = IIf(Segment = eSegment.eNCD Or Segment = eSegment.eBCD, lLotSize, 1)
        End Get
    End Property
    Public ReadOnly Property PerUnitMarket As Double
        Get
            PerUnitMarket = dperUnitMarket
        End Get
    End Property
    Public Property spandata() As clsSpanArray
        Get
            Return ospandata
        End Get
        Set(ByVal value As clsSpanArray)
            ' Replacing span data raises Change so listeners recompute.
            ospandata = value
            Dim e As New EventArgs
            OnLTPChange(e)
        End Set

    End Property
    Public ReadOnly Property Segment As Integer
        Get
            Segment = ExgSegment
        End Get
    End Property
    Public ReadOnly Property Token As Long
        Get
            Token = ExgToken
        End Get
    End Property

    Public ReadOnly Property Symbol As String
        Get
            Symbol = ExgSymbol
        End Get
    End Property
    Public ReadOnly Property Expiry As Long
        Get
            Expiry = ExgExpiry
        End Get
    End Property
    Public ReadOnly Property Strike As Long
        Get
            Strike = ExgStrike
        End Get
    End Property
    Public ReadOnly Property OptType As String
        Get
            OptType = ExgOptType
        End Get
    End Property
    Public ReadOnly Property ScreenExpiry As String
        Get
            ScreenExpiry = ScrExpiry
        End Get
    End Property
    Public ReadOnly Property ScreenStrike As Double
        Get
            ScreenStrike = ScrStrike
        End Get
    End Property
    Public ReadOnly Property Series As String
        Get
            Series = ExgOptType
        End Get
    End Property
    Public ReadOnly Property PriceMultiplierContract As Double
        Get
            PriceMultiplierContract = dPriceMultiplier
        End Get
    End Property
    Public ReadOnly Property PriceMultiplierBcast As Double
        Get
            ' Broadcast prices for eBCD use a scale of 10000 instead of the contract's 10000000.
            ' Every other segment uses the contract multiplier.
            If Segment = eSegment.eBCD Then
                PriceMultiplierBcast = 10000
            Else
                PriceMultiplierBcast = PriceMultiplierContract
            End If
        End Get
    End Property
    Public Property Price As Long
        Get
            Price = ExgLTP
        End Get
        Set(ByVal Value As Long)
            ExgLTP = Value
            If doneBOD Then
                With Me
                    If .Symbol = "NIFTY" And .Expiry = 1203777000 And .Strike <= 0 Then
                        Console.WriteLine("Price:" & Symbol & "," & Expiry & "," & Strike & "," & OptType & "," & Price & "," & Price)
                    End If
                End With
            End If
            ' Before subscription, a price is stored without any notification. For options, the
            ' greeks recalculate and they raise Change themselves.
            If isSubscribed Then
                Dim e As New EventArgs
                ' A positive strike marks an option, whose greeks recalculate and raise Change
                ' themselves. Non-options notify directly.
                If Me.Strike > 0 Then
                    greeks.Calculate()
                Else
                    OnLTPChange(e)
                End If
            End If
        End Set
    End Property
    Public Property Close As Long
        Get
            Close = ExgBhavCopyClose
        End Get
        Set(ByVal Value As Long)
            ExgBhavCopyClose = Value
            ' Close follows the same rule as Price, through greeksClose and CloseChange instead.
            If isSubscribed Then
                Dim e As New EventArgs
                If Me.Strike > 0 Then
                    greeksClose.Calculate()
                Else
                    OnCloseChange(e)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each listener runs in turn on the caller's thread. If one throws, the listeners after it are
    ''' not called.
    ''' </summary>
    Protected Sub OnLTPChange(ByVal e As System.EventArgs)
        Dim handler As EventHandler = CType(Events("ChangeEvent"), EventHandler)
        If handler IsNot Nothing Then
            For Each d As [Delegate] In handler.GetInvocationList
                d.DynamicInvoke(New Object() {Me, e})
            Next
        End If
    End Sub
    ''' <summary>
    ''' Unlike the event's RaiseEvent block, this checks for no listeners before invoking.
    ''' </summary>
    Protected Sub OnCloseChange(ByVal e As System.EventArgs)
        Dim handler As EventHandler = CType(Events("CloseChange"), EventHandler)
        If handler IsNot Nothing Then
            handler.Invoke(Me, e)
        End If
    End Sub
End Class
