' Stand-in for the SPAN calculator (spanit.exe), which can't be had here. It runs the script the
' program writes (CalSpan.txt: Delete, Load <risk-parameter file>, Load <position file>, calc,
' save <output file>) and computes each account's requirement per combined commodity from its
' input: the worst loss over the risk-array scenarios of the net positions, plus the short option
' minimum (the commodity's rate times the short option quantity), with the net option value
' (quantity times option price) as anov. There are no inter-commodity credits. The output holds
' only what the program reads: per portfolio its acctId, and per ccPort its cc, spanReq and anov.
'   SpanIt.exe <script>
Imports System.Globalization

Module SpanIt
    ''' <summary>
    ''' A contract of the risk-parameter file: its price and risk array.
    ''' </summary>
    Private Class Contract
        Public Price As Double
        Public RiskArray As New List(Of Double)
    End Class

    Private ReadOnly contracts As New Dictionary(Of String, Contract)
    Private ReadOnly somRate As New Dictionary(Of String, Double)
    Private ReadOnly positions As New List(Of XElement)
    Private result As New Text.StringBuilder

    Function Main(ByVal args() As String) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: SpanIt.exe <script>")
            Return 2
        End If
        For Each command As String In IO.File.ReadAllLines(args(0))
            Dim verb As String = command.Trim.Split(" "c)(0).ToLowerInvariant
            Dim arg As String = command.Trim.Substring(verb.Length).Trim
            Select Case verb
                Case "delete"
                    contracts.Clear()
                    somRate.Clear()
                    positions.Clear()
                Case "load"
                    Load(XDocument.Load(arg))
                Case "calc"
                    Calc()
                Case "save"
                    IO.File.WriteAllText(arg, result.ToString)
            End Select
        Next
        Return 0
    End Function

    Private Function Num(ByVal e As XElement) As Double
        If e Is Nothing Then Return 0
        Return Double.Parse(e.Value.Trim, CultureInfo.InvariantCulture)
    End Function
    Private Function Text(ByVal e As XElement) As String
        If e Is Nothing Then Return ""
        Return e.Value.Trim
    End Function
    ''' <summary>
    ''' A contract's key: commodity, type (FUT, OOP or PHY), period, and for options the first
    ''' letter of the option type and the strike.
    ''' </summary>
    Private Function Key(ByVal cc As String, ByVal type As String, ByVal pe As String, ByVal o As String, ByVal k As Double) As String
        If type <> "OOP" Then Return cc & "|" & type & "|" & pe
        Return cc & "|" & type & "|" & pe & "|" & Left(o, 1).ToUpperInvariant & "|" & k.ToString(CultureInfo.InvariantCulture)
    End Function

    Private Sub Load(ByVal doc As XDocument)
        If doc.Root.Name.LocalName = "posFile" Then
            positions.AddRange(doc.Descendants("portfolio"))
            Exit Sub
        End If
        For Each cc As XElement In doc.Descendants("ccDef")
            somRate(Text(cc.Element("name"))) = Num(cc.Descendants("somTiers").Descendants("val").FirstOrDefault)
        Next
        For Each pf As XElement In doc.Descendants.Where(Function(e) e.Name.LocalName = "futPf" Or e.Name.LocalName = "oopPf" Or e.Name.LocalName = "phyPf")
            Dim cc As String = Text(pf.Element("name"))
            Dim type As String = pf.Name.LocalName.Substring(0, 3).ToUpperInvariant
            For Each c As XElement In pf.Elements.Where(Function(e) e.Name.LocalName <> "name")
                Dim pe As String = Text(If(c.Element("pe"), c.Element("setlDate")))
                If type = "OOP" Then
                    For Each o As XElement In c.Elements("opt")
                        contracts(Key(cc, type, pe, Text(o.Element("o")), Num(o.Element("k")))) = Read(o)
                    Next
                Else
                    contracts(Key(cc, type, pe, "", 0)) = Read(c)
                End If
            Next
        Next
    End Sub
    Private Function Read(ByVal c As XElement) As Contract
        Dim r As New Contract With {.Price = Num(c.Element("p"))}
        For Each a As XElement In c.Element("ra").Elements("a")
            r.RiskArray.Add(Num(a))
        Next
        Return r
    End Function

    Private Sub Calc()
        result = New Text.StringBuilder
        result.AppendLine("<spanFile>")
        result.AppendLine("<clearingOrg>")
        result.AppendLine("</clearingOrg>")
        For Each portfolio As XElement In positions
            result.AppendLine("<portfolio>")
            result.AppendLine("<acctId>" & Text(portfolio.Element("acctId")) & "</acctId>")
            For Each ccPort As XElement In portfolio.Descendants("ccPort")
                Dim cc As String = Text(ccPort.Element("cc"))
                Dim scenarios(15) As Double
                Dim shortOptions As Double = 0, anov As Double = 0
                For Each np As XElement In ccPort.Elements("np")
                    Dim net As Double = Num(np.Element("net"))
                    Dim type As String = Text(np.Element("pfType"))
                    Dim c As Contract = Nothing
                    If Not contracts.TryGetValue(Key(Text(np.Element("pfCode")), type, Text(np.Element("pe")), Text(np.Element("o")), Num(np.Element("k"))), c) Then Continue For
                    For i As Integer = 0 To Math.Min(scenarios.Length, c.RiskArray.Count) - 1
                        scenarios(i) += net * c.RiskArray(i)
                    Next
                    If type = "OOP" Then
                        anov += net * c.Price
                        If net < 0 Then shortOptions -= net
                    End If
                Next
                Dim rate As Double = 0
                somRate.TryGetValue(cc, rate)
                Dim spanReq As Double = Math.Max(0, scenarios.Max) + rate * shortOptions
                result.AppendLine("<ccPort>")
                result.AppendLine("<cc>" & cc & "</cc>")
                result.AppendLine("<spanReq>" & spanReq.ToString(CultureInfo.InvariantCulture) & "</spanReq>")
                result.AppendLine("<anov>" & anov.ToString(CultureInfo.InvariantCulture) & "</anov>")
                result.AppendLine("</ccPort>")
            Next
            result.AppendLine("</portfolio>")
        Next
        result.AppendLine("</spanFile>")
    End Sub
End Module
