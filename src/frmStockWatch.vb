Public Class frmStockWatch

    Dim prevExg As String = ""
    Dim prevSym As String = ""
    Dim prevExp As String = ""
    Dim prevStr As String = ""

    Private Sub comboExchange_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboExchange.LostFocus
        Try
            If comboExchange.Text = prevExg Then Exit Sub
            comboSymbol.Items.Clear()
            ' CopyToDataTable throws when no row matches; the empty Catch then leaves the symbol
            ' list cleared and prevExg unchanged.
            For Each rw As DataRow In tableContracts.Select("Segment = " & eSegment.eNCM & " and Expiry <= 0").CopyToDataTable.DefaultView.ToTable(True, "Symbol").Rows
                comboSymbol.Items.Add(rw(0))
            Next
            ' Preselecting the first item gives the next box a value before it is visited.
            If comboSymbol.Items.Count > 0 Then comboSymbol.SelectedIndex = 0
            prevExg = comboExchange.Text
        Catch ex As Exception
        End Try
    End Sub


    Private Sub comboSymbol_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboSymbol.LostFocus
        Try
            ' The next lists are rebuilt only when exchange or symbol text differs from the last
            ' rebuild, so leaving the box unchanged keeps the user's later picks.
            If comboExchange.Text = prevExg And comboSymbol.Text = prevSym Then Exit Sub
            comboExpiry.Items.Clear()
            For Each rw As DataRow In tableContracts.Select("Segment = " & eSegment.eNCM & " and Symbol = '" & comboSymbol.Text.Replace("'", "''") & "'").CopyToDataTable.DefaultView.ToTable(True, "Expiry").Rows
                comboExpiry.Items.Add(rw(0))
            Next
            If comboExpiry.Items.Count > 0 Then comboExpiry.SelectedIndex = 0
            prevSym = comboSymbol.Text
            ' The strikes, series and price that follow are rebuilt for the new symbol.
            prevExp = ""
            prevStr = ""
        Catch ex As Exception
        End Try
    End Sub

    Private Sub comboExpiry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboExpiry.LostFocus
        Dim expi As Integer = 0

        If IsDate(comboExpiry.Text) Then
            ' DateDiff returns seconds from 01JAN1980 to the typed date, so 02JAN1980 gives
            ' 86400.
            expi = CInt(DateDiff("s", EPOCH_DATE, comboExpiry.Text))
        ElseIf IsNumeric(comboExpiry.Text) Then
            expi = CInt(comboExpiry.Text)
        End If
        If comboExchange.Text = prevExg And comboSymbol.Text = prevSym And comboExpiry.Text = prevExp Then Return
        comboStrike.Items.Clear()

        ' The count check runs first because CopyToDataTable throws on an empty match and this
        ' handler has no Catch.
        If tableContracts.Select("Segment = " & eSegment.eNCM & " and Symbol = '" & comboSymbol.Text.Replace("'", "''") & "' and Expiry = " & expi).Length > 0 Then
            For Each rw As DataRow In tableContracts.Select _
              ("Segment = " & eSegment.eNCM & " and Symbol = '" & comboSymbol.Text.Replace("'", "''") & "' and Expiry = " & expi).CopyToDataTable.DefaultView.ToTable(True, "Strike").Rows
                comboStrike.Items.Add(rw(0))
            Next
        End If
        If comboStrike.Items.Count > 0 Then comboStrike.SelectedIndex = 0
        prevExp = comboExpiry.Text
        ' The series and price that follow are rebuilt for the new expiry.
        prevStr = ""
    End Sub

    Private Sub comboStrike_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboStrike.LostFocus
        If comboExchange.Text = prevExg And comboSymbol.Text = prevSym And comboStrike.Text = prevStr Then Exit Sub
        Dim strik As Integer = 0

        If IsNumeric(comboStrike.Text) Then
            strik = CInt(comboStrike.Text)
        End If

        Dim str As String = "Segment = " & eSegment.eNCM & " and Symbol = '" & comboSymbol.Text.Replace("'", "''") & "'"
        ' An expiry typed as a date is taken in seconds from 01JAN1980, as in the expiry box.
        If Not comboExpiry.Text = "" Then str &= " and Expiry = " & If(IsDate(comboExpiry.Text), DateDiff("s", EPOCH_DATE, comboExpiry.Text), Val(comboExpiry.Text))

        str &= " and Strike = " & strik
        comboOpt.Items.Clear()
        ' CopyToDataTable throws on an empty match, so a strike that matches nothing lists none.
        If tableContracts.Select(str).Length > 0 Then
            For Each rw As DataRow In tableContracts.Select(str).CopyToDataTable.DefaultView.ToTable(True, "OptType").Rows
                comboOpt.Items.Add(rw(0))
            Next
        End If

        If comboOpt.Items.Count > 0 Then comboOpt.SelectedIndex = 0
        prevStr = comboStrike.Text

        Dim sec As security
        Dim sstr As Object
        ' The contract's key from the chosen symbol, expiry, strike and option type; with no
        ' match the label keeps its previous price, shown in rupees.
        sstr = secHash(ContractKey(eSegment.eNCM, comboSymbol.Text, Val(comboExpiry.Text), Val(comboStrike.Text), comboOpt.Text))
        If sstr IsNot Nothing Then
            sec = CType(sstr, security)
            lblLTP.Text = CStr(sec.Price / sec.PriceMultiplierBcast)
        End If

    End Sub

End Class
