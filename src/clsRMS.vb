Imports System.ComponentModel

''' <summary>
''' Holds one limit entry, which is an enable flag plus two Double values exposed as LongValue and
''' Shortvalue. clsRMSSettings keeps one instance for each measure it tracks.
''' </summary>
Public Class clsRMSValue
    Private bCheck As Boolean
    Private dLong As Double
    Private dShort As Double

    ''' <summary>
    ''' The default entry is disabled with both values zero. clsRMSSettings gets this for every
    ''' measure until a setter replaces it.
    ''' </summary>
    Public Sub New()
        bCheck = False
        dLong = 0
        dShort = 0
    End Sub

    ''' <summary>
    ''' Copies the three arguments exactly as given, with no range or sign check on either value.
    ''' </summary>
    Public Sub New(chk As Boolean, vlong As Double, vshort As Double)
        bCheck = chk
        dLong = vlong
        dShort = vshort
    End Sub
    Public Property Check As Boolean
        Get
            Return bCheck
        End Get
        Set(ByVal value As Boolean)
            bCheck = value
        End Set
    End Property
    Public Property LongValue As Double
        Get
            Return dLong
        End Get
        Set(ByVal value As Double)
            dLong = value
        End Set
    End Property
    Public Property Shortvalue As Double
        Get
            Return dShort
        End Get
        Set(ByVal value As Double)
            dShort = value
        End Set
    End Property

End Class

''' <summary>
''' Pairs an enable flag with two free-form strings, Allowed and Blocked. The class stores them
''' verbatim and does no parsing or matching itself.
''' </summary>
Public Class clsRMSAllow
    Private bCheck As Boolean
    Private sAllowed As String
    Private sBlocked As String

    ''' <summary>
    ''' Both strings start as empty strings rather than Nothing.
    ''' </summary>
    Public Sub New()
        bCheck = False
        sAllowed = ""
        sBlocked = ""
    End Sub

    Public Sub New(chk As Boolean, vAllow As String, vBlock As String)
        bCheck = chk
        sAllowed = vAllow
        sBlocked = vBlock
    End Sub

    Public Property Check As Boolean
        Get
            Return bCheck
        End Get
        Set(ByVal value As Boolean)
            bCheck = value
        End Set
    End Property
    Public Property Allowed As String
        Get
            Return sAllowed
        End Get
        Set(ByVal value As String)
            sAllowed = value
        End Set
    End Property
    Public Property Blocked As String
        Get
            Return sBlocked
        End Get
        Set(ByVal value As String)
            sBlocked = value
        End Set
    End Property

End Class

