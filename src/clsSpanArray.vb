''' <summary>
''' Holds SPAN margin figures for one security or position: a 17-element scenario risk array plus
''' scan inputs, short option minimum, spread charge and net option value. The requirement is
''' derived on read. ScanRisk is the array's largest entry, SpanReq is the larger of ScanRisk plus
''' SpreadCharge and SOM, and TotReq subtracts netOpt. buyRisk and sellRisk are cached from the
''' array's maximum and negated minimum when the array is reset or replaced.
''' </summary>
Public Class clsSpanArray
    Dim dprice As Double
    Dim ddelta As Double
    Dim dvol As Double
    Dim dtime As Double
    Dim dintrate As Double
    Dim dvolscan As Double
    Dim dpricescan As Double
    Dim dcompdelta As Double
    ''' <summary>
    ''' An upper bound of 16 gives 17 scenario entries, indices 0 to 16.
    ''' </summary>
    Dim ra(16) As Double
    Dim ShortOptMin, IntraSpread As Double
    Dim dNetOpt As Double
    Dim dScanRisk As Double
    Dim dSpanReq As Double
    Dim dTotReq As Double
    Dim buyRa, sellRa As Double
    Public Sub New()
        dScanRisk = 0
        dprice = 0
        ddelta = 0
        dvol = 0
        dtime = 0
        dintrate = 0
        dvolscan = 0
        dpricescan = 0
        dcompdelta = 0
        Dim i As Integer
        For i = 0 To ra.Length - 1
            ra(i) = 0
        Next
        ShortOptMin = 0
        IntraSpread = 0
        dNetOpt = 0
        dScanRisk = 0
        dSpanReq = 0
        dTotReq = 0
        buyRa = RiskArray.Max
        ' With the all-zero array both cached risks start at 0.
        sellRa = -1 * RiskArray.Min
    End Sub
    Public Property netOpt() As Double
        Get
            netOpt = dNetOpt
        End Get
        Set(ByVal Value As Double)
            dNetOpt = Value
        End Set
    End Property
    Public Property intrate() As Double
        Get
            intrate = dintrate
        End Get
        Set(ByVal Value As Double)
            dintrate = Value
        End Set
    End Property
    Public Property time() As Double
        Get
            time = dtime
        End Get
        Set(ByVal Value As Double)
            dtime = Value
        End Set
    End Property
    Public Property vol() As Double
        Get
            vol = dvol
        End Get
        Set(ByVal Value As Double)
            dvol = Value
        End Set
    End Property
    Public Property volscan() As Double
        Get
            volscan = dvolscan
        End Get
        Set(ByVal Value As Double)
            dvolscan = Value
        End Set
    End Property
    Public Property pricescan() As Double
        Get
            pricescan = dpricescan
        End Get
        Set(ByVal Value As Double)
            dpricescan = Value
        End Set
    End Property
    Public Property price() As Double
        Get
            price = dprice
        End Get
        Set(ByVal Value As Double)
            dprice = Value
        End Set
    End Property
    Public Sub RiskArrayReset()
        'risk arrays are refreshed on a per sec basis...
        'they are added up by position as figured out here
        Dim i As Integer
        ' Only the values are cleared; the array keeps its length and identity, and the cached
        ' risks become 0.
        For i = 0 To ra.Length - 1
            ra(i) = 0
        Next
        buyRa = RiskArray.Max
        sellRa = -1 * RiskArray.Min

    End Sub
    Public Property RiskArray() As Double()
        Get
            RiskArray = ra
        End Get
        Set(ByVal Value As Double())
            ' The given array is stored by reference, not copied, and the getter hands out that
            ' same array. Element writes through it change ra directly but leave buyRa and sellRa
            ' at their last cached values.
            ra = Value
            ' Max and Min throw on an empty or Nothing array, so assigning either fails here.
            buyRa = RiskArray.Max
            ' A minimum of -800 gives a sellRa of 800.
            sellRa = -1 * RiskArray.Min
        End Set
    End Property
    Public Property compdelta() As Double
        Get
            compdelta = dcompdelta
        End Get
        Set(ByVal Value As Double)
            dcompdelta = Value
        End Set
    End Property
    Public Property delta() As Double
        Get
            delta = ddelta
        End Get
        Set(ByVal Value As Double)
            ddelta = Value
        End Set
    End Property
    Public Property SOM() As Double
        Get
            SOM = ShortOptMin
        End Get
        Set(ByVal Value As Double)
            ShortOptMin = Value
        End Set
    End Property
    Public Property SpreadCharge() As Double
        Get
            SpreadCharge = IntraSpread
        End Get
        Set(ByVal Value As Double)
            IntraSpread = Value
        End Set
    End Property
    Public ReadOnly Property ScanRisk() As Double
        Get
            Return ra.Max
        End Get
    End Property
    Public ReadOnly Property SpanReq() As Double
        Get
            ' For example, scan risk 1200, spread 300 and SOM 1000 give max(1500, 1000) = 1500.
            SpanReq = Math.Max(ScanRisk + SpreadCharge, SOM)
        End Get
    End Property
    Public ReadOnly Property TotReq() As Double
        Get
            ' With netOpt 400 that example gives 1100; a short option's negative netOpt raises the
            ' total.
            TotReq = SpanReq - netOpt
        End Get
    End Property

    Public ReadOnly Property buyRisk() As Double
        Get
            buyRisk = buyRa
        End Get
    End Property
    Public ReadOnly Property sellRisk() As Double
        Get
            sellRisk = sellRa
        End Get
    End Property
End Class
