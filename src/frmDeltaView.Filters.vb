' Drives a chain of filter combo boxes over the rows of tableNetPos(table), in the order exchange,
' segment, F/O or option type, symbol, expiry, group, dealer. Each SelectedIndexChanged handler
' rebuilds its own where-fragment field, and each fill routine joins the fragments set so far with
' AND, passes them to DataTable.Select and loads the distinct values of one column into the next
' combo. Selecting an index in that combo raises its handler, so one change ripples down to the
' dealer step, which ends with setWhrStrDealer and View; when a list comes out empty, the next
' step is called directly instead. The table and quantity combos sit outside the chain and go
' straight to those last two calls. The grid key handlers move focus on Tab and open the next
' detail pane on plus.
Partial Public Class frmDeltaView
    Inherits System.Windows.Forms.Form

    Private Sub comboExchange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    comboExchange.SelectedIndexChanged
        Console.WriteLine("comExg")
        ' Cleared first so that "(ALL)", an empty text or any text other than NSE or BSE leaves no
        ' exchange filter at all.
        whrstrExchange = ""
        If comboExchange.Text <> "" And comboExchange.Text <> "(ALL)" Then
            If comboExchange.Text = "NSE" Then
                ' Each exchange maps to its three segment codes, so NSE keeps NCM, NFO and NCD
                ' rows.
                whrstrExchange = "(Segment in (" & eSegment.eNCM & "," & eSegment.eNFO & "," & eSegment.eNCD & "))"
            ElseIf comboExchange.Text = "BSE" Then
                whrstrExchange = "(Segment in (" & eSegment.eBCM & "," & eSegment.eBFO & "," & eSegment.eBCD & "))"
            End If
        End If

        ' The segment list comes from allowedseg, not from the exchange picked above, so it is the
        ' same for NSE and BSE; the exchange only narrows the rows through the AND with the
        ' segment fragment.
        With comboSegment
            .Enabled = False
            Dim str = .Text
            .Items.Clear()
            .Text = ""
            ' A segment name is offered if either exchange's version of it is allowed; for
            ' example, allowing only eBFO still lists "FO".
            If (allowedseg.Contains(eSegment.eNCM) Or allowedseg.Contains(eSegment.eBCM)) Then .Items.Add("CM")
            If (allowedseg.Contains(eSegment.eNFO) Or allowedseg.Contains(eSegment.eBFO)) Then .Items.Add("FO")
            If (allowedseg.Contains(eSegment.eNCD) Or allowedseg.Contains(eSegment.eBCD)) Then .Items.Add("CD")
            ' "(ALL)" is only offered when there is a real choice; a single segment is selected on
            ' its own.
            If .Items.Count > 1 Then .Items.Add("(ALL)")
            .Enabled = True
            If .Items.Count > 0 Then
                ' The previous text is kept when it is still listed; IndexOf gives -1 otherwise,
                ' and Math.Max turns that into 0. For example, with "FO" selected before and a new
                ' list of CM, CD, (ALL), IndexOf returns -1 and "CM" is selected. This assignment
                ' is what raises comboSegment_SelectedIndexChanged and carries the chain on.
                .SelectedIndex = Math.Max(.Items.IndexOf(str), 0)
            Else
                ' With nothing to select, no event fires, so the fragment is reset and the segment
                ' handler is called by hand to keep the chain going.
                whrstrSegment = ""
                Call comboSegment_SelectedIndexChanged(comboSegment, EventArgs.Empty)
            End If
        End With

    End Sub

    Private Sub comboSegment_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    comboSegment.SelectedIndexChanged
        Console.WriteLine("comSeg")
        whrstrSegment = ""
        If comboSegment.Text <> "" And comboSegment.Text <> "(ALL)" Then
            If comboSegment.Text = "CM" Then
                ' The segment fragment names both exchanges' codes, and the AND with the exchange
                ' fragment narrows it further; for example, NSE plus CM leaves only NCM.
                whrstrSegment = "(Segment in (" & eSegment.eNCM & "," & eSegment.eBCM & "))"
            ElseIf comboSegment.Text = "FO" Then
                whrstrSegment = "(Segment in (" & eSegment.eNFO & "," & eSegment.eBFO & "))"
            ElseIf comboSegment.Text = "CD" Then
                whrstrSegment = "(Segment in (" & eSegment.eNCD & "," & eSegment.eBCD & "))"
            End If
        End If

        With comboFO
            .Enabled = False
            Dim str = .Text
            .Items.Clear()
            .Text = ""
            ' Derivative segments offer fixed "F" and "O" choices; CM instead lists the Opt values
            ' found in the data for the current exchange and segment.
            If comboSegment.Text <> "CM" Then
                .Items.Add("F")
                .Items.Add("O")
            Else
                Dim dtOpt As DataTable
                Dim str1 = ""
                If whrstrExchange <> "" Then
                    If str1 <> "" Then str1 = str1 & " AND "
                    str1 = str1 & whrstrExchange
                End If
                If whrstrSegment <> "" Then
                    If str1 <> "" Then str1 = str1 & " AND "
                    str1 = str1 & whrstrSegment
                End If
                ' CopyToDataTable fails on an empty row set, so the count is checked first; an
                ' empty filter string selects every row.
                If tableNetPos(table).Select(str1, "").Count > 0 Then
                    ' ToTable(True, "Opt") keeps one row per distinct Opt value.
                    dtOpt = tableNetPos(table).Select(str1, "").CopyToDataTable.DefaultView.ToTable(True, "Opt")
                    For Each dRow As DataRow In dtOpt.Rows
                        .Items.Add(dRow(0))
                    Next
                End If
                ' "T2T" is always added for CM, even when no rows matched, so the CM list is never
                ' empty.
                .Items.Add("T2T")
            End If
            If .Items.Count > 1 Then .Items.Add("(ALL)")
            .Enabled = True
            If .Items.Count > 0 Then
                .SelectedIndex = Math.Max(.Items.IndexOf(str), 0)
            Else
                whrstrFO = ""
                Call fillsymbol()
            End If
        End With
    End Sub

    Private Sub comboFO_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    comboFO.SelectedIndexChanged
        Console.WriteLine("comFO")
        whrstrFO = ""
        If comboFO.Text <> "" And comboFO.Text <> "(ALL)" Then
            ' F and O both need Expiry > 0; they differ only in Strike, with futures at Strike <=
            ' 0 and options at Strike > 0.
            If comboFO.Text = "F" Or comboFO.Text = "O" Then
                whrstrFO = whrstrFO & "Expiry > 0 AND "
                If comboFO.Text = "F" Then
                    whrstrFO = whrstrFO & "Strike <= 0"
                ElseIf comboFO.Text = "O" Then
                    whrstrFO = whrstrFO & "Strike > 0"
                Else
                    whrstrFO = whrstrFO & "TRUE"
                End If
            ElseIf comboFO.Text = "T2T" Then
                ' "T2T" stands for the three Opt codes BE, T and XT together.
                whrstrFO = "Opt IN ('BE','T','XT')"
            Else
                ' Any other text is one of the Opt values loaded from the data for CM, matched
                ' exactly.
                whrstrFO = "Opt IN ('" & comboFO.Text & "')"
            End If
        End If
        Call fillsymbol()
    End Sub

    ''' <summary>
    ''' Joins the exchange, segment and F/O fragments, for example "(Segment in (...)) AND Expiry
    ''' &gt; 0 AND Strike &gt; 0", and lists the distinct symbols of the matching rows.
    ''' </summary>
    Private Sub fillsymbol()
        Dim whrstr As String = ""
        If whrstrExchange <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrExchange
        End If
        If whrstrSegment <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrSegment
        End If
        If whrstrFO <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrFO
        End If

        With comboSymbol
            .Enabled = False
            Dim str = .Text
            .Items.Clear()
            .Text = ""
            If tableNetPos(table).Select(whrstr, "").Count > 0 Then
                Dim dtSymbol As DataTable = tableNetPos(table).Select(whrstr, "").CopyToDataTable.DefaultView.ToTable(True, "Symbol")
                For Each dRow As DataRow In dtSymbol.Rows
                    .Items.Add(dRow(0))
                Next
            End If
            ' As with the other lists, the selection below raises
            ' comboSymbol_SelectedIndexChanged; an empty list calls fillexpiry directly with the
            ' symbol filter cleared.
            If .Items.Count > 1 Then .Items.Add("(ALL)")
            .Enabled = True
            If .Items.Count > 0 Then
                .SelectedIndex = Math.Max(.Items.IndexOf(str), 0)
            Else
                whrstrSymbol = ""
                Call fillexpiry()
            End If
        End With
    End Sub

    Private Sub comboSymbol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles comboSymbol.SelectedIndexChanged
        Console.WriteLine("comSym")
        whrstrSymbol = ""
        If comboSymbol.Text <> "" And comboSymbol.Text <> "(ALL)" Then
            ' The symbol text goes into the filter inside single quotes exactly as listed.
            whrstrSymbol = "Symbol = '" & comboSymbol.Text & "'"
        End If
        Call fillexpiry()
    End Sub

    ''' <summary>
    ''' Same join as fillsymbol, plus the symbol fragment; the combo lists the distinct SExpiry
    ''' values of the matching rows.
    ''' </summary>
    Private Sub fillexpiry()
        Dim whrstr As String = ""
        If whrstrExchange <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrExchange
        End If
        If whrstrSegment <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrSegment
        End If
        If whrstrFO <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrFO
        End If
        If whrstrSymbol <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrSymbol
        End If

        With comboExpiry
            .Enabled = False
            Dim str = .Text
            .Items.Clear()
            .Text = ""
            ' Sorted is turned off so that the rows stay in Expiry order and "(ALL)" can be put
            ' first.
            .Sorted = False
            If tableNetPos(table).Select(whrstr, "").Count > 0 Then
                ' Rows are ordered by the Expiry column, and the distinct SExpiry values are
                ' listed in that order of first appearance.
                Dim dtSymbol As DataTable =
                tableNetPos(table).Select(whrstr, "Expiry").CopyToDataTable.DefaultView.ToTable(True, "SExpiry")
                For Each dRow As DataRow In dtSymbol.Rows
                    .Items.Add(dRow(0))
                Next
            End If
            ' "(ALL)" goes to the top here, so when there is more than one expiry and the old text
            ' is gone, index 0 selects all expiries.
            If .Items.Count > 1 Then .Items.Insert(0, "(ALL)")
            .Enabled = True
            If .Items.Count > 0 Then
                .SelectedIndex = Math.Max(.Items.IndexOf(str), 0)
            Else
                whrstrExpiry = ""
                Call fillgroups()
            End If
        End With
    End Sub

    Private Sub comboExpiry_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles comboExpiry.SelectedIndexChanged
        Console.WriteLine("comExpiry")
        whrstrExpiry = ""
        If comboExpiry.Text <> "" And comboExpiry.Text <> "(ALL)" Then
            ' Matches on SExpiry, the same column the list was built from, not on Expiry.
            whrstrExpiry = "SExpiry = '" & comboExpiry.Text & "'"
        End If
        Call fillgroups()
    End Sub

    ''' <summary>
    ''' Lists the groups from hashGroup that hold at least one dealer found in the rows matching all
    ''' fragments up to expiry.
    ''' </summary>
    Private Sub fillgroups()

        Dim whrstr As String = ""
        If whrstrExchange <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrExchange
        End If
        If whrstrSegment <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrSegment
        End If
        If whrstrFO <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrFO
        End If
        If whrstrSymbol <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrSymbol
        End If
        If whrstrExpiry <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrExpiry
        End If

        With comboGroup
            .Enabled = False
            Dim str = .Text
            .Items.Clear()
            .Text = ""
            If tableNetPos(table).Select(whrstr, "").Count > 0 Then
                Dim dtSymbol As DataTable =
                tableNetPos(table).Select(whrstr, "Dealer").CopyToDataTable.DefaultView.ToTable(True, "Dealer")
                For Each dRow As DataRow In dtSymbol.Rows
                    ' Each distinct dealer is checked against every group; a group already in the
                    ' list is skipped, so it appears once however many of its dealers match.
                    For Each d As DictionaryEntry In hashGroup
                        If comboGroup.Items.Contains(d.Key) Then Continue For
                        Dim List As clsGroup = hashGroup(d.Key)
                        If List.Dealers.Contains(dRow(0)) Then
                            comboGroup.Items.Add(d.Key)
                        End If
                    Next
                Next
            End If
            ' Unlike the other lists, "(ALL)" is added even when only one group matched.
            If .Items.Count > 0 Then .Items.Add("(ALL)")
            .Enabled = True
            If .Items.Count > 0 Then
                .SelectedIndex = Math.Max(.Items.IndexOf(str), 0)
            Else
                ' boolGroup is cleared together with the fragment so that filldealers and the view
                ' see no group in force.
                whrstrGroup = ""
                boolGroup = False
                Call filldealers()
            End If
        End With
    End Sub

    Private Sub comboGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles comboGroup.SelectedIndexChanged
        Console.WriteLine("comGrp")
        whrstrGroup = ""
        boolGroup = False
        Dim str As String = ""
        If comboGroup.Text <> "" And comboGroup.Text <> "(ALL)" Then
            ' A text not found in hashGroup gives Nothing and jumps to the dealer refill with no
            ' group filter.
            Dim List As clsGroup = hashGroup(comboGroup.Text)
            If List Is Nothing Then GoTo Jump
            If List.Dealers.Count > 0 Then
                ' boolGroup is set only when the group has dealers; an empty group leaves both the
                ' flag and the filter unset.
                boolGroup = True
                ' Every dealer except the last is written with a trailing comma, and the last is
                ' added after the loop; for dealers D1, D2 and D3 this gives "Dealer IN ('D1' ,
                ' 'D2' , 'D3' ) ". With one dealer the loop runs zero times.
                For cnt = 0 To List.Dealers.Count - 2
                    str = str & "'" & List.Dealers(cnt) & "' , "
                Next
                str = str & "'" & List.Dealers(List.Dealers.Count - 1) & "'"
                whrstrGroup = "Dealer IN (" & str & " ) "
            End If
        End If
