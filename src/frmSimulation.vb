''' <summary>
''' Projects the profit and loss of open positions over a grid of underlying price moves (one row
''' per percent step) and calendar days (one column per day). Load restores the layout, font and
''' colours and fills the exchange box. Choosing an exchange refills the symbols, which refills the
''' dealers, each list filtered from the shared net-position table. View adds three parts for each
''' cell: realized MTM of flat groups, a linear revaluation of rows with no positive strike, and
''' option legs repriced by ALL_GreeksPrice. It then binds dtSim to the grid and colours each cell
''' by its sign.
''' </summary>
Public Class frmSimulation
    ''' <summary>
    ''' Selects which net-position table every query in this form reads; nothing here changes it
    ''' from eNet.
    ''' </summary>
    Dim table As ePosTable = ePosTable.eNet
    ''' <summary>
    ''' Rebuilt from scratch on every View call, with a Market column followed by one Double column
    ''' per day.
    ''' </summary>
    Dim dtSim As DataTable = New DataTable("Simulation")
    ''' <summary>
    ''' Declared without a type, so these hold Object; Load may replace them with saved colours, and
    ''' View paints negative cells with Downcolor and all other cells with Upcolor.
    ''' </summary>
    Public Upcolor = Color.FromArgb(128, 255, 128)
    Public Downcolor = Color.FromArgb(255, 128, 128)
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub frmSimulation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim clsPostSaveSimul As New clsPostSave
        clsPostSaveSimul.Save(Me)

        ' Font and colours are saved under the form title, the same key Load reads, so a changed
        ' title starts from the defaults.
        clsPostSaveSimul.SaveFontColorMy(Me.Text, DataGridView1.DefaultCellStyle.BackColor, DataGridView1.DefaultCellStyle.ForeColor, Upcolor, Downcolor, DataGridView1.Font.Name, DataGridView1.Font.Size, DataGridView1.Font.Style.ToString)
    End Sub

    Private Sub frmSimulation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim clsPostSaveSimul As New clsPostSave
        clsPostSaveSimul.Load(Me)

        Dim tempstr As String = Me.Text
        ' Font and colours are read under the form's own title, the key FormClosing saves them under.
        clsPostSaveSimul.LoadFontColorMy(tempstr, DataGridView1)
        Dim tempcolor As Color()
        ' The returned array holds the up colour at index 0 and the down colour at index 1;
        ' Nothing leaves the defaults in place.
        tempcolor = clsPostSaveSimul.GetUpDownColorsMy(tempstr)
        If tempcolor IsNot Nothing Then
            Upcolor = tempcolor(0)
            Downcolor = tempcolor(1)
        End If

        comboExchange.Items.Clear()
        With comboExchange
            .Items.Clear()
            .Text = ""
            ' An exchange is offered when any of its three segments is allowed, and "(ALL)"
            ' appears only when both exchanges are offered.
            If allowedseg.Contains(eSegment.eNCM) Or allowedseg.Contains(eSegment.eNFO) Or allowedseg.Contains(eSegment.eNCD) Then .Items.Add("NSE")
            If allowedseg.Contains(eSegment.eBCM) Or allowedseg.Contains(eSegment.eBFO) Or allowedseg.Contains(eSegment.eBCD) Then .Items.Add("BSE")
            If comboExchange.Items.Count > 1 Then .Items.Add("(ALL)")
            ' Setting SelectedIndex raises SelectedIndexChanged, which starts the cascade
            ' fillsymbol, then filldealers, then possibly View.
            .SelectedIndex = 0
        End With

        SplitContainer2.Panel2Collapsed = True
    End Sub
    Private Sub comboExchange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboExchange.SelectedIndexChanged
        fillsymbol()
    End Sub
    Private Sub comboSymbol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSymbol.SelectedIndexChanged
        filldealers()
    End Sub
    ''' <summary>
    ''' Left empty, so picking a dealer by hand does not recompute; the grid refreshes only through
    ''' the View button or the empty-list path in filldealers.
    ''' </summary>
    Private Sub comboDealer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboDealer.SelectedIndexChanged
    End Sub
    ''' <summary>
    ''' Builds a DataTable.Select filter from the exchange's segment numbers plus "at least one side
    ''' traded", for example "(Segment in (n1,n2,n3)) AND (BuyQty &lt;&gt; 0 or SellQty &lt;&gt;
    ''' 0)", then lists the distinct symbols that match.
    ''' </summary>
    Private Sub fillsymbol()
        Dim strSelection As String = ""
        If comboExchange.Text <> "" And comboExchange.Text <> "(ALL)" Then
            ' strSelection is still empty at this point, so this guard never adds anything here.
            If strSelection <> "" Then strSelection = strSelection & " AND "
            If comboExchange.Text = "NSE" Then
                strSelection = strSelection & "(Segment in ("
                strSelection = strSelection & eSegment.eNCM & ","
                strSelection = strSelection & eSegment.eNFO & ","
                strSelection = strSelection & eSegment.eNCD & "))"
            ElseIf comboExchange.Text = "BSE" Then
                strSelection = strSelection & "(Segment in ("
                strSelection = strSelection & eSegment.eBCM & ","
                strSelection = strSelection & eSegment.eBFO & ","
                strSelection = strSelection & eSegment.eBCD & "))"
            End If
        End If

        If strSelection <> "" Then strSelection = strSelection & " AND "
        strSelection = strSelection & "(BuyQty <> 0 or SellQty <> 0)"

        Dim symbolnow As String
        With comboSymbol
            ' Remembers the current symbol so that a refill keeps it selected when it is still
            ' present; IndexOf returns -1 otherwise, and Math.Max turns that into the first item.
            symbolnow = .Text
            .Items.Clear()
            .Text = ""

            ' The count check keeps CopyToDataTable off an empty row set, which would throw.
            If tableNetPos(table).Select(strSelection, "").Count > 0 Then
                Dim distinctview As DataView = tableNetPos(table).Select(strSelection, "").CopyToDataTable.DefaultView
                ' ToTable with distinct = True reduces the matching rows to unique Symbol values.
                Dim dtSym As DataTable = distinctview.ToTable(True, "Symbol")
                For i As Integer = 0 To dtSym.Rows.Count - 1
                    comboSymbol.Items.Add(dtSym.Rows(i).Item(0))
                Next
            End If

            ' "(ALL)" is appended last and only when there are at least two real symbols.
            If .Items.Count > 1 Then .Items.Add("(ALL)")
            If .Items.Count > 0 Then
                .SelectedIndex = Math.Max(.Items.IndexOf(symbolnow), 0)
            Else
                ' With no symbols, selection never changes, so filldealers is called directly to
                ' clear and refill the dealer list.
                filldealers()
            End If
        End With
    End Sub
    Private Sub filldealers()
        Dim strSelection As String = ""
        If comboExchange.Text <> "" And comboExchange.Text <> "(ALL)" Then
            If strSelection <> "" Then strSelection = strSelection & " AND "
            If comboExchange.Text = "NSE" Then
                strSelection = strSelection & "(Segment in ("
                strSelection = strSelection & eSegment.eNCM & ","
                strSelection = strSelection & eSegment.eNFO & ","
                strSelection = strSelection & eSegment.eNCD & "))"
            ElseIf comboExchange.Text = "BSE" Then
                strSelection = strSelection & "(Segment in ("
                strSelection = strSelection & eSegment.eBCM & ","
                strSelection = strSelection & eSegment.eBFO & ","
                strSelection = strSelection & eSegment.eBCD & "))"
            End If
        End If

        If comboSymbol.Text <> "" And comboSymbol.Text <> "(ALL)" Then
            If strSelection <> "" Then strSelection = strSelection & " AND "
            ' Single quotes are doubled so that a symbol containing an apostrophe stays a valid
            ' filter literal.
            strSelection = strSelection & "Symbol = '" & comboSymbol.Text.Replace("'", "''") & "'"
        End If

        If strSelection <> "" Then strSelection = strSelection & " AND "
        strSelection = strSelection & "(BuyQty <> 0 or SellQty <> 0)"

        Dim dealernow As String
        With comboDealer
            ' The box is disabled while its items are replaced and enabled again before the
            ' selection is restored.
            .Enabled = False
            dealernow = .Text
            .Items.Clear()
            .Text = ""

            If tableNetPos(table).Select(strSelection, "").Count > 0 Then
                Dim distinctview As DataView = tableNetPos(table).Select(strSelection, "Dealer").CopyToDataTable.DefaultView
                Dim dtSm As DataTable = distinctview.ToTable(True, "Dealer")
                For i As Integer = 0 To dtSm.Rows.Count - 1
                    comboDealer.Items.Add(dtSm.Rows(i).Item(0))
                Next
            End If
            If .Items.Count > 1 Then .Items.Add("(ALL)")
            .Enabled = True
            If .Items.Count > 0 Then
                ' Selecting a dealer fires only the empty handler, so View runs from here only
                ' when the list is empty.
                .SelectedIndex = Math.Max(.Items.IndexOf(dealernow), 0)
            Else
                View()
            End If
        End With
    End Sub
    Private Sub buttonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonView.Click
        View()
    End Sub
    Sub View()
        ' The method exits without a message when the lowest move (Down steps below zero) is above
        ' the highest (Up steps above it), Diff is not positive, or To is before From. The
        ' yyyyMMdd strings compare in date order and ignore the time of day.
        If -numMktDown.Value > numMktUp.Value Then Exit Sub
        If numMktDiff.Value <= 0 Then Exit Sub
        If Format(dtpTo.Value, "yyyyMMdd") < Format(dtpFrom.Value, "yyyyMMdd") Then Exit Sub
        ' The filter here differs from the combo boxes: rows count when their net quantity or MTM
        ' is non-zero, not their buy or sell quantity.
        Dim strSelection As String = ""

        If strSelection <> "" Then strSelection = strSelection & " AND "
        strSelection = strSelection & "(NetQty <> 0 or MTM <> 0)"

        If comboDealer.Text <> "" And comboDealer.Text <> "(ALL)" Then
            If strSelection <> "" Then strSelection = strSelection & " AND "
            strSelection = strSelection & "Dealer = '" & comboDealer.Text.Replace("'", "''") & "'"
        Else
            If strSelection <> "" Then strSelection = strSelection & " AND "
            ' With no single dealer chosen, rows belonging to defaultMapid are left out of the
            ' totals.
            strSelection = strSelection & "Dealer <> '" & defaultMapid & "'"
        End If

        If comboSymbol.Text <> "" And comboSymbol.Text <> "(ALL)" Then
            If strSelection <> "" Then strSelection = strSelection & " AND "
            strSelection = strSelection & "Symbol = '" & comboSymbol.Text.Replace("'", "''") & "'"
        End If

        If comboExchange.Text <> "" And comboExchange.Text <> "(ALL)" Then
            If strSelection <> "" Then strSelection = strSelection & " AND "
            If comboExchange.Text = "NSE" Then
                strSelection = strSelection & "(Segment in ("
                strSelection = strSelection & eSegment.eNCM & ","
                strSelection = strSelection & eSegment.eNFO & ","
                strSelection = strSelection & eSegment.eNCD & "))"
            ElseIf comboExchange.Text = "BSE" Then
                strSelection = strSelection & "(Segment in ("
                strSelection = strSelection & eSegment.eBCM & ","
                strSelection = strSelection & eSegment.eBFO & ","
                strSelection = strSelection & eSegment.eBCD & "))"
            End If
        End If

        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()
        ' The button stays disabled while the grid is rebuilt and is enabled again at the end.
        buttonView.Enabled = False
        Console.WriteLine("View " & buttonView.Enabled)
        Dim TotalTodayMTM As Double = 0
        dtSim.Rows.Clear()
        dtSim.Columns.Clear()
        dtSim.Columns.Add("Market", GetType(Double))
        Dim tempdate = dtpFrom.Value
        ' The loop always adds at least one day column and includes the To day; From 10/05 to
        ' 12/05 gives three columns captioned in dd/MM/yyyy.
        Do
            dtSim.Columns.Add(Format(tempdate, "dd/MM/yyyy"), GetType(Double))
            tempdate = tempdate.AddDays(1)
        Loop While tempdate.Date <= dtpTo.Value.Date

        ' When no row matches, dtSim keeps its columns but gets no rows, and the grid shows an
        ' empty table.
        If tableNetPos(table).Select(strSelection).Count > 0 Then
            Dim zSelXch As DataTable = tableNetPos(table).Select(strSelection, "Dealer,Symbol,Expiry,Strike,Opt").CopyToDataTable
            ' Rows with no positive strike are grouped by symbol only, so every dealer and expiry
            ' of a symbol merges into one net position; Field(Of T) needs each column's stored
            ' type to match exactly.
            Dim zNetUnd = From row In zSelXch Where row.Field(Of Double)("Strike") <= 0 _
                    Group row By dataGroup = New With {Key .symbol = row.Field(Of String)("Symbol")} Into Group _
                    Select New With {.grpby = dataGroup, _
                    .SumNetQty = Group.Sum(Function(x) x.Field(Of Long)("NetQty")), _
                    .SumNetValue = Group.Sum(Function(x) x.Field(Of Double)("NetVal")), _
                    .SumMtmValue = Group.Sum(Function(x) x.Field(Of Double)("MTMVal")), _
                    .SumMtm = Group.Sum(Function(x) x.Field(Of Double)("MTM")), _
                    .SumToday = Group.Sum(Function(x) x.Field(Of Double)("TodayMTM")), _
                    .SumDelta = Group.Sum(Function(x) x.Field(Of Double)("Delta")), _
                    .SumGamma = Group.Sum(Function(x) x.Field(Of Double)("Gamma")), _
                    .SumTheta = Group.Sum(Function(x) x.Field(Of Double)("Theta")), _
                    .SumVega = Group.Sum(Function(x) x.Field(Of Double)("Vega"))}
            ' Option rows are grouped by the full contract key, so each contract is repriced once
            ' across all selected dealers.
            Dim zNetOpt = From row In zSelXch Where row.Field(Of Double)("Strike") > 0 _
                    Group row By dataGroup = New With {Key .segment = row.Field(Of Long)("Segment"), Key .token = row.Field(Of Long)("Token"), _
                    Key .symbol = row.Field(Of String)("Symbol"), Key .expiry = row.Field(Of Long)("Expiry"), _
                    Key .strike = row.Field(Of Double)("Strike"), Key .opt = row.Field(Of String)("Opt")} _
                    Into Group _
                    Select New With {.grpby = dataGroup, _
                    .SumNetQty = Group.Sum(Function(x) x.Field(Of Long)("NetQty")), _
                    .SumNetValue = Group.Sum(Function(x) x.Field(Of Double)("NetVal")), _
                    .SumMtmValue = Group.Sum(Function(x) x.Field(Of Double)("MTMVal")), _
                    .SumMtm = Group.Sum(Function(x) x.Field(Of Double)("MTM")), _
                    .SumToday = Group.Sum(Function(x) x.Field(Of Double)("TodayMTM")), _
                    .SumDelta = Group.Sum(Function(x) x.Field(Of Double)("Delta")), _
                    .SumGamma = Group.Sum(Function(x) x.Field(Of Double)("Gamma")), _
                    .SumTheta = Group.Sum(Function(x) x.Field(Of Double)("Theta")), _
                    .SumVega = Group.Sum(Function(x) x.Field(Of Double)("Vega"))}

            ' A group whose net quantity sums to zero is flat, so its MTM is treated as realized
            ' and added once to a constant that enters every cell.
            For Each xitem In zNetUnd
                If xitem.SumNetQty = 0 Then
                    TotalTodayMTM += xitem.SumMtm
                    Console.WriteLine("Sim Relalized underlying " & xitem.grpby.symbol & " " & xitem.SumNetQty & " " & xitem.SumMtm)
                End If
            Next
            For Each xitem In zNetOpt
                If xitem.SumNetQty = 0 Then
                    TotalTodayMTM += xitem.SumMtm
                    Console.WriteLine("Sim Relalized options " & xitem.grpby.symbol & " " & xitem.SumNetQty & " " & xitem.SumMtm)
                End If
            Next

            ' Rows run from -Down×Diff to Up×Diff percent in steps of Diff; Down 3, Up 3, Diff 2
            ' gives rows -6, -4, -2, 0, 2, 4, 6.
            Dim UnderLyingPricepercent As Double = (-1 * numMktDown.Value * numMktDiff.Value)
            Do
                Dim rowdr As DataRow = dtSim.NewRow

                rowdr.Item(0) = UnderLyingPricepercent
                Dim tempTotalUnder As Double = 0
                Dim tempTotal As Double = 0
                If zNetUnd.Count > 0 Then
                    For Each row In zNetUnd
                        If row.SumNetQty <> 0 Then
                            Dim avgPrice As Double
                            ' Average price is MTMVal divided by net quantity; with NetQty 100 and
                            ' MTMVal 10000 it is 100, and a +2% row values the group at 102 × 100
                            ' = 10200 plus NetVal.
                            avgPrice = row.SumMtmValue / row.SumNetQty
                            tempTotalUnder = tempTotalUnder + (avgPrice + avgPrice * UnderLyingPricepercent / 100) * row.SumNetQty + row.SumNetValue
                        Else
                            'Do Nothing
                        End If
                    Next
                End If

                ' The part without a strike does not depend on the day, so only the option part is
                ' recomputed for each day column.
                For ccnt As Integer = 1 To dtSim.Columns.Count - 1
                    rowdr.Item(ccnt) = 0
                    tempTotal = 0
                    If zNetOpt.Count > 0 Then
                        For Each row In zNetOpt
                            If row.SumNetQty <> 0 Then
                                Dim expiryDate As Date
                                Dim sec As security
                                Dim dblvolatility As Double
                                Dim dblUnderValue As Double
                                Dim dblOptionValue As Double

                                ' On the 0% row in the column for today, the current MTM is used
                                ' instead of a model price; the column caption is converted to a
                                ' Date for the comparison.
                                If UnderLyingPricepercent = 0 And Date.Compare(dtSim.Columns.Item(ccnt).Caption, Today) = 0 Then
                                    tempTotal = tempTotal + row.SumMtm
                                Else
                                    ' secHash is keyed as "segment,token", and the security's
                                    ' greeks supply the live volatility and the underlying price.
                                    sec = secHash(row.grpby.segment & "," & row.grpby.token)
                                    dblvolatility = sec.greeks.LiveVol
                                    ' The broadcast price is divided by its multiplier and then
                                    ' shifted by the row's percent move.
                                    dblUnderValue = sec.greeks.Underlying.Price / sec.greeks.Underlying.PriceMultiplierBcast
                                    dblUnderValue = dblUnderValue + dblUnderValue * UnderLyingPricepercent / 100
                                    ' Expiry is stored as seconds after EPOCH_DATE; formatting to
                                    ' ddMMMyyyy and parsing it back drops the time of day before
                                    ' the day count.
                                    expiryDate = CDate(Format(DateAdd("s", row.grpby.expiry, EPOCH_DATE), "ddMMMyyyy"))
                                    Dim daysToExpiry As Double = DateDiff("d", dtSim.Columns.Item(ccnt).Caption, expiryDate)
                                    If dblUnderValue <= 0 Then Console.WriteLine("underlying price zero " & sec.greeks.Underlying.Symbol & "," & DateAdd("s", sec.greeks.Underlying.Expiry, EPOCH_DATE))
                                    ' Days to expiry are passed as years (days/365) and the
                                    ' volatility percent as a fraction; a 20 vol with 73 days
                                    ' passes 0.2 and 0.2.
                                    dblOptionValue = ALL_GreeksPrice("BAS", row.grpby.opt, dblUnderValue, row.grpby.strike, (daysToExpiry / 365), 0, 0, dblvolatility / 100, False)

                                    ' The leg is valued as NetVal plus net quantity times the
                                    ' theoretical price, the same shape as the linear revaluation
                                    ' above.
                                    tempTotal = tempTotal + row.SumNetValue + row.SumNetQty * dblOptionValue
                                End If
                            Else
                                'Do Nothing
                            End If
                        Next
                    End If
                    ' Each cell is realized MTM plus the part without a strike plus the options
                    ' part, rounded to whole units.
                    rowdr.Item(ccnt) = Math.Round(TotalTodayMTM + tempTotalUnder + tempTotal, 0)
                Next
                dtSim.Rows.Add(rowdr)
                ' The loop condition is checked after the step, so the row equal to Up×Diff is
                ' included.
                UnderLyingPricepercent = UnderLyingPricepercent + CDbl(numMktDiff.Value)
            Loop While UnderLyingPricepercent <= CDbl(numMktUp.Value * numMktDiff.Value)
        End If
        DataGridView1.DataSource = dtSim
        With DataGridView1
            ' Each column is sized once to its displayed cells and then fixed at that width, so
            ' later scrolling or edits do not resize it.
            For Each col As DataGridViewColumn In .Columns
                .Columns(col.Index).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                Dim intWidth As Integer = .Columns(col.Index).Width
                .Columns(col.Index).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Columns(col.Index).Width = intWidth
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Next
            ' Every cell is coloured, the Market column included, so rows for falling prices show
            ' Downcolor in their first cell.
            For ccnt As Integer = 0 To .Columns.Count - 1
                For rcnt As Integer = 0 To .Rows.Count - 1
                    .Rows(rcnt).Cells(ccnt).Style.ForeColor = DataGridView1.DefaultCellStyle.ForeColor
                    If .Rows(rcnt).Cells(ccnt).Value < 0 Then
                        .Rows(rcnt).Cells(ccnt).Style.BackColor = Downcolor
                    Else
                        .Rows(rcnt).Cells(ccnt).Style.BackColor = Upcolor
                    End If
                Next
            Next
        End With
        buttonView.Enabled = True
        Console.WriteLine("View " & buttonView.Enabled)
    End Sub
    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        ' Closing runs FormClosing, which saves the layout, font and colours for the next Load.
        Me.Close()
    End Sub
End Class
