''' <summary>
''' Edits per-dealer, per-symbol risk rules kept in three places: rows of tableRMS, clsRMSSettings
''' objects in rmsHash under the key "dealer,symbol", and the RMS reference on dealers' net
''' portfolios. When the dealer or symbol text changes, getValues reloads the controls from the
''' matching table row and shows either Add, or Edit and Delete. Add, Edit and Delete all read the
''' same trimmed dealer and symbol, update the row and the settings object, and end by writing
''' RMS.txt through saveRMSFile. setclsRmsvalues copies the controls into a settings object, and two
''' TextChanged handlers keep commas out of the symbol lists.
''' </summary>
Public Class frmRMSAdd
    Public Sub getValues()
        Dim d As String
        Dim s As String
        d = comboDealer.Text.Trim
        s = comboSymbol.Text.Trim

        ' Single quotes are doubled so the text stays valid inside a DataTable.Select filter. For
        ' example, dealer O'NEIL becomes Dealer = 'O''NEIL'.
        Dim rows() As DataRow
        rows = tableRMS.Select("Dealer = '" & d.Replace("'", "''") & "' and Symbol = '" & s.Replace("'", "''") & "'")

        ' Controls load only when exactly one row matches. With no match, or with several, they
        ' keep whatever they showed before, so a new Add starts from the previous pair's values.
        If rows.Count = 1 Then
            Me.chkMTM.Checked = rows(0)("MTMCheck")
            ' Short values pass through Math.Min(0, x), so they are never shown above zero. A
            ' stored MTM of -2000 shows as -2000, while 500 shows as 0. Exposure, Margin,
            ' FutureShort and StrikeShort are loaded without this cap.
            Me.numMTMShort.Value = Math.Min(0, rows(0)("MTM"))

            Me.chkExposure.Checked = rows(0)("ExposureCheck")
            Me.numExposure.Value = rows(0)("Exposure")

            Me.chkMargin.Checked = rows(0)("MarginCheck")
            Me.numMargin.Value = rows(0)("Margin")

            Me.chkStock.Checked = rows(0)("EquityCheck")
            Me.numStockLong.Value = rows(0)("EquityLong")
            Me.numStockShort.Value = Math.Min(0, rows(0)("EquityShort"))

            Me.chkFuture.Checked = rows(0)("FutureCheck")
            Me.numFutureLong.Value = rows(0)("FutureLong")
            Me.numFutureShort.Value = rows(0)("FutureShort")

            Me.chkStrike.Checked = rows(0)("StrikeCheck")
            Me.numStrikeLong.Value = rows(0)("StrikeLong")
            Me.numStrikeShort.Value = rows(0)("StrikeShort")

            Me.chkDN.Checked = rows(0)("DNCheck")
            Me.numDNLong.Value = rows(0)("DNLong")
            Me.numDNShort.Value = Math.Min(0, rows(0)("DNShort"))

            Me.chkG.Checked = rows(0)("GammaCheck")
            Me.numGLong.Value = rows(0)("GammaLong")
            Me.numGShort.Value = Math.Min(0, rows(0)("GammaShort"))

            Me.chkT.Checked = rows(0)("ThetaCheck")
            Me.numTLong.Value = rows(0)("ThetaLong")
            Me.numTShort.Value = Math.Min(0, rows(0)("ThetaShort"))

            Me.chkV.Checked = rows(0)("VegaCheck")
            Me.numVLong.Value = rows(0)("VegaLong")
            Me.numVShort.Value = Math.Min(0, rows(0)("VegaShort"))

            Me.chkR.Checked = rows(0)("RhoCheck")
            Me.numRLong.Value = rows(0)("RhoLong")
            Me.numRShort.Value = Math.Min(0, rows(0)("RhoShort"))

            Me.chkSymbols.Checked = rows(0)("SymbolCheck")
            Me.txtAllowed.Text = rows(0)("SymbolAllow")
            Me.txtBlocked.Text = rows(0)("SymbolBlock")

            ' Visibility of the buttons reflects whether the pair already has a row, so the user
            ' is offered Edit/Delete for existing rules and Add otherwise.
            buttonDelete.Visible = True
            buttonEdit.Visible = True
            buttonAdd.Visible = False
        Else
            buttonDelete.Visible = False
            buttonEdit.Visible = False
            buttonAdd.Visible = True
        End If
    End Sub
    Private Sub buttonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonAdd.Click
        Dim d As String
        Dim s As String
        d = comboDealer.Text.Trim
        s = comboSymbol.Text.Trim

        Dim rmv As Object
        ' Existence is judged by rmsHash alone, not by tableRMS. The key is dealer and symbol
        ' joined by a comma, for example "D1,ABC".
        rmv = rmsHash(d & "," & s)

        If Not rmv Is Nothing Then
            MsgBox("Already Exists")
            Exit Sub
        Else
            rmv = New clsRMSSettings(d, s)
        End If

        ' The new object is filled from the form before it is passed to addRowFromClsRMS and
        ' before the file is saved.
        setclsRmsvalues(rmv)
        addRowFromClsRMS(rmv)
        saveRMSFile("RMS.txt")

        MsgBox("Added")
    End Sub

    Private Sub txtSymbol_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        getValues()
    End Sub

    Private Sub buttonDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonDelete.Click
        Dim d As String
        Dim s As String
        d = comboDealer.Text.Trim
        s = comboSymbol.Text.Trim

        Dim rows() As DataRow
        rows = tableRMS.Select("Dealer = '" & d.Replace("'", "''") & "' and Symbol = '" & s.Replace("'", "''") & "'")

        ' Delete needs exactly one matching row. Zero matches, or several, report "Doesn't Exists"
        ' and change nothing.
        If rows.Count = 1 Then
            Dim row As DataRow
            For Each row In rows
                ' DataRow.Delete marks the row as deleted in tableRMS. No longer returned by
                ' Select, it is gone from getValues' view.
                row.Delete()
            Next

            Dim rmsDs As Object
            rmsDs = rmsHash(d & "," & s)
            If Not rmsDs Is Nothing Then
                ' The settings object is also dropped from the hash, so a later Add for the same
                ' pair is not refused with "Already Exists", and from the portfolios that hold it,
                ' which look their rule up again at their next check.
                rmsHash.Remove(d & "," & s)
                ' Every net portfolio of every dealer is scanned, not only this dealer's, because
                ' the match is by object reference and any portfolio may hold this settings
                ' object.
                For Each dlr As clsDealer In dealerHash.Values
                    For Each portfolio As clsPortfolio In dlr.PortfolioHash(ePosTable.eNet).Values
                        If portfolio.RMS Is rmsDs Then portfolio.RMS = Nothing
                    Next
                Next
                rmsDs = Nothing
            End If

            ' The file is saved even when no settings object was found in rmsHash, so the row
            ' deletion alone is still written.
            saveRMSFile("RMS.txt")
            MsgBox("Deleted")
        Else
            MsgBox("Doesn't Exists")
            Exit Sub
        End If
    End Sub

    Private Sub buttonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonEdit.Click
        Dim d As String
        Dim s As String
        d = comboDealer.Text.Trim
        s = comboSymbol.Text.Trim

        Dim rows() As DataRow
        rows = tableRMS.Select("Dealer = '" & d.Replace("'", "''") & "' and Symbol = '" & s.Replace("'", "''") & "'")

        If rows.Count = 1 Then
            ' The row is overwritten field by field from the controls, mirroring the columns
            ' getValues reads.
            rows(0)("MTMCheck") = Me.chkMTM.Checked
            rows(0)("MTM") = Me.numMTMShort.Value

            rows(0)("ExposureCheck") = Me.chkExposure.Checked
            rows(0)("Exposure") = Me.numExposure.Value

            rows(0)("MarginCheck") = Me.chkMargin.Checked
            rows(0)("Margin") = Me.numMargin.Value

            rows(0)("EquityCheck") = Me.chkStock.Checked
            rows(0)("EquityLong") = Me.numStockLong.Value
            rows(0)("EquityShort") = Me.numStockShort.Value

            rows(0)("FutureCheck") = Me.chkFuture.Checked
            rows(0)("FutureLong") = Me.numFutureLong.Value
            rows(0)("FutureShort") = Me.numFutureShort.Value

            rows(0)("StrikeCheck") = Me.chkStrike.Checked
            rows(0)("StrikeLong") = Me.numStrikeLong.Value
            rows(0)("StrikeShort") = Me.numStrikeShort.Value

            rows(0)("DNCheck") = Me.chkDN.Checked
            rows(0)("DNLong") = Me.numDNLong.Value
            rows(0)("DNShort") = Me.numDNShort.Value

            rows(0)("GammaCheck") = Me.chkG.Checked
            rows(0)("GammaLong") = Me.numGLong.Value
            rows(0)("GammaShort") = Me.numGShort.Value

            rows(0)("ThetaCheck") = Me.chkT.Checked
            rows(0)("ThetaLong") = Me.numTLong.Value
            rows(0)("ThetaShort") = Me.numTShort.Value

            rows(0)("VegaCheck") = Me.chkV.Checked
            rows(0)("VegaLong") = Me.numVLong.Value
            rows(0)("VegaShort") = Me.numVShort.Value

            rows(0)("RhoCheck") = Me.chkR.Checked
            rows(0)("RhoLong") = Me.numRLong.Value
            rows(0)("RhoShort") = Me.numRShort.Value

            rows(0)("SymbolCheck") = Me.chkSymbols.Checked
            rows(0)("SymbolAllow") = Me.txtAllowed.Text
            rows(0)("SymbolBlock") = Me.txtBlocked.Text

            Dim rmv As Object
            rmv = rmsHash(d & "," & s)
            ' The settings object is refreshed only if one exists in rmsHash; otherwise only the
            ' table row and file change.
            If Not rmv Is Nothing Then
                setclsRmsvalues(rmv)
                ' update it on port also..
                Dim dlr As Object
                dlr = dealerHash(d)

                If Not dlr Is Nothing Then
                    Dim portfolio As clsPortfolio
                    ' The net portfolio for this symbol is looked up in segment NFO first, and in
                    ' NCD only when NFO has none.
                    portfolio = dlr.Portfolio(ePosTable.eNet, eSegment.eNFO, s)
                    If portfolio Is Nothing Then portfolio = dlr.Portfolio(ePosTable.eNet, eSegment.eNCD, s)

                    If Not portfolio Is Nothing Then
                        ' The portfolio is pointed at this rule when it has none, or when its
                        ' current rule belongs to another dealer or symbol, for example a
                        ' "D1,(ALL)" rule replaced by the exact "D1,ABC" rule.
                        If portfolio.RMS Is Nothing Then
                            portfolio.RMS = rmv
                        ElseIf portfolio.RMS.id <> d Or portfolio.RMS.symbol <> s Then
                            portfolio.RMS = rmv
                        End If
                    End If
                End If
            End If

            saveRMSFile("RMS.txt")
            MsgBox("Edited/Updated")
        Else
            MsgBox("Doesn't Exists")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' MTM takes only a short value, and Exposure and Margin only a long value. The other groups
    ''' take both, and the symbol lists are copied as typed.
    ''' </summary>
    Private Sub setclsRmsvalues(ByRef rm As clsRMSSettings)
        rm.MTM.Check = Me.chkMTM.Checked
        rm.MTM.Shortvalue = Me.numMTMShort.Value

        rm.Exposure.Check = Me.chkExposure.Checked
        rm.Exposure.LongValue = Me.numExposure.Value

        rm.Margin.Check = Me.chkMargin.Checked
        rm.Margin.LongValue = Me.numMargin.Value

        rm.Stock.Check = Me.chkStock.Checked
        rm.Stock.LongValue = Me.numStockLong.Value
        rm.Stock.Shortvalue = Me.numStockShort.Value

        rm.Future.Check = Me.chkFuture.Checked
        rm.Future.LongValue = Me.numFutureLong.Value
        rm.Future.Shortvalue = Me.numFutureShort.Value

        rm.Strike.Check = Me.chkStrike.Checked
        rm.Strike.LongValue = Me.numStrikeLong.Value
        rm.Strike.Shortvalue = Me.numStrikeShort.Value

        rm.DN.Check = Me.chkDN.Checked
        rm.DN.LongValue = Me.numDNLong.Value
        rm.DN.Shortvalue = Me.numDNShort.Value

        rm.Gamma.Check = Me.chkG.Checked
        rm.Gamma.LongValue = Me.numGLong.Value
        rm.Gamma.Shortvalue = Me.numGShort.Value

        rm.Theta.Check = Me.chkT.Checked
        rm.Theta.LongValue = Me.numTLong.Value
        rm.Theta.Shortvalue = Me.numTShort.Value

        rm.Vega.Check = Me.chkV.Checked
        rm.Vega.LongValue = Me.numVLong.Value
        rm.Vega.Shortvalue = Me.numVShort.Value

        rm.Rho.Check = Me.chkR.Checked
        rm.Rho.LongValue = Me.numRLong.Value
        rm.Rho.Shortvalue = Me.numRShort.Value

        rm.Allowed.Check = Me.chkSymbols.Checked
        rm.Allowed.Allowed = Me.txtAllowed.Text
        rm.Allowed.Blocked = Me.txtBlocked.Text

        ' Calculate runs last, after every field has been assigned, so it works from the complete
        ' set of form values.
        rm.Calculate()
    End Sub
    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub

    Private Sub txtAllowed_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAllowed.TextChanged
        ' A comma in either list disables both Add and Edit. Lists must be pipe-delimited, for
        ' example "ABC|XYZ".
        If InStr(Me.txtAllowed.Text, ",") > 0 Then
            MsgBox("Comma(,) not allowed here , use pipe(|) delimited list")
            buttonAdd.Enabled = False
            buttonEdit.Enabled = False
        ElseIf InStr(Me.txtBlocked.Text, ",") <= 0 Then
            buttonAdd.Enabled = True
            buttonEdit.Enabled = True
        End If
    End Sub

    Private Sub txtBlocked_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBlocked.TextChanged
        ' Mirror of the Allowed-list check: buttons are re-enabled only when the other list also
        ' has no comma. Removing the comma from one box while the other still has one leaves Add
        ' and Edit disabled.
        If InStr(Me.txtBlocked.Text, ",") > 0 Then
            MsgBox("Comma(,) not allowed here , use pipe(|) delimited list")
            buttonAdd.Enabled = False
            buttonEdit.Enabled = False
        ElseIf InStr(Me.txtAllowed.Text, ",") <= 0 Then
            buttonAdd.Enabled = True
            buttonEdit.Enabled = True
        End If
    End Sub

    Private Sub frmRMSAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        comboDealer.Items.Clear()
        comboSymbol.Items.Clear()

        ' ToTable(True, column) returns distinct values, so each dealer and each symbol appears
        ' once in its combo, in the order first seen in tableRMS.
        Dim distinctRows As System.Data.DataTable = tableRMS.DefaultView.ToTable(True, "Dealer")
        Dim dr As DataRow
        For Each dr In distinctRows.Rows
            comboDealer.Items.Add(dr(0))
        Next

        distinctRows = tableRMS.DefaultView.ToTable(True, "Symbol")
        For Each dr In distinctRows.Rows
            comboSymbol.Items.Add(dr(0))
        Next

    End Sub


    Private Sub comboSymbol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSymbol.SelectedIndexChanged
        ' The allowed and blocked symbol lists are editable only when the symbol is "(ALL)" or
        ' empty. For a specific symbol they are greyed out but still loaded and saved.
        If comboSymbol.Text <> "(ALL)" And comboSymbol.Text <> "" Then
            Me.chkSymbols.Enabled = False
            Me.txtAllowed.Enabled = False
            Me.txtBlocked.Enabled = False
        Else
            Me.chkSymbols.Enabled = True
            Me.txtAllowed.Enabled = True
            Me.txtBlocked.Enabled = True
        End If
        getValues()
    End Sub


    Private Sub combo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboDealer.GotFocus, comboSymbol.GotFocus
        ' sender is late-bound, so this works for either combo; the yellow background marks which
        ' one has focus.
        sender.BackColor = Color.Yellow
    End Sub

    Private Sub combo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboDealer.LostFocus, comboSymbol.LostFocus
        sender.BackColor = Color.White
    End Sub

    Private Sub comboDealer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboDealer.TextChanged
        ' Every keystroke in either combo reloads the form, so the Add/Edit/Delete buttons track
        ' the typed pair as it changes.
        getValues()
    End Sub

    Private Sub comboSymbol_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSymbol.TextChanged
        getValues()
    End Sub
End Class
