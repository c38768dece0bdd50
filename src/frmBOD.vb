''' <summary>
''' Collects the file paths a beginning-of-day load needs for each market segment (contract,
''' bhavcopy, span, exposure, back-office and security-list files), remembers them in a text file,
''' and runs the load. On opening, only segments in allowedseg are checked and the other segment
''' groups are disabled, then the saved paths refill the text boxes. Pressing Load checks that the
''' required files of each checked segment exist, saves the paths, and loads contracts, bhavcopies,
''' exposure margin, span and back-office positions in that order. It then marks the finished
''' segments in doneBODSeg, enables every dealer, appends the segment names to the parent form's
''' title and closes. All the pickers except the span one keep the box's previous path when the
''' dialog is cancelled.
''' </summary>
Public Class frmBOD
    ''' <summary>
    ''' Saved-paths file, written by saveBODPaths and read by loadBODPaths. Each line is
    ''' "segment,type,path", where segment and type are the numeric values of eSegment and eBODtype.
    ''' A line that does not split into exactly three comma fields, including one whose path itself
    ''' contains a comma, is skipped on reading.
    ''' </summary>
    Private settfile As String = globApplicationPath & "\BodPaths.txt"
    Private Sub buttonContractNCM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonContractNCM.Click
        ' Each contract button writes back whatever selectContract returns. Cancelling the dialog
        ' returns the box's current text, so the box is left unchanged.
        Me.txtContractNCM.Text = selectContract(eSegment.eNCM)
    End Sub
    Private Sub buttonContractNFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonContractNFO.Click
        Me.txtContractNFO.Text = selectContract(eSegment.eNFO)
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
    ''' Opens a single-file dialog that proposes the expected back-office file name for the segment
    ''' and starts in the folder of the path already in that segment's box. Returns the chosen path
    ''' only when the dialog is confirmed and the file exists; otherwise it returns the box's
    ''' previous text.
    ''' </summary>
    Private Function selectBackoffice(ByVal seg As eSegment) As String
        Dim strdefaultFilenamePath As String
        strdefaultFilenamePath = ""
        Dim openFiledialog1 As New OpenFileDialog
        openFiledialog1.Multiselect = False
        Dim filename As String = ""
        ' The starting path is always taken from the back-office box of the same segment that the
        ' matching button writes to.
        Select Case seg
            Case eSegment.eNCM : strdefaultFilenamePath = Me.txtBackofficeNCM.Text
            Case eSegment.eNFO : strdefaultFilenamePath = Me.txtBackofficeNFO.Text
            Case eSegment.eNCD : strdefaultFilenamePath = Me.txtBackofficeNCD.Text
            Case eSegment.eBCM : strdefaultFilenamePath = Me.txtBackofficeBCM.Text
            Case eSegment.eBFO : strdefaultFilenamePath = Me.txtBackofficeBFO.Text
            Case eSegment.eBCD : strdefaultFilenamePath = Me.txtBackofficeBCD.Text
        End Select
        ' Default names by segment: cash segments CAP.csv, FO segments FO.csv, CD segments
        ' CDS.csv. A NorteNixUserIDMac beginning with "6-" switches only the cash and FO names to
        ' date-stamped ones; CDS.csv has no such variant.
        Select Case seg
            Case eSegment.eNCM, eSegment.eBCM : filename = "CAP.csv"
                ' Format(Now, "ddMMyy") gives today's day, month and two-digit year as six digits,
                ' so the proposed name is "HOLD ", those six digits and ".TXT".
                If NorteNixUserIDMac Like "6-*" Then filename = "HOLD " & Format(Now, "ddMMyy") & ".TXT"
            Case eSegment.eNFO, eSegment.eBFO : filename = "FO.csv"
                If NorteNixUserIDMac Like "6-*" Then filename = "Fo " & Format(Now, "ddMMyy") & ".CSV"
            Case eSegment.eNCD, eSegment.eBCD : filename = "CDS.csv"
        End Select
        ' This runs after the segment choice. For an id beginning "3-" or "4-", every segment
        ' therefore proposes the same NETPOS name stamped with today's date as yyyyMMdd, replacing
        ' the segment default.
        If (NorteNixUserIDMac Like "3-*") Or (NorteNixUserIDMac Like "4-*") Then filename = "NETPOS" & Format(Date.Today, "yyyyMMdd") & ".csv"
        openFiledialog1.FileName = filename
        ' The filter has the form "name|name", where the description and the pattern are both the
        ' proposed file name. The list therefore shows only files with exactly that name, unless
        ' the user types a different one.
        openFiledialog1.Filter = filename & "|" & filename
        ' The starting folder is set only when the current text names an existing file or folder.
        ' Otherwise the dialog opens at its own default location.
        If System.IO.File.Exists(strdefaultFilenamePath) Then
            openFiledialog1.InitialDirectory = System.IO.Path.GetDirectoryName(strdefaultFilenamePath)
        ElseIf System.IO.Directory.Exists(strdefaultFilenamePath) Then
            openFiledialog1.InitialDirectory = System.IO.Path.GetDirectoryName(strdefaultFilenamePath)
        End If
        ' Dir returns an empty string when no file matches. A cancelled dialog, or a name that
        ' does not exist, therefore keeps the previous path.
        If openFiledialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If Dir(openFiledialog1.FileName) <> "" Then strdefaultFilenamePath = openFiledialog1.FileName
        End If
        selectBackoffice = strdefaultFilenamePath
    End Function
    ''' <summary>
    ''' Same pattern as the back-office picker, for the NCM security list: the fixed name
    ''' sec_list.csv, starting from the folder of the path in txtSecList when that file exists.
    ''' </summary>
    Private Function selectNCMSecList() As String
        Dim strdefaultFilenamePath As String
        strdefaultFilenamePath = ""
        Dim openFiledialog1 As New OpenFileDialog
        openFiledialog1.Multiselect = False
        Dim filename As String = ""
        strdefaultFilenamePath = txtSecList.Text
        filename = "sec_list.csv"
        openFiledialog1.FileName = filename
        openFiledialog1.Filter = filename & "|" & filename
        If System.IO.File.Exists(strdefaultFilenamePath) Then
            openFiledialog1.InitialDirectory = System.IO.Path.GetDirectoryName(strdefaultFilenamePath)
        Else
            openFiledialog1.InitialDirectory = System.IO.Path.GetDirectoryName(filename)
        End If
        If openFiledialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If Dir(openFiledialog1.FileName) <> "" Then strdefaultFilenamePath = openFiledialog1.FileName
        End If
        openFiledialog1 = Nothing
        selectNCMSecList = strdefaultFilenamePath
    End Function
    ''' <summary>
    ''' Proposes the segment's contract file name and starts from the segment's contract box. The
    ''' NSE-side segments use fixed names; the BSE-side segments use names stamped with the previous
    ''' day's date.
    ''' </summary>
    Private Function selectContract(ByVal seg As eSegment) As String
        Dim strdefaultFilenamePath As String
        ' One day before the current time. The BCM, BFO and BCD names below carry this date as
        ' ddMMyy, so the proposal always points at yesterday's file.
        Dim datefile As Date = DateAdd("d", -1, Now)
        strdefaultFilenamePath = ""
        Dim openFiledialog1 As New OpenFileDialog
        openFiledialog1.Multiselect = False
        Dim filename As String = ""
        Select Case seg
            Case eSegment.eNCM : strdefaultFilenamePath = Me.txtContractNCM.Text
                filename = "security.txt"
            Case eSegment.eNFO : strdefaultFilenamePath = Me.txtContractNFO.Text
                filename = "contract.txt"
            Case eSegment.eNCD : strdefaultFilenamePath = Me.txtContractNCD.Text
                filename = "cd_contract.txt"
            Case eSegment.eBCM : strdefaultFilenamePath = Me.txtContractBCM.Text
                filename = "SCRIP_" & UCase(Format(datefile, "ddMMyy")) & ".TXT"
            Case eSegment.eBFO : strdefaultFilenamePath = Me.txtContractBFO.Text
                filename = "EQD_CO" & UCase(Format(datefile, "ddMMyy")) & ".csv"
            Case eSegment.eBCD : strdefaultFilenamePath = Me.txtContractBCD.Text
                filename = "BFX_CO" & UCase(Format(datefile, "ddMMyy")) & ".csv"
        End Select
        openFiledialog1.FileName = filename
        openFiledialog1.Filter = filename & "|" & filename
        ' With these flags the dialog itself refuses names or folders that do not exist. The Dir
        ' test after it is a second check on the same condition.
        openFiledialog1.CheckFileExists = True
        openFiledialog1.CheckPathExists = True
        If System.IO.File.Exists(strdefaultFilenamePath) Then
            openFiledialog1.InitialDirectory = System.IO.Path.GetDirectoryName(strdefaultFilenamePath)
        ElseIf System.IO.Directory.Exists(strdefaultFilenamePath) Then
            openFiledialog1.InitialDirectory = System.IO.Path.GetDirectoryName(strdefaultFilenamePath)
        End If
        If openFiledialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If Dir(openFiledialog1.FileName) <> "" Then strdefaultFilenamePath = openFiledialog1.FileName
        End If
        selectContract = strdefaultFilenamePath
    End Function

    ''' <summary>
    ''' OPT only has an effect for NCD. Passing "OPT" switches both the starting box and the
    ''' proposed name to the options file, while the default "FUT" uses the futures box and name.
    ''' Dates in the names are the previous day's, as in selectContract.
    ''' </summary>
    Private Function selectBhavcopy(ByVal seg As eSegment, Optional ByVal OPT As String = "FUT") As String
        Dim strdefaultFilenamePath As String
        Dim datefile As Date = DateAdd("d", -1, Now)
        strdefaultFilenamePath = ""
        Dim openFiledialog1 As New OpenFileDialog
        openFiledialog1.Multiselect = False
        Dim filename As String = ""
        Select Case seg
            Case eSegment.eNCM : strdefaultFilenamePath = Me.txtBhavcopyNCM.Text
                ' "ddMMMyyyy" gives a two-digit day, the month abbreviation from the current
                ' culture and a four-digit year. UCase upper-cases the month, so the name is "cm",
                ' day, capitalised month, year, then "bhav.csv".
                filename = "cm" & UCase(Format(datefile, "ddMMMyyyy")) & "bhav.csv"
            Case eSegment.eNFO : strdefaultFilenamePath = Me.txtBhavcopyNFO.Text
                filename = "fo" & UCase(Format(datefile, "ddMMMyyyy")) & "bhav.csv"
            Case eSegment.eNCD : strdefaultFilenamePath = Me.txtBhavcopyNCD_FUT.Text
                filename = "CD_NSE_FO" & UCase(Format(datefile, "ddMMyy")) & ".csv"
                ' Everything after Then on this line, including the part after the colon, belongs
                ' to the single-line If. Both the starting path and the name change only when OPT
                ' is "OPT".
                If OPT = "OPT" Then strdefaultFilenamePath = Me.txtBhavcopyNCD_OPT.Text : filename = "CD_NSE_OP" & UCase(Format(datefile, "ddMMyy")) & ".csv"
            Case eSegment.eBCM : strdefaultFilenamePath = Me.txtBhavcopyBCM.Text
                filename = "EQ" & UCase(Format(datefile, "ddMMyy")) & ".CSV"
            Case eSegment.eBFO : strdefaultFilenamePath = Me.txtBhavcopyBFO.Text
                ' BFO proposes no file name, so the dialog opens with an empty name.
                filename = ""
            Case eSegment.eBCD : strdefaultFilenamePath = Me.txtBhavcopyBCD.Text
                ' The BCD name uses the yyyyMMdd order, unlike the ddMMyy order of the NCD names
                ' above.
                filename = "CurrencyBhavCopy_" & UCase(Format(datefile, "yyyyMMdd")) & ".CSV"
        End Select
        openFiledialog1.FileName = filename
        openFiledialog1.Filter = filename & "|" & filename
        If System.IO.File.Exists(strdefaultFilenamePath) Then
            openFiledialog1.InitialDirectory = System.IO.Path.GetDirectoryName(strdefaultFilenamePath)
        ElseIf System.IO.Directory.Exists(strdefaultFilenamePath) Then
            openFiledialog1.InitialDirectory = System.IO.Path.GetDirectoryName(strdefaultFilenamePath)
        End If
        If openFiledialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If Dir(openFiledialog1.FileName) <> "" Then strdefaultFilenamePath = openFiledialog1.FileName
        End If
        openFiledialog1 = Nothing
        selectBhavcopy = strdefaultFilenamePath
    End Function
    ''' <summary>
    ''' Proposes the span file name for the segment, using the previous day's date as yyyyMMdd. It
    ''' neither reads a text box nor sets a starting folder. It returns an empty string unless a
    ''' file is confirmed and exists, so a cancel clears the caller's box.
    ''' </summary>
    Private Function selectSpan(ByVal seg As eSegment) As String
        Dim strdefaultFilenamePath As String
        Dim datefile As Date = DateAdd("d", -1, Now)
        strdefaultFilenamePath = ""
        Dim openFiledialog1 As New OpenFileDialog
        openFiledialog1.Multiselect = False
        Dim filename As String = ""

        Select Case seg
            Case eSegment.eNFO : filename = "nsccl." & UCase(Format(datefile, "yyyyMMdd")) & ".s.spn"
            Case eSegment.eNCD : filename = "nsccl_ix." & UCase(Format(datefile, "yyyyMMdd")) & ".s.spn"
            ' BCM and BFO share one proposed name, "BSERISK", the date and "-00.spn". No case
            ' matches NCM, so its name stays empty.
            Case eSegment.eBCM, eSegment.eBFO : filename = "BSERISK" & UCase(Format(datefile, "yyyyMMdd")) & "-00.spn"
            Case eSegment.eBCD : filename = "BSECDXRISK" & UCase(Format(datefile, "yyyyMMdd")) & "-00.spn"
        End Select

        openFiledialog1.FileName = filename
        openFiledialog1.Filter = filename & "|" & filename
        If openFiledialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If Dir(openFiledialog1.FileName) <> "" Then strdefaultFilenamePath = openFiledialog1.FileName
        End If
        selectSpan = strdefaultFilenamePath
    End Function


    ''' <summary>
    ''' Each bhavcopy button stores selectBhavcopy's result for its segment. A cancel returns the
    ''' box's own text, so nothing changes.
    ''' </summary>
    Private Sub buttonBhavcopyNCM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonBhavcopyNCM.Click
        Me.txtBhavcopyNCM.Text = selectBhavcopy(eSegment.eNCM)
    End Sub
    Private Sub buttonBhavcopyNFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonBhavcopyNFO.Click
        Me.txtBhavcopyNFO.Text = selectBhavcopy(eSegment.eNFO)
    End Sub
    Private Sub buttonbhavcopyNCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonbhavcopyNCD_FUT.Click
        Me.txtBhavcopyNCD_FUT.Text = selectBhavcopy(eSegment.eNCD)
    End Sub
    Private Sub buttonbhavcopyNCD_OPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonbhavcopyNCD_OPT.Click
        ' Passing "OPT" makes selectBhavcopy start from, and propose, the NCD options bhavcopy
        ' instead of the futures one.
        Me.txtBhavcopyNCD_OPT.Text = selectBhavcopy(eSegment.eNCD, "OPT")
    End Sub
    Private Sub buttonBhavcopyBCM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonBhavcopyBCM.Click
        Me.txtBhavcopyBCM.Text = selectBhavcopy(eSegment.eBCM)
    End Sub
    Private Sub buttonBhavcopyBFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonBhavcopyBFO.Click
        Me.txtBhavcopyBFO.Text = selectBhavcopy(eSegment.eBFO)
    End Sub
    Private Sub buttonBhavcopyBCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonBhavcopyBCD.Click
        Me.txtBhavcopyBCD.Text = selectBhavcopy(eSegment.eBCD)
    End Sub
    ''' <summary>
    ''' Each checked segment loads its contract file and then intraday_contracts.txt from the
    ''' program's folder. The three Fill calls run once after all segments, even when none is
    ''' checked.
    ''' </summary>
    Private Sub loadselectedcontracts()
        ' Focus turns the box yellow through txt_GotFocus, so the box of the file being loaded is
        ' highlighted while the load runs.
        If Me.chkNCM.CheckState = CheckState.Checked Then
            Me.txtContractNCM.Focus()
            LoadContracts(eSegment.eNCM, Me.txtContractNCM.Text)
            LoadIntradayContract(eSegment.eNCM, "intraday_contracts.txt")
        End If
        If Me.chkNFO.CheckState = CheckState.Checked Then
            Me.txtContractNFO.Focus()
            LoadContracts(eSegment.eNFO, Me.txtContractNFO.Text)
            LoadIntradayContract(eSegment.eNFO, "intraday_contracts.txt")
        End If
        If Me.chkNCD.CheckState = CheckState.Checked Then
            Me.txtContractNCD.Focus()
            LoadContracts(eSegment.eNCD, Me.txtContractNCD.Text)
            LoadIntradayContract(eSegment.eNCD, "intraday_contracts.txt")
        End If
        If Me.chkBCM.CheckState = CheckState.Checked Then
            Me.txtContractBCM.Focus()
            LoadContracts(eSegment.eBCM, Me.txtContractBCM.Text)
            LoadIntradayContract(eSegment.eBCM, "intraday_contracts.txt")
        End If
        If Me.chkBFO.CheckState = CheckState.Checked Then
            Me.txtContractBFO.Focus()
            LoadContracts(eSegment.eBFO, Me.txtContractBFO.Text)
            LoadIntradayContract(eSegment.eBFO, "intraday_contracts.txt")
        End If
        If Me.chkBCD.CheckState = CheckState.Checked Then
            Me.txtContractBCD.Focus()
            LoadContracts(eSegment.eBCD, Me.txtContractBCD.Text)
            LoadIntradayContract(eSegment.eBCD, "intraday_contracts.txt")
        End If
        FillFuturesTable()
        FillExpiryTable()
        FillExposureTable()
    End Sub
    ''' <summary>
    ''' Only NFO and NCD have span boxes. For each checked one, the path is stored in
    ''' spanfilefullpath under that segment before readspan parses the file. The status text is set
    ''' even when neither segment is checked.
    ''' </summary>
    Private Sub loadselectedSpan()
        If Me.chkNFO.CheckState = CheckState.Checked Then
            Me.txtSpanNFO.Focus()
            spanfilefullpath(eSegment.eNFO) = Me.txtSpanNFO.Text
            readspan(eSegment.eNFO, Me.txtSpanNFO.Text)
        End If
        If Me.chkNCD.CheckState = CheckState.Checked Then
            Me.txtSpanNCD.Focus()
            spanfilefullpath(eSegment.eNCD) = Me.txtSpanNCD.Text
            readspan(eSegment.eNCD, Me.txtSpanNCD.Text)
        End If
        frmMDI.StatusLabelGneral.Text = "Span File Load Complete"
    End Sub

    ''' <summary>
    ''' Loads each checked segment's bhavcopy in a fixed order: NCM, BCM, NFO, BFO, NCD, BCD. Each
    ''' box is focused first so it is highlighted while its file loads.
    ''' </summary>
    Private Sub loadselectedbhavcopy()
        If Me.chkNCM.CheckState = CheckState.Checked Then
            Me.txtBhavcopyNCM.Focus()
            LoadBhavCopy(eSegment.eNCM, Me.txtBhavcopyNCM.Text)
        End If

        If Me.chkBCM.CheckState = CheckState.Checked Then
            Me.txtBhavcopyBCM.Focus()
            LoadBhavCopy(eSegment.eBCM, Me.txtBhavcopyBCM.Text)
        End If
        If Me.chkNFO.CheckState = CheckState.Checked Then
            Me.txtBhavcopyNFO.Focus()
            LoadBhavCopy(eSegment.eNFO, Me.txtBhavcopyNFO.Text)
        End If
        If Me.chkBFO.CheckState = CheckState.Checked Then
            Me.txtBhavcopyBFO.Focus()
            LoadBhavCopy(eSegment.eBFO, Me.txtBhavcopyBFO.Text)
        End If
        If Me.chkNCD.CheckState = CheckState.Checked Then
            Me.txtBhavcopyNCD_FUT.Focus()
            ' NCD makes two LoadBhavCopy calls with the same segment value, first the futures file
            ' and then the options file.
            LoadBhavCopy(eSegment.eNCD, Me.txtBhavcopyNCD_FUT.Text)
            Me.txtBhavcopyNCD_OPT.Focus()
            LoadBhavCopy(eSegment.eNCD, Me.txtBhavcopyNCD_OPT.Text)
        End If
        If Me.chkBCD.CheckState = CheckState.Checked Then
            Me.txtBhavcopyBCD.Focus()
            LoadBhavCopy(eSegment.eBCD, Me.txtBhavcopyBCD.Text)

        End If
    End Sub
    ''' <summary>
    ''' All segments share one affectedDealers list. Margins are calculated right after positions
    ''' load for NFO, NCD, BFO and BCD; NCM and BCM only load positions.
    ''' </summary>
    Private Sub loadselectedbackoffice()
        ' A single list is created here and passed to every LoadExcelBackOffice call, so all
        ' checked segments add to the same collection.
        Dim affectedDealers As New List(Of clsDealer)
        If Me.chkNCM.CheckState = CheckState.Checked Then
            Me.txtBackofficeNCM.Focus()
            LoadExcelBackOffice(eSegment.eNCM, Me.txtBackofficeNCM.Text, affectedDealers)
        End If
        If Me.chkNFO.CheckState = CheckState.Checked Then
            Me.txtBackofficeNFO.Focus()
            LoadExcelBackOffice(eSegment.eNFO, Me.txtBackofficeNFO.Text, affectedDealers)
            CalculateMarginfor(eSegment.eNFO)
        End If
        If Me.chkNCD.CheckState = CheckState.Checked Then
            Me.txtBackofficeNCD.Focus()
            LoadExcelBackOffice(eSegment.eNCD, Me.txtBackofficeNCD.Text, affectedDealers)
            CalculateMarginfor(eSegment.eNCD)
        End If
        If Me.chkBCM.CheckState = CheckState.Checked Then
            Me.txtBackofficeBCM.Focus()
            LoadExcelBackOffice(eSegment.eBCM, Me.txtBackofficeBCM.Text, affectedDealers)
        End If
        If Me.chkBFO.CheckState = CheckState.Checked Then
            Me.txtBackofficeBFO.Focus()
            LoadExcelBackOffice(eSegment.eBFO, Me.txtBackofficeBFO.Text, affectedDealers)
            CalculateMarginfor(eSegment.eBFO)
        End If
        If Me.chkBCD.CheckState = CheckState.Checked Then
            Me.txtBackofficeBCD.Focus()
            LoadExcelBackOffice(eSegment.eBCD, Me.txtBackofficeBCD.Text, affectedDealers)
            CalculateMarginfor(eSegment.eBCD)
        End If
    End Sub

    ''' <summary>
    ''' Checks files first and exits on the first failure, before anything is saved or loaded. For
    ''' each checked segment the contract file must exist; the bhavcopy file is required only when
    ''' that segment's back-office file exists. A failure focuses the missing box, which turns
    ''' yellow. Span and exposure paths are not checked here.
    ''' </summary>
    Private Sub buttonLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonLoad.Click
        Dim txtfilenm As String
        If Me.chkNCM.CheckState = CheckState.Checked Then
            txtfilenm = Me.txtContractNCM.Text
            If Not System.IO.File.Exists(txtfilenm) Then Me.txtContractNCM.Focus() : Exit Sub
            txtfilenm = txtBackofficeNCM.Text
            ' When the back-office path does not name an existing file, the bhavcopy check is
            ' skipped and the segment still passes.
            If System.IO.File.Exists(txtfilenm) Then
                txtfilenm = Me.txtBhavcopyNCM.Text
                If Not System.IO.File.Exists(txtfilenm) Then Me.txtBhavcopyNCM.Focus() : Exit Sub
                txtfilenm = Me.txtSecList.Text
            End If
        End If

        If Me.chkNFO.CheckState = CheckState.Checked Then
            txtfilenm = txtContractNFO.Text
            If Not System.IO.File.Exists(txtfilenm) Then Me.txtContractNFO.Focus() : Exit Sub
            txtfilenm = txtBackofficeNFO.Text
            If System.IO.File.Exists(txtfilenm) Then
                txtfilenm = Me.txtBhavcopyNFO.Text
                If Not System.IO.File.Exists(txtfilenm) Then Me.txtBhavcopyNFO.Focus() : Exit Sub
            End If
        End If

        If Me.chkNCD.CheckState = CheckState.Checked Then
            txtfilenm = txtContractNCD.Text
            If Not System.IO.File.Exists(txtfilenm) Then Me.txtContractNCD.Focus() : Exit Sub
            txtfilenm = txtBackofficeNCD.Text
            If System.IO.File.Exists(txtfilenm) Then
                txtfilenm = Me.txtBhavcopyNCD_FUT.Text
                If Not System.IO.File.Exists(txtfilenm) Then Me.txtBhavcopyNCD_FUT.Focus() : Exit Sub
                ' NCD needs both its futures and its options bhavcopy once its back-office file
                ' exists.
                txtfilenm = Me.txtBhavcopyNCD_OPT.Text
                If Not System.IO.File.Exists(txtfilenm) Then Me.txtBhavcopyNCD_OPT.Focus() : Exit Sub
            End If
        End If
        If Me.chkBCM.CheckState = CheckState.Checked Then
            txtfilenm = Me.txtContractBCM.Text
            If Not System.IO.File.Exists(txtfilenm) Then Me.txtContractBCM.Focus() : Exit Sub
            txtfilenm = txtBackofficeBCM.Text
            If System.IO.File.Exists(txtfilenm) Then
                txtfilenm = Me.txtBhavcopyBCM.Text
                If Not System.IO.File.Exists(txtfilenm) Then Me.txtBhavcopyBCM.Focus() : Exit Sub
            End If
        End If
        If Me.chkBFO.CheckState = CheckState.Checked Then
            txtfilenm = Me.txtContractBFO.Text
            If Not System.IO.File.Exists(txtfilenm) Then Me.txtContractBFO.Focus() : Exit Sub
            txtfilenm = txtBackofficeBFO.Text
            If System.IO.File.Exists(txtfilenm) Then
                txtfilenm = Me.txtBhavcopyBFO.Text
                If Not System.IO.File.Exists(txtfilenm) Then Me.txtBhavcopyBFO.Focus() : Exit Sub
            End If
        End If
        If Me.chkBCD.CheckState = CheckState.Checked Then
            txtfilenm = Me.txtContractBCD.Text
            If Not System.IO.File.Exists(txtfilenm) Then Me.txtContractBCD.Focus() : Exit Sub
            txtfilenm = txtBackofficeBCD.Text
            If System.IO.File.Exists(txtfilenm) Then
                txtfilenm = Me.txtBhavcopyBCD.Text
                If Not System.IO.File.Exists(txtfilenm) Then Me.txtBhavcopyBCD.Focus() : Exit Sub
            End If
        End If


        ' Disabling both buttons stops a second Load or a Cancel during the synchronous run. The
        ' form closes at the end without re-enabling them.
        Me.buttonLoad.Enabled = False
        Me.buttonCancel.Enabled = False
        'determine segments for BOD and store them.
        saveBODPaths()
        frmMDI.StatusLabelGneral.Text = "Loading...Contracts"
        ' Refresh repaints the parent so each status text shows before the long load that follows
        ' it.
        frmMDI.Refresh()
        loadselectedcontracts()
        frmMDI.StatusLabelGneral.Text = "Loading...Bhavcopy"
        frmMDI.Refresh()
        loadselectedbhavcopy()
        ' The exposure file is loaded between bhavcopy and span, whenever the file exists, whether
        ' or not NFO is checked.
        If System.IO.File.Exists(txtAelNFO.Text) Then
            loadExposureMargin(txtAelNFO.Text)
        End If
        frmMDI.StatusLabelGneral.Text = "Loading...Span"
        frmMDI.Refresh()
        loadselectedSpan()
        frmMDI.StatusLabelGneral.Text = "Loading...Backoffice"
        frmMDI.Refresh()
        loadselectedbackoffice()
        frmMDI.StatusLabelGneral.Text = "Done BOD"
        ' With doneBOD set, frmBOD_Load disables Load the next time this form opens.
        doneBOD = True
        ' All flags are cleared first; then a segment is marked only when it is checked and its
        ' contract file exists.
        For i As Integer = 0 To doneBODSeg.Length - 1
            doneBODSeg(i) = False
        Next
        If Me.chkNCM.CheckState = CheckState.Checked Then If System.IO.File.Exists(txtContractNCM.Text) Then doneBODSeg(eSegment.eNCM) = True
        If Me.chkBCM.CheckState = CheckState.Checked Then If System.IO.File.Exists(txtContractBCM.Text) Then doneBODSeg(eSegment.eBCM) = True
        If Me.chkNFO.CheckState = CheckState.Checked Then If System.IO.File.Exists(txtContractNFO.Text) Then doneBODSeg(eSegment.eNFO) = True
        If Me.chkBFO.CheckState = CheckState.Checked Then If System.IO.File.Exists(txtContractBFO.Text) Then doneBODSeg(eSegment.eBFO) = True
        If Me.chkNCD.CheckState = CheckState.Checked Then If System.IO.File.Exists(txtContractNCD.Text) Then doneBODSeg(eSegment.eNCD) = True
        If Me.chkBCD.CheckState = CheckState.Checked Then If System.IO.File.Exists(txtContractBCD.Text) Then doneBODSeg(eSegment.eBCD) = True
        Dim entry As Object
        Dim dealer As clsDealer
        ' Each dealerHash entry's value is taken as a clsDealer. Every dealer is enabled, not only
        ' those whose positions were just loaded.
        For Each entry In dealerHash
            dealer = entry.value
            dealer.Enable = True
        Next

        frmMDI.StatusLabelGneral.Text = "BOD Dealers Done"
        ' For example, if NCM and NFO are marked, a title "Main" becomes "Main : NCM , NFO".
        Dim bodSegments As String = getbodstring()
        ParentForm.Text = ParentForm.Text & " : " & bodSegments
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the list of marked segments in the fixed order NCM, NFO, NCD, BCM, BFO, BCD, adding "
    ''' , " before every name but the first. With only NCD and BFO marked the result is "NCD , BFO".
    ''' With none marked it is empty, so the title gets " : " with nothing after it.
    ''' </summary>
    Private Function getbodstring() As String
        getbodstring = ""

        If doneBODSeg(eSegment.eNCM) = True Then
            If getbodstring <> "" Then getbodstring += " , "
            getbodstring += "NCM"
        End If
        If doneBODSeg(eSegment.eNFO) = True Then
            If getbodstring <> "" Then getbodstring += " , "
            getbodstring += "NFO"
        End If
        If doneBODSeg(eSegment.eNCD) = True Then
            If getbodstring <> "" Then getbodstring += " , "
            getbodstring += "NCD"
        End If
        If doneBODSeg(eSegment.eBCM) = True Then
            If getbodstring <> "" Then getbodstring += " , "
            getbodstring += "BCM"
        End If
        If doneBODSeg(eSegment.eBFO) = True Then
            If getbodstring <> "" Then getbodstring += " , "
            getbodstring += "BFO"
        End If
        If doneBODSeg(eSegment.eBCD) = True Then
            If getbodstring <> "" Then getbodstring += " , "
            getbodstring += "BCD"
        End If
    End Function

    ''' <summary>
    ''' Refills the text boxes from the saved-paths file, or does nothing when the file is absent.
    ''' Field one selects the segment and field two the path type; both are matched against the enum
    ''' values, and any unmatched pair is ignored. When the same segment and type appear twice, the
    ''' later line wins.
    ''' </summary>
    Private Sub loadBODPaths()
        If Not System.IO.File.Exists(settfile) Then Exit Sub
        Dim rdr As System.IO.StreamReader
        rdr = New System.IO.StreamReader(settfile)
        Dim ln As String
        Dim arr() As String
        While Not rdr.EndOfStream
            ln = rdr.ReadLine
            arr = Split(ln, ",")
            ' Lines whose comma split gives other than three fields are skipped without error.
            If arr.Length = 3 Then
                Dim segm As String = arr(0).Trim
                Select Case segm
                    ' The types accepted differ by segment: the security list only under NCM,
                    ' exposure only under NFO, span only under NFO and NCD, and the options
                    ' bhavcopy only under NCD.
                    Case eSegment.eNCM
                        Dim ttyp As String = arr(1).Trim
                        Select Case ttyp
                            Case eBODtype.eContract : Me.txtContractNCM.Text = arr(2).Trim
                            Case eBODtype.eBhavCopy : Me.txtBhavcopyNCM.Text = arr(2).Trim
                            Case eBODtype.eSecList : Me.txtSecList.Text = arr(2).Trim
                            Case eBODtype.eBackOffice : Me.txtBackofficeNCM.Text = arr(2).Trim
                        End Select
                    Case eSegment.eNFO
                        Dim ttyp As String = arr(1).Trim
                        Select Case ttyp
                            Case eBODtype.eContract : Me.txtContractNFO.Text = arr(2).Trim
                            Case eBODtype.eBhavCopy : Me.txtBhavcopyNFO.Text = arr(2).Trim
                            Case eBODtype.eAel : Me.txtAelNFO.Text = arr(2).Trim
                            Case eBODtype.eSpan : Me.txtSpanNFO.Text = arr(2).Trim
                            Case eBODtype.eBackOffice : Me.txtBackofficeNFO.Text = arr(2).Trim
                        End Select
                    Case eSegment.eNCD
                        Dim ttyp As String = arr(1).Trim
                        Select Case ttyp
                            Case eBODtype.eContract : Me.txtContractNCD.Text = arr(2).Trim
                            Case eBODtype.eBhavCopy : Me.txtBhavcopyNCD_FUT.Text = arr(2).Trim
                            Case eBODtype.eBhavCopyOpt : Me.txtBhavcopyNCD_OPT.Text = arr(2).Trim
                            Case eBODtype.eSpan : Me.txtSpanNCD.Text = arr(2).Trim
                            Case eBODtype.eBackOffice : Me.txtBackofficeNCD.Text = arr(2).Trim
                        End Select
                    Case eSegment.eBCM
                        Dim ttyp As String = arr(1).Trim
                        Select Case ttyp
                            Case eBODtype.eContract : Me.txtContractBCM.Text = arr(2).Trim
                            Case eBODtype.eBhavCopy : Me.txtBhavcopyBCM.Text = arr(2).Trim
                            Case eBODtype.eBackOffice : Me.txtBackofficeBCM.Text = arr(2).Trim
                        End Select
                    Case eSegment.eBFO
                        Dim ttyp As String = arr(1).Trim
                        Select Case ttyp
                            Case eBODtype.eContract : Me.txtContractBFO.Text = arr(2).Trim
                            Case eBODtype.eBhavCopy : Me.txtBhavcopyBFO.Text = arr(2).Trim
                            Case eBODtype.eBackOffice : Me.txtBackofficeBFO.Text = arr(2).Trim
                        End Select
                    Case eSegment.eBCD
                        Dim ttyp As String = arr(1).Trim
                        Select Case ttyp
                            Case eBODtype.eContract : Me.txtContractBCD.Text = arr(2).Trim
                            Case eBODtype.eBhavCopy : Me.txtBhavcopyBCD.Text = arr(2).Trim
                            Case eBODtype.eBackOffice : Me.txtBackofficeBCD.Text = arr(2).Trim
                        End Select
                End Select
            End If
        End While
        rdr.Close()
    End Sub
    ''' <summary>
    ''' Rewrites the whole saved-paths file, since a new StreamWriter on the path replaces the
    ''' previous contents. Only paths that name an existing file at save time are written, so any
    ''' other path is not remembered for the next opening.
    ''' </summary>
    Private Sub saveBODPaths()
        Dim tsw As System.IO.StreamWriter
        tsw = New System.IO.StreamWriter(settfile)
        ' Each line is the segment's numeric value, the type's numeric value and the path,
        ' separated by commas, matching the three fields loadBODPaths expects.
        If System.IO.File.Exists(Me.txtContractNCM.Text) Then tsw.WriteLine(eSegment.eNCM & "," & eBODtype.eContract & "," & Me.txtContractNCM.Text)
        If System.IO.File.Exists(Me.txtBhavcopyNCM.Text) Then tsw.WriteLine(eSegment.eNCM & "," & eBODtype.eBhavCopy & "," & Me.txtBhavcopyNCM.Text)
        If System.IO.File.Exists(Me.txtSecList.Text) Then tsw.WriteLine(eSegment.eNCM & "," & eBODtype.eSecList & "," & Me.txtSecList.Text)
        If System.IO.File.Exists(Me.txtBackofficeNCM.Text) Then tsw.WriteLine(eSegment.eNCM & "," & eBODtype.eBackOffice & "," & Me.txtBackofficeNCM.Text)
        If System.IO.File.Exists(Me.txtContractNFO.Text) Then tsw.WriteLine(eSegment.eNFO & "," & eBODtype.eContract & "," & Me.txtContractNFO.Text)
        If System.IO.File.Exists(Me.txtBhavcopyNFO.Text) Then tsw.WriteLine(eSegment.eNFO & "," & eBODtype.eBhavCopy & "," & Me.txtBhavcopyNFO.Text)
        If System.IO.File.Exists(Me.txtSpanNFO.Text) Then tsw.WriteLine(eSegment.eNFO & "," & eBODtype.eSpan & "," & Me.txtSpanNFO.Text)
        If System.IO.File.Exists(Me.txtBackofficeNFO.Text) Then tsw.WriteLine(eSegment.eNFO & "," & eBODtype.eBackOffice & "," & Me.txtBackofficeNFO.Text)
        If System.IO.File.Exists(Me.txtAelNFO.Text) Then tsw.WriteLine(eSegment.eNFO & "," & eBODtype.eAel & "," & Me.txtAelNFO.Text)
        If System.IO.File.Exists(Me.txtContractNCD.Text) Then tsw.WriteLine(eSegment.eNCD & "," & eBODtype.eContract & "," & Me.txtContractNCD.Text)
        If System.IO.File.Exists(Me.txtBhavcopyNCD_FUT.Text) Then tsw.WriteLine(eSegment.eNCD & "," & eBODtype.eBhavCopy & "," & Me.txtBhavcopyNCD_FUT.Text)
        If System.IO.File.Exists(Me.txtBhavcopyNCD_OPT.Text) Then tsw.WriteLine(eSegment.eNCD & "," & eBODtype.eBhavCopyOpt & "," & Me.txtBhavcopyNCD_OPT.Text)
        If System.IO.File.Exists(Me.txtSpanNCD.Text) Then tsw.WriteLine(eSegment.eNCD & "," & eBODtype.eSpan & "," & Me.txtSpanNCD.Text)
        If System.IO.File.Exists(Me.txtBackofficeNCD.Text) Then tsw.WriteLine(eSegment.eNCD & "," & eBODtype.eBackOffice & "," & Me.txtBackofficeNCD.Text)
        If System.IO.File.Exists(Me.txtContractBCM.Text) Then tsw.WriteLine(eSegment.eBCM & "," & eBODtype.eContract & "," & Me.txtContractBCM.Text)
        If System.IO.File.Exists(Me.txtBhavcopyBCM.Text) Then tsw.WriteLine(eSegment.eBCM & "," & eBODtype.eBhavCopy & "," & Me.txtBhavcopyBCM.Text)
        If System.IO.File.Exists(Me.txtBackofficeBCM.Text) Then tsw.WriteLine(eSegment.eBCM & "," & eBODtype.eBackOffice & "," & Me.txtBackofficeBCM.Text)
        If System.IO.File.Exists(Me.txtContractBFO.Text) Then tsw.WriteLine(eSegment.eBFO & "," & eBODtype.eContract & "," & Me.txtContractBFO.Text)
        If System.IO.File.Exists(Me.txtBhavcopyBFO.Text) Then tsw.WriteLine(eSegment.eBFO & "," & eBODtype.eBhavCopy & "," & Me.txtBhavcopyBFO.Text)
        If System.IO.File.Exists(Me.txtBackofficeBFO.Text) Then tsw.WriteLine(eSegment.eBFO & "," & eBODtype.eBackOffice & "," & Me.txtBackofficeBFO.Text)
        If System.IO.File.Exists(Me.txtContractBCD.Text) Then tsw.WriteLine(eSegment.eBCD & "," & eBODtype.eContract & "," & Me.txtContractBCD.Text)
        If System.IO.File.Exists(Me.txtBhavcopyBCD.Text) Then tsw.WriteLine(eSegment.eBCD & "," & eBODtype.eBhavCopy & "," & Me.txtBhavcopyBCD.Text)
        If System.IO.File.Exists(Me.txtBackofficeBCD.Text) Then tsw.WriteLine(eSegment.eBCD & "," & eBODtype.eBackOffice & "," & Me.txtBackofficeBCD.Text)
        tsw.Flush()
        tsw.Close()
    End Sub

    ''' <summary>
    ''' Copies the global expired profit-and-loss flag into its checkbox. It checks each segment
    ''' found in allowedseg and unchecks and disables the group of every other segment. It then
    ''' restores the saved paths.
    ''' </summary>
    Private Sub frmBOD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        chkExpiredProfitLoss.Checked = blnAddExpiredProfitLoss
        If Not allowedseg.Contains(eSegment.eNCM) Then
            groupNCM.Enabled = False
            Me.chkNCM.CheckState = CheckState.Unchecked
        Else
            Me.chkNCM.CheckState = CheckState.Checked
        End If
        If Not allowedseg.Contains(eSegment.eNFO) Then
            groupNFO.Enabled = False
            Me.chkNFO.CheckState = CheckState.Unchecked
        Else
            Me.chkNFO.CheckState = CheckState.Checked
        End If
        If Not allowedseg.Contains(eSegment.eNCD) Then
            groupNCD.Enabled = False
            Me.chkNCD.CheckState = CheckState.Unchecked
        Else
            Me.chkNCD.CheckState = CheckState.Checked
        End If
        If Not allowedseg.Contains(eSegment.eBCM) Then
            groupBCM.Enabled = False
            Me.chkBCM.CheckState = CheckState.Unchecked
        Else
            Me.chkBCM.CheckState = CheckState.Checked
        End If
        If Not allowedseg.Contains(eSegment.eBFO) Then
            groupBFO.Enabled = False
            Me.chkBFO.CheckState = CheckState.Unchecked
        Else
            Me.chkBFO.CheckState = CheckState.Checked
        End If
        If Not allowedseg.Contains(eSegment.eBCD) Then
            groupBCD.Enabled = False
            Me.chkBCD.CheckState = CheckState.Unchecked
        Else
            Me.chkBCD.CheckState = CheckState.Checked
        End If
        ' Paths are restored even into groups just disabled, but those segments stay unchecked and
        ' are skipped by every load step.
        loadBODPaths()
        ' Once a beginning-of-day load has finished, the form can still be opened to view paths,
        ' but Load stays disabled.
        If doneBOD Then Me.buttonLoad.Enabled = False
    End Sub

    Private Sub buttonBackofficeNCM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonBackofficeNCM.Click
        ' Stores the back-office path chosen for the segment; a cancel returns the previous text.
        Me.txtBackofficeNCM.Text = selectBackoffice(eSegment.eNCM)
    End Sub
    Private Sub buttonBackofficeNFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonBackofficeNFO.Click
        Me.txtBackofficeNFO.Text = selectBackoffice(eSegment.eNFO)
    End Sub
    Private Sub buttonBackofficeNCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonBackofficeNCD.Click
        Me.txtBackofficeNCD.Text = selectBackoffice(eSegment.eNCD)
    End Sub
    Private Sub buttonBackofficeBCM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonBackofficeBCM.Click
        Me.txtBackofficeBCM.Text = selectBackoffice(eSegment.eBCM)
    End Sub

    Private Sub buttonBackofficeBFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonBackofficeBFO.Click
        Me.txtBackofficeBFO.Text = selectBackoffice(eSegment.eBFO)
    End Sub

    Private Sub buttonBackofficeBCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonBackofficeBCD.Click
        Me.txtBackofficeBCD.Text = selectBackoffice(eSegment.eBCD)
    End Sub
    Private Sub buttonSpanNFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonSpanNFO.Click
        ' selectSpan returns an empty string when cancelled, so a cancel here clears the span box.
        Me.txtSpanNFO.Text = selectSpan(eSegment.eNFO)
    End Sub
    Private Sub buttonSpanNCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonSpanNCD.Click
        Me.txtSpanNCD.Text = selectSpan(eSegment.eNCD)
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub

    Private Sub buttonNCMSecList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonNCMSecList.Click
        Me.txtSecList.Text = selectNCMSecList()
    End Sub

    Private Sub txt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpanNFO.GotFocus, txtSecList.GotFocus, txtSpanNCD.GotFocus, txtBhavcopyNFO.GotFocus, txtContractNFO.GotFocus, txtBhavcopyNCM.GotFocus, txtBhavcopyBFO.GotFocus, txtBhavcopyBCM.GotFocus, txtBhavcopyBCD.GotFocus, txtContractNCD.GotFocus, txtContractBFO.GotFocus, txtContractBCM.GotFocus, txtContractBCD.GotFocus, txtContractNCM.GotFocus, txtBackofficeNFO.GotFocus, txtBackofficeNCM.GotFocus, txtBhavcopyNCD_OPT.GotFocus, txtBackofficeNCD.GotFocus, txtBackofficeBFO.GotFocus, txtBackofficeBCM.GotFocus, txtBackofficeBCD.GotFocus, txtBhavcopyNCD_FUT.GotFocus
        ' Highlights whichever path box has focus, including the boxes focused by the load steps.
        ' sender is an Object, so BackColor is resolved at run time.
        sender.backcolor = System.Drawing.Color.Yellow
    End Sub

    Private Sub txt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpanNFO.LostFocus, txtSecList.LostFocus, txtSpanNCD.LostFocus, txtBhavcopyNFO.LostFocus, txtContractNFO.LostFocus, txtBhavcopyNCM.LostFocus, txtBhavcopyBFO.LostFocus, txtBhavcopyBCM.LostFocus, txtBhavcopyBCD.LostFocus, txtContractNCD.LostFocus, txtContractBFO.LostFocus, txtContractBCM.LostFocus, txtContractBCD.LostFocus, txtContractNCM.LostFocus, txtBackofficeNFO.LostFocus, txtBackofficeNCM.LostFocus, txtBhavcopyNCD_OPT.LostFocus, txtBackofficeNCD.LostFocus, txtBackofficeBFO.LostFocus, txtBackofficeBCM.LostFocus, txtBackofficeBCD.LostFocus, txtBhavcopyNCD_FUT.LostFocus
        sender.backcolor = System.Drawing.Color.White
    End Sub

    Private Sub chkExpiredProfitLoss_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExpiredProfitLoss.CheckedChanged
        ' Writes straight to the global flag, so the choice applies even if the form is closed
        ' without loading.
        blnAddExpiredProfitLoss = chkExpiredProfitLoss.Checked
    End Sub

    ''' <summary>
    ''' Proposes the exposure file "ael_" plus today's date as ddMMyyyy, unlike the other pickers,
    ''' which use the previous day. No starting folder is set. The box is replaced only when an
    ''' existing file is confirmed, so a cancel leaves it unchanged.
    ''' </summary>
    Private Sub buttonAEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonAEL.Click

        Dim strdefaultFilenamePath As String
        strdefaultFilenamePath = ""
        Dim openFiledialog1 As New OpenFileDialog
        openFiledialog1.Multiselect = False
        Dim filename As String = ""
        filename = "ael_" & Format(Now, "ddMMyyyy") & ".csv"
        openFiledialog1.FileName = filename
        openFiledialog1.Filter = filename & "|" & filename
        openFiledialog1.CheckFileExists = True
        openFiledialog1.CheckPathExists = True
        If openFiledialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If Dir(openFiledialog1.FileName) <> "" Then strdefaultFilenamePath = openFiledialog1.FileName
        End If
        If strdefaultFilenamePath <> "" Then Me.txtAelNFO.Text = strdefaultFilenamePath
    End Sub
End Class
