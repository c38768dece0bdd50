''' <summary>
''' Windows form for choosing, saving and switching on the per-segment trade (contract) files and
''' span files used during intraday processing. Start/Stop first checks that every checked segment
''' has a contract file. It then flips the shared doneIntraday flag, starting feeder when switching
''' on, and calls loadselectedcontracts to create, resume or pause the notisNFO readers. Load passes
''' each checked segment's span file to readspan, recalculates margins and enables every dealer.
''' Chosen paths are written to the settings file after each Start/Stop or Load and read back when
''' the form opens. The auto-reload controls reprogram frmMDI.timerSpan.
''' </summary>
Public Class frmIntraday
    ''' <summary>
    ''' Settings file in the application folder; each line is "segment,slot,path", written by
    ''' saveIntradayPaths and parsed by loadIntradayPaths.
    ''' </summary>
    Dim settfile As String = globApplicationPath & "\IntradayPaths.txt"
#Region "Span and Contract Management"
    ''' <summary>
    ''' For each checked segment among NFO, NCD, BFO and BCD, the path goes into the global
    ''' spanfilefullpath table, readspan parses it, and margins are recalculated. Margins are only
    ''' computed after the span for that segment has been read.
    ''' </summary>
    Private Sub loadselectedSpan()
        If Me.chkNFO.CheckState = CheckState.Checked Then
            ' The path is recorded before reading, so spanfilefullpath shows what was last
            ' requested even if readspan fails.
            spanfilefullpath(eSegment.eNFO) = Me.txtSpanNFO.Text
            readspan(eSegment.eNFO, Me.txtSpanNFO.Text)
            CalculateMarginfor(eSegment.eNFO)
        End If
        If Me.chkNCD.CheckState = CheckState.Checked Then
            spanfilefullpath(eSegment.eNCD) = Me.txtSpanNCD.Text
            readspan(eSegment.eNCD, Me.txtSpanNCD.Text)
            CalculateMarginfor(eSegment.eNCD)
        End If
        If Me.chkBFO.CheckState = CheckState.Checked Then
            spanfilefullpath(eSegment.eBFO) = Me.txtSpanBFO.Text
            readspan(eSegment.eBFO, Me.txtSpanBFO.Text)
            CalculateMarginfor(eSegment.eBFO)
        End If
        If Me.chkBCD.CheckState = CheckState.Checked Then
            spanfilefullpath(eSegment.eBCD) = Me.txtSpanBCD.Text
            readspan(eSegment.eBCD, Me.txtSpanBCD.Text)
            CalculateMarginfor(eSegment.eBCD)
        End If
    End Sub
    ''' <summary>
    ''' Opens a file dialog limited to today's expected span file name for the segment and returns
    ''' the chosen path, or "" if the user cancels or the file is gone; callers assign the result
    ''' straight to the textbox, so a cancel clears it.
    ''' </summary>
    Private Function selectSpan(ByVal seg As eSegment) As String
        Dim spanfilepath As String
        Dim lastfile As String
        Dim op As OpenFileDialog
        Dim startTime As Date
        ' The time is taken once so every name built below uses the same date stamp.
        startTime = Now
        selectSpan = ""
        op = New OpenFileDialog
        op.Multiselect = False
        lastfile = ""
        spanfilepath = ""
        Select Case seg
            Case eSegment.eNFO
                ' yyyyMMdd gives an eight-digit stamp, so the suggested name is "nsccl." plus
                ' those eight digits plus ".s.spn"; UCase changes nothing in the digits.
                lastfile = "nsccl." & UCase(Format(startTime, "yyyyMMdd")) & ".s.spn"
                spanfilepath = Me.txtSpanNFO.Text

            Case eSegment.eNCD
                lastfile = "nsccl_ix." & UCase(Format(startTime, "yyyyMMdd")) & ".s.spn"
                spanfilepath = Me.txtSpanNCD.Text
            ' eBCM and eBFO share the BSERISK name and both start from the BFO span textbox's
            ' folder.
            Case eSegment.eBCM, eSegment.eBFO
                lastfile = "BSERISK" & UCase(Format(startTime, "yyyyMMdd")) & "-00.xml"
                spanfilepath = Me.txtSpanBFO.Text
            Case eSegment.eBCD
                lastfile = "BSECDXRISK" & UCase(Format(startTime, "yyyyMMdd")) & "-00.xml"
                spanfilepath = Me.txtSpanBCD.Text

        End Select
        op.FileName = lastfile
        ' Using the name as both the filter label and the pattern means the dialog lists only a
        ' file with exactly today's name, so another day's file must be typed in by hand.
        op.Filter = lastfile & "|" & lastfile

        op.CheckFileExists = True
        op.CheckPathExists = True
        ' The dialog opens in the folder of the previous selection only when that file still
        ' exists; otherwise the dialog's default folder is used.
        If System.IO.File.Exists(spanfilepath) Then
            op.InitialDirectory = System.IO.Path.GetDirectoryName(spanfilepath)
        End If
        If (op.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            ' Dir returns "" for a missing file, so a name that vanished after the dialog closed
            ' still gives "".
            If Dir(op.FileName) <> "" Then
                selectSpan = op.FileName
            End If
        End If
    End Function

    ''' <summary>
    ''' Each contract button writes the dialog result into its own textbox; a cancel stores "" and
    ''' so clears the previous path.
    ''' </summary>
    Private Sub buttonContractNCM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonContractNCM.Click
        Me.txtContractNCM.Text = selectContract(eSegment.eNCM)
    End Sub
    Private Sub buttonContractNFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonContractNFO.Click
        Me.txtContractNFO.Text = selectContract(eSegment.eNFO)
    End Sub
    Private Sub buttonContractNFOInhouse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonContractNFOInhouse.Click
        ' The in-house NFO slot uses the same routine with inhouse set, which switches the
        ' suggested name to a dated CSV.
        Me.txtContractNFOInhouse.Text = selectContract(eSegment.eNFO, True)
    End Sub
    Private Sub buttonContractNCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonContractNCD.Click
        Me.txtContractNCD.Text = selectContract(eSegment.eNCD)
    End Sub
    Private Sub buttonContractBCM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonContractBCM.Click
        Me.txtContractBCM.Text = selectContract(eSegment.eBCM)
    End Sub
    Private Sub buttonContractBFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonContractBFO.Click
        Me.txtContractBFO.Text = selectContract(eSegment.eBFO)
    End Sub
    Private Sub buttonContractBCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonContractBCD.Click
        Me.txtContractBCD.Text = selectContract(eSegment.eBCD)
    End Sub
    ''' <summary>
    ''' Builds today's expected trade file name for the segment, starts the dialog in the folder of
    ''' the current path if that file exists, and returns the chosen path or "" on cancel.
    ''' </summary>
    Private Function selectContract(ByVal seg As eSegment, Optional ByVal inhouse As Boolean = False) As String
        Dim lastfile As String
        Dim contractfilepath As String
        Dim op As OpenFileDialog
        selectContract = ""
        op = New OpenFileDialog
        op.Multiselect = False
        contractfilepath = ""
        lastfile = ""
        Select Case seg
            Case eSegment.eNCM
                ' User IDs beginning with 3-, 4-, 6- or 8- get the short MMdd + "TRD.txt" name;
                ' every other ID gets "TradeCM_" with a ddMMyyyy stamp. The NFO and NCD branches
                ' apply the same split.
                If NorteNixUserIDMac Like "3-*" Or NorteNixUserIDMac Like "4-*" Or NorteNixUserIDMac Like "6-*" Or NorteNixUserIDMac Like "8-*" Then

                    lastfile = UCase(Format(Now, "MMdd")) & "TRD.txt"
                Else
                    lastfile = "TradeCM_" & UCase(Format(Now, "ddMMyyyy")) & ".txt"
                End If
                contractfilepath = Me.txtContractNCM.Text
            Case eSegment.eNFO
                If NorteNixUserIDMac Like "3-*" Or NorteNixUserIDMac Like "4-*" Or NorteNixUserIDMac Like "6-*" Or NorteNixUserIDMac Like "8-*" Then
                    lastfile = UCase(Format(Now, "MMdd")) & "TRD.txt"
                Else
                    lastfile = "TradeFO_" & UCase(Format(Now, "ddMMyyyy")) & ".txt"
                End If
                contractfilepath = Me.txtContractNFO.Text
                ' When inhouse is set, the name and start folder replace the ones just set for the
                ' normal NFO file.
                If inhouse Then
                    lastfile = "Trade" & UCase(Format(Now, "yyyyMMdd")) & ".csv"
                    contractfilepath = Me.txtContractNFOInhouse.Text
                End If
            Case eSegment.eNCD
                If NorteNixUserIDMac Like "3-*" Or NorteNixUserIDMac Like "4-*" Or NorteNixUserIDMac Like "6-*" Or NorteNixUserIDMac Like "8-*" Then

                    lastfile = UCase(Format(Now, "MMdd")) & "TRD.txt"
                Else
                    lastfile = "TradeCD_" & UCase(Format(Now, "ddMMyyyy")) & ".txt"
                End If
                contractfilepath = Me.txtContractNCD.Text

            Case eSegment.eBCM
                lastfile = "EQ_ITR_6525_" & UCase(Format(Now, "yyyyMMdd")) & ".csv"
                contractfilepath = Me.txtContractBCM.Text
            Case eSegment.eBFO
                ' No name is suggested for eBFO, only the start folder from its textbox.
                lastfile = ""
                contractfilepath = Me.txtContractBFO.Text
            Case eSegment.eBCD
                lastfile = "BFX_ITRTM_6525_" & UCase(Format(Now, "yyyyMMdd")) & ".csv"
                contractfilepath = Me.txtContractBCD.Text

        End Select
        op.FileName = lastfile
        op.Filter = lastfile & "|" & lastfile

        op.CheckFileExists = True
        op.CheckPathExists = True
        If System.IO.File.Exists(contractfilepath) Then
            op.InitialDirectory = System.IO.Path.GetDirectoryName(contractfilepath)
        End If
        ' CheckFileExists makes the dialog refuse missing files, so any OK result names an
        ' existing file.
        If (op.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            selectContract = op.FileName
        End If
    End Function
    ''' <summary>
    ''' Runs after doneIntraday has been toggled: when it is True, each checked segment's readers
    ''' are created from existing files or resumed; when False, existing readers are paused. Readers
    ''' live in shared variables, so they outlive this form and are reused on the next start.
    ''' </summary>
    Private Sub loadselectedcontracts()
        If Me.chkNCM.CheckState = CheckState.Checked Then
            ' Each of the four NCM slots is independent; an empty or missing path skips that slot
            ' without affecting the others.
            If doneIntraday Then
                If ncm Is Nothing Then
                    If System.IO.File.Exists(Me.txtContractNCM.Text) Then
                        ' A reader created here is not started in this branch; only an already
                        ' existing one gets Start.
                        ncm = New notisNFO(eSegment.eNCM, Me.txtContractNCM.Text, eLiveFileSource.eNOTIS)
                        frmMDI.StatusLableNCM.Visible = True
                    End If
                Else
                    ncm.Start()
                End If
                If ncm2 Is Nothing Then
                    If System.IO.File.Exists(Me.txtContractNCM2.Text) Then
                        ncm2 = New notisNFO(eSegment.eNCM, Me.txtContractNCM2.Text, eLiveFileSource.eNOTIS)
                        frmMDI.StatusLableNCM.Visible = True
                    End If
                Else
                    ncm2.Start()
                End If
                If ncm3 Is Nothing Then
                    If System.IO.File.Exists(Me.txtContractNCM3.Text) Then
                        ncm3 = New notisNFO(eSegment.eNCM, Me.txtContractNCM3.Text, eLiveFileSource.eNOTIS)
                        frmMDI.StatusLableNCM.Visible = True
                    End If
                Else
                    ncm3.Start()
                End If
                If ncm4 Is Nothing Then
                    If System.IO.File.Exists(Me.txtContractNCM4.Text) Then
                        ncm4 = New notisNFO(eSegment.eNCM, Me.txtContractNCM4.Text, eLiveFileSource.eNOTIS)
                        frmMDI.StatusLableNCM.Visible = True
                    End If
                Else
                    ncm4.Start()
                End If
            Else
                ' Pausing keeps the reader object, so the next Start resumes it rather than
                ' building a new one.
                If ncm IsNot Nothing Then ncm.Pause()
                If ncm2 IsNot Nothing Then ncm2.Pause()
                If ncm3 IsNot Nothing Then ncm3.Pause()
                If ncm4 IsNot Nothing Then ncm4.Pause()
            End If
            ' The textboxes take the Start/Stop button colour, which colorbutton must already have
            ' set for the new state.
            Me.txtContractNCM.BackColor = Me.buttonStartStop.BackColor
            Me.txtContractNCM2.BackColor = Me.buttonStartStop.BackColor
            Me.txtContractNCM3.BackColor = Me.buttonStartStop.BackColor
            Me.txtContractNCM4.BackColor = Me.buttonStartStop.BackColor
        End If
        If Me.chkNFO.CheckState = CheckState.Checked Then
            If doneIntraday Then
                If nfo Is Nothing Then
                    If System.IO.File.Exists(Me.txtContractNFO.Text) Then
                        nfo = New notisNFO(eSegment.eNFO, Me.txtContractNFO.Text, eLiveFileSource.eNOTIS)
                        frmMDI.StatusLableNFO.Visible = True
                    End If
                Else
                    nfo.Start()
                End If
                If nfo2 Is Nothing Then
                    If System.IO.File.Exists(Me.txtContractNFO2.Text) Then
                        nfo2 = New notisNFO(eSegment.eNFO, Me.txtContractNFO2.Text, eLiveFileSource.eNOTIS)
                        frmMDI.StatusLableNFO.Visible = True
                    End If
                Else
                    nfo2.Start()
                End If
                If nfo3 Is Nothing Then
                    If System.IO.File.Exists(Me.txtContractNFO3.Text) Then
                        nfo3 = New notisNFO(eSegment.eNFO, Me.txtContractNFO3.Text, eLiveFileSource.eNOTIS)
                        frmMDI.StatusLableNFO.Visible = True
                    End If
                Else
                    nfo3.Start()
                End If
                If nfo4 Is Nothing Then
                    If System.IO.File.Exists(Me.txtContractNFO4.Text) Then
                        nfo4 = New notisNFO(eSegment.eNFO, Me.txtContractNFO4.Text, eLiveFileSource.eNOTIS)
                        frmMDI.StatusLableNFO.Visible = True
                    End If
                Else
                    nfo4.Start()
                End If
                ' The in-house slot is read with eINHOUSE_JM as its source, unlike the other NFO
                ' slots.
                If nfoInhouse Is Nothing Then
                    If System.IO.File.Exists(Me.txtContractNFOInhouse.Text) Then
                        nfoInhouse = New notisNFO(eSegment.eNFO, Me.txtContractNFOInhouse.Text, eLiveFileSource.eINHOUSE_JM)
                        frmMDI.StatusLableNFO.Visible = True
                    End If
                Else
                    nfoInhouse.Start()
                End If
            Else
                If nfo IsNot Nothing Then nfo.Pause()
                If nfo2 IsNot Nothing Then nfo2.Pause()
                If nfo3 IsNot Nothing Then nfo3.Pause()
                If nfo4 IsNot Nothing Then nfo4.Pause()
                If nfoInhouse IsNot Nothing Then nfoInhouse.Pause()
            End If
            Me.txtContractNFO.BackColor = Me.buttonStartStop.BackColor
            Me.txtContractNFOInhouse.BackColor = Me.buttonStartStop.BackColor
            Me.txtContractNFO2.BackColor = Me.buttonStartStop.BackColor
            Me.txtContractNFO3.BackColor = Me.buttonStartStop.BackColor
            Me.txtContractNFO4.BackColor = Me.buttonStartStop.BackColor
        End If
        If Me.chkNCD.CheckState = CheckState.Checked Then
            If doneIntraday Then
                ' The colon puts both the construction and the status-label change under the inner
                ' If, so the label appears only when a reader is created; the next line starts the
                ' reader whether it is new or old.
                If ncd Is Nothing Then If System.IO.File.Exists(Me.txtContractNCD.Text) Then ncd = New notisNFO(eSegment.eNCD, Me.txtContractNCD.Text, eLiveFileSource.eNOTIS) : frmMDI.StatusLableNCD.Visible = True
                If ncd IsNot Nothing Then ncd.Start()
            Else
                If ncd IsNot Nothing Then ncd.Pause()
            End If
            Me.txtContractNCD.BackColor = Me.buttonStartStop.BackColor
        End If
        If Me.chkBCM.CheckState = CheckState.Checked Then
            If doneIntraday Then
                If bcm Is Nothing Then If System.IO.File.Exists(Me.txtContractBCM.Text) Then bcm = New notisNFO(eSegment.eBCM, Me.txtContractBCM.Text, eLiveFileSource.eNOTIS) : frmMDI.StatusLableBCM.Visible = True
                If bcm IsNot Nothing Then bcm.Start()
            Else
                If bcm IsNot Nothing Then bcm.Pause()
            End If
            Me.txtContractBCM.BackColor = Me.buttonStartStop.BackColor
        End If
        If Me.chkBFO.CheckState = CheckState.Checked Then
            If doneIntraday Then
                ' BFO and BCD readers are built and started the same way but no status label is
                ' made visible for them.
                If bfo Is Nothing Then If System.IO.File.Exists(Me.txtContractBFO.Text) Then bfo = New notisNFO(eSegment.eBFO, Me.txtContractBFO.Text, eLiveFileSource.eNOTIS)
                If bfo IsNot Nothing Then bfo.Start()
            Else
                If bfo IsNot Nothing Then bfo.Pause()
            End If
            Me.txtContractBFO.BackColor = Me.buttonStartStop.BackColor
        End If
        If Me.chkBCD.CheckState = CheckState.Checked Then
            If doneIntraday Then
                If bcd Is Nothing Then If System.IO.File.Exists(Me.txtContractBCD.Text) Then bcd = New notisNFO(eSegment.eBCD, Me.txtContractBCD.Text, eLiveFileSource.eNOTIS)
                If bcd IsNot Nothing Then bcd.Start()
            Else
                If bcd IsNot Nothing Then bcd.Pause()
            End If
            Me.txtContractBCD.BackColor = Me.buttonStartStop.BackColor
        End If


    End Sub
    ''' <summary>
    ''' Reads the settings file line by line and fills the matching textbox for each
    ''' "segment,slot,path" entry. Lines without exactly three comma-separated parts are ignored, so
    ''' a path containing a comma is never restored. Unknown segment or slot numbers are skipped
    ''' silently.
    ''' </summary>
    Private Sub loadIntradayPaths()
        Dim s() As String
        If System.IO.File.Exists(settfile) Then
            Dim sr As New System.IO.StreamReader(settfile)
            While sr.EndOfStream = False
                Dim d As String
                Dim x As String
                d = sr.ReadLine
                s = Split(d, ",")
                If s.Length = 3 Then
                    x = s(0).Trim
                    ' x is a string compared against numeric cases; " 2 " trimmed to "2" selects
                    ' the NFO group.
                    Select Case x
                        Case 1
                            Select Case s(1).Trim
                                Case 1
                                    txtContractNCM.Text = s(2).Trim
                                Case 2
                                    txtContractNCM2.Text = s(2).Trim
                                Case 3
                                    txtContractNCM3.Text = s(2).Trim
                                Case 4
                                    txtContractNCM4.Text = s(2).Trim
                            End Select
                        Case 2
                            Select Case s(1).Trim
                                Case 1
                                    txtContractNFO.Text = s(2).Trim
                                Case 2
                                    txtContractNFO2.Text = s(2).Trim
                                Case 3
                                    txtContractNFO3.Text = s(2).Trim
                                ' For NFO, slot 5 is the fourth contract file and slot 4 is the
                                ' span file, matching saveIntradayPaths; for example
                                ' "2,5,C:\t\a.txt" fills txtContractNFO4 and "2,4,..." fills
                                ' txtSpanNFO.
                                Case 5
                                    txtContractNFO4.Text = s(2).Trim
                                Case 4
                                    txtSpanNFO.Text = s(2).Trim
                            End Select
                        Case 3
                            Select Case s(1).Trim
                                Case 1
                                    txtContractNCD.Text = s(2).Trim
                                Case 4
                                    txtSpanNCD.Text = s(2).Trim
                            End Select
                        Case 4
                            Select Case s(1).Trim
                                Case 1
                                    txtContractBCM.Text = s(2).Trim
                            End Select
                        Case 5
                            Select Case s(1).Trim
                                Case 1
                                    txtContractBFO.Text = s(2).Trim
                                Case 4
                                    txtSpanBFO.Text = s(2).Trim
                            End Select
                        Case 6
                            Select Case s(1).Trim
                                Case 1
                                    txtContractBCD.Text = s(2).Trim
                                Case 4
                                    txtSpanBCD.Text = s(2).Trim
                            End Select
                    End Select
                End If
            End While
            ' The reader is closed only after the loop finishes; an exception while parsing would
            ' leave it open.
            sr.Close()
        End If
    End Sub
    ''' <summary>
    ''' Rewrites the settings file with only those textbox paths whose files currently exist, so an
    ''' empty or stale path is dropped and will not be restored next time. Slot numbers here must
    ''' match those in loadIntradayPaths.
    ''' </summary>
    Private Sub saveIntradayPaths()
        Dim sw As New System.IO.StreamWriter(settfile)
        If System.IO.File.Exists(txtContractNCM.Text) Then sw.WriteLine(1 & "," & 1 & "," & txtContractNCM.Text)
        If System.IO.File.Exists(txtContractNCM2.Text) Then sw.WriteLine(1 & "," & 2 & "," & txtContractNCM2.Text)
        If System.IO.File.Exists(txtContractNCM3.Text) Then sw.WriteLine(1 & "," & 3 & "," & txtContractNCM3.Text)
        If System.IO.File.Exists(txtContractNCM4.Text) Then sw.WriteLine(1 & "," & 4 & "," & txtContractNCM4.Text)

        If System.IO.File.Exists(txtContractNFO.Text) Then sw.WriteLine(2 & "," & 1 & "," & txtContractNFO.Text)
        If System.IO.File.Exists(txtContractNFO2.Text) Then sw.WriteLine(2 & "," & 2 & "," & txtContractNFO2.Text)
        If System.IO.File.Exists(txtContractNFO3.Text) Then sw.WriteLine(2 & "," & 3 & "," & txtContractNFO3.Text)
        ' Fourth NFO contract is saved as slot 5 because slot 4 is already used for the NFO span
        ' file.
        If System.IO.File.Exists(txtContractNFO4.Text) Then sw.WriteLine(2 & "," & 5 & "," & txtContractNFO4.Text)
        If System.IO.File.Exists(txtSpanNFO.Text) Then sw.WriteLine(2 & "," & 4 & "," & txtSpanNFO.Text)

        If System.IO.File.Exists(txtContractNCD.Text) Then sw.WriteLine(3 & "," & 1 & "," & txtContractNCD.Text)
        If System.IO.File.Exists(txtSpanNCD.Text) Then sw.WriteLine(3 & "," & 4 & "," & txtSpanNCD.Text)

        If System.IO.File.Exists(txtContractBCM.Text) Then sw.WriteLine(4 & "," & 1 & "," & txtContractBCM.Text)

        If System.IO.File.Exists(txtContractBFO.Text) Then sw.WriteLine(5 & "," & 1 & "," & txtContractBFO.Text)
        If System.IO.File.Exists(txtSpanBFO.Text) Then sw.WriteLine(5 & "," & 4 & "," & txtSpanBFO.Text)

        If System.IO.File.Exists(txtContractBCD.Text) Then sw.WriteLine(6 & "," & 1 & "," & txtContractBCD.Text)
        If System.IO.File.Exists(txtSpanBCD.Text) Then sw.WriteLine(6 & "," & 4 & "," & txtSpanBCD.Text)
        sw.Close()
    End Sub
    Private Sub frmIntraday_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting the value raises ValueChanged, which writes the same number back to
        ' intervalAutoLoadSpan.
        numAutoSpanInterval.Value = intervalAutoLoadSpan


        'showing active exchange segments
        If Not allowedseg.Contains(eSegment.eNCM) Or Not doneBODSeg(eSegment.eNCM) = True Then
            ' A segment stays usable only if it is in allowedseg and its doneBODSeg entry is True;
            ' otherwise its whole group is disabled and unchecked, so Start/Stop and Load skip it.
            groupNCM.Enabled = False
            chkNCM.CheckState = CheckState.Unchecked
        Else
            chkNCM.CheckState = CheckState.Checked
        End If

        If Not allowedseg.Contains(eSegment.eNFO) Or Not doneBODSeg(eSegment.eNFO) = True Then
            groupNFO.Enabled = False
            chkNFO.CheckState = CheckState.Unchecked
        Else
            chkNFO.CheckState = CheckState.Checked
        End If

        If Not allowedseg.Contains(eSegment.eNCD) Or Not doneBODSeg(eSegment.eNCD) = True Then
            groupNCD.Enabled = False
            chkNCD.CheckState = CheckState.Unchecked
        Else
            chkNCD.CheckState = CheckState.Checked
        End If
        If Not allowedseg.Contains(eSegment.eBCM) Or Not doneBODSeg(eSegment.eBCM) = True Then
            groupBCM.Enabled = False
            chkBCM.CheckState = CheckState.Unchecked
        Else
            chkBCM.CheckState = CheckState.Checked
        End If
        If Not allowedseg.Contains(eSegment.eBFO) Or Not doneBODSeg(eSegment.eBFO) = True Then
            groupBFO.Enabled = False
            chkBFO.CheckState = CheckState.Unchecked
        Else
            chkBFO.CheckState = CheckState.Checked
        End If
        If Not allowedseg.Contains(eSegment.eBCD) Or Not doneBODSeg(eSegment.eBCD) = True Then
            groupBCD.Enabled = False
            chkBCD.CheckState = CheckState.Unchecked
        Else
            chkBCD.CheckState = CheckState.Checked
        End If
        ' Paths are restored after the checkboxes are set; the checkboxes decide which of the
        ' loaded paths are later used.
        loadIntradayPaths()
        ' The button caption reflects the shared flag, so reopening the form while running shows
        ' Stop.
        If doneIntraday Then
            Me.buttonStartStop.Text = "&Stop"
        Else
            Me.buttonStartStop.Text = "&Start"
        End If
        colorbutton()
        ' This raises CheckedChanged only if the value differs from the current one, which then
        ' reprograms the span timer.
        chkAutoLoadSpan.Checked = blnAutoLoadSpan
    End Sub

#End Region

    ''' <summary>
    ''' Each span button replaces its textbox with the dialog result; cancelling clears it.
    ''' </summary>
    Private Sub buttonSpanNFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonSpanNFO.Click
        txtSpanNFO.Text = selectSpan(eSegment.eNFO)
    End Sub

    Private Sub buttonSpanNCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonSpanNCD.Click
        txtSpanNCD.Text = selectSpan(eSegment.eNCD)
    End Sub

    Private Sub buttonSpanBCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonSpanBCD.Click
        txtSpanBCD.Text = selectSpan(eSegment.eBCD)
    End Sub

    Private Sub buttonSpanBFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonSpanBFO.Click
        txtSpanBFO.Text = selectSpan(eSegment.eBFO)
    End Sub

    ''' <summary>
    ''' Validates contract paths for every checked segment, toggles the running state, then applies
    ''' it to the readers and saves paths. On a missing file the offending textbox gets focus and
    ''' nothing changes.
    ''' </summary>
    Private Sub buttonStartStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonStartStop.Click
        If Me.chkNCM.CheckState = CheckState.Checked Then
            If Not System.IO.File.Exists(Me.txtContractNCM.Text) Then
                Me.txtContractNCM.Focus()
                Exit Sub
            End If
        End If
        If Me.chkNFO.CheckState = CheckState.Checked Then
            ' NFO passes if either the main or the in-house file exists; when both are missing,
            ' focus ends on the in-house box because it is set last.
            If Not System.IO.File.Exists(Me.txtContractNFO.Text) And Not System.IO.File.Exists(Me.txtContractNFOInhouse.Text) Then
                If Not System.IO.File.Exists(Me.txtContractNFO.Text) Then Me.txtContractNFO.Focus()
                If Not System.IO.File.Exists(Me.txtContractNFOInhouse.Text) Then Me.txtContractNFOInhouse.Focus()
                Exit Sub
            End If
        End If
        If Me.chkNCD.CheckState = CheckState.Checked Then
            If Not System.IO.File.Exists(Me.txtContractNCD.Text) Then
                Me.txtContractNCD.Focus()
                Exit Sub
            End If
        End If
        If Me.chkBCM.CheckState = CheckState.Checked Then
            If Not System.IO.File.Exists(Me.txtContractBCM.Text) Then
                Me.txtContractBCM.Focus()
                Exit Sub
            End If
        End If
        If Me.chkBFO.CheckState = CheckState.Checked Then
            If Not System.IO.File.Exists(Me.txtContractBFO.Text) Then
                Me.txtContractBFO.Focus()
                Exit Sub
            End If
        End If
        If Me.chkBCD.CheckState = CheckState.Checked Then
            If Not System.IO.File.Exists(Me.txtContractBCD.Text) Then
                Me.txtContractBCD.Focus()
                Exit Sub
            End If
        End If
        ' Both buttons stay disabled until the readers are updated and paths saved.
        Me.buttonStartStop.Enabled = False
        Me.buttonCancel.Enabled = False
        'checking if feeder is running
        If doneIntraday Then
            ' Stopping only clears the flag here; feeder is not touched, and loadselectedcontracts
            ' pauses the readers.
            doneIntraday = False
            Me.buttonStartStop.Text = "&Start"
        Else
            'starting feeder thread
            feeder.Start()
            ' The flag is set after feeder.Start and before loadselectedcontracts, which reads it
            ' to decide between starting and pausing.
            doneIntraday = True
            Me.buttonStartStop.Text = "&Stop"
        End If
        ' colorbutton must run before loadselectedcontracts, because that routine copies the
        ' button's colour into the contract textboxes; the other order would paint them with the
        ' old state's colour.
        colorbutton()
        loadselectedcontracts()
        ' Paths are saved on both start and stop.
        saveIntradayPaths()
        Me.buttonCancel.Enabled = True
        Me.buttonStartStop.Enabled = True
    End Sub
    ''' <summary>
    ''' Derives the button colour from its caption: "&amp;Stop" upper-cases to "&amp;STOP", which
    ''' matches "*STOP*" and gives light red (255,128,128); "&amp;Start" gives light green
    ''' (128,255,128).
    ''' </summary>
    Private Sub colorbutton()
        Dim s As String
        s = UCase(buttonStartStop.Text)
        If s Like "*STOP*" Then
            buttonStartStop.BackColor = Color.FromArgb(255, 128, 128)
        Else
            buttonStartStop.BackColor = Color.FromArgb(128, 255, 128)
        End If
    End Sub

    Private Sub buttonLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonLoad.Click
        ' A checked segment whose span path names a missing file gets focus and nothing is loaded;
        ' an empty path loads no span file for that segment.
        If Me.chkNFO.CheckState = CheckState.Checked Then
            ' The And makes an empty textbox pass this check, because "" is not treated as a
            ' missing file here.
            If Not System.IO.File.Exists(Me.txtSpanNFO.Text) And Me.txtSpanNFO.Text <> "" Then
                Me.txtSpanNFO.Focus()
                Exit Sub
            End If
        End If
        If Me.chkNCD.CheckState = CheckState.Checked Then
            If Not System.IO.File.Exists(Me.txtSpanNCD.Text) And Me.txtSpanNCD.Text <> "" Then
                Me.txtSpanNCD.Focus()
                Exit Sub
            End If
        End If
        If Me.chkBFO.CheckState = CheckState.Checked Then
            If Not System.IO.File.Exists(Me.txtSpanBFO.Text) And Me.txtSpanBFO.Text <> "" Then
                Me.txtSpanBFO.Focus()
                Exit Sub
            End If
        End If
        If Me.chkBCD.CheckState = CheckState.Checked Then
            If Not System.IO.File.Exists(Me.txtSpanBCD.Text) And Me.txtSpanBCD.Text <> "" Then
                Me.txtSpanBCD.Focus()
                Exit Sub
            End If
        End If
        ' The button stays disabled until the message box is dismissed.
        buttonLoad.Enabled = False
        loadselectedSpan()
        saveIntradayPaths()
        ' After spans are loaded every dealer in dealerHash is enabled, whether or not its segment
        ' was loaded.
        For Each lv In dealerHash
            Dim co As clsDealer
            co = lv.value
            co.Enable = True
        Next
        MsgBox("Span File Load Complete")
        buttonLoad.Enabled = True
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the checkbox and interval into the shared settings and reprograms frmMDI.timerSpan.
    ''' The interval is in seconds and the timer uses milliseconds, so 60 becomes 60000.
    ''' </summary>
    Private Sub chkAutoLoadSpan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoLoadSpan.CheckedChanged
        blnAutoLoadSpan = Me.chkAutoLoadSpan.Checked
        intervalAutoLoadSpan = numAutoSpanInterval.Value
        ' Changing the numeric box alone does not reach the timer; the new interval takes effect
        ' only when this checkbox is toggled.
        frmMDI.timerSpan.Interval = intervalAutoLoadSpan * 1000
        frmMDI.timerSpan.Enabled = blnAutoLoadSpan
        If blnAutoLoadSpan Then
            frmMDI.timerSpan.Start()
        Else
            frmMDI.timerSpan.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Only the shared value is updated; the running timer keeps its old interval.
    ''' </summary>
    Private Sub numAutoSpanInterval_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numAutoSpanInterval.ValueChanged
        intervalAutoLoadSpan = numAutoSpanInterval.Value
    End Sub


    ''' <summary>
    ''' Extra NCM and NFO slot buttons reuse the same dialogs as the first slot, so the suggested
    ''' name and start folder come from the first slot's textbox, not their own.
    ''' </summary>
    Private Sub butNcm2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNcm2.Click
        Me.txtContractNCM2.Text = selectContract(eSegment.eNCM)
    End Sub

    Private Sub butNcm3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNcm3.Click
        Me.txtContractNCM3.Text = selectContract(eSegment.eNCM)
    End Sub

    Private Sub butNcm4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNcm4.Click
        Me.txtContractNCM4.Text = selectContract(eSegment.eNCM)
    End Sub

    Private Sub butNfo2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNfo2.Click
        Me.txtContractNFO2.Text = selectContract(eSegment.eNFO)
    End Sub

    Private Sub butNfo3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNfo3.Click
        Me.txtContractNFO3.Text = selectContract(eSegment.eNFO)
    End Sub

    Private Sub butNfo4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNfo4.Click
        Me.txtContractNFO4.Text = selectContract(eSegment.eNFO)
    End Sub

End Class