Jump:
        Call filldealers()
    End Sub

    ''' <summary>
    ''' Joins all six fragments, including the group's Dealer IN list, and lists the distinct
    ''' dealers of the matching rows in Dealer order.
    ''' </summary>
    Private Sub filldealers()
        Dim whrstr As String = ""
        If whrstrExchange <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrExchange
        End If
        If whrstrSegment <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrSegment
        End If
        If whrstrFO <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrFO
        End If
        If whrstrSymbol <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrSymbol
        End If
        If whrstrExpiry <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrExpiry
        End If
        If whrstrGroup <> "" Then
            If whrstr <> "" Then whrstr = whrstr & " AND "
            whrstr = whrstr & whrstrGroup
        End If

        With comboDealer
            .Enabled = False
            Dim str = .Text
            .Items.Clear()
            .Text = ""
            If tableNetPos(table).Select(whrstr, "").Count > 0 Then
                Dim dtSymbol As DataTable =
                tableNetPos(table).Select(whrstr, "Dealer").CopyToDataTable.DefaultView.ToTable(True, "Dealer")
                For Each dRow As DataRow In dtSymbol.Rows
                    .Items.Add(dRow(0))
                Next
            End If
            ' "(ALL)" is added even for a single dealer, as with groups.
            If .Items.Count > 0 Then .Items.Add("(ALL)")
            .Enabled = True
            If .Items.Count > 0 Then
                .SelectedIndex = Math.Max(.Items.IndexOf(str), 0)
            Else
                ' The end of the chain: with no dealer to select, the filter is cleared and the
                ' view is refreshed directly.
                whrstrDealer = ""
                Call setWhrStrDealer()
                Call View()
            End If
        End With
    End Sub

    Private Sub comboDealer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles comboDealer.SelectedIndexChanged
        Console.WriteLine("comDealer")
        whrstrDealer = ""
        If comboDealer.Text <> "" And comboDealer.Text <> "(ALL)" Then
            ' A single dealer is matched on top of any group fragment already in force.
            whrstrDealer = "Dealer = '" & comboDealer.Text & "'"
        End If
        Call setWhrStrDealer()
        Call View()
    End Sub

    ''' <summary>
    ''' Maps the table name to a position table; any other text leaves the current table in place.
    ''' The filter combos are not refilled here, so their lists still hold values drawn from the
    ''' table used before.
    ''' </summary>
    Private Sub comboTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles comboTable.SelectedIndexChanged
        Console.WriteLine("comPos")
        Dim str As String = comboTable.Text
        If str = "Net" Then
            table = ePosTable.eNet
        ElseIf str = "Prev" Then
            table = ePosTable.ePrev
        ElseIf str = "Today" Then
            table = ePosTable.eToday
        End If
        Call setWhrStrDealer()
        Call View()
    End Sub

    ''' <summary>
    ''' The quantity filter only narrows the view; it takes no part in refilling the filter combos.
    ''' </summary>
    Private Sub comboQty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles comboQty.SelectedIndexChanged
        Console.WriteLine("comQty")
        whrstrQty = ""
        With comboQty
            If .Text <> "" And .Text <> "(ALL)" Then
                If .Text = "OUT" Then
                    whrstrQty = "NetQty <> 0"

                ElseIf .Text = "LONG" Then
                    whrstrQty = "NetQty > 0"

                ElseIf .Text = "SHORT" Then
                    whrstrQty = "NetQty < 0"

                Else
                    ' Any other non-empty text other than "(ALL)" selects flat positions, NetQty =
                    ' 0.
                    whrstrQty = "NetQty = 0"
                End If
            End If
        End With
        Call setWhrStrDealer()
        Call View()
    End Sub

    Private Sub dgvDealers_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles _
        dgvDealers.KeyDown
        ' Tab is marked handled so the grid does not use it, and focus moves forward to the next
        ' tab stop, wrapping around, instead.
        If e.KeyCode = Keys.Tab Then
            e.Handled = True
            SelectNextControl(dgvDealers, True, True, True, True)
        ElseIf e.KeyCode = Keys.Oemplus Or e.KeyCode = Keys.Add Then
            ShowDataPortfolio()
        End If
    End Sub

    Private Sub dgvPortfolio_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles _
        dgvPortfolio.KeyDown
        If e.KeyCode = Keys.Tab Then
            e.Handled = True
            SelectNextControl(dgvPortfolio, True, True, True, True)
        ElseIf e.KeyCode = Keys.Oemplus Or e.KeyCode = Keys.Add Then
            ShowDataPosition()
        End If
    End Sub

    Private Sub dgvPosition_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles _
        dgvPosition.KeyDown
        If e.KeyCode = Keys.Tab Then
            e.Handled = True
            SelectNextControl(dgvPosition, True, True, True, True)
        End If
    End Sub

    Private Sub ShowDataPortfolio()
        ' Acts only when the pane is collapsed and the grid has a current row. It loads the pane by
        ' calling the RowEnter handler for that row.
        If SplitContainer4.Panel2Collapsed = True And dgvDealers.CurrentCell IsNot Nothing Then
            SplitContainer4.Panel2Collapsed = False
            dgvDealers_RowEnter(dgvDealers, New DataGridViewCellEventArgs(dgvDealers.CurrentCell.ColumnIndex,
                                                                          dgvDealers.CurrentCell.RowIndex))
        End If
    End Sub

    ''' <summary>
    ''' Acts only when the position pane is collapsed and the portfolio grid has a current cell. It
    ''' reopens the pane, then loads it by calling the portfolio RowEnter handler for that cell.
    ''' </summary>
    Private Sub ShowDataPosition()
        If SplitContainer3.Panel2Collapsed = True And dgvPortfolio.CurrentCell IsNot Nothing Then
            SplitContainer3.Panel2Collapsed = False
            dgvPortfolio_RowEnter(dgvPortfolio, New DataGridViewCellEventArgs(dgvPortfolio.CurrentCell.ColumnIndex,
                                                                              dgvPortfolio.CurrentCell.RowIndex))
        End If
    End Sub

End Class
