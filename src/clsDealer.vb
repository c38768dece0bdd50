''' <summary>
''' One dealer: its portfolios per position table, keyed "segment,symbol". A new dealer registers
''' itself in dealerHash and rolls up into its map dealer, defaultMapid "(HO)" unless set
''' otherwise; a dealer mapped to itself rolls up nowhere.
''' </summary>
Public Class clsDealer
    Inherits System.ComponentModel.Component
    Private dealerid As String
    Private sMapDealer As String = defaultMapid
    Private bEnable As Boolean = True
    Private hPortfolio() As Hashtable = {New Hashtable, New Hashtable, New Hashtable, New Hashtable}
    ''' <summary>
    ''' Scenario P&L per slot 1 to 4, after clsPortfolio.dSimScene.
    ''' </summary>
    Public dSimScene(5) As Double
    ''' <summary>
    ''' Set on self-mapped client dealers: the positions keep their quantities, but the portfolios
    ''' are not recalculated.
    ''' </summary>
    Public Property CalcOnlyQty As Boolean = False
    ''' <summary>
    ''' Annual interest in percent on the margin used.
    ''' </summary>
    Public Property IntRate As Double = defaultIntRate
    Public Property PeakMargin As Double = 0

    Sub New(ByVal id As String)
        dealerid = id
        SyncLock dealerHash.SyncRoot
            dealerHash(id) = Me
            If dealerHash(sMapDealer) Is Nothing Then
                Dim mapdealer As New clsDealer(sMapDealer)
            End If
        End SyncLock
    End Sub
    Public ReadOnly Property id() As String
        Get
            Return dealerid
        End Get
    End Property
    ''' <summary>
    ''' The dealer this one rolls up into; it is created when missing.
    ''' </summary>
    Public Property MapDealer() As String
        Get
            Return sMapDealer
        End Get
        Set(ByVal value As String)
            sMapDealer = value
            SyncLock dealerHash.SyncRoot
                If dealerHash(value) Is Nothing Then
                    Dim mapdealer As New clsDealer(value)
                End If
            End SyncLock
        End Set
    End Property
    ''' <summary>
    ''' False suspends the portfolios' recalculation while trades are posted; True recalculates
    ''' them all.
    ''' </summary>
    Public Property Enable() As Boolean
        Get
            Return bEnable
        End Get
        Set(ByVal value As Boolean)
            bEnable = value
            If value And Not CalcOnlyQty Then
                For Each h As Hashtable In hPortfolio
                    For Each p As clsPortfolio In PortfolioList(h)
                        p.positionChange()
                    Next
                Next
            End If
        End Set
    End Property
    Public ReadOnly Property PortfolioHash(ByVal type As ePosTable) As Hashtable
        Get
            Return hPortfolio(type)
        End Get
    End Property
    Public Function Portfolio(ByVal type As ePosTable, ByVal seg As eSegment, ByVal symbol As String) As clsPortfolio
        Return hPortfolio(type)(CInt(seg) & "," & symbol)
    End Function
    ''' <summary>
    ''' Posts a signed quantity at a price to the table's position, to the net table as well, and
    ''' then to the map dealer.
    ''' </summary>
    Public Sub AddPositionByAvgPrice(ByVal type As ePosTable, ByVal sec As security, ByVal qty As Long, ByVal price As Double)
        PostPosition(type, sec, qty, price)
        If type <> ePosTable.eNet Then PostPosition(ePosTable.eNet, sec, qty, price)
        If sMapDealer <> dealerid Then
            CType(dealerHash(sMapDealer), clsDealer).AddPositionByAvgPrice(type, sec, qty, price)
        End If
    End Sub
    Private Sub PostPosition(ByVal type As ePosTable, ByVal sec As security, ByVal qty As Long, ByVal price As Double)
        Dim p As clsPortfolio
        Dim pos As position
        SyncLock hPortfolio(type)
            p = hPortfolio(type)(sec.Segment & "," & sec.Symbol)
            If p Is Nothing Then
                p = New clsPortfolio(dealerid, type, sec.Segment, sec.Symbol)
                hPortfolio(type).Add(sec.Segment & "," & sec.Symbol, p)
            End If
            pos = p.positionsHash(sec.Segment & "," & sec.Token)
            If pos Is Nothing Then
                pos = New position(dealerid, type, sec)
                p.AddPosition(pos)
                ' The portfolio follows its positions' price and trade changes.
                AddHandler pos.Change, Sub(s As Object, e As EventArgs) p.positionChange()
            End If
        End SyncLock
        pos.AddPositionByAvgPrice(qty, price)
    End Sub
    ''' <summary>
    ''' Fills dSimScene with the P&L of the dealer's net positions under each market move of
    ''' senerio, for one symbol and segment or, with "" or "(ALL)", for all, and each of its
    ''' portfolios' dSimScene under the same moves. A portfolio's figures come from the net
    ''' positions of its symbol, so they are computed once, for the net portfolio, and shared
    ''' with the Prev and Today portfolios of that symbol.
    ''' </summary>
    Public Sub CalcScenerio(ByVal symbol As String, ByVal segment As String)
        clsPortfolio.CalcScenario(dealerid, symbol, segment, dSimScene)
        For Each p As clsPortfolio In PortfolioList(hPortfolio(ePosTable.eNet))
            p.CalcScenario()
            For Each t As ePosTable In {ePosTable.ePrev, ePosTable.eToday}
                Dim q As clsPortfolio = Portfolio(t, p.Segment, p.Symbol)
                If q IsNot Nothing Then p.dSimScene.CopyTo(q.dSimScene, 0)
            Next
        Next
    End Sub
    Private Function PortfolioList(ByVal h As Hashtable) As List(Of clsPortfolio)
        SyncLock h
            Return h.Values.Cast(Of clsPortfolio).ToList
        End SyncLock
    End Function
End Class
