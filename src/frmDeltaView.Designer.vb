Partial Class frmDeltaView
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Label11 = New System.Windows.Forms.Label
        Me.numAutoRefreshInterval = New System.Windows.Forms.NumericUpDown
        Me.lblGroup = New System.Windows.Forms.Label
        Me.comboGroup = New System.Windows.Forms.ComboBox
        Me.chkAutoRefresh = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.comboExpiry = New System.Windows.Forms.ComboBox
        Me.lblQty = New System.Windows.Forms.Label
        Me.comboQty = New System.Windows.Forms.ComboBox
        Me.comboFO = New System.Windows.Forms.ComboBox
        Me.lblFO = New System.Windows.Forms.Label
        Me.comboSegment = New System.Windows.Forms.ComboBox
        Me.lblSegment = New System.Windows.Forms.Label
        Me.comboExchange = New System.Windows.Forms.ComboBox
        Me.lblExchange = New System.Windows.Forms.Label
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.lblTable = New System.Windows.Forms.Label
        Me.lblSymbol = New System.Windows.Forms.Label
        Me.lblDealer = New System.Windows.Forms.Label
        Me.comboTable = New System.Windows.Forms.ComboBox
        Me.buttonView = New System.Windows.Forms.Button
        Me.comboSymbol = New System.Windows.Forms.ComboBox
        Me.comboDealer = New System.Windows.Forms.ComboBox
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer
        Me.dgvDealers = New System.Windows.Forms.DataGridView
        Me.ContextMenuDealer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuDealerCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.BackColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ForeColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UpColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DownColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.dgvPortfolio = New System.Windows.Forms.DataGridView
        Me.ContextMenuPortfolio = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.dgvPosition = New System.Windows.Forms.DataGridView
        Me.ContextMenuPosition = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.DataGridView4 = New System.Windows.Forms.DataGridView
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.numAutoRefreshInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.dgvDealers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuDealer.SuspendLayout()
        CType(Me.dgvPortfolio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuPortfolio.SuspendLayout()
        CType(Me.dgvPosition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuPosition.SuspendLayout()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label11)
        Me.SplitContainer1.Panel1.Controls.Add(Me.numAutoRefreshInterval)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblGroup)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboGroup)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkAutoRefresh)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboExpiry)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblQty)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboQty)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboFO)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblFO)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboSegment)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSegment)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboExchange)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblExchange)
        Me.SplitContainer1.Panel1.Controls.Add(Me.buttonCancel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblTable)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSymbol)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblDealer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboTable)
        Me.SplitContainer1.Panel1.Controls.Add(Me.buttonView)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboSymbol)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comboDealer)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1091, 596)
        Me.SplitContainer1.SplitterDistance = 47
        Me.SplitContainer1.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(1053, 5)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 13)
        Me.Label11.TabIndex = 44
        Me.Label11.Text = "Sec"
        '
        'numAutoRefreshInterval
        '
        Me.numAutoRefreshInterval.Location = New System.Drawing.Point(1003, 3)
        Me.numAutoRefreshInterval.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.numAutoRefreshInterval.Minimum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numAutoRefreshInterval.Name = "numAutoRefreshInterval"
        Me.numAutoRefreshInterval.Size = New System.Drawing.Size(48, 20)
        Me.numAutoRefreshInterval.TabIndex = 43
        Me.numAutoRefreshInterval.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(492, 6)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(36, 13)
        Me.lblGroup.TabIndex = 41
        Me.lblGroup.Text = "&Group"
        '
        'comboGroup
        '
        Me.comboGroup.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboGroup.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboGroup.FormattingEnabled = True
        Me.comboGroup.Location = New System.Drawing.Point(444, 22)
        Me.comboGroup.Name = "comboGroup"
        Me.comboGroup.Size = New System.Drawing.Size(140, 21)
        Me.comboGroup.Sorted = True
        Me.comboGroup.TabIndex = 34
        '
        'chkAutoRefresh
        '
        Me.chkAutoRefresh.AutoSize = True
        Me.chkAutoRefresh.Location = New System.Drawing.Point(1000, 24)
        Me.chkAutoRefresh.Name = "chkAutoRefresh"
        Me.chkAutoRefresh.Size = New System.Drawing.Size(88, 17)
        Me.chkAutoRefresh.TabIndex = 44
        Me.chkAutoRefresh.Text = "Auto Refresh"
        Me.chkAutoRefresh.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(373, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "&Expiry"
        '
        'comboExpiry
        '
        Me.comboExpiry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboExpiry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboExpiry.FormattingEnabled = True
        Me.comboExpiry.Location = New System.Drawing.Point(353, 22)
        Me.comboExpiry.Name = "comboExpiry"
        Me.comboExpiry.Size = New System.Drawing.Size(85, 21)
        Me.comboExpiry.Sorted = True
        Me.comboExpiry.TabIndex = 32
        '
        'lblQty
        '
        Me.lblQty.AutoSize = True
        Me.lblQty.Location = New System.Drawing.Point(866, 6)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(23, 13)
        Me.lblQty.TabIndex = 35
        Me.lblQty.Text = "&Qty"
        '
        'comboQty
        '
        Me.comboQty.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboQty.FormattingEnabled = True
        Me.comboQty.Items.AddRange(New Object() {"(ALL)", "OUT", "ZERO", "LONG", "SHORT"})
        Me.comboQty.Location = New System.Drawing.Point(841, 22)
        Me.comboQty.Name = "comboQty"
        Me.comboQty.Size = New System.Drawing.Size(70, 21)
        Me.comboQty.TabIndex = 40
        '
        'comboFO
        '
        Me.comboFO.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboFO.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboFO.FormattingEnabled = True
        Me.comboFO.Items.AddRange(New Object() {"F", "O"})
        Me.comboFO.Location = New System.Drawing.Point(156, 22)
        Me.comboFO.Name = "comboFO"
        Me.comboFO.Size = New System.Drawing.Size(67, 21)
        Me.comboFO.Sorted = True
        Me.comboFO.TabIndex = 28
        '
        'lblFO
        '
        Me.lblFO.AutoSize = True
        Me.lblFO.Location = New System.Drawing.Point(180, 6)
        Me.lblFO.Name = "lblFO"
        Me.lblFO.Size = New System.Drawing.Size(21, 13)
        Me.lblFO.TabIndex = 27
        Me.lblFO.Text = "&FO"
        '
        'comboSegment
        '
        Me.comboSegment.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboSegment.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboSegment.FormattingEnabled = True
        Me.comboSegment.Items.AddRange(New Object() {"CD", "CM", "FO"})
        Me.comboSegment.Location = New System.Drawing.Point(83, 22)
        Me.comboSegment.Name = "comboSegment"
        Me.comboSegment.Size = New System.Drawing.Size(67, 21)
        Me.comboSegment.Sorted = True
        Me.comboSegment.TabIndex = 26
        '
        'lblSegment
        '
        Me.lblSegment.AutoSize = True
        Me.lblSegment.Location = New System.Drawing.Point(94, 6)
        Me.lblSegment.Name = "lblSegment"
        Me.lblSegment.Size = New System.Drawing.Size(49, 13)
        Me.lblSegment.TabIndex = 25
        Me.lblSegment.Text = "Se&gment"
        '
        'comboExchange
        '
        Me.comboExchange.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboExchange.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboExchange.FormattingEnabled = True
        Me.comboExchange.Items.AddRange(New Object() {"BSE", "NSE"})
        Me.comboExchange.Location = New System.Drawing.Point(10, 22)
        Me.comboExchange.Name = "comboExchange"
        Me.comboExchange.Size = New System.Drawing.Size(67, 21)
        Me.comboExchange.Sorted = True
        Me.comboExchange.TabIndex = 24
        '
        'lblExchange
        '
        Me.lblExchange.AutoSize = True
        Me.lblExchange.Location = New System.Drawing.Point(12, 6)
        Me.lblExchange.Name = "lblExchange"
        Me.lblExchange.Size = New System.Drawing.Size(55, 13)
        Me.lblExchange.TabIndex = 23
        Me.lblExchange.Text = "&Exchange"
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(919, 0)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 42
        Me.buttonCancel.Text = "&Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'lblTable
        '
        Me.lblTable.AutoSize = True
        Me.lblTable.Location = New System.Drawing.Point(774, 6)
        Me.lblTable.Name = "lblTable"
        Me.lblTable.Size = New System.Drawing.Size(44, 13)
        Me.lblTable.TabIndex = 33
        Me.lblTable.Text = "&Position"
        '
        'lblSymbol
        '
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.Location = New System.Drawing.Point(264, 6)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(41, 13)
        Me.lblSymbol.TabIndex = 29
        Me.lblSymbol.Text = "&Symbol"
        '
        'lblDealer
        '
        Me.lblDealer.AutoSize = True
        Me.lblDealer.Location = New System.Drawing.Point(638, 6)
        Me.lblDealer.Name = "lblDealer"
        Me.lblDealer.Size = New System.Drawing.Size(38, 13)
        Me.lblDealer.TabIndex = 31
        Me.lblDealer.Text = "&Dealer"
        '
        'comboTable
        '
        Me.comboTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboTable.FormattingEnabled = True
        Me.comboTable.Items.AddRange(New Object() {"Net", "Prev", "Today"})
        Me.comboTable.Location = New System.Drawing.Point(749, 22)
        Me.comboTable.Name = "comboTable"
        Me.comboTable.Size = New System.Drawing.Size(86, 21)
        Me.comboTable.TabIndex = 38
        '
        'buttonView
        '
        Me.buttonView.Location = New System.Drawing.Point(919, 22)
        Me.buttonView.Name = "buttonView"
        Me.buttonView.Size = New System.Drawing.Size(75, 23)
        Me.buttonView.TabIndex = 41
        Me.buttonView.Text = "&View"
        Me.buttonView.UseVisualStyleBackColor = True
        '
        'comboSymbol
        '
        Me.comboSymbol.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboSymbol.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboSymbol.FormattingEnabled = True
        Me.comboSymbol.Location = New System.Drawing.Point(229, 22)
        Me.comboSymbol.Name = "comboSymbol"
        Me.comboSymbol.Size = New System.Drawing.Size(121, 21)
        Me.comboSymbol.Sorted = True
        Me.comboSymbol.TabIndex = 30
        '
        'comboDealer
        '
        Me.comboDealer.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.comboDealer.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboDealer.FormattingEnabled = True
        Me.comboDealer.Location = New System.Drawing.Point(590, 22)
        Me.comboDealer.Name = "comboDealer"
        Me.comboDealer.Size = New System.Drawing.Size(153, 21)
        Me.comboDealer.Sorted = True
        Me.comboDealer.TabIndex = 36
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.DataGridView4)
        Me.SplitContainer2.Size = New System.Drawing.Size(1091, 545)
        Me.SplitContainer2.SplitterDistance = 1056
        Me.SplitContainer2.TabIndex = 0
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer4)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.dgvPosition)
        Me.SplitContainer3.Size = New System.Drawing.Size(1056, 545)
        Me.SplitContainer3.SplitterDistance = 312
        Me.SplitContainer3.TabIndex = 0
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.dgvDealers)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.dgvPortfolio)
        Me.SplitContainer4.Size = New System.Drawing.Size(1056, 312)
        Me.SplitContainer4.SplitterDistance = 166
        Me.SplitContainer4.TabIndex = 14
        '
        'dgvDealers
        '
        Me.dgvDealers.AllowUserToAddRows = False
        Me.dgvDealers.AllowUserToDeleteRows = False
        Me.dgvDealers.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvDealers.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvDealers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDealers.ContextMenuStrip = Me.ContextMenuDealer
        Me.dgvDealers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDealers.Location = New System.Drawing.Point(0, 0)
        Me.dgvDealers.Name = "dgvDealers"
        Me.dgvDealers.ReadOnly = True
        Me.dgvDealers.RowHeadersVisible = False
        Me.dgvDealers.Size = New System.Drawing.Size(1056, 166)
        Me.dgvDealers.TabIndex = 0
        Me.dgvDealers.TabStop = False
        '
        'ContextMenuDealer
        '
        Me.ContextMenuDealer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDealerCopy, Me.BackColorToolStripMenuItem, Me.ForeColorToolStripMenuItem, Me.UpColorToolStripMenuItem, Me.DownColorToolStripMenuItem, Me.FontToolStripMenuItem})
        Me.ContextMenuDealer.Name = "ContextMenuStrip1"
        Me.ContextMenuDealer.Size = New System.Drawing.Size(127, 136)
        '
        'menuDealerCopy
        '
        Me.menuDealerCopy.Name = "menuDealerCopy"
        Me.menuDealerCopy.Size = New System.Drawing.Size(126, 22)
        Me.menuDealerCopy.Text = "Copy"
        '
        'BackColorToolStripMenuItem
        '
        Me.BackColorToolStripMenuItem.Name = "BackColorToolStripMenuItem"
        Me.BackColorToolStripMenuItem.Size = New System.Drawing.Size(126, 22)
        Me.BackColorToolStripMenuItem.Text = "BackColor"
        '
        'ForeColorToolStripMenuItem
        '
        Me.ForeColorToolStripMenuItem.Name = "ForeColorToolStripMenuItem"
        Me.ForeColorToolStripMenuItem.Size = New System.Drawing.Size(126, 22)
        Me.ForeColorToolStripMenuItem.Text = "ForeColor"
        '
        'UpColorToolStripMenuItem
        '
        Me.UpColorToolStripMenuItem.Name = "UpColorToolStripMenuItem"
        Me.UpColorToolStripMenuItem.Size = New System.Drawing.Size(126, 22)
        Me.UpColorToolStripMenuItem.Text = "UpColor"
        '
        'DownColorToolStripMenuItem
        '
        Me.DownColorToolStripMenuItem.Name = "DownColorToolStripMenuItem"
        Me.DownColorToolStripMenuItem.Size = New System.Drawing.Size(126, 22)
        Me.DownColorToolStripMenuItem.Text = "DownColor"
        '
        'FontToolStripMenuItem
        '
        Me.FontToolStripMenuItem.Name = "FontToolStripMenuItem"
        Me.FontToolStripMenuItem.Size = New System.Drawing.Size(126, 22)
        Me.FontToolStripMenuItem.Text = "Font"
        '
        'dgvPortfolio
        '
        Me.dgvPortfolio.AllowUserToAddRows = False
        Me.dgvPortfolio.AllowUserToDeleteRows = False
        Me.dgvPortfolio.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvPortfolio.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvPortfolio.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPortfolio.ContextMenuStrip = Me.ContextMenuPortfolio
        Me.dgvPortfolio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPortfolio.Location = New System.Drawing.Point(0, 0)
        Me.dgvPortfolio.Name = "dgvPortfolio"
        Me.dgvPortfolio.ReadOnly = True
        Me.dgvPortfolio.RowHeadersVisible = False
        Me.dgvPortfolio.Size = New System.Drawing.Size(1056, 142)
        Me.dgvPortfolio.TabIndex = 1
        Me.dgvPortfolio.TabStop = False
        '
        'ContextMenuPortfolio
        '
        Me.ContextMenuPortfolio.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem})
        Me.ContextMenuPortfolio.Name = "ContextMenuStrip1"
        Me.ContextMenuPortfolio.Size = New System.Drawing.Size(153, 48)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'dgvPosition
        '
        Me.dgvPosition.AllowUserToAddRows = False
        Me.dgvPosition.AllowUserToDeleteRows = False
        Me.dgvPosition.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvPosition.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvPosition.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPosition.ContextMenuStrip = Me.ContextMenuPosition
        Me.dgvPosition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPosition.Location = New System.Drawing.Point(0, 0)
        Me.dgvPosition.Name = "dgvPosition"
        Me.dgvPosition.ReadOnly = True
        Me.dgvPosition.RowHeadersVisible = False
        Me.dgvPosition.Size = New System.Drawing.Size(1056, 229)
        Me.dgvPosition.TabIndex = 2
        Me.dgvPosition.TabStop = False
        '
        'ContextMenuPosition
        '
        Me.ContextMenuPosition.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2})
        Me.ContextMenuPosition.Name = "ContextMenuStrip1"
        Me.ContextMenuPosition.Size = New System.Drawing.Size(100, 26)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(99, 22)
        Me.ToolStripMenuItem2.Text = "Copy"
        '
        'DataGridView4
        '
        Me.DataGridView4.AllowUserToAddRows = False
        Me.DataGridView4.AllowUserToDeleteRows = False
        Me.DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView4.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView4.Name = "DataGridView4"
        Me.DataGridView4.ReadOnly = True
        Me.DataGridView4.Size = New System.Drawing.Size(31, 545)
        Me.DataGridView4.TabIndex = 0
        '
        'frmDeltaView
        '
        Me.AcceptButton = Me.buttonView
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(1091, 596)
        Me.Controls.Add(Me.SplitContainer1)
        Me.KeyPreview = True
        Me.Name = "frmDeltaView"
        Me.Text = "Delta Screen"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.numAutoRefreshInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.dgvDealers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuDealer.ResumeLayout(False)
        CType(Me.dgvPortfolio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuPortfolio.ResumeLayout(False)
        CType(Me.dgvPosition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuPosition.ResumeLayout(False)
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