''' <summary>
''' Holds the risk settings for one dealer and symbol pair. It derives from Component so that its
''' Change event can use the inherited Events handler list.
''' </summary>
Public Class clsRMSSettings
    Inherits Component

    Private dealer As String
    Private sSymbol As String
    Private bCheck As Boolean
    Private bPopup As Boolean
    ''' <summary>
    ''' Each measure object is created here, so every getter returns a usable object from
    ''' construction on. Because clsRMSValue is a class, changing a property of a returned object
    ''' edits these settings in place.
    ''' </summary>
    Private cMTM As New clsRMSValue
    Private cExposure As New clsRMSValue
    Private cMargin As New clsRMSValue
    Private cStock As New clsRMSValue
    Private cFuture As New clsRMSValue
    Private cStrike As New clsRMSValue
    Private cDN As New clsRMSValue
    Private cGamma As New clsRMSValue
    Private cTheta As New clsRMSValue
    Private cVega As New clsRMSValue
    Private cRho As New clsRMSValue
    Private cSymbols As New clsRMSAllow

    ''' <summary>
    ''' Registers the new instance in the module-level rmsHash under the key dealer &amp; "," &amp;
    ''' symbol. For example, dealer "D1" and symbol "ABC" give the key "D1,ABC".
    ''' </summary>
    Public Sub New(ByVal d As String, ByVal s As String)
        dealer = d
        sSymbol = s
        bCheck = False
        bPopup = False
        ' The symbol property reads sSymbol, so sSymbol must be assigned before this key is built.
        If rmsHash.ContainsKey(dealer & "," & symbol) = False Then
            rmsHash.Add(dealer & "," & symbol, Me)
        Else
            ' When the key already exists, the earlier instance stays registered and this one is
            ' returned unregistered, so lookups through rmsHash keep finding the first.
            MsgBox("Already Exists How can you create new RMS Settings for " & dealer & "," & symbol)
        End If
    End Sub

    ''' <summary>
    ''' Returns the dealer string passed to the constructor. It is read-only because it forms part
    ''' of the rmsHash key.
    ''' </summary>
    Public ReadOnly Property id As String
        Get
            Return dealer
        End Get
    End Property
    Public ReadOnly Property symbol As String
        Get
            Return sSymbol
        End Get
    End Property
    Public Property popup As Boolean
        Get
            Return bPopup
        End Get
        Set(ByVal value As Boolean)
            bPopup = value
        End Set
    End Property
    Public Property Check As Boolean
        Get
            Return bCheck
        End Get
        Set(ByVal value As Boolean)
            bCheck = value
        End Set
    End Property
    Public Property MTM As clsRMSValue
        Get
            Return cMTM
        End Get
        Set(ByVal value As clsRMSValue)
            cMTM = value
        End Set
    End Property
    Public Property Exposure As clsRMSValue
        Get
            Return cExposure
        End Get
        Set(ByVal value As clsRMSValue)
            cExposure = value
        End Set
    End Property
    Public Property Margin As clsRMSValue
        Get
            Return cMargin
        End Get
        Set(ByVal value As clsRMSValue)
            cMargin = value
        End Set
    End Property
    Public Property Stock As clsRMSValue
        Get
            Return cStock
        End Get
        Set(ByVal value As clsRMSValue)
            cStock = value
        End Set
    End Property
    Public Property Future As clsRMSValue
        Get
            Return cFuture
        End Get
        Set(ByVal value As clsRMSValue)
            cFuture = value
        End Set
    End Property
    Public Property Strike As clsRMSValue
        Get
            Return cStrike
        End Get
        Set(ByVal value As clsRMSValue)
            cStrike = value
        End Set
    End Property
    Public Property DN As clsRMSValue
        Get
            Return cDN
        End Get
        Set(ByVal value As clsRMSValue)
            cDN = value
        End Set
    End Property
    Public Property Gamma As clsRMSValue
        Get
            Return cGamma
        End Get
        Set(ByVal value As clsRMSValue)
            cGamma = value
        End Set
    End Property
    Public Property Theta As clsRMSValue
        Get
            Return cTheta
        End Get
        Set(ByVal value As clsRMSValue)
            cTheta = value
        End Set
    End Property
    Public Property Vega As clsRMSValue
        Get
            Return cVega
        End Get
        Set(ByVal value As clsRMSValue)
            cVega = value
        End Set
    End Property
    Public Property Rho As clsRMSValue
        Get
            Return cRho
        End Get
        Set(ByVal value As clsRMSValue)
            cRho = value
        End Set
    End Property
    Public Property Allowed As clsRMSAllow
        Get
            Return cSymbols
        End Get
        Set(ByVal value As clsRMSAllow)
            cSymbols = value
        End Set
    End Property

    ''' <summary>
    ''' Raises Change synchronously on the caller's thread, with Nothing as the event args. It does
    ''' nothing when no handler is attached.
    ''' </summary>
    Public Sub Calculate()
        OnRMSValuesChange(Nothing)
    End Sub

    ''' <summary>
    ''' Handlers are stored in the Component's Events list under the key "Change", so several
    ''' subscribers combine into one multicast delegate.
    ''' </summary>
    Public Custom Event Change As EventHandler
        AddHandler(ByVal value As EventHandler)
            Events.AddHandler("Change", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Events.RemoveHandler("Change", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            ' This accessor starts the handler list through BeginInvoke, so handlers reached this
            ' way run on a thread-pool thread and the caller does not wait. Calculate goes through
            ' OnRMSValuesChange instead.
            CType(Events("Change"), EventHandler).BeginInvoke(sender, e, Nothing, Nothing)
        End RaiseEvent
    End Event
    Protected Sub OnRMSValuesChange(ByVal e As EventArgs)
        ' Fetches the combined delegate and invokes it only when at least one handler is
        ' registered.
        Dim handler As EventHandler = CType(Events("Change"), EventHandler)
        If Not handler Is Nothing Then
            handler.Invoke(Me, e)
        End If
    End Sub

End Class


''' <summary>
''' The constructor fills only the segment, symbol and expiry string. The IV, rate and exchange
''' expiry fields keep their type defaults of zero or Nothing.
''' </summary>
Public Class clsGreekSettings
    Private seg As eSegment
    Private sSymbol As String
    Private sExpiry As String
    Private ExgExpiry As Long
    Private dCallIV As Double
    Private dPutIV As Double
    Private dIR As Double
    Private sUndExp As String
    Private ExgUndExpiry As Long
    Public Sub New(ByVal s As eSegment, ByVal symbol As String, ByVal sexp As String)
        seg = s
        sSymbol = symbol
        sExpiry = sexp

    End Sub

End Class
